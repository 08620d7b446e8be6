' Provides shared helpers for a Windows Forms program: Shift_JIS byte-aware string cutting and
' splitting, joining and splitting delimited lists, checks and conversions of yyyyMMdd date text,
' and rental-period month and day counting. It also has small formatters and validators. Date text
' can write a month's last day as day 99. Byte lengths are counted with the Shift_JIS encoding, so
' a full-width character counts two bytes and ASCII or half-width katakana one. Com06_SubStr and
' Com06_StrToArray are built on Com06_StrCut, and the period calculators reshape yyyyMMdd input
' through ToYMDFormat before parsing it. The Com06_ routines mostly work inside Try, keep a
' message in a local error string, show it in Finally in a MessageBox captioned with
' C_MODULE_NAME, and return a fallback value instead of throwing.
Imports System.Text

Public Module Com06
    ''' <summary>
    ''' Caption of every error MessageBox raised in this module, so the user can tell which helper
    ''' module reported the problem.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "MDL_COM06"

#Region "文字列の指定されたバイト数での切り取り"
    ''' <summary>
    ''' 文字列を指定されたバイト数で切り取った(切り取る)文字列を返す
    ''' </summary>
    ''' <param name="PI_Str"> (I ) 処理対象文字列 </param>
    ''' <param name="PI_LenB"> (I ) 切り取りバイト数 </param>
    ''' <param name="PI_LR"> (I ) "L" or "R" </param>
    ''' <param name="PI_AddBlanks"> (I ) True:バイト数が満たない場合にスペースを埋める </param>
    ''' <returns>処理済み文字列</returns>
    ''' <remarks>
    ''' 文字列を指定されたバイト数で切り取った文字列を返す 
    ''' </remarks>
    ''' <hitory>
    ''' </hitory>
    Public Function Com06_StrCut(ByVal PI_Str As String, _
                         ByVal PI_LenB As Integer, _
                         ByVal PI_LR As String, _
                         ByVal PI_AddBlanks As Boolean) As String
        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "COM06_StrCut"
        ' Returns the cut text, or an empty string when validation fails or an exception occurs;
        ' in both cases the caller gets no exception and the reason is only shown to the user by
        ' the Finally block.
        Dim WK_Ret As String = ""
        Dim WK_Err As String = ""
        ' Shift_JIS measures width: a full-width character such as あ is two bytes and an ASCII
        ' letter one, so "aあ" counts three bytes although it has two characters.
        Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_JIS")

        Try

            Dim WK_String As String = ""
            Dim i As Integer
            Dim WK_CutString As String

            ' A width of zero or less cannot hold any character, so it is rejected before any
            ' cutting.
            If PI_LenB < 1 Then
                WK_Err = "区切り長の指定が許容範囲(1以上)外です"
                Exit Try
            End If

            ' Upper-casing lets callers pass "l" or "r" as well; the direction also decides on
            ' which side padding is added.
            PI_LR = UCase$(PI_LR)

            If PI_LR <> "L" And PI_LR <> "R" Then
                WK_Err = "桁詰め方向の指定が不正です。LまたはRを指定してください"
                Exit Try
            End If

            ' Text that already fits is passed through whole; it may still be padded below.
            If sjisEnc.GetByteCount(PI_Str) > PI_LenB Then  '切り出し対象がバイト数を超えている

                If PI_LR = "L" Then  '左から切り出し
                    ' Characters are added one at a time from the left and the loop stops at the
                    ' first one that would push the total past PI_LenB, so a double-byte character
                    ' is never split. Example: "あいう" (6 bytes) with PI_LenB 5 keeps "あい" (4 bytes)
                    ' because adding う would make 6.
                    For i = 0 To PI_Str.Length() - 1

                        If sjisEnc.GetByteCount(WK_String & PI_Str(i)) > PI_LenB Then
                            Exit For
                        End If
                        WK_String = WK_String & PI_Str(i)
                    Next i
                Else  '右側から切り出し
                    ' Mirror of the left case: characters are prepended from the end, so "あいう"
                    ' with PI_LenB 5 keeps "いう".
                    For i = PI_Str.Length() - 1 To 0 Step -1

                        If sjisEnc.GetByteCount(PI_Str(i) & WK_String) > PI_LenB Then
                            Exit For
                        End If
                        WK_String = PI_Str(i) & WK_String
                    Next i
                End If
            Else
                WK_String = PI_Str
            End If

            ' Padding makes the result exactly PI_LenB bytes wide: spaces go after the text for L
            ' and before it for R. Continuing the example, "あい" becomes "あい " and "いう" becomes "
            ' いう", each 5 bytes.
            If PI_AddBlanks = True Then
                'バイト数が不足している場合にスペースをセットする
                Dim WK_TmpB As Integer = sjisEnc.GetByteCount(WK_String)
                If WK_TmpB < PI_LenB Then
                    If PI_LR = "L" Then      '左から切り出し
                        WK_String = WK_String & Space(PI_LenB - WK_TmpB)
                    Else                      '右から切り出し
                        WK_String = Space(PI_LenB - WK_TmpB) & WK_String
                    End If
                End If
            End If

            WK_Ret = WK_String

        Catch ex As Exception
            ' Frame 0 of a stack trace taken here is this method itself, so the message names the
            ' declaring module type and the method after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            ' Validation and exception messages both surface here after the Try has exited, so
            ' whenever a message is shown the return value is still the empty default.
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

#Region "文字列の指定されたバイト位置での切り出し"
    ''' <summary>
    ''' 文字列を指定されたバイト開始位置で、指定されたバイト数で切り出し(切り取り)た文字列を返す
    ''' </summary>
    ''' <param name="PI_Str">(I ) 処理対象文字列</param>
    ''' <param name="PI_StartB">(I ) 切り出し開始バイト位置</param>
    ''' <param name="PI_LenB">(I ) 切り出し数（バイト数）</param>
    ''' <returns>切り出された文字列</returns>
    ''' <remarks></remarks>
    Public Function Com06_SubStr(ByVal PI_Str As String, _
                         ByVal PI_StartB As Integer, _
                         ByVal PI_LenB As Integer) As String

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "Com06_SubStr"

        ' Works in two Com06_StrCut passes: the first measures the prefix before the 1-based byte
        ' PI_StartB, the second cuts PI_LenB bytes from what remains. Any error leaves the empty
        ' default and shows a message.
        Dim WK_Ret As String = ""
        Dim WK_Err As String = ""
        Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_JIS")

        Try
            '2.1.  開始バイト位置チェック（>0, <10000）
            If PI_StartB < 1 Or PI_StartB > 9999 Then
                WK_Err = "切り出し開始バイト位置が許容範囲(1～9999)を超えています"
                Exit Try
            End If

            '2.2.  文字列の指定したバイト数未満ならば未処理とする
            '-      ただし、予定取消しで使う場合に救済が必要
            If PI_StartB > sjisEnc.GetByteCount(PI_Str) Then
                ' A start equal to the total byte count is still accepted, so the last byte can be
                ' addressed; only a start beyond it is refused.
                WK_Err = "切り出し開始バイト位置が対象の文字列のバイト数未満です"
                Exit Try
            End If

            '2.3.  切り出しバイト数チェック（>0, <10000）
            If PI_LenB < 1 Or PI_LenB > 9999 Then
                WK_Err = "切り出し長さ(バイト数)の指定が許容範囲(1～9999)を超えています"
                Exit Try
            End If

            ' The final cut is made without padding, so the result can be one byte shorter than
            ' PI_LenB when a double-byte character would cross its end.
            Dim WK_Part1 As String
            Dim WK_Pos As Integer

            ' Starting at byte 1 skips nothing, so the cut begins at the first character.
            If PI_StartB = 1 Then
                WK_Part1 = ""
                WK_Pos = 0
            Else
                ' Padding is requested so a double-byte character that crosses the boundary is
                ' replaced by a space rather than left out. WK_Part1 then has the same character
                ' count as the input prefix it stands for, including that character. Example:
                ' "abcdef" with PI_StartB 3 gives WK_Part1 "ab".
                WK_Part1 = Com06_StrCut(PI_Str, PI_StartB - 1, "L", True)
                WK_Pos = WK_Part1.Length()

                '最後の文字がハーフサイズ以外だと  　'2バイト文字判定を次手順で入れる対応
                If Left$(PI_Str, WK_Pos) <> WK_Part1 Then
                    ' A mismatch means the last character of WK_Part1 is a pad space standing for
                    ' a double-byte character whose second byte is the requested start. That
                    ' character is skipped with the prefix and its second byte is charged against
                    ' the length. Example: "aあb" with PI_StartB 3 and PI_LenB 2 compares "a " with
                    ' "aあ", so the remainder is "b", PI_LenB drops to 1 and the result is "b".
                    PI_LenB = PI_LenB - 1
                End If
            End If

            '4.  最終部分をPI_LenB指定で切り出す
            WK_Ret = Com06_StrCut(Right$(PI_Str, PI_Str.Length() - WK_Part1.Length()), _
                                   PI_LenB, "L", False)


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            Try
                ' Only the local variable is cleared here; the result and any message are
                ' unaffected.
                sjisEnc = Nothing
            Catch ex As Exception
                '無視する
            End Try

            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

    ' ---------
    ' データ加工
    ' ---------

