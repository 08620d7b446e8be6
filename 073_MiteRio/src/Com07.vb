''' <summary>
''' Rounds numbers by working on their decimal text, and splits an amount into tax and net.
''' COM07_RoundDecimal rounds a Double's magnitude at a given decimal place: it truncates, rounds
''' up, or rounds half up. COM07_MarumeEx and COM07_MarumeEx2 round a Decimal at PI_Keta places and
''' send exact halves to the even digit. In significant-digit mode they first turn PI_Keta into a
''' decimal place and then call COM07_MarumeEx in place mode. COM07_MarumeEx first truncates its
''' input to 12 decimals through COM07_RoundDecimal, and COM07_CalcZeiOff rounds the tax to whole
''' units the same way. The rounding functions show an invalid digit count or a caught exception in
''' a message box from Finally and return 0.
''' </summary>
Public Module Com07

#Region "型定義"

    ''' <summary>
    ''' 内消費税区分
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum Com07_Zeikbn
        ''' <summary>
        ''' Uti: PI_Kin already contains the tax, so COM07_CalcZeiOff extracts the tax from it and
        ''' the net is PI_Kin minus that tax.
        ''' </summary>
        Uti = 0
        ''' <summary>
        ''' Soto: PI_Kin is the net amount, so the tax is a plain percentage of it and the net
        ''' output equals PI_Kin.
        ''' </summary>
        Soto = 1
    End Enum

    ''' <summary>
    ''' Read by COM07_RoundDecimal. Down, Up and UpDown apply directly. The two _2dan values are
    ''' mapped to Up or UpDown and add a preliminary rounding only when the optional flag is passed.
    ''' A value outside these five matches no Case there and leaves the number unchanged.
    ''' </summary>
    Public Enum Com07_RoundKbn
        Down = 0    '切り捨て
        Up = 1      '切り上げ
        UpDown = 2  '四捨五入
        Up_2dan = 11       '2段階丸め処理対応（EXCELの丸め処理に対応）
        UpDown_2dan = 12   '2段階丸め処理対応（EXCELの丸め処理に対応）

    End Enum

#End Region

    ''' <summary>
    ''' Caption of every message box this module raises.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "MDL_COM07"

    '******************************************************************************
    '　機能：丸め処理を行なう(SYSGMの丸め処理に対応)
    '
    '　引数：[I]PI_Num       ：丸め処理対象数
    '　　　：[I]PI_Place     ：小数位
    '　　　：[I]PI_Kbn       ：丸め処理区分
    '　　　：<IN/OUT>        ：
    '　　　：<その他>        ：
    '　戻値：丸め処理された数
    '
    '　備考：
    '******************************************************************************
    Public Function COM07_RoundDecimal(PI_Num As Double, PI_Place As Integer, PI_Kbn As Com07_RoundKbn, Optional PI_IsYuko2danMarume As Boolean = False)

        ' WW_FncRtn stays 0 unless the rounding completes, so a rejected place or a caught
        ' exception returns 0. The function has no As clause, so it returns an Object holding a
        ' Double.
        Dim WW_FncRtn As Object
        Dim WW_MsgId As String
        Dim WW_Num As Double
        Dim WW_Sign As Integer
        Dim WW_Value As String
        Dim WW_1stDecimal As String
        Dim WW_IntCnt As Integer
        Dim WW_DecimalCnt As Integer
        Dim WW_InStrPosition As Integer

        WW_MsgId = ""
        WW_FncRtn = 0

        Try
            '------------------------------
            '記号部分分割
            '------------------------------
            WW_Num = 0
            '------------------------------
            '桁数の設定が不正な際はエラー
            '------------------------------
            If PI_Place < 0 Or PI_Place > 12 Then
                ' PI_Place must lie in 0..12; outside that range this text is shown in the Finally
                ' block and 0 is returned.
                WW_MsgId = "丸め桁数の指定が不正です"
                Exit Try
            End If
            '------------------------------------------------------------------------------------------------------------------
            '2段階丸めの時
            '------------------------------------------------------------------------------------------------------------------
            '２段階丸め(切り上げの時)
            'フラグを切り上げにして桁数を１桁上げる。
            '２段階丸め(四捨五入の時)・・・丸めをこの関数に再度投げる
            Select Case PI_Kbn
                ' Both _2dan kinds drop to their single-step mode. Only with PI_IsYuko2danMarume
                ' True is the number first rounded one place further by a recursive call (without
                ' the flag), and that result is rounded again at PI_Place below. Example,
                ' UpDown_2dan at place 0 for 0.453125: the first pass sees 5 and gives 0.5, the
                ' second sees 5 and gives 1, while plain UpDown would see 4 and give 0.
                Case Com07_RoundKbn.Up_2dan
                    PI_Kbn = Com07_RoundKbn.Up
                    If PI_IsYuko2danMarume Then
                        PI_Num = COM07_RoundDecimal(PI_Num, PI_Place + 1, PI_Kbn)
                    End If
                Case Com07_RoundKbn.UpDown_2dan
                    PI_Kbn = Com07_RoundKbn.UpDown
                    If PI_IsYuko2danMarume Then
                        PI_Num = COM07_RoundDecimal(PI_Num, PI_Place + 1, PI_Kbn)
                    End If
            End Select
            '------------------------------------------------------------------------------------------------------------------
            '記号部分分割
            '------------------------------------------------------------------------------------------------------------------
            WW_Sign = System.Math.Sign(PI_Num)
            ' Rounding works on the magnitude and the sign is put back at the end, so UpDown
            ' rounds halves away from zero (-2.5 gives -3), and Up and Down also act away from and
            ' toward zero.
            WW_Num = System.Math.Abs(PI_Num)
            '------------------------------------------------------------------------------------------------------------------
            'データ長を取得
            '------------------------------------------------------------------------------------------------------------------
            WW_Value = WW_Num.ToString("#0.00000000000000000000")
            WW_InStrPosition = InStrRev(WW_Value, ".")
            If WW_InStrPosition > 0 Then
                ' WW_IntCnt is the number of characters before the point, so the last kept decimal
                ' is at WW_IntCnt + PI_Place + 1 and the deciding digit is one after it (1-based).
                WW_IntCnt = WW_InStrPosition - 1
                WW_DecimalCnt = Len(WW_Value) - WW_InStrPosition
            Else
                WW_IntCnt = Len(WW_Value)
                WW_DecimalCnt = 0
            End If
            '------------------------------------------------------------------------------------------------------------------
            '小数部位置の１桁目の設定
            '------------------------------------------------------------------------------------------------------------------

            If WW_DecimalCnt > PI_Place Then
                ' Example: 2.5 at place 0 formats as "2.500…", WW_IntCnt is 1, and the deciding
                ' digit is character 3, "5".
                WW_1stDecimal = Mid(WW_Value, WW_IntCnt + PI_Place + 2, 1)
            Else
                WW_1stDecimal = "0"
            End If

            ' A kind matching none of these Cases leaves WW_Num as the magnitude, and the sign
            ' restore returns the input unchanged.
            Select Case PI_Kbn
                Case Com07_RoundKbn.UpDown
                    Select Case WW_1stDecimal
                        ' This is a string range test on one digit character: "0" to "4"
                        ' truncates, and any other digit rounds up.
                        Case "0" To "4"
                            '切捨て
                            WW_Num = Left(WW_Value, WW_IntCnt + PI_Place + 1)
                        Case Else
                            '切り上げ
                            WW_Num = Left(WW_Value, WW_IntCnt + PI_Place + 1) + ((10 ^ (-1 * PI_Place)))
                    End Select
                ' Truncates the magnitude, so -2.9 at place 0 gives -2.
                Case Com07_RoundKbn.Down
                    '切捨て
                    WW_Num = Left(WW_Value, WW_IntCnt + PI_Place + 1)
                ' Example at place 0: 2.01 leaves digits after the point that are not all zeros,
                ' so the result is 3, while 2.0 leaves only zeros and stays 2.
                Case Com07_RoundKbn.Up
                    ' For Up, any nonzero digit after the kept places forces a round-up.
                    If Mid(WW_Value, WW_IntCnt + PI_Place + 2).Trim("0"c) = "" Then
                        '切捨て
                        WW_Num = Left(WW_Value, WW_IntCnt + PI_Place + 1)
                    Else
                        '切上げ
                        WW_Num = Left(WW_Value, WW_IntCnt + PI_Place + 1) + (10 ^ (-1 * PI_Place))
                    End If
            End Select
            '------------------------------------------------------------------------------------------------------------------
            '符号の追加
            '------------------------------------------------------------------------------------------------------------------
            WW_Num = WW_Sign * WW_Num


            ' This is the only place the result is set, so any Exit Try above leaves 0.
            WW_FncRtn = WW_Num
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the function that
            ' caught the exception.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            WW_MsgId = ex.Message + vbCrLf & vbCrLf & sf.GetMethod.ToString
        Finally
            If WW_MsgId <> "" Then
                ' Both validation text and exception text are reported here, after which the
                ' caller only receives 0.
                MessageBox.Show(WW_MsgId, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WW_FncRtn

    End Function

    '******************************************************************************
    '　機能：丸め処理を行なう(SYSGMの丸め処理に対応)
    '
    '　引数：[I]PI_Num       ：丸め処理対象数
    '　　　：[I]PI_Keta     ：小数位
    '　　　：[I]PI_Yuko     ：有効桁数丸めフラグ
    '　　　：<IN/OUT>        ：
    '　　　：<その他>        ：
    '　戻値：丸め処理された数
    '
    '　備考：
    '******************************************************************************
    Public Function COM07_MarumeEx2(PI_Num As Decimal, PI_Keta As Integer,
                                 Optional ByVal PI_Yuko As Boolean = False) As Object

        ' Place mode rounds at PI_Keta decimals: 0-4 truncates, 6-9 rounds up, and an exact 5 goes
        ' to the even digit. With PI_Yuko it keeps PI_Keta significant digits by computing a place
        ' and calling COM07_MarumeEx. The result is an Object holding a Decimal, or 0 on error.
        Dim WW_FncRtn As Object
        Dim WW_MsgId As String
        Dim WW_Num As Decimal
        Dim WW_Sign As Integer
        Dim WW_Value As String
        Dim WW_Int As String
        Dim WW_Decimal As String
        Dim WW_IntCnt As Integer
        Dim WW_DecimalCnt As Integer
        Dim i As Integer
        Dim InStrPosition As Integer
        Dim WW_DecimalPosition As Integer

        WW_MsgId = ""
        WW_FncRtn = 0

        Try

            '------------------------------------------------------------------------------------------------------------------
            '記号部分分割
            '------------------------------------------------------------------------------------------------------------------
            WW_Num = 0
            '有効桁数丸めの時
            '値の範囲は１～１２
            '有効桁数丸めでない時
            '値の範囲は0～１２
            If PI_Yuko Then
                ' Significant-digit mode needs at least one digit (1..12); place mode also accepts
                ' 0 (0..12).
                If PI_Keta < 1 Or PI_Keta > 12 Then
                    WW_MsgId = "丸め桁数の指定が不正です"
                    Exit Try
                End If
            Else
                '桁数の設定が不正な際はエラー
                If PI_Keta < 0 Or PI_Keta > 12 Then
                    WW_MsgId = "丸め桁数の指定が不正です"
                    Exit Try
                End If
            End If
            ' Work on the magnitude; the sign is multiplied back at the end, and a zero input has
            ' sign 0 and returns 0.
            WW_Sign = System.Math.Sign(PI_Num)
            WW_Num = System.Math.Abs(PI_Num)
            WW_Value = CType(WW_Num, String)
            '小数点の位置を検索
            InStrPosition = InStrRev(WW_Value, ".")
            '小数点があればそこをデータ長とみなす。
            If InStrPosition > 0 Then
                WW_IntCnt = InStrPosition - 1
                WW_DecimalCnt = Len(WW_Value) - InStrPosition
            Else
                WW_IntCnt = Len(WW_Value)
                WW_DecimalCnt = 0
            End If
            ' WW_Int and WW_Decimal are the digit strings on each side of the point; WW_Decimal is
            ' empty for a whole number.
            WW_Int = Left(WW_Value, WW_IntCnt)
            WW_Decimal = Right(WW_Value, WW_DecimalCnt)
            ' A single leading "0" is not a significant digit, so values below 1 count no integer
            ' digits. WW_Int stays "0", which selects the leading-zero branch below.
            If WW_IntCnt = 1 And Left(WW_Value, 1) = "0" Then
                WW_IntCnt = 0
            End If
            '------------------------------------------------------------------------------------------------------------------
            '有効桁数丸めの時
            '------------------------------------------------------------------------------------------------------------------
            If PI_Yuko = True Then
                ' WW_DecimalPosition is the number of significant digits left after the integer
                ' digits. When the integer digits use them all or more, the value is only rounded
                ' to a whole number: 12345.6 with 3 digits gives 12346.
                WW_DecimalPosition = PI_Keta - WW_IntCnt
                If WW_DecimalPosition < 0 Then
                    WW_Num = COM07_MarumeEx(WW_Num, 0)
                ElseIf WW_DecimalPosition = 0 Then
                    WW_Num = COM07_MarumeEx(WW_Num, 0)
                ElseIf WW_Int = "0" Then
                    If WW_DecimalCnt > 0 Then
                        WW_DecimalPosition = 0
                        For i = 1 To WW_DecimalCnt
                            If Mid(WW_Decimal, i, 1) <> "0" Then
                                WW_DecimalPosition = i
                                Exit For
                            End If
                        Next
                        WW_DecimalPosition = WW_DecimalPosition + PI_Keta - 1
                        WW_Num = COM07_MarumeEx(WW_Num, WW_DecimalPosition)
                    Else
                        ' Only a plain 0 with no decimals reaches here, and it is returned as is.
                        WW_Num = WW_Num
                    End If
                Else
                    ' Example: 12.3456 with 4 digits has 2 integer digits, so it is rounded at
                    ' place 2 to 12.35.
                    WW_DecimalPosition = PI_Keta - WW_IntCnt
                    WW_Num = COM07_MarumeEx(WW_Num, WW_DecimalPosition)
                End If
                '有効桁数丸めではない時
            Else
                ' Only a value with more decimals than PI_Keta is rounded; otherwise it is
                ' returned unchanged. WW_Num first takes the truncated value rebuilt from the kept
                ' digits.
                If WW_DecimalCnt > PI_Keta Then
                    WW_Num = CDec(WW_Int & "." & Left(WW_Decimal, PI_Keta))
                    Dim kan As String = ""
                    ' kan is the first dropped decimal and decides the direction.
                    kan = Mid(WW_Decimal, (PI_Keta + 1), 1)
                    Select Case kan
                        Case "5"
                            ' The 5 is an exact half when everything after it is zeros. The last
                            ' kept digit then decides: the last integer digit when PI_Keta is 0,
                            ' otherwise decimal PI_Keta. Examples: 2.5 gives 2, 3.5 gives 4, 1.25
                            ' at 1 gives 1.2, 1.35 gives 1.4.
                            If Mid(WW_Decimal, PI_Keta + 2).Trim("0"c) = "" Then
                                If PI_Keta = 0 Then
                                    Select Case Right(WW_Int, 1)
                                        Case "0", "2", "4", "6", "8"
                                            WW_Num = WW_Num
                                        Case Else
                                            WW_Num = CDec(WW_Num + ((10 ^ (-1 * PI_Keta))))
                                    End Select
                                Else
                                    Select Case Mid(WW_Decimal, PI_Keta, 1)
                                        Case "0", "2", "4", "6", "8"
                                            WW_Num = WW_Num
                                        Case Else
                                            WW_Num = CDec(WW_Num + ((10 ^ (-1 * PI_Keta))))
                                    End Select
                                End If
                            Else
                                ' Any nonzero digit after the 5 is more than half: 1.251 at place
                                ' 1 gives 1.3.
                                WW_Num = CDec(WW_Num + ((10 ^ (-1 * PI_Keta))))
                            End If
                        Case "0" To "4"
                            WW_Num = WW_Num

                        Case Else
                            ' A first dropped digit of 6-9 adds one unit of the last kept place,
                            ' 10^-PI_Keta.
                            WW_Num = CDec(WW_Num + ((10 ^ (-1 * PI_Keta))))
                    End Select
                Else
                    WW_Num = WW_Num
                End If
            End If
            WW_Num = WW_Sign * WW_Num
            WW_FncRtn = WW_Num

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            WW_MsgId = ex.Message + vbCrLf & vbCrLf & sf.GetMethod.ToString
        Finally
            If WW_MsgId <> "" Then
                MessageBox.Show(WW_MsgId, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WW_FncRtn

    End Function


    '******************************************************************************
    '　機能：丸め処理を行なう(SYSGMの丸め処理に対応)
    '
    '　引数：[I]PI_Num       ：丸め処理対象数
    '　　　：[I]PI_Keta     ：小数位
    '　　　：[I]PI_Yuko     ：有効桁数丸めフラグ
    '　　　：<IN/OUT>        ：
    '　　　：<その他>        ：
    '　戻値：丸め処理された数
    '
    '　備考：
    '******************************************************************************
    Public Function COM07_MarumeEx(PI_Num As Decimal, PI_Keta As Integer,
                                 Optional ByVal PI_Yuko As Boolean = False) As Object

        ' Same contract as COM07_MarumeEx2, but the input is first cut to 12 decimals. For a
        ' dropped 5, the digit right after it is examined before any further digits are scanned.
        Dim WW_FncRtn As Object
        Dim WW_MsgId As String
        Dim WW_Num As Decimal
        Dim WW_Sign As Integer
        Dim WW_Value As String
        Dim WW_Int As String
        Dim WW_Decimal As String
        Dim WW_IntCnt As Integer
        Dim WW_DecimalCnt As Integer
        Dim i As Integer
        Dim InStrPosition As Integer
        Dim WW_DecimalPosition As Integer

        WW_MsgId = ""
        WW_FncRtn = 0

        Try
            '小数点12位未満を切り捨てる
            PI_Num = COM07_RoundDecimal(PI_Num, 12, Com07_RoundKbn.Down)

            '------------------------------------------------------------------------------------------------------------------
            '記号部分分割
            '------------------------------------------------------------------------------------------------------------------
            WW_Num = 0
            '有効桁数丸めの時
            '値の範囲は１～１２
            '有効桁数丸めでない時
            '値の範囲は0～１２
            If PI_Yuko Then
                If PI_Keta < 1 Or PI_Keta > 12 Then
                    WW_MsgId = "丸め桁数の指定が不正です"
                    Exit Try
                End If
            Else
                '桁数の設定が不正な際はエラー
                If PI_Keta < 0 Or PI_Keta > 12 Then
                    WW_MsgId = "丸め桁数の指定が不正です"
                    Exit Try
                End If
            End If
            WW_Sign = System.Math.Sign(PI_Num)

            ' Multiplying by the sign leaves the magnitude in PI_Num. The significant-digit branch
            ' passes this magnitude to its recursive calls, and the sign is reapplied at the end.
            PI_Num = CDec(PI_Num * WW_Sign)

            WW_Num = System.Math.Abs(PI_Num)
            WW_Value = CType(WW_Num, String)
            '小数点の位置を検索
            InStrPosition = InStrRev(WW_Value, ".")
            '小数点があればそこをデータ長とみなす。
            If InStrPosition > 0 Then
                WW_IntCnt = InStrPosition - 1
                WW_DecimalCnt = Len(WW_Value) - InStrPosition
            Else
                WW_IntCnt = Len(WW_Value)
                WW_DecimalCnt = 0
            End If
            WW_Int = Left(WW_Value, WW_IntCnt)
            WW_Decimal = Right(WW_Value, WW_DecimalCnt)
            If WW_IntCnt = 1 And Left(WW_Value, 1) = "0" Then
                WW_IntCnt = 0
            End If
            '------------------------------------------------------------------------------------------------------------------
            '有効桁数丸めの時
            '------------------------------------------------------------------------------------------------------------------
            If PI_Yuko = True Then
                WW_DecimalPosition = PI_Keta - WW_IntCnt
                If WW_DecimalPosition < 0 Then
                    ' These recursive calls re-enter this function in place mode, so
                    ' significant-digit results get the same tie handling and 12-decimal
                    ' truncation.
                    WW_Num = COM07_MarumeEx(PI_Num, 0)
                ElseIf WW_DecimalPosition = 0 Then
                    WW_Num = COM07_MarumeEx(PI_Num, 0)
                ElseIf WW_Int = "0" Then
                    If WW_DecimalCnt > 0 Then
                        WW_DecimalPosition = 0
                        For i = 1 To WW_DecimalCnt
                            If Mid(WW_Decimal, i, 1) <> "0" Then
                                WW_DecimalPosition = i
                                Exit For
                            End If
                        Next
                        ' Example: 0.000456 with 2 digits has its first nonzero at 4, so it is
                        ' rounded at place 5, giving 0.00046.
                        WW_DecimalPosition = WW_DecimalPosition + PI_Keta - 1
                        WW_Num = COM07_MarumeEx(PI_Num, WW_DecimalPosition)
                    Else
                        WW_Num = WW_Num
                    End If
                Else
                    WW_DecimalPosition = PI_Keta - WW_IntCnt
                    WW_Num = COM07_MarumeEx(PI_Num, WW_DecimalPosition)
                End If
                '有効桁数丸めではない時
            Else
                If WW_DecimalCnt > PI_Keta Then
                    WW_Num = CDec(WW_Int & "." & Left(WW_Decimal, PI_Keta))
                    Dim kan As String = ""
                    kan = Mid(WW_Decimal, (PI_Keta + 1), 1)
                    Select Case kan
                        Case "5"
                            ' kan2 is the digit right after the 5. A nonzero kan2 means more than
                            ' half, so the value rounds up. "0", or nothing at all, leads to the
                            ' scan below.
                            Dim kan2 As String = Mid(WW_Decimal, (PI_Keta + 2), 1)
                            Select Case kan2
                                Case "0", ""
                                    If WW_DecimalCnt >= PI_Keta + 1 Then
                                        Dim sa As String = ""
                                        Dim catch_ari As Boolean = False
                                        ' The scan starts two places after the 5. When it sets
                                        ' catch_ari the value rounds up; otherwise it is treated
                                        ' as an exact half. Example at place 1: 1.2501 scans past
                                        ' "50" and rounds to 1.3, while 1.25 has no digits to scan
                                        ' and goes to the even rule.
                                        For i = PI_Keta + 2 + 1 To WW_Decimal.Length
                                            sa = sa + Mid(WW_Decimal, i, 1)
                                            If sa <> "0" AndAlso sa <> "" Then
                                                catch_ari = True
                                                Exit For
                                            End If
                                        Next
                                        If catch_ari = True Then
                                            ' Adds one unit of the last kept place to the
                                            ' truncated value; the Decimal + Double sum is
                                            ' converted back on assignment.
                                            WW_Num = WW_Num + ((10 ^ (-1 * PI_Keta)))
                                        Else

                                            ' Exact half goes to even on the last kept digit: 2.5
                                            ' at place 0 gives 2, 3.5 gives 4, and 1.25 at place 1
                                            ' gives 1.2.
                                            If PI_Keta = 0 Then
                                                Select Case Right(WW_Int, 1)
                                                    Case "0", "2", "4", "6", "8"
                                                        WW_Num = WW_Num
                                                    Case Else
                                                        WW_Num = CDec(WW_Num + ((10 ^ (-1 * PI_Keta))))
                                                End Select
                                            Else
                                                Select Case Mid(WW_Decimal, PI_Keta, 1)
                                                    Case "0", "2", "4", "6", "8"
                                                        WW_Num = WW_Num
                                                    Case Else
                                                        WW_Num = CDec(WW_Num + ((10 ^ (-1 * PI_Keta))))
                                                End Select
                                            End If

                                        End If
                                    Else
                                        WW_Num = CDec(WW_Num + ((10 ^ (-1 * PI_Keta))))
                                    End If
                                Case Else
                                    WW_Num = CDec(WW_Num + ((10 ^ (-1 * PI_Keta))))
                            End Select

                        Case "0" To "4"
                            WW_Num = WW_Num

                        Case Else
                            ' A first dropped digit of 6-9 rounds up by 10^-PI_Keta.
                            WW_Num = CDec(WW_Num + ((10 ^ (-1 * PI_Keta))))
                    End Select
                Else
                    WW_Num = WW_Num
                End If
            End If
            ' Puts the sign back: -3.5 at place 0 gives -4.
            WW_Num = WW_Sign * WW_Num
            WW_FncRtn = WW_Num

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            WW_MsgId = ex.Message + vbCrLf & vbCrLf & sf.GetMethod.ToString
        Finally
            If WW_MsgId <> "" Then
                MessageBox.Show(WW_MsgId, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WW_FncRtn

    End Function

    '******************************************************************************
    '　機能：消費税抜き金額の計算を行なう
    '
    '　引数：[I]PI_Kin       ：消費税算出元金額（税込・税抜）
    '　　　：[I]PI_ZeiRit    ：消費税率
    '　　　：[I]PI_InOut     ：内・外消費税区分（0:内消費、1:外消費）
    '　　　：[I]PI_Marume    ：丸め区分（0:切捨て 1:切り上げ 2:四捨五入）
    '　　　：[O]PO_ZeiOff    ：消費税抜き金額
    '　　　：[O]PO_Zei       ：消費税額
    '
    '
    '　備考：内消費の場合、(消費税算出元金額) = (税込み金額)
    '　　　：　(税額)       = (税込み金額) × (消費税率) / (消費税率+100)
    '　　　：　(税抜き金額) = (税込み金額) - (税額)
    '　　　：外消費の場合、(消費税算出元金額) = (税抜き金額)
    '　　　：　(税額)       = (税抜き金額) × (消費税率) / 100
    '
    '
    '******************************************************************************
    Public Sub COM07_CalcZeiOff(ByVal PI_Kin As Decimal,
                                ByVal PI_ZeiRit As Decimal,
                                ByVal PI_InOut As Com07_Zeikbn,
                                ByVal PI_Marume As Com07_RoundKbn,
                                ByRef PO_ZeiOff As Decimal,
                                ByRef PO_Zei As Decimal)

        ' The tax is rounded to whole units (place 0) with the caller's mode. Passing a _2dan mode
        ' acts like its single-step form, because the optional two-step flag is not given.
        Try
            '------------------------------------------------------------------------------------------------------------------
            '説明：初期設定
            '------------------------------------------------------------------------------------------------------------------
            PO_ZeiOff = 0
            PO_Zei = 0
            '------------------------------------------------------------------------------------------------------------------
            '説明：内消費税額計算
            '------------------------------------------------------------------------------------------------------------------
            If PI_InOut = Com07_Zeikbn.Uti Then

                ' Tax inside an inclusive amount: 1000 at rate 10 gives 10000 / 110 = 90.909….
                ' Down makes the tax 90 and the net 910; UpDown makes them 91 and 909.
                PO_Zei = PI_Kin * PI_ZeiRit / (100 + PI_ZeiRit)
                PO_Zei = COM07_RoundDecimal(PO_Zei, 0, PI_Marume)
                ' The net is derived by subtraction, so tax plus net gives back PI_Kin.
                PO_ZeiOff = PI_Kin - PO_Zei

                '------------------------------------------------------------------------------------------------------------------
                '説明：外消費税額計算
                '------------------------------------------------------------------------------------------------------------------
            Else
                ' Tax on top of a net amount: 1000 at rate 8 gives 80. The net output is PI_Kin
                ' itself, and no tax-inclusive total is produced.
                PO_Zei = PI_Kin * PI_ZeiRit / 100
                PO_Zei = COM07_RoundDecimal(PO_Zei, 0, PI_Marume)
                PO_ZeiOff = PI_Kin
            End If

        Catch ex As Exception
            '------------------------------------------------------------------------------------------------------------------
            '説明：例外発生時
            '------------------------------------------------------------------------------------------------------------------
            PO_ZeiOff = 0
            PO_Zei = 0

        End Try

    End Sub

End Module
