' Declares the value types that the FK23Uri module works with. The types are a return-record
' structure holding keys, dates, a quantity and nested shipment and customer data; a
' billed-summary accumulator; tax and total accumulators; and step-number enums for the
' sales-creation flow. Each structure has an Initialize method that resets every field it
' declares. Callers need to call Initialize before use, because otherwise String fields hold
' Nothing rather than an empty string.
Option Strict Off
Option Explicit On

Imports ExcelLikeCalculationEngine
Imports CASTCommon
Imports System.Data.SqlClient
Imports ADODB
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType
Imports System.Windows.Forms


Partial Public Module FK23Uri

    Public Structure gtypHenkData
        Dim KAISYA_CD As String
        Dim HENK_DATA_NO As Integer
        Dim SYUKKA_DATA_NO As Integer
        Dim KENSYU_DATA_NO As Integer
        Dim KENSYU_MEI_SEQ As Integer
        Dim HENK_YMD As String
        Dim JDATA_NO As Integer
        Dim JYU_NO As String
        Dim JMEI_SEQ As Integer
        Dim END_YMD As String
        Dim HENK_SUR As Decimal
        Dim SOUKO_CD As String
        Dim D53_KENSYU_YMD As String
        Dim D54_BIKOU As String
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim CHG_YMD As String
        Dim INPMAN As String
        'メモリー保存用のカウンタ
        Dim CNTER As Integer

        '作成用変数
        Dim D08_Syukka As gtypSyukkaData
        Dim Toksk As gtypToksk

        Public Sub Initialize()
            KAISYA_CD = ""
            HENK_DATA_NO = 0
            SYUKKA_DATA_NO = 0
            KENSYU_DATA_NO = 0
            KENSYU_MEI_SEQ = 0
            HENK_YMD = ""
            JDATA_NO = 0
            JYU_NO = ""
            JMEI_SEQ = 0
            END_YMD = ""
            ' Assigning Nothing to a Decimal gives it its default value, so this sets the quantity
            ' to 0, the same as the other numeric fields.
            HENK_SUR = Nothing
            SOUKO_CD = ""
            D53_KENSYU_YMD = ""
            D54_BIKOU = ""
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""

            '作成用変数の初期化
            CNTER = -1
            ' The nested structures are reset through their own Initialize methods, so their
            ' fields are cleared as well as this record's own fields. Just above, CNTER is set to
            ' -1, which keeps it apart from any real counter value starting at 0.
            D08_Syukka.Initialize()
            Toksk.Initialize()
        End Sub

    End Structure


    Public Structure gtypSeiqZumiInfo
        Dim First_SimeYmd As String
        Dim Last_SimeYmd As String
        Dim DenpyoCnt As Integer
        Dim Total_Tukisu As Decimal
        Dim Total_Nissu As Decimal
        Dim Top_Tanka As Decimal
        Dim Top_GenTanka As Decimal
        Dim Total_Kin As Decimal
        Dim Total_Genka As Decimal
        Dim Total_HosyoKin As Decimal
        Dim Total_HosyoGenka As Decimal

        ''' <summary>
        ''' Resets the billed-summary totals so that values can be added to them from zero. The
        ''' first and last closing dates start empty.
        ''' </summary>
        Public Sub Initialize()
            Me.First_SimeYmd = ""
            Me.Last_SimeYmd = ""
            Me.DenpyoCnt = 0
            Me.Total_Tukisu = 0
            Me.Total_Nissu = 0
            Me.Top_Tanka = 0
            Me.Top_GenTanka = 0
            Me.Total_Kin = 0
            Me.Total_Genka = 0
            Me.Total_HosyoKin = 0
            Me.Total_HosyoGenka = 0
        End Sub

    End Structure

    ''' <summary>
    ''' Holds tax amounts for one detail sequence number: the tax calculated per line and the bulk
    ''' tax.
    ''' </summary>
    Private Structure typTaxLine
        Dim MeiSeq As Integer
        Dim LineZei As Decimal
        Dim IkkatuZei As Decimal

        Public Sub Initialize()
            MeiSeq = 0
            LineZei = 0
            IkkatuZei = 0
        End Sub
    End Structure

    Private Structure typBdTotal
        Dim LineCnt As Integer
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal

        Public Sub Initialize()
            LineCnt = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Holds amount, tax-exempt amount and tax for one tax rate, which allows totals to be kept
    ''' separately for each rate.
    ''' </summary>
    Public Structure typFK23TotalByZeirit
        Dim ZEIRIT As Decimal
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal


        Public Sub Initialize()
            ZEIRIT = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
        End Sub
    End Structure

    ''' <summary>
    ''' 売上作成ののステップNo
    ''' </summary>
    Private Enum enmStepNo
        CalcSimeYmd
        ReadUriData_Syukka
        ReadUriData_Henk
        ReadUriData_Henk_Aka
        ''' <summary>
        ''' The explicit = 0 restarts the numbering. As a result EditUriData_Del equals CalcSimeYmd
        ''' (0), EditUriData_Syukka equals ReadUriData_Syukka (1), EditUriData_Henk equals
        ''' ReadUriData_Henk (2) and EditUriData_Henk_Aka equals ReadUriData_Henk_Aka (3).
        ''' CheckJyuWarikomi through InsertUriData then take the values 4 to 6.
        ''' </summary>
        EditUriData_Del = 0
        EditUriData_Syukka
        EditUriData_Henk
        EditUriData_Henk_Aka
        CheckJyuWarikomi
        DeleteUriData
        InsertUriData
    End Enum

    ''' <summary>
    ''' 決算データ読込時のステップ番号
    ''' </summary>
    Private Enum enmStepNo_Kessan
        CalcSimeYmd
        ReadUriData_Henk
        ReadUriData_Henk_Aka
        ''' <summary>
        ''' The numbering restarts here as in enmStepNo. EditUriData_Del, EditUriData_Henk and
        ''' EditUriData_Henk_Aka take the values 0 to 2, the same as CalcSimeYmd through
        ''' ReadUriData_Henk_Aka. CheckJyuWarikomi through InsertUriData take the values 3 to 5.
        ''' </summary>
        EditUriData_Del = 0
        EditUriData_Henk
        EditUriData_Henk_Aka
        CheckJyuWarikomi
        DeleteUriData
        InsertUriData
    End Enum

    ''' <summary>
    ''' 処理タイプ(通常：1日～末締日の単位　決算：1日～決算日の単位)
    ''' </summary>
    Public Enum enmSyoriType
        Normal
        Kessan
    End Enum

    ''' <summary>
    ''' Pairs an order data number with a counter value of the same kind as the CNTER field in
    ''' gtypHenkData.
    ''' </summary>
    Private Structure typJyuCnter
        Dim JDATA_NO As Integer
        Dim CNTER As Integer
    End Structure

End Module