#Region "文字列 → 配列 変換"
    ''' <summary>
    ''' 文字列を配列に変換する
    ''' </summary>
    ''' <param name="PI_String">(I ) カンマ区切りまたは空文字列の文字列</param>
    ''' <param name="PI_Lengs">(I ) 要素毎の区切り長（バイト）</param>
    ''' <param name="PO_Array">(IO) 戻し配列(初期化されて戻される)</param>
    ''' <returns>ステータス ( 0=正常 / その他=異常 )</returns>
    ''' <remarks></remarks>
    Public Function Com06_StrToArray(ByVal PI_String As String, _
                            ByVal PI_Lengs As Integer, _
                            ByRef PO_Array() As String) As Integer

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "Com06_StrToArray"
        ' Status codes: 0 on success, -10 for a rejected width, -50 when a cut yields nothing, and
        ' the initial -255 if an exception interrupts the work. PO_Array is filled from index 1
        ' and index 0 stays empty, so callers loop from 1 to UBound.
        Dim WK_Out As Integer = -255

        Dim WK_Str As String = ""
        Dim WK_Err As String = ""
        Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_JIS")

        Try

            Dim i As Integer
            Dim WK_Cut As String = ""
            Dim WK_CutB As Integer
            Dim WK_StrLq As String
            Dim WK_StrB As Integer
            Dim WK_IdxMax As Integer
            ' The array is reset first, so each early rejection hands back a one-element array
            ' with nothing in it.
            ReDim PO_Array(0)

            ' Widths below 0 or above 300 are refused; 0 is allowed and means no splitting.
            If (PI_Lengs < 0) Or (PI_Lengs > 300) Then
                WK_Out = -10
                WK_Err = "区切り長の指定が許容範囲を超えています"
                Exit Try
            End If

            '半角文字が混在する場合、バイト数の扱いに注意
            '1バイト毎に区切る処理である場合、バイト数=文字数の前提で処理する
            If PI_Lengs = 1 AndAlso _
                sjisEnc.GetByteCount(PI_String) <> Len(PI_String) Then
                ' With a width of 1 a double-byte character could never fit, so input whose byte
                ' count differs from its character count is refused here rather than in the loop.
                WK_Out = -10
                WK_Err = "全角文字が混在する場合は区切り長を1バイトに指定することはできません"
                Exit Try
            End If

            ' When the whole text fits in one piece, or no width is given, it is returned alone at
            ' index 1 and UBound is 1.
            If sjisEnc.GetByteCount(PI_String) <= PI_Lengs _
                Or PI_Lengs = 0 Then
                ReDim PO_Array(1)
                PO_Array(1) = PI_String
                WK_Out = 0
                Exit Try
            End If

            WK_StrLq = PI_String
            ' WK_StrB counts remaining characters, not bytes, because each piece is removed from
            ' WK_StrLq by its character length.
            WK_StrB = Len(PI_String)
            WK_IdxMax = 10
            ReDim PO_Array(WK_IdxMax)
            WK_IdxMax = 0

            'WK_StrLqに文字列、WK_StrBにその文字列の長さが入っている状態
            Do While WK_StrB > 0 '残り文字列がなくなるまで処理を繰り返す

                i = i + 1
                ' i starts at 0, so the first piece lands at index 1; whenever i passes the
                ' allocated bound the array gains ten more slots with ReDim Preserve.
                If i > WK_IdxMax Then
                    WK_IdxMax = WK_IdxMax + 10
                    ReDim Preserve PO_Array(WK_IdxMax)
                End If

                '文字列の切り出し
                WK_Cut = Com06_StrCut(WK_StrLq, PI_Lengs, "L", False)
                ' An empty cut would never shorten the remaining text, so it ends the loop with
                ' -50. No message is set for this case, so the caller learns of it only from the
                ' status.
                If WK_Cut = "" Then
                    WK_Out = -50
                    Exit Try
                End If
                ' The piece's character length is used to advance. Example: "abcdefg" with width 3
                ' yields "abc", "def" and "g" at indexes 1 to 3; "あいう" with width 4 yields "あい"
                ' and "う".
                WK_CutB = Len(WK_Cut)
                WK_StrB = WK_StrB - WK_CutB
                WK_StrLq = Mid(WK_StrLq, WK_CutB + 1)

                PO_Array(i) = WK_Cut
            Loop

            ' Drops the spare slots left by block growth, so UBound equals the number of pieces.
            ReDim Preserve PO_Array(i)

            WK_Out = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Out

        '********************************************************************************************
    End Function
#End Region

#Region "文字列 → リスト 変換"
    ''' <summary>
    ''' カンマ区切りの文字列をListに変換する(空白はスキップする)
    ''' </summary>
    ''' <param name="PI_String">(I ) カンマ区切りまたは空文字列の文字列</param>
    ''' <param name="PI_Separater">(I ) 区切り文字(例:"＠"、もしくは「"¥u3000"」)</param>
    ''' <returns>戻しList</returns>
    ''' <remarks>
    ''' 手順なし
    ''' </remarks>
    Public Function Com06_StrToList(ByVal PI_String As String, _
                                    ByVal PI_Separater As String) As List(Of String)

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "Com06_StrToList"
        ' Returns a new list, empty when no piece has content; after an error the message is shown
        ' and whatever was collected so far is returned.
        Dim WK_Ret As New List(Of String)
        Dim WK_Err As String = ""

        Try

            WK_Ret.Clear()
            ' Strings.Split cuts on the whole separator string, not on each of its characters;
            ' every piece is then trimmed and blank pieces are dropped. Example: "a@ @b" with "@"
            ' gives "a" and "b".
            Dim WK_Str() As String = Split(PI_String, PI_Separater)

            For i As Integer = 0 To WK_Str.Length - 1
                If WK_Str(i).Trim() <> "" Then
                    WK_Ret.Add(WK_Str(i).Trim())
                End If
            Next

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

#Region "List → 文字列 変換"
    ''' <summary>
    ''' Listを指定された区切り文字付き文字列に変換する
    ''' </summary>
    ''' <returns>ステータス ( 0=正常 / その他=異常 )</returns>
    ''' <param name="PI_List">(I ) 文字列List</param>
    ''' <param name="PI_Separater">(I ) 区切り文字(例:"@"、もしくは「"¥u3000"」)</param>
    ''' <remarks>
    ''' 手順なし
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Function Com06_ListToStr(ByVal PI_List As List(Of String), _
                                    ByVal PI_Separater As String) As String

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "Com06_ListToStr"

        Dim WK_Ret As String = ""
        Dim WK_Err As String = ""

        Try

            ' The first element is kept, trimmed, even when it is blank, while later blank
            ' elements are skipped. So ["", "b"] joined with "@" gives "@b", and ["a", " ", "b"]
            ' gives "a@b". A missing or empty list returns an empty string.
            If IsNothing(PI_List) = False AndAlso PI_List.Count > 0 Then
                WK_Ret = PI_List(0).Trim
                For i As Integer = 1 To PI_List.Count - 1
                    If PI_List(i).Trim <> "" Then
                        WK_Ret = WK_Ret & PI_Separater & PI_List(i).Trim
                    End If
                Next
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region


    ' -------------------
    ' 文字列正当性チェック
    ' -------------------

#Region "文字列が正しい年月日かどうかをチェックする"
    ''' <summary>
    ''' 文字列が正しい年月日かどうかをチェックする
    ''' </summary>
    ''' <returns>ステータス ( 0=正常 / 11以下=異常 )</returns>
    ''' <param name="PI_Ymd">(I ) 年月日（8桁文字列）</param>
    ''' <remarks>
    ''' 手順なし 
    ''' </remarks>
    Public Function Com06_CheckYmd(ByVal PI_Ymd As String) As Integer

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "Com06_CheckYmd"

        ' Result codes: 0 for a valid date, 10 for a valid year and month written with day 99, and
        ' -20 for anything else, including an exception.
        Dim WK_Ret As Integer = -20
        Dim WK_Err As String = ""

        Try

            PI_Ymd = Trim(PI_Ymd)

            ' Only exactly eight characters after trimming are examined; any other length keeps
            ' -20.
            If Len(PI_Ymd) <> 8 Then
                Exit Try
            End If

            ' Reshaped to yyyy/MM/dd so IsDate can parse it, for example "20130131" becomes
            ' "2013/01/31".
            PI_Ymd = Left(PI_Ymd, 4) & "/" & Mid(PI_Ymd, 5, 2) & "/" & Mid(PI_Ymd, 7, 2)

            ' Day 99 marks the last day of a month, so only the year and month are validated by
            ' appending day 01 to the first eight characters "2013/01/". "20130199" gives 10 and
            ' "20131399" keeps -20.
            If Right(PI_Ymd, 2) = "99" Then
                'DD=99の場合

                If IsDate(Left(PI_Ymd, 8) & "01") Then
                    WK_Ret = 10
                End If

            Else
                'DD=99以外の場合
                If IsDate(PI_Ymd) Then
                    ' Ordinary days must form a real date, so "20130228" gives 0 while "20130231"
                    ' stays -20.
                    WK_Ret = 0
                End If
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

#Region "[DDto99] 日付フォーマット変換(8桁)"
    ''' <summary>
    ''' 日付の最終日のDDを99に変換する
    ''' </summary>
    ''' <param name="PI_Ymd">年月日（8桁）</param>
    ''' <returns>変換済年月日（8桁）</returns>
    ''' <remarks>
    ''' ex. 20130131 => 20130199
    ''' 년월일문자열의 날짜(DD)를 최종날짜(99)로 변환한다.
    ''' </remarks>
    Public Function Com06_DDto99(ByVal PI_Ymd As String) As String

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "Com06_DDto99"

        Dim WK_Ret As String = ""
        Dim WK_Err As String = ""

        Try

            ' Eight spaces are the result when the input is not a date.
            WK_Ret = Space(8)

            'DDが99の場合
            If Right(PI_Ymd, 2) = "99" Then
                ' Input already ending in 99 is returned as is, without checking its year or
                ' month.
                WK_Ret = PI_Ymd
                Exit Try
            End If

            'YYYYMM99の場合
            If PI_Ymd = "99991231" Then
                ' 9999/12/31 is the last day a Date can hold, so adding a day below would throw;
                ' this value is answered directly.
                WK_Ret = "99991299"
                Exit Try
            End If

            PI_Ymd = Left(PI_Ymd, 4) & "/" & Mid(PI_Ymd, 5, 2) & "/" & Mid(PI_Ymd, 7, 2)

            If IsDate(PI_Ymd) Then
                ' A date is the last of its month exactly when the next day is the 1st, and then
                ' its day is replaced by 99. Example: 20130131 becomes 20130199, 20120229 becomes
                ' 20120299, and 20130130 is returned unchanged. The invariant format keeps the day
                ' text in plain digits.
                Dim WK_Str As String = DateAdd("d", 1, PI_Ymd).ToString("dd", Globalization.DateTimeFormatInfo.InvariantInfo)
                If WK_Str = "01" Then
                    PI_Ymd = Left(PI_Ymd, 8) & "99"
                End If
            Else
                '日付ではない場合
                Exit Try
            End If

            ' Removes the slashes added for parsing, giving eight digits again.
            WK_Ret = Replace(PI_Ymd, "/", "")

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

