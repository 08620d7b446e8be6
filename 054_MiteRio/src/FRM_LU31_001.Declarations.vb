' Declares this screen's mode values, the column layouts of its two spread rows, a totals
' structure and a helper that builds dimension text from a data row. KeiStruct.Initialize clears
' every total and then fills the structure from either a slip row or a customer row, chosen by its
' first argument. On the customer path it reads m_Joken's chkToksk_Out and Taisyo to decide
' whether an opening balance is taken. MakeSunpouMoji joins nonzero dimension values and their
' units into one display string, or uses the KIKAKU text when the row's print flag asks for it.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

Imports MiteRio.FKDef
Imports MiteRio.FKCom
Imports MiteRio.FKCom.DB

Imports DataMinimum.Spread
Imports DataMinimum

Partial Public Class FRM_LU31_001
    Inherits FRM_COM01_001

#Region "定数"

    ''' <summary>
    ''' InitErr is 0, so a MyMode variable that was never assigned reads as InitErr.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

    ''' <summary>
    ''' Column indexes for the first layout, numbered 0 to 16, so ListEnd (17) equals the column
    ''' count. Index 16 holds DataType here, while enmCol2 puts DataNo at the same index.
    ''' </summary>
    Private Enum enmCol1 As Integer
        DenYmd = 0                  '1.取引日付
        LineNo = 1                  '2.伝票行
        HinCd = 2                   '3.品名コード
        Kikaku = 3                  '12.規格
        Sunpou = 4                  '11.寸法
        InSu = 5                    '8.入数
        InSuTaniNm = 6              '9.入数単位
        Blank7 = 7
        Zeirit = 8                  '13.消費税率
        Zei = 9                     '13.消費税額（借方）
        Blank2_KesiYmd = 10         '14.KesiYmd:消込年月日
        Blank3 = 11                 '15.NykKin:入金額
        Blank4 = 12                 '16.UriZandaka:売上残高
        NounyuNm1 = 13              '10.品名
        Blank5 = 14
        Blank6 = 15
        DataType = 16               '5,6-データ区分
        ListEnd = 17
    End Enum

    ''' <summary>
    ''' Column indexes for the second layout, also 0 to 16, with ListEnd equal to the column count
    ''' of 17.
    ''' </summary>
    Private Enum enmCol2 As Integer


        DenNo = 0
        DenkuRm = 1
        HinNm = 2
        Blank1 = 3

        LOTNo = 4

        JUR = 5
        ChokusoFl = 6
        TanKbn = 7
        Tanka = 8
        UriKin = 9
        MiKesiKin = 10
        NykKin = 11
        UriZandaka = 12


        Bikou = 13

        HinSyuRm = 14

        CheckMk = 15
        DataNo = 16             '6-データSeq
        ListEnd = 17
    End Enum

#End Region