#Region "[99toDD] 日付フォーマット変換(8桁)"
    ''' <summary>
    ''' 日付の最終日の99をその月の末日に変換する
    ''' </summary>
    ''' <param name="PI_Ymd">年月日（8桁）</param>
    ''' <returns>変換済年月日（8桁）</returns>
    ''' <remarks>
    ''' ex. 20130199 => 20130131
    ''' </remarks>
    Public Function Com06_99toDD(ByVal PI_Ymd As String) As String

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "Com06_99toDD"

        Dim WK_Ret As String = ""
        Dim WK_Err As String = ""

        Try

            ' Eight spaces are returned when the year or month cannot form a date.
            WK_Ret = Space(8)

            'DDが99ではない場合
            If Right(PI_Ymd, 2) <> "99" Then
                ' Anything not ending in 99 passes through unchanged and unchecked.
                WK_Ret = PI_Ymd
                Exit Try
            End If

            '年月が異常でも例外チェックしない 20170331

            Dim WK_Date As Date

            Try
                ' Only the year and month are parsed. A bad year or month returns the eight spaces
                ' directly without a message, because WK_Err is still empty when the Finally runs.
                WK_Date = New Date(CInt(Left(PI_Ymd, 4)), CInt(Mid(PI_Ymd, 5, 2)), 1)
            Catch ex As Exception
                Return WK_Ret
            End Try

            ' The first of the next month minus one day gives the month's last day: 20130299 goes
            ' 2013/02/01, 2013/03/01, 2013/02/28 and returns 20130228.
            WK_Date = WK_Date.AddMonths(1)    '次月の1日
            WK_Date = WK_Date.AddDays(-1)         '前日

            PI_Ymd = WK_Date.ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo)
            WK_Ret = PI_Ymd

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

#Region "[DayFmt] 日付フォーマット変換(1)"
    ''' <summary>
    ''' 年月日をフォーマットして返す
    ''' </summary>
    ''' <returns>処理済み文字列</returns>
    ''' <param name="PI_Ymd">(I ) 年月日</param>
    ''' <remarks>
    ''' ex. 201302 ⇒ 2013/02, 20130201 ⇒ 2013/02/01
    ''' </remarks>
    Public Function Com06_DayFmt(ByVal PI_Ymd As String) As String

        '********************************************************************************************
        Const THIS_METHOD_NAME As String = "DayFmt"
        Dim WK_Ret As String = ""
        Dim WK_Err As String = ""
        Try

            ' The length is measured after trimming. Six characters are read as yyyyMM and eight
            ' as yyyyMMdd; any other length gives an empty string. Example: "201302" becomes
            ' "2013/02".
            Dim WK_Len As Integer = Trim(PI_Ymd).Length

            If WK_Len = 6 Then
                WK_Ret = PI_Ymd.Substring(0, 4) & "/" & PI_Ymd.Substring(4, 2)
            ElseIf WK_Len = 8 Then
                WK_Ret = PI_Ymd.Substring(0, 4) & "/" & PI_Ymd.Substring(4, 2) & "/" & PI_Ymd.Substring(6, 2)
            Else
                WK_Ret = ""
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

#Region "[DayFmt2] 日付フォーマット変換(2)"
    ''' <summary>
    ''' 年月日をフォーマットして返す
    ''' </summary>
    ''' <returns>処理済み文字数</returns>
    ''' <param name="PI_Ymd">(I ) 年月日</param>
    ''' <remarks>
    ''' ex.201302 ⇒ 2013年02月, 20130201 ⇒ 2013年02月01日
    ''' </remarks>
    Public Function Com06_DayFmt2(ByVal PI_Ymd As String) As String

        '********************************************************************************************
        Const THIS_METHOD_NAME As String = "DayFmt2"
        Dim WK_Ret As String = ""
        Dim WK_Err As String = ""
        Try

            ' Same length rule as Com06_DayFmt but with the markers 年, 月 and 日: "20130201" becomes
            ' "2013年02月01日"; other lengths give an empty string.
            Dim WK_Len As Integer = Trim(PI_Ymd).Length

            If WK_Len = 6 Then
                WK_Ret = PI_Ymd.Substring(0, 4) & "年" & PI_Ymd.Substring(4, 2) & "月"
            ElseIf WK_Len = 8 Then
                WK_Ret = PI_Ymd.Substring(0, 4) & "年" & PI_Ymd.Substring(4, 2) & "月" & PI_Ymd.Substring(6, 2) & "日"
            Else
                WK_Ret = ""
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

#Region "[DaySlashOff] 日付フォーマット変換(3)"
    ''' <summary>
    ''' 年月日からスラッシュを削除して返す
    ''' </summary>
    ''' <returns>処理済み文字列</returns>
    ''' <param name="PI_Ymd">(I ) 年月日</param>
    ''' <remarks>
    ''' ex. 2013/02 => 201302, 2013/02/01 => 20130201
    ''' </remarks>
    Public Function Com06_DaySlashOff(ByVal PI_Ymd As String) As String

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "DaySlashOff"

        Dim WK_Ret As String = ""
        Dim WK_Err As String = ""

        Try

            Dim WK_Len As Integer = Trim(PI_Ymd).Length

            ' Characters are taken by position, skipping indexes 4 and 7, so the separator itself
            ' is not checked and "2013-02-01" also gives "20130201". Lengths other than 7 or 10
            ' give an empty string.
            If WK_Len = 7 Then
                WK_Ret = PI_Ymd.Substring(0, 4) & PI_Ymd.Substring(5, 2)
            ElseIf WK_Len = 10 Then
                WK_Ret = PI_Ymd.Substring(0, 4) & PI_Ymd.Substring(5, 2) & PI_Ymd.Substring(8, 2)
            Else
                WK_Ret = ""
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

#Region "文字列をDate型に変換して返す 20140612"
    ''' <summary>
    ''' Parses yyyy/MM/dd when PI_SparateAri is True or yyyyMMdd when False, returning 2000/01/01
    ''' when the trimmed text is blank or of the wrong length. A call that passes a DATESTR_TYPE
    ''' value binds to the other Com06_ToDate overload further down, not to this one.
    ''' </summary>
    Public Function Com06_ToDate(ByVal PI_Ymd As String, ByVal PI_SparateAri As Boolean) As Date

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "ToDateS"

        Dim WK_Ret As Date = New Date(2000, 1, 1)
        Dim WK_Err As String = ""

        Try

            If PI_SparateAri = True Then
                '区切りありを固定
                If Trim(PI_Ymd) = "" Or Trim(PI_Ymd).Length <> 10 Then
                    Exit Try
                End If

                ' The substrings are converted to Integer implicitly and the separator positions
                ' are skipped rather than checked. Text that does not form a real date throws, is
                ' reported in the Finally, and the 2000/01/01 default is returned.
                WK_Ret = New Date(PI_Ymd.Substring(0, 4), PI_Ymd.Substring(5, 2), PI_Ymd.Substring(8, 2))
            Else
                '区切りなしを固定
                If Trim(PI_Ymd) = "" Or Trim(PI_Ymd).Length <> 8 Then
                    Exit Try
                End If

                WK_Ret = New Date(PI_Ymd.Substring(0, 4), PI_Ymd.Substring(4, 2), PI_Ymd.Substring(6, 2))
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

#Region "対当日(月があれば同じ月の同日、無ければその月の末日)の取得 20140627"
    ''' <summary>
    ''' 対当日を取得する（月があれば同じ月の同日、月の最終日ならば月が変わっても同じ月の末日）
    ''' </summary>
    ''' <param name="PI_Ymd">年月日（8桁）</param>
    ''' <returns>対当日（yyyymmdd)</returns>
    ''' <remarks></remarks>
    Public Function Com06_CorrespondingDay(ByVal PI_Ymd As String) As String

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "Com06_Tai99"

        Dim WK_Ret As String = ""
        Dim WK_Err As String = ""
        Dim WK_Yyyy As String = ""
        Dim WK_Mm As String = ""
        Dim WK_Dd As String = ""

        Try

            ' Eight spaces are returned when the input is not a date.
            WK_Ret = Space(8)

            'YYYYMM99の場合
            If PI_Ymd = "99991231" Then
                ' One month after 9999/12/31 is past the largest Date, so this value is answered
                ' before AddMonths is reached.
                WK_Ret = "99991299"
                Exit Try
            End If

            WK_Yyyy = Left(PI_Ymd, 4)
            WK_Mm = Mid(PI_Ymd, 5, 2)
            WK_Dd = Mid(PI_Ymd, 7, 2)

            PI_Ymd = WK_Yyyy & "/" & WK_Mm & "/" & WK_Dd

            If IsDate(PI_Ymd) Then
                ' WK_Date is one month later. AddMonths clamps to the last day of the next month
                ' when that month is shorter, and the branches below tell the cases apart by its
                ' day.
                Dim WK_Date As Date = CDate(PI_Ymd).AddMonths(1)

                ' A start on the 1st maps to the last day of its own month: 20130201 gives
                ' 2013/03/01 minus one day, 20130228.
                If WK_Dd = "01" Then
                    ' 当月の1日の場合
                    PI_Ymd = WK_Date.AddDays(-1).ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo)
                ElseIf Mid(Format(WK_Date, "yyyyMMdd"), 7, 2) = WK_Dd Then
                    ' When the next month has the same day number the result is the day before it:
                    ' 20130115 gives 20130214.
                    PI_Ymd = WK_Date.AddDays(-1).ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo)
                Else
                    ' Otherwise AddMonths clamped to the next month's last day, which is returned
                    ' as is: 20130131 and 20130130 both give 20130228.
                    PI_Ymd = WK_Date.ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo)
                End If
            Else
                '日付ではない場合
                Exit Try
            End If

            WK_Ret = PI_Ymd

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

#Region "SQLデータ加工 20140729"
    ''' <summary>
    ''' Prepares text for a single-quoted SQL literal by doubling each single quote, so it's becomes
    ''' it''s. Nothing is treated as an empty string, and PI_ToLower lower-cases the result
    ''' afterwards. It has no Try and shows no message.
    ''' </summary>
    Public Function Com06_ForSql(ByVal PI_Item As String, Optional ByVal PI_ToLower As Boolean = False) As String

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "Com06_ForSql"

        If PI_Item Is Nothing Then
            PI_Item = ""
        End If

        Dim WK_Ret As String = PI_Item

        WK_Ret = WK_Ret.Replace("'", "''")

        If PI_ToLower Then
            WK_Ret = WK_Ret.ToLower
        End If

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

#Region "使用日数の計算 20140407"
    ''' <summary>
    ''' 使用日数を計算する
    ''' </summary>
    ''' <param name="PI_FromYMD">(I ) 開始年月日</param>
    ''' <param name="PI_ToYmd">(I ) 終了年月日</param>
    ''' <param name="PI_OffYmd">(I ) 使用休止日</param>
    ''' <param name="PI_DefaultNissu">(I ) 既定の年月間日数</param>
    ''' <param name="PI_Type">(I ) 0=終了年月日必須ではない、1=終了年月日必須</param>
    ''' <returns>使用日数</returns>
    ''' <remarks>
    ''' 手順なし
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Function Com06_CalcSiyoNissu(ByVal PI_FromYMD As String, _
                                        ByVal PI_ToYmd As String, _
                                        ByVal PI_OffYmd As String, _
                                        ByVal PI_DefaultNissu As Decimal, _
                                        ByVal PI_Type As Integer) As Decimal

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "Com06_CalcSiyoNissu"
        ' Returns the inclusive days from PI_FromYMD to PI_ToYmd minus the off days that fall
        ' inside, not below 0. After a shown error it returns 0.
        Dim WK_Ret As Decimal = 0
        Dim WK_Err As String = ""

        Dim WK_OffYmd() As String
        Dim WK_Cnt As Integer = 0
        Dim WK_SiyoNissu As Decimal = 0

        Try

            ' Off days are one space-separated list of yyyyMMdd values; an empty list becomes a
            ' single empty entry so the loop below still runs once.
            If PI_OffYmd = "" Then
                ReDim WK_OffYmd(0)
                WK_OffYmd(0) = ""
            Else
                WK_OffYmd = PI_OffYmd.Split(" ")
            End If

            ' With type 0 an open-ended period is allowed and simply takes the default day count.
            If PI_Type = 0 Then
                If PI_ToYmd = "" Then
                    WK_SiyoNissu = PI_DefaultNissu
                    WK_Ret = WK_SiyoNissu
                    Exit Try
                End If
            Else
                If PI_ToYmd = "" Then
                    ' Any non-zero type requires an end date; the message is shown and 0 returned.
                    WK_Err = "期間Toが指定されていません"
                    Exit Try
                End If
            End If

            For i As Integer = 0 To WK_OffYmd.Length - 1
                ' Comparison is on the text, which orders like dates only when all three values
                ' use the same fixed-width yyyyMMdd form; both ends are inclusive.
                If PI_FromYMD <= WK_OffYmd(i) And WK_OffYmd(i) <= PI_ToYmd Then
                    WK_Cnt = WK_Cnt + 1
                End If
            Next

            ' DATESTR_TYPE.YMD selects the overload further down, which removes slashes and reads
            ' yyyyMMdd, returning Date.MinValue for text shorter than eight characters.
            Dim fromDt As Date = Com06_ToDate(PI_FromYMD, DATESTR_TYPE.YMD)
            Dim toDt As Date = Com06_ToDate(PI_ToYmd, DATESTR_TYPE.YMD)

            ' Example: 20140401 to 20140410 with off days "20140405 20140420" counts 10 days,
            ' minus the 1 off day inside the period, giving 9.
            WK_SiyoNissu = CInt(DateDiff(DateInterval.Day, fromDt, toDt) + 1) - WK_Cnt

            ' More counted off days than period days would give a negative count, so it is clamped
            ' to 0.
            If WK_SiyoNissu < 0 Then
                WK_SiyoNissu = 0
            End If

            WK_Ret = WK_SiyoNissu

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_Ret

        '********************************************************************************************
    End Function
#End Region

#Region "期間から延べ日数を算出する"
    ''' <summary>
    ''' 期間から延べ日数を算出する
    ''' </summary>
    ''' <param name="PI_StartYmd">開始年月日</param>
    ''' <param name="PI_EndYmd">終了年月日</param>
    ''' <param name="PO_NobeNissu">延べ日数</param>
    ''' <remarks></remarks>
    Public Sub Com06_CalcNobeNissu(ByVal PI_StartYmd As String, _
                                   ByVal PI_EndYmd As String, _
                                   ByRef PO_NobeNissu As Decimal)

        '********************************************************************************************
        Const THIS_METHOD_NAME As String = "Com06_CalcNobeNissu"
        Dim WK_Err As String = ""

        Try
            ' The output is reset first, so every early exit leaves 0.
            PO_NobeNissu = 0

            If PI_StartYmd.Trim() = "" OrElse PI_EndYmd.Trim() = "" Then
                Exit Try
            End If

            ' Input must be undelimited yyyyMMdd; ToYMDFormat inserts the slashes IsDate needs and
            ' returns an empty string for text too short to slice.
            Dim WK_StartYmd As String = ToYMDFormat(PI_StartYmd, FORMAT_DATE_TYPE.SLASH_YMD)
            Dim WK_EndYmd As String = ToYMDFormat(PI_EndYmd, FORMAT_DATE_TYPE.SLASH_YMD)
            Dim WK_Start As Date
            Dim WK_End As Date

            ' The yyyy/MM/dd strings share one fixed width, so a text comparison orders them like
            ' dates; a start after the end leaves 0.
            If IsDate(WK_StartYmd) AndAlso _
               IsDate(WK_EndYmd) AndAlso _
               WK_StartYmd <= WK_EndYmd Then

                WK_Start = WK_StartYmd
                WK_End = WK_EndYmd
            Else
                Exit Try
            End If

            ' DateDiff with DayOfYear counts whole days like Day does, and adding 1 makes both
            ' ends count, so 2014/04/01 to 2014/04/30 gives 30.
            PO_NobeNissu = DateDiff(DateInterval.DayOfYear, WK_Start, WK_End) + 1

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        '********************************************************************************************
    End Sub