#Region "構造体定義"
    ''' <summary>
    ''' Holds one group's name, customer data, sales and cost amounts, clearing data and balances.
    ''' Initialize must be called before use, because it sets every field.
    ''' </summary>
    Structure KeiStruct
        Dim DataType As String 'データ区分(売1,2上、入金5,6)
        Dim TaxProcFl As genmTaxProcFl '税処理

        Dim DataNo As Integer          'データSeq(入金のみで使用)

        Dim KeiNm As String
        Dim TokskCd As String
        Dim TokskNm1 As String
        Dim TokskNm2 As String
        Dim TokskRm As String
        Dim SeqskCd As String
        Dim UriZei As Decimal
        Dim UriKin As Decimal
        Dim UriZeiOff As Decimal '売上消費税OFF対象額
        Dim UriZeikomi As Decimal
        Dim GenZei As Decimal
        Dim GenKin As Decimal
        Dim GenZeiOff As Decimal '原価消費税OFF対象額
        Dim GenZeikomi As Decimal

        Dim KesiYmd As String           '消込年月日
        Dim ExistOtherKesiYmd As Boolean '消込年月日がXよりあとの場合にTrue

        Dim MiKesiKin As Decimal     '前残
        Dim UriNykKin As Decimal     '入金額

        Dim UriStartZan As Decimal      '期首残高
        Dim UriCurrentZan As Decimal    '現在残高

        Dim Genkake_Fl As Integer
        Dim LineSu As Integer

        ''' <summary>
        ''' Every field is reset first, so a reused instance carries no earlier totals. When
        ''' PI_dataRow is Nothing, only the defaults and the branch-specific values are kept. The
        ''' row is passed ByRef but is never reassigned.
        ''' </summary>
        Sub Initialize(ByVal PI_IsDenKei As Boolean, _
                       ByRef PI_dataRow As DataRow, _
                       ByVal PI_UriStartZan As Decimal)

            Me.DataType = ""
            Me.TaxProcFl = genmTaxProcFl.SeiqSoto
            Me.DataNo = 0

            Me.KeiNm = ""
            Me.TokskCd = ""
            Me.TokskNm1 = ""
            Me.TokskNm2 = ""
            Me.TokskRm = ""
            Me.SeqskCd = ""
            Me.UriZei = 0
            Me.UriKin = 0
            Me.UriZeiOff = 0
            Me.UriZeikomi = 0
            Me.GenZei = 0
            Me.GenKin = 0
            Me.GenZeiOff = 0
            Me.GenZeikomi = 0

            Me.KesiYmd = ""
            Me.ExistOtherKesiYmd = False
            Me.MiKesiKin = 0
            Me.UriNykKin = 0

            Me.UriStartZan = 0
            Me.UriCurrentZan = 0
            Me.Genkake_Fl = 0
            Me.LineSu = 0

            ' True takes the slip path, which reads type, tax and sequence data. False takes the
            ' customer path, which reads codes, names and the opening balance.
            If PI_IsDenKei Then

                If PI_dataRow IsNot Nothing Then
                    Me.DataType = CStr(PI_dataRow.Item("DATA_TYPE"))
                    Me.TaxProcFl = CType(PI_dataRow.Item("TAX_PROC_FL"), genmTaxProcFl)
                    Me.DataNo = CInt(PI_dataRow.Item("DATA_NO"))
                    Me.Genkake_Fl = CInt(PI_dataRow.Item("GENKAKE_FL"))
                End If

                ' Only DataType "5" gets the sales-slip name. Any other value, including the empty
                ' default when no row is given, gets the payment-slip name.
                If Me.DataType = "5" Then
                    Me.KeiNm = "売上伝票"
                Else
                    Me.KeiNm = "入金伝票"
                End If

                ' On this path UriCurrentZan is not copied from the start balance and stays 0.
                Me.UriStartZan = PI_UriStartZan
                '得意先系
            Else

                If PI_dataRow IsNot Nothing Then
                    Me.TokskCd = Trim(CStr(PI_dataRow.Item("TOKSK_CD")))
                    Me.SeqskCd = Trim(CStr(PI_dataRow.Item("SEQSK_CD")))
                    Me.TaxProcFl = CType(PI_dataRow.Item("TAX_PROC_FL"), genmTaxProcFl)

                    ' KeiNm and TokskRm are both taken from TOKSK_RM.
                    Me.KeiNm = Trim(CStr(PI_dataRow.Item("TOKSK_RM")))

                    Me.TokskNm1 = Trim(CStr(PI_dataRow.Item("TOKSK_NM1")))
                    Me.TokskNm2 = Trim(CStr(PI_dataRow.Item("TOKSK_NM2")))
                    Me.TokskRm = Trim(CStr(PI_dataRow.Item("TOKSK_RM")))


                    ' START_ZAN is read only when chkToksk_Out is False, and both Taisyo branches
                    ' read it the same way. Otherwise UriStartZan stays 0.
                    If m_Joken.chkToksk_Out = False Then

                        If m_Joken.Taisyo = MDL_LU31_001.Taisyo.All Then
                            '全部
                            Me.UriStartZan = CDec(PI_dataRow.Item("START_ZAN"))
                        Else
                            Me.UriStartZan = CDec(PI_dataRow.Item("START_ZAN"))

                        End If

                    End If

                End If
                ' The running balance starts at the opening balance. It is 0 when no row is given
                ' or when chkToksk_Out is True.
                Me.UriCurrentZan = Me.UriStartZan

            End If

        End Sub

    End Structure
#End Region
    ''' <summary>
    ''' Returns the dimension text for one row, or an empty string when every value is zero and no
    ''' KIKAKU text applies.
    ''' </summary>
    Private Function MakeSunpouMoji(ByVal PI_dr As DataRow) As String

        Dim t_Jur_keiFl As genmJurKeiFl

        ' Bounds of 3 give four slots (0 to 3), one for each SUNPOU column and its unit.
        Dim arr_Sunpou(3) As Decimal
        Dim str_Sunpou As String = ""
        Dim arr_Tani(3) As String
        arr_Tani(0) = ""
        arr_Tani(1) = ""
        arr_Tani(2) = ""
        arr_Tani(3) = ""


        Dim SunpouInjiFl As Integer
        SunpouInjiFl = CInt(PI_dr.Item("SUNPOU_INJI_FL"))

        t_Jur_keiFl = CType(PI_dr.Item("JUR_KEI_FL"), genmJurKeiFl)

        ' A print flag of 0 builds the text from the four dimension columns. Any other value uses
        ' KIKAKU plus only the fourth dimension.
        If SunpouInjiFl = 0 Then
            arr_Sunpou(0) = CDec(PI_dr.Item("SUNPOU_1"))
            arr_Sunpou(1) = CDec(PI_dr.Item("SUNPOU_2"))
            arr_Sunpou(2) = CDec(PI_dr.Item("SUNPOU_3"))
            arr_Sunpou(3) = CDec(PI_dr.Item("SUNPOU_4"))

            arr_Tani(0) = CStr(PI_dr.Item("SUNPOU_1_TANI"))
            arr_Tani(1) = CStr(PI_dr.Item("SUNPOU_2_TANI"))
            arr_Tani(2) = CStr(PI_dr.Item("SUNPOU_3_TANI"))
            arr_Tani(3) = CStr(PI_dr.Item("SUNPOU_4_TANI"))


            If arr_Sunpou(0) <> 0 Then
                ' After the Com06 formatting, trailing zeros and then a trailing point are
                ' trimmed, so a text of 12.50 becomes 12.5 and 12.00 becomes 12.
                str_Sunpou &= Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(arr_Sunpou(0)), 2)).TrimEnd(CChar("0")).TrimEnd(CChar("."))

                str_Sunpou &= arr_Tani(0)
            End If

            ' " x " is added only when text already exists. A zero value is skipped together with
            ' its unit, so values 0, 3, 5 with unit mm give "3mm x 5mm".
            If str_Sunpou <> "" Then
                If arr_Sunpou(1) <> 0 Then
                    str_Sunpou &= " x " & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(arr_Sunpou(1)), 2)).TrimEnd(CChar("0")).TrimEnd(CChar("."))
                    str_Sunpou &= arr_Tani(1)
                End If
            Else
                If arr_Sunpou(1) <> 0 Then
                    str_Sunpou &= Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(arr_Sunpou(1)), 2)).TrimEnd(CChar("0")).TrimEnd(CChar("."))
                    str_Sunpou &= arr_Tani(1)
                End If
            End If
            If str_Sunpou <> "" Then
                If arr_Sunpou(2) <> 0 Then
                    str_Sunpou &= " x " & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(arr_Sunpou(2)), 2)).TrimEnd(CChar("0")).TrimEnd(CChar("."))
                    str_Sunpou &= arr_Tani(2)
                End If
            Else
                If arr_Sunpou(2) <> 0 Then
                    str_Sunpou &= Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(arr_Sunpou(2)), 2)).TrimEnd(CChar("0")).TrimEnd(CChar("."))
                    str_Sunpou &= arr_Tani(2)
                End If
            End If
            ' For coil items the fourth dimension is never printed. " xC" is always appended
            ' instead, giving " xC" even when no earlier value was nonzero.
            If t_Jur_keiFl = genmJurKeiFl.Coil Then

                str_Sunpou &= " xC"
            Else
                If str_Sunpou <> "" Then
                    If arr_Sunpou(3) <> 0 Then
                        str_Sunpou &= " x " & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(arr_Sunpou(3)), 2)).TrimEnd(CChar("0")).TrimEnd(CChar("."))
                        str_Sunpou &= arr_Tani(3)

                    End If
                Else
                    If arr_Sunpou(3) <> 0 Then
                        str_Sunpou &= Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(arr_Sunpou(3)), 2)).TrimEnd(CChar("0")).TrimEnd(CChar("."))
                        str_Sunpou &= arr_Tani(3)
                    End If
                End If
            End If
        Else
            ' The KIKAKU text is trimmed before the empty check, so a value of only spaces adds
            ' nothing.
            If CStr(PI_dr.Item("KIKAKU")).Trim <> "" Then
                str_Sunpou &= CStr(PI_dr.Item("KIKAKU")).Trim
            End If
            ' The fourth value gets a " x " separator only when KIKAKU text came before it, and
            ' its unit is read here because the arrays were not filled on this path.
            If CDec(PI_dr.Item("SUNPOU_4")) <> 0 Then
                If str_Sunpou <> "" Then
                    str_Sunpou &= " x "
                End If
                str_Sunpou &= Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(CStr(PI_dr.Item("SUNPOU_4"))), 2)).TrimEnd(CChar("0")).TrimEnd(CChar("."))
                arr_Tani(3) = CStr(PI_dr.Item("SUNPOU_4_TANI"))
                str_Sunpou &= arr_Tani(3)

            End If

        End If

        Return str_Sunpou

    End Function

End Class