#End Region

#Region "使用計画の月数と使用日数を算出する"
    ''' <summary>
    ''' 使用計画の月数と日数
    ''' </summary>
    ''' <param name="PI_HinSyuBnr">品種区分</param>
    ''' <param name="PI_StartYmd">開始年月日</param>
    ''' <param name="PI_EndYmd">終了年月日</param>
    ''' <param name="PO_Tukisu">月数</param>
    ''' <param name="PO_Nissu">日数</param>
    ''' <param name="PO_NobeNissu">延べ日数</param>
    ''' <param name="PI_Simebi">締日</param>
    ''' <remarks></remarks>
    Public Sub Com06_CalcYoteiNissu(ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, _
                                   ByVal PI_StartYmd As String, _
                                   ByVal PI_EndYmd As String, _
                                   ByRef PO_Tukisu As Decimal, _
                                   ByRef PO_Nissu As Decimal, _
                                   ByRef PO_NobeNissu As Decimal, ByVal PI_Simebi As Integer)

        '********************************************************************************************
        Const THIS_METHOD_NAME As String = "Com06_CalcYoteiNissu"
        Dim WK_Err As String = ""

        Try
            ' All three outputs are reset so any early exit leaves zeros; a kind not listed below
            ' gets only the total day count.
            PO_Tukisu = 0
            PO_Nissu = 0
            PO_NobeNissu = 0

            If PI_StartYmd.Trim() = "" OrElse PI_EndYmd.Trim() = "" Then
                Exit Try
            End If

            Dim WK_StartYmd As String = ToYMDFormat(PI_StartYmd, FORMAT_DATE_TYPE.SLASH_YMD)
            Dim WK_EndYmd As String = ToYMDFormat(PI_EndYmd, FORMAT_DATE_TYPE.SLASH_YMD)
            Dim WK_Start As Date
            Dim WK_End As Date

            If IsDate(WK_StartYmd) AndAlso _
               IsDate(WK_EndYmd) AndAlso _
               WK_StartYmd <= WK_EndYmd Then

                WK_Start = WK_StartYmd
                WK_End = WK_EndYmd
            Else
                Exit Try
            End If

            PO_NobeNissu = DateDiff(DateInterval.DayOfYear, WK_Start, WK_End) + 1

            Select Case PI_HinSyuBnr

                ' Day-based kinds charge every day of the period and no months.
                Case FKDef.genmHinSyuBnr.Rent_Ikkatu,
                     FKDef.genmHinSyuBnr.Rent_HigimeIkkatu,
                     FKDef.genmHinSyuBnr.Rent_Higime

                    PO_Tukisu = 0
                    PO_Nissu = PO_NobeNissu

                Case FKDef.genmHinSyuBnr.Rent_TukigimeOnly
                    ' The month-closing kind charges whole months only.
                    PO_Nissu = 0

                    ' 20160404
                    If PI_Simebi = 0 Then
                        ' Without a closing day, months are the calendar-month boundaries crossed,
                        ' plus one when the end day is not before the start day. Example:
                        ' 2014/04/10 to 2014/06/09 gives 2, to 2014/06/10 gives 3, and a single
                        ' day gives 1.
                        Dim WK_GetsuNissu As Integer = DateDiff(DateInterval.Month, WK_Start, WK_End)
                        Dim WK_StartDay As Integer = WK_Start.Day
                        Dim WK_EndDay As Integer = WK_End.Day
                        If WK_StartDay <= WK_EndDay Then
                            WK_GetsuNissu += 1
                        End If

                        PO_Tukisu = WK_GetsuNissu
                    Else
                        ' With a closing day the first month counts as 1, and each later closing
                        ' date strictly after the start and strictly before the end adds one.
                        PO_Tukisu = 1

                        ' First candidate closing date in the start month; Com06_99toDD turns a
                        ' closing day of 99 into that month's last day and passes other values
                        ' through unchanged.
                        Dim WK_ForYmd As String = Com06_99toDD(PI_StartYmd.Substring(0, 6) & PI_Simebi.ToString("00"))
                        ' Dates are compared as yyyyMMdd text, so PI_StartYmd and PI_EndYmd must
                        ' be undelimited. Example with closing day 20: start 20140410 and end
                        ' 20140615 count 20140420 and 20140520, giving 3; start 20140425 skips
                        ' 20140420 and gives 2.
                        While WK_ForYmd < PI_EndYmd
                            If PI_StartYmd < WK_ForYmd Then
                                PO_Tukisu += 1
                            End If

                            If WK_ForYmd.Substring(4, 2) = "12" Then
                                ' December rolls over to January of the next year; the year sum is
                                ' formed before the concatenation because + binds tighter than &.
                                WK_ForYmd = CInt(WK_ForYmd.Substring(0, 4)) + 1 & "01" & PI_Simebi.ToString("00")
                            Else
                                WK_ForYmd = WK_ForYmd.Substring(0, 4) & (CInt(WK_ForYmd.Substring(4, 2)) + 1).ToString("00") & PI_Simebi.ToString("00")
                            End If

                            ' Resolves day 99 again for the new month, so month ends stay right
                            ' for closing day 99.
                            WK_ForYmd = Com06_99toDD(WK_ForYmd)
                        End While
                    End If


                Case FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew

                    ' The day-prorated kind splits the period into whole months plus leftover
                    ' days. A month is added to the boundary count when the end day is strictly
                    ' after the start day, and WK_DateT below is the last day covered by that many
                    ' whole months from the start.
                    Dim WK_GetsuNissu As Integer = DateDiff(DateInterval.Month, WK_Start, WK_End)
                    Dim WK_StartDay As Integer = WK_Start.Day
                    Dim WK_EndDay As Integer = WK_End.Day

                    If WK_StartDay < WK_EndDay Then
                        WK_GetsuNissu += 1
                    End If

                    Dim WK_Date As Date = DateAdd(DateInterval.Month, WK_GetsuNissu, WK_Start)
                    Dim WK_DateT As Date = DateAdd(DateInterval.DayOfYear, -1, WK_Date)
                    Dim WK_NowDate As Date = WK_End

                    Select Case WK_NowDate
                        ' The period is exactly that many months: 2014/04/10 to 2014/05/09 gives 1
                        ' month and 0 days.
                        Case Is = WK_DateT
                            PO_Tukisu = WK_GetsuNissu
                            PO_Nissu = 0
                        Case Is < WK_DateT
                            ' The guess was one month too many. With no whole month left every day
                            ' is leftover; otherwise the leftover runs from the last whole-month
                            ' date. Example: 2014/04/10 to 2014/05/20 gives 1 month and 11 days
                            ' (05/10 to 05/20); 2014/04/10 to 2014/04/20 gives 0 months and 11
                            ' days.
                            WK_GetsuNissu = WK_GetsuNissu - 1
                            PO_Tukisu = WK_GetsuNissu

                            If WK_GetsuNissu = 0 Then
                                PO_Nissu = PO_NobeNissu
                            Else
                                WK_Date = DateAdd(DateInterval.Month, WK_GetsuNissu, WK_Start)
                                PO_Nissu = DateDiff(DateInterval.DayOfYear, WK_Date, WK_End) + 1
                            End If
                        Case Else
                            ' The end passed the whole months by at least one day: 2014/04/20 to
                            ' 2014/05/20 gives 1 month and 1 day.
                            PO_Tukisu = WK_GetsuNissu
                            PO_Nissu = DateDiff(DateInterval.DayOfYear, WK_Date, WK_End) + 1
                    End Select

            End Select


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        '********************************************************************************************
    End Sub
#End Region

#Region "月数,日数をれこーどから算出する（月固定を使用）"
    ''' <summary>
    ''' Computes whole months and leftover days with the same rule as the day-prorated branch of
    ''' Com06_CalcYoteiNissu, but without a kind selector and without returning the total day count.
    ''' Undelimited yyyyMMdd input is expected; blank, unparsable or reversed dates leave both
    ''' outputs at 0.
    ''' </summary>
    Public Sub Com06_CalcNissu_TukigimeKotei(ByVal PI_StartYmd As String, _
                                   ByVal PI_EndYmd As String, _
                                   ByRef PO_Tukisu As Decimal, _
                       ByRef PO_Nissu As Decimal)
        '********************************************************************************************
        Const THIS_METHOD_NAME As String = "Com06_CalcNissu_TukigimeKotei"
        Dim WK_Err As String = ""

        Dim WK_Start As String
        Dim WK_End As String
        Dim WK_StartDate As Date
        Dim WK_EndDate As Date

        Dim WK_NobeNissu As Decimal = 0

        Try
            PO_Tukisu = 0
            PO_Nissu = 0

            If PI_StartYmd.Trim() = "" OrElse PI_EndYmd.Trim() = "" Then
                Exit Try
            End If

            WK_Start = ToYMDFormat(PI_StartYmd, FORMAT_DATE_TYPE.SLASH_YMD)
            WK_End = ToYMDFormat(PI_EndYmd, FORMAT_DATE_TYPE.SLASH_YMD)

            If IsDate(WK_Start) AndAlso _
               IsDate(WK_End) AndAlso _
               WK_Start <= WK_End Then

                WK_StartDate = WK_Start
                WK_EndDate = WK_End

            Else
                Exit Try
            End If

            ' The inclusive total is needed only when less than one whole month fits.
            WK_NobeNissu = DateDiff(DateInterval.DayOfYear, WK_StartDate, WK_EndDate) + 1

            Dim WK_GetsuNissu As Integer = DateDiff(DateInterval.Month, WK_StartDate, WK_EndDate)
            Dim WK_StartDay As Integer = WK_StartDate.Day
            Dim WK_EndDay As Integer = WK_EndDate.Day

            ' Strict comparison: equal start and end days do not add a month here, unlike the
            ' month-only count in Com06_CalcYoteiNissu.
            If WK_StartDay < WK_EndDay Then
                WK_GetsuNissu += 1
            End If

            Dim WK_Date As Date = DateAdd(DateInterval.Month, WK_GetsuNissu, WK_StartDate)
            Dim WK_DateT As Date = DateAdd(DateInterval.DayOfYear, -1, WK_Date)
            Dim WK_NowDate As Date = WK_EndDate

            Select Case WK_NowDate
                Case Is = WK_DateT
                    PO_Tukisu = WK_GetsuNissu
                    PO_Nissu = 0
                Case Is < WK_DateT
                    WK_GetsuNissu = WK_GetsuNissu - 1
                    PO_Tukisu = WK_GetsuNissu

                    If WK_GetsuNissu = 0 Then
                        PO_Nissu = WK_NobeNissu
                    Else
                        WK_Date = DateAdd(DateInterval.Month, WK_GetsuNissu, WK_StartDate)
                        PO_Nissu = DateDiff(DateInterval.DayOfYear, WK_Date, WK_EndDate) + 1
                    End If
                Case Else
                    PO_Tukisu = WK_GetsuNissu
                    PO_Nissu = DateDiff(DateInterval.DayOfYear, WK_Date, WK_EndDate) + 1
            End Select


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        '********************************************************************************************
    End Sub
#End Region
    ''' <summary>
    ''' 計算(除外日)を行う
    ''' </summary>
    ''' <returns></returns>
    ''' <param name="PI_HinSyuBnr">(I ) 品種区分</param>
    ''' <param name="PI_StartYmd">(I ) 開始年月日</param>
    ''' <param name="PI_EndYmd">(I ) 終了年月日</param>
    ''' <param name="PO_Tukisu">(O ) 月数</param>
    ''' <param name="PO_Nissu">(O ) 日数</param>
    ''' <remarks>
    ''' </remarks>
    Public Sub CalcNissu_UriSir(ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, _
                                ByVal PI_StartYmd As String, _
                                ByVal PI_EndYmd As String, _
                                ByRef PO_Tukisu As Decimal, _
                                ByRef PO_Nissu As Decimal, _
                                Optional ByRef PO_TotalSiyoNissu As Decimal = Nothing)

        '********************************************************************************************

        Const THIS_METHOD_NAME As String = "CalcNissu_UriSir"

        ' Computes months and days per kind like Com06_CalcYoteiNissu, except that the month-only
        ' kind has no closing-day variant. Undelimited yyyyMMdd input is expected and invalid or
        ' reversed dates leave zeros.
        Dim WK_Err As String = ""
        Dim WK_Start As String
        Dim WK_End As String
        Dim WK_StartDate As Date
        Dim WK_EndDate As Date
        Dim WK_NobeNissu As Decimal = 0

        Try

            PO_Tukisu = 0
            PO_Nissu = 0
            PO_TotalSiyoNissu = 0
            If PI_StartYmd.Trim() = "" OrElse PI_EndYmd.Trim() = "" Then
                Exit Try
            End If

            WK_Start = ToYMDFormat(PI_StartYmd, FORMAT_DATE_TYPE.SLASH_YMD)
            WK_End = ToYMDFormat(PI_EndYmd, FORMAT_DATE_TYPE.SLASH_YMD)

            If IsDate(WK_Start) AndAlso _
               IsDate(WK_End) AndAlso _
               WK_Start <= WK_End Then

                WK_StartDate = WK_Start
                WK_EndDate = WK_End
            Else
                Exit Try
            End If

            WK_NobeNissu = DateDiff(DateInterval.DayOfYear, WK_StartDate, WK_EndDate) + 1

            Select Case PI_HinSyuBnr

                ' Lump-sum kind: every day counts and no months; the two kinds in the next Case
                ' produce the same values.
                Case FKDef.genmHinSyuBnr.Rent_Ikkatu

                    PO_Tukisu = 0
                    PO_Nissu = WK_NobeNissu

                Case FKDef.genmHinSyuBnr.Rent_HigimeIkkatu,
                     FKDef.genmHinSyuBnr.Rent_Higime

                    PO_Tukisu = 0
                    PO_Nissu = WK_NobeNissu

                Case FKDef.genmHinSyuBnr.Rent_TukigimeOnly
                    PO_Nissu = 0

                    ' Months here follow the inclusive rule: calendar boundaries crossed plus one
                    ' when the end day is not before the start day.
                    If PI_StartYmd <= PI_EndYmd Then
                        Dim WK_GetsuNissu As Integer = DateDiff(DateInterval.Month, WK_StartDate, WK_EndDate)
                        Dim WK_StartDay As Integer = WK_StartDate.Day
                        Dim WK_EndDay As Integer = WK_EndDate.Day
                        If WK_StartDay <= WK_EndDay Then
                            WK_GetsuNissu += 1
                        End If

                        PO_Tukisu = WK_GetsuNissu
                    End If

                Case FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew

                    ' Same split into whole months and leftover days as
                    ' Com06_CalcNissu_TukigimeKotei; the worked examples are in
                    ' Com06_CalcYoteiNissu.
                    Dim WK_GetsuNissu As Integer = DateDiff(DateInterval.Month, WK_StartDate, WK_EndDate)
                    Dim WK_StartDay As Integer = WK_StartDate.Day
                    Dim WK_EndDay As Integer = WK_EndDate.Day
                    If WK_StartDay < WK_EndDay Then
                        WK_GetsuNissu = WK_GetsuNissu + 1
                    End If
                    Dim WK_Date As Date = DateAdd(DateInterval.Month, WK_GetsuNissu, WK_StartDate)
                    Dim WK_DateT As Date = DateAdd(DateInterval.DayOfYear, -1, WK_Date)
                    Dim WK_NowDate As Date = WK_EndDate

                    Select Case WK_NowDate
                        Case Is = WK_DateT
                            PO_Tukisu = WK_GetsuNissu
                            PO_Nissu = 0
                        Case Is < WK_DateT
                            WK_GetsuNissu = WK_GetsuNissu - 1
                            PO_Tukisu = WK_GetsuNissu

                            If WK_GetsuNissu = 0 Then
                                PO_Nissu = WK_NobeNissu
                            Else
                                WK_Date = DateAdd(DateInterval.Month, WK_GetsuNissu, WK_StartDate)
                                PO_Nissu = DateDiff(DateInterval.DayOfYear, WK_Date, WK_EndDate) + 1
                            End If
                        Case Else
                            PO_Tukisu = WK_GetsuNissu
                            PO_Nissu = DateDiff(DateInterval.DayOfYear, WK_Date, WK_EndDate) + 1
                    End Select

            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If WK_Err <> "" Then
                MessageBox.Show(WK_Err, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        '********************************************************************************************
    End Sub

    ''' <summary>
    ''' 読み込んだオブジェクトがNull、DBNull、あるいはEmptyであればデフォルト値として無を返す
    ''' <para>数値項目のリードするとき運用する</para>
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvertEmptyToZero(ByVal obj As Object) As Decimal
        ' Returns 0 for Nothing, DBNull, empty text or anything IsNumeric rejects, so "abc" gives
        ' 0 and "12.5" gives 12.5; database values can then be summed without separate null
        ' checks.
        If obj Is Nothing OrElse IsDBNull(obj) OrElse
            obj.ToString.Equals(String.Empty) OrElse
            Not IsNumeric(obj) Then
            Return 0
        End If

        Return CDec(obj)
    End Function

    ''' <summary>
    ''' Chooses the output pattern in ToYMDFormat; most patterns read their parts by position from
    ''' undelimited yyyyMMdd text, with the year at index 0, month at 4 and day at 6.
    ''' </summary>
    Public Enum FORMAT_DATE_TYPE
        JP_YMD      'yyyy年MM月dd日
        JP_2YMD     'yy年MM月dd日
        JP_YM       'yyyy年MM月
        JP_MD       'MM月dd日
        JP_M        'MM月
        DOT_YMD     'yyyy.MM.dd
        DOT_2YMD    'yy.MM.dd
        DOT_YM      'yyyy.MM
        DOT_MD      'MM.dd
        SLASH_YMD   'yyyy/MM/dd
        SLASH_2YMD  'yy/MM/dd
        SLASH_YM    'yyyy/MM
        SLASH_MD    'MM/dd
    End Enum

    ''' <summary>
    ''' typeを指定してstrYMDをフォーマットする
    ''' </summary>
    ''' <param name="objValue"></param>
    ''' <param name="type"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ToYMDFormat(ByVal objValue As Object, _
                                 ByVal type As FORMAT_DATE_TYPE) As String
        Dim sb As New Text.StringBuilder
        Dim strValue As String = String.Empty
        Dim strFormat As String = String.Empty
        Try
            ' Blank, Nothing or DBNull input gives an empty string, as does any slicing error
            ' caught below.
            If objValue Is Nothing OrElse IsDBNull(objValue) OrElse objValue.ToString.Trim = "" Then
                Return String.Empty
            End If

            strValue = objValue.ToString
            Select Case type
                Case FORMAT_DATE_TYPE.JP_YMD
                    sb.AppendFormat("{0}年{1}月{2}日", strValue.Substring(0, 4), strValue.Substring(4, 2), strValue.Substring(6, 2))
                Case FORMAT_DATE_TYPE.JP_2YMD
                    ' JP_2YMD also accepts six-digit yyMMdd, so "140401" and "20140401" both give
                    ' "14年04月01日".
                    If strValue.Length = 6 Then
                        sb.AppendFormat("{0}年{1}月{2}日", strValue.Substring(0, 2), strValue.Substring(2, 2), strValue.Substring(4, 2))
                    Else
                        sb.AppendFormat("{0}年{1}月{2}日", strValue.Substring(2, 2), strValue.Substring(4, 2), strValue.Substring(6, 2))
                    End If
                Case FORMAT_DATE_TYPE.JP_YM
                    sb.AppendFormat("{0}年{1}月", strValue.Substring(0, 4), strValue.Substring(4, 2))
                Case FORMAT_DATE_TYPE.JP_MD
                    sb.AppendFormat("{0}月{1}日", strValue.Substring(4, 2), strValue.Substring(6, 2))
                Case FORMAT_DATE_TYPE.JP_M
                    sb.AppendFormat("{0}月", strValue.Substring(4, 2))
                Case FORMAT_DATE_TYPE.DOT_YMD
                    sb.AppendFormat("{0}.{1}.{2}", strValue.Substring(0, 4), strValue.Substring(4, 2), strValue.Substring(6, 2))
                Case FORMAT_DATE_TYPE.DOT_2YMD
                    sb.AppendFormat("{0}.{1}.{2}", strValue.Substring(2, 2), strValue.Substring(4, 2), strValue.Substring(6, 2))
                Case FORMAT_DATE_TYPE.DOT_YM
                    sb.AppendFormat("{0}.{1}", strValue.Substring(0, 4), strValue.Substring(4, 2))
                Case FORMAT_DATE_TYPE.DOT_MD
                    sb.AppendFormat("{0}.{1}", strValue.Substring(4, 2), strValue.Substring(6, 2))
                Case FORMAT_DATE_TYPE.SLASH_YMD
                    sb.AppendFormat("{0}/{1}/{2}", strValue.Substring(0, 4), strValue.Substring(4, 2), strValue.Substring(6, 2))
                Case FORMAT_DATE_TYPE.SLASH_2YMD
                    sb.AppendFormat("{0}/{1}/{2}", strValue.Substring(2, 2), strValue.Substring(4, 2), strValue.Substring(6, 2))
                Case FORMAT_DATE_TYPE.SLASH_YM
                    sb.AppendFormat("{0}/{1}", strValue.Substring(0, 4), strValue.Substring(4, 2))
                Case FORMAT_DATE_TYPE.SLASH_MD
                    sb.AppendFormat("{0}/{1}", strValue.Substring(4, 2), strValue.Substring(6, 2))
                Case Else
                    Return String.Empty
            End Select
        Catch ex As Exception
            ' Text too short for the chosen slices ends here with an empty string and no message;
            ' callers such as Com06_CalcNobeNissu then see an unparsable date.
            ex = Nothing
            Return String.Empty
        End Try

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Returns the bracketed Japanese weekday abbreviation, such as "(月)" for Monday and "(日)" for
    ''' Sunday.
    ''' </summary>
    Public Function GetWeekDay(ByVal dtYMD As Date) As String
        Dim ret As String = String.Empty

        Select Case dtYMD.DayOfWeek
            Case DayOfWeek.Monday
                ret = "(月)"
            Case DayOfWeek.Tuesday
                ret = "(火)"
            Case DayOfWeek.Wednesday
                ret = "(水)"
            Case DayOfWeek.Thursday
                ret = "(木)"
            Case DayOfWeek.Friday
                ret = "(金)"
            Case DayOfWeek.Saturday
                ret = "(土)"
            Case DayOfWeek.Sunday
                ret = "(日)"
        End Select

        Return ret
    End Function

    ''' <summary>
    ''' DBより値がNullならEmptyに変換する
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvertNullToStrEmpty(ByVal obj As Object) As String
        ' Nothing and DBNull become an empty string; any other value goes through CStr.
        If obj Is Nothing OrElse IsDBNull(obj) Then
            Return String.Empty
        End If
        Return CStr(obj)
    End Function

    ''' <summary>
    ''' 引数の値をカンマ付文字列にフォーマットする関数
    ''' </summary>
    ''' <param name="objValue">対象値</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function ToCurrency(ByVal objValue As Object) As String
        Dim strOut As String = Nothing
        ' Non-numeric input yields "0". The lookbehind in the pattern keeps digits after a decimal
        ' point ungrouped, so "1234.5678" becomes "1,234.5678".
        If IsNumeric(objValue) Then
            If CStr(objValue) <> "" Or IsNothing(objValue) = True Then
                ' The lookahead adds a comma after each run of integer digits that is followed by a
                ' multiple of three digits. Example: "1234567" becomes "1,234,567".
                strOut = System.Text.RegularExpressions.Regex.Replace(CStr(objValue), "(?<!\.\d*)\d+?(?=(?:\d{3})+(?!\d))", "$&,")
            End If
        Else
            strOut = "0"
        End If
        Return strOut
    End Function


    ''' <summary>
    ''' Reports Nothing, the String.Empty instance and DBNull as null. Numeric values, including
    ''' numeric strings, are not null, and whitespace text is not treated as empty.
    ''' </summary>
    Public Function isNull(ByVal objValue As Object) As Boolean
        Dim isNullRet As Boolean = False
        If objValue Is Nothing Then
            Return True
        ElseIf IsNumeric(objValue) Then
            Return False
        ElseIf objValue.GetType().Equals(GetType(String)) AndAlso objValue Is String.Empty Then
            Return True
        Else
            If DBNull.Value.Equals(objValue) Then
                isNullRet = True
            End If
        End If
        Return isNullRet
    End Function


    ''' <summary>
    ''' Parses date text by fixed positions according to PI_Type. SLASH_YMD reads indexes 0, 5 and
    ''' 8; ALL also reads hours, minutes and seconds at 11, 14 and 17; anything else is read as
    ''' yyyyMMdd. Text shorter than the layout needs returns Date.MinValue. There is no Try, so an
    ''' impossible date throws to the caller.
    ''' </summary>
    Public Function Com06_ToDate(ByVal strValue As String, ByVal PI_Type As DATESTR_TYPE) As Date
        Dim dtMin As Date = Date.MinValue

        Select Case PI_Type
            Case DATESTR_TYPE.SLASH_YMD
                If strValue.Trim.Length < 10 Then Return dtMin
                Return New Date(CInt(strValue.Substring(0, 4)), CInt(strValue.Substring(5, 2)), CInt(strValue.Substring(8, 2)))
            Case DATESTR_TYPE.ALL
                If strValue.Trim.Length < 19 Then Return dtMin
                Return New Date(CInt(strValue.Substring(0, 4)), CInt(strValue.Substring(5, 2)), CInt(strValue.Substring(8, 2)), CInt(strValue.Substring(11, 2)), CInt(strValue.Substring(14, 2)), CInt(strValue.Substring(17, 2)))
            Case Else
                If strValue.Trim.Length < 8 Then Return dtMin
                ' Slashes are removed first, so both "2014/04/01" and "20140401" give 2014/04/01.
                strValue = strValue.Replace("/", "")
                Return New Date(CInt(strValue.Substring(0, 4)), CInt(strValue.Substring(4, 2)), CInt(strValue.Substring(6, 2)))
        End Select
    End Function
    ''' <summary>
    ''' Layouts understood by the DATESTR_TYPE overload of Com06_ToDate; YMD also accepts slashed
    ''' text.
    ''' </summary>
    Public Enum DATESTR_TYPE
        YMD
        SLASH_YMD
        ALL
    End Enum


    ''' <summary>
    ''' 引数の値を指定された長さで空白を左詰にして文字列でフォーマット関数
    ''' </summary>
    ''' <param name="objValue">対象値</param>
    ''' <param name="intLength">対象レングス</param>
    ''' <returns>空白つめした文字列を返す</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function ToSpaceFormat(ByVal objValue As Object, ByVal intLength As Integer) As String
        Dim strOut As String = String.Empty
        Try
            If isNull(objValue) Then
                Return strOut
            End If
            ' PadLeft right-aligns the text in intLength characters and Substring keeps only the
            ' leftmost intLength, so "abc" with 5 gives "  abc" and "abcdef" with 3 gives "abc".
            ' Width is in characters, not bytes; a negative width ends in the Catch with an empty
            ' string.
            strOut = CStr(objValue).PadLeft(intLength).Substring(0, intLength)
            Return strOut
        Catch ex As Exception
            strOut = String.Empty
            Return strOut

        End Try
    End Function

    ''' <summary>
    '''  引数の値を指定された長さで0を左詰にして文字列でフォーマットする関数
    ''' </summary>
    ''' <param name="objValue">対象値</param>
    ''' <param name="intLength">対象レングス</param>
    ''' <returns>0つめした文字列を返す</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function ToZeroFormat(ByVal objValue As Object, ByVal intLength As Integer) As String
        Dim strOut As String = String.Empty
        Try
            If isNull(objValue) Then
                Return strOut
            End If
            ' CInt rounds fractions and the D format pads with zeros to intLength digits, so 42
            ' with 5 gives "00042"; a longer number is not cut. Null-like input, or input CInt
            ' cannot convert, gives an empty string.
            strOut = String.Format("{0:D" & intLength & "}", CInt(objValue))
            Return strOut
        Catch ex As Exception
            strOut = String.Empty
            Return strOut

        End Try
    End Function

    ''' <summary>
    ''' 文字列を引数の値を少数点以下2位まで返す
    ''' </summary>
    ''' <param name="strValue">対象値</param>
    ''' <param name="intKeta">少数点桁数</param>
    ''' <returns>小数点第2位を返す</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function ToEffectiveDigit(ByVal strValue As String, ByVal intKeta As Integer) As String
        Dim dcmVal As Decimal = 0
        Dim intLength As Integer = 0
        ' The digits after the point decide the layout: no point, or only zeros after it, makes
        ' dcmVal 0.
        dcmVal = GetAfterDecimalPointValue(strValue)

        If dcmVal.Equals(0D) AndAlso intKeta > 0 Then
            intLength = CStr(COM07_RoundDecimal(strValue, intKeta, Com07.Com07_RoundKbn.UpDown, False)).Length + 1
            ' A whole value is printed from the Com07 rounding and padded on the right with spaces
            ' to its length plus one plus intKeta, leaving room for a point and intKeta digits.
            ' For rounded text "12" and intKeta 2 this gives "12" followed by three spaces.
            Return CStr(COM07_RoundDecimal(strValue, intKeta, Com07.Com07_RoundKbn.UpDown, False)).PadRight(intLength + intKeta).Substring(0, intLength + intKeta)
        Else
            ' A value with a non-zero fraction is rounded and printed with exactly intKeta
            ' decimals.
            dcmVal = COM07_RoundDecimal(strValue, intKeta, Com07.Com07_RoundKbn.UpDown, False)
            Return dcmVal.ToString("F" & intKeta)
        End If

    End Function
    ''' <summary>
    ''' Rounds with the same Com07 call but always prints exactly intKeta decimals, so a whole value
    ''' gets trailing zeros where ToEffectiveDigit gives spaces.
    ''' </summary>
    Public Function ToEffectiveDigit_Zero(ByVal strValue As String, ByVal intKeta As Integer) As String
        Dim dcmVal As Decimal = 0
        dcmVal = GetAfterDecimalPointValue(strValue)
        dcmVal = COM07_RoundDecimal(strValue, intKeta, Com07.Com07_RoundKbn.UpDown, False)
        Return dcmVal.ToString("F" & intKeta)

    End Function

    ''' <summary>
    ''' 小数点桁数のみを取得する
    ''' </summary>
    ''' <param name="strValue">対象の値</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Private Function GetAfterDecimalPointValue(ByVal strValue As String) As String
        Dim intIndex As Integer = 0
        Dim sb As New Text.StringBuilder
        ' Returns the characters after the first point as text, "345" for "12.345", and "0" when
        ' there is no point; ToEffectiveDigit converts the result to Decimal to test it for zero.
        intIndex = strValue.IndexOf(".")

        If intIndex = -1 Then
            Return "0"
        Else

            If intIndex > -1 Then
                For i As Integer = 0 To strValue.Substring(intIndex + 1).Length - 1
                    sb.Append(strValue.Substring(i + 1 + intIndex, 1))
                Next i

            End If
        End If

        Return sb.ToString
    End Function

    ''' <summary>
    ''' バイト長を取得する
    ''' </summary>
    ''' <param name="Target">バイト長を取得する対象文字列</param>
    ''' <returns>取得結果</returns>    
    ''' <remarks></remarks>
    Public Function GetByteLength(ByVal Target As String) As Integer
        ' Shift_JIS byte count, the same measure Com06_StrCut uses: "aあ" gives 3.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(Target)
    End Function

    ''' <summary>
    ''' 文字列切り出し
    ''' </summary>
    ''' <param name="strValue">対象文字列</param>
    ''' <param name="strToken">区切り文字</param>
    ''' <returns>arrayList</returns>
    ''' <remarks></remarks>
    Public Function tokenStr(ByVal strValue As String, ByVal strToken As String) As ArrayList
        '区切り文字で区切り、ArrayListに格納する 
        Dim s As String() = strValue.Split(strToken.ToCharArray)
        ' Each character of strToken is its own delimiter, unlike Com06_StrToList, which splits on
        ' the whole separator. Empty pieces are dropped, but the pieces are not trimmed. Example:
        ' "a,,b;c" with ",;" gives a, b and c.
        Dim ary As New ArrayList

        For i As Integer = 0 To s.Length - 1

            '空の要素を除く場合
            If Not s(i).Equals(String.Empty) Then
                ary.Add(s(i))
            End If

        Next i

        Return ary
    End Function

    ''' <summary>
    ''' 半角英数または半角カナだけの文字列かを検査する
    ''' </summary>
    ''' <param name="strValue"></param>
    ''' <returns>OK：true、NG：false</returns>
    ''' <remarks></remarks>
    Public Function Com06_IsZenginString(ByVal strValue As String) As Boolean

        ' Empty or Nothing text fails. Otherwise each character must be half-width katakana
        ' (U+FF65 to U+FF9F), an ASCII letter or digit, a parenthesis, a half-width corner
        ' bracket, slash, hyphen, period, backslash or space.
        If String.IsNullOrEmpty(strValue) Then Return False

        ' 半角英数または半角カナだけの文字列かを検査する
        Return System.Text.RegularExpressions.Regex.IsMatch(strValue, "^[\uFF65-\uFF9Fa-zA-Z0-9()｢｣/\-.\\ ]+$")

    End Function

    ''' <summary>
    '''値：半角英数（大文字小文字）	、符号	＄	%	+	-	,	.　であればOK
    ''' </summary>
    ''' <param name="strValue"></param>
    ''' <returns>OK：true、NG：false</returns>
    ''' <remarks></remarks>
    Public Function Com06_IsCdVal(ByVal strValue As String) As Boolean
        ' Empty or Nothing text fails; otherwise only ASCII letters, digits and the characters $ %
        ' + - , . may appear.
        If String.IsNullOrEmpty(strValue) Then Return False
        Return System.Text.RegularExpressions.Regex.IsMatch(strValue, "^[a-zA-Z0-9$%+\-,.]+$")

    End Function
End Module
