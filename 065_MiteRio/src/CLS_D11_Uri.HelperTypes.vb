' Declares the record structures and enums used by CLS_D11_Uri for price, delivered-quantity,
' search, order-update, collection-schedule and numbering data. Most of the structures have an
' Initialize method that puts strings to empty, numbers to zero and enum fields to a chosen
' default. Declaring a structure variable does not run Initialize, so its strings and list stay
' Nothing until Initialize is called.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports FarPoint.Win
Imports FarPoint.Win.Spread

Partial Public Class CLS_D11_Uri

    ''' <summary>
    ''' Holds a unit price for one company, customer and item. Initialize sets TANKA_KBN to "P" and
    ''' every other field to empty or zero.
    ''' </summary>
    Private Structure typEndTnk
        Dim KAISYA_CD As String     '会社コード
        Dim TOKSK_CD As String      '得意先コード
        Dim HIN_CD As String        '品名コード
        Dim TANKA_KBN As String     '単価区分
        Dim TANKA As Decimal        '単価
        Dim ZEIRIT As Integer       '税率
        Dim ENDU_TNK_NUKI As Decimal    '円建単価(税抜き)
        Dim ENDU_DAY As String      '円建基準日
        Public Sub Initialize()
            KAISYA_CD = ""
            TOKSK_CD = ""
            HIN_CD = ""
            TANKA_KBN = "P"
            TANKA = 0
            ZEIRIT = 0
            ENDU_TNK_NUKI = 0
            ENDU_DAY = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Carries the same price fields as typEndTnk, plus a delivery destination, a quantity and a
    ''' cumulative quantity.
    ''' </summary>
    Private Structure typTokNouHinSurArg   '構造体：F21得意先納入数量テーブル(現在庫変更での更新値をParameterとして渡す場合に使用)
        Dim KAISYA_CD As String         '会社コード
        Dim TOKSK_CD As String          '得意先コード
        Dim NOUNYU_CD As String         '納入先コード
        Dim HIN_CD As String            '品名コード
        Dim TANKA_KBN As String         '単価区分　'20141121 最終単価
        Dim SUR As Decimal              '数量
        Dim TANKA As Decimal            '単価
        Dim ZEIRIT As Integer           '税率
        Dim TO_SUR As Decimal           '累計数量
        Dim ENDU_TNK_NUKI As Decimal    '円建単価(税抜き)
        Dim ENDU_DAY As String          '円建基準日
        ''' <summary>
        ''' TO_SUR is not assigned here, so a reused variable keeps its earlier TO_SUR after
        ''' Initialize.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            TOKSK_CD = ""
            NOUNYU_CD = ""
            HIN_CD = ""
            TANKA_KBN = "P"
            SUR = 0
            ZEIRIT = 0
            TANKA = 0
            ENDU_TNK_NUKI = 0
            ENDU_DAY = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Search criteria made of From/To pairs for data numbers, slip numbers, order numbers and
    ''' dates, plus single codes and a sort string. This is the only structure here without Private.
    ''' </summary>
    Structure gtypSearch
        Dim DataNo_Fr As Integer
        Dim DataNo_To As Integer
        Dim DenNo_Fr As String
        Dim DenNo_To As String

        Dim GenkakeFl As FKDef.genmGenKakeFl
        Dim JDataNo_Fr As Integer
        Dim JDataNo_To As Integer
        Dim JyuNo_Fr As String
        Dim JyuNo_To As String
        Dim SeqskCd As String
        Dim TokskCd As String
        Dim TanCd As String
        Dim DenYmd_Fr As String
        Dim DenYmd_To As String
        Dim SimeYmd_Fr As String
        Dim SimeYmd_To As String
        Dim Inpman As String
        Dim OrderBy As String
        Dim ImportFl As Integer
        Dim Trk_Ymd_Fr As String
        Dim Trk_Ymd_To As String
        ''' <summary>
        ''' Sets every range bound to 0 or an empty string and GenkakeFl to None.
        ''' </summary>
        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            DenNo_Fr = ""
            DenNo_To = ""
            GenkakeFl = FKDef.genmGenKakeFl.None
            JDataNo_Fr = 0
            JDataNo_To = 0
            JyuNo_Fr = ""
            JyuNo_To = ""
            SeqskCd = ""
            TokskCd = ""
            TanCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            SimeYmd_Fr = ""
            SimeYmd_To = ""
            Inpman = ""
            OrderBy = ""
            ImportFl = -1   '全体
            Trk_Ymd_Fr = ""
            Trk_Ymd_To = ""

        End Sub
    End Structure

    ''' <summary>
    ''' Groups the order detail SEQ values under one order data number.
    ''' </summary>
    Private Structure typJyuUpd
        Dim JDATA_NO As Integer
        Dim CNTER As Integer            'カウンタ
        Dim JMEI_SEQ As List(Of Integer)      '受注明細SEQ
        ''' <summary>
        ''' JMEI_SEQ is Nothing until this runs, so adding a SEQ before Initialize raises a
        ''' NullReferenceException.
        ''' </summary>
        Public Sub Initialize()
            JDATA_NO = 0
            CNTER = -1                  '0-Base
            JMEI_SEQ = New List(Of Integer)
            JMEI_SEQ.Clear()
        End Sub
    End Structure
    '請求チェック(要入金データ照合部分の重複処理(REGZ97)&ﾜｰｸ項目の保持)のため個別に追加(2012/04/20)
    Private Structure typKaisyuYotei  '--- 2013/01/31 連想配列解除
        ''' <summary>
        ''' Holds one expected collection per company and billing customer, with its billing data
        ''' number, closing and collection dates, collection kind, amount and billing balance.
        ''' </summary>
        Dim KAISYA_CD As String
        Dim SEQSK_CD As String
        Dim DATA_NO As Integer          '請求データNo
        Dim SIME_YMD As String
        Dim KAISYU_YMD As String
        Dim KAISYU_SYU_FL As FKDef.genmKaisyuSyuFl     '回収手形区分
        Dim KAISYU_KIN As Decimal
        Dim SEIQ_ZAN As Decimal
        Public Sub Initialize()
            KAISYA_CD = ""
            SEQSK_CD = ""
            DATA_NO = 0
            SIME_YMD = ""
            KAISYU_YMD = ""
            KAISYU_SYU_FL = FKDef.genmKaisyuSyuFl.Nasi
            KAISYU_KIN = 0
            SEIQ_ZAN = 0
        End Sub
    End Structure

    '2012/04/20
    '再発行処理ﾌｧﾝｸｼｮﾝ用の採番用構造体
    '[Ver1.00.9040]
    Private Structure typSaiban
        ''' <summary>
        ''' Has no Initialize method, so a new value has every integer at 0 and SAIBANHOU at the
        ''' enum member whose value is 0.
        ''' </summary>
        Dim DATA_NO As Integer      '（売上・前受入金）採番ｸﾞﾙｰﾌﾟ
        Dim SAIBANHOU As FKDef.genmSaibanHou    '採番方法区分
        Dim DEN_NO As Integer       '番号区分
        Dim MIN_NO As Integer       '採番最小No
        Dim MAX_NO As Integer       '採番最大No
    End Structure

    ''' <summary>
    ''' Skip has the value 0, so a new or unassigned variable of this enum is Skip.
    ''' </summary>
    Enum enmKouSiji As Integer
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

    ''' <summary>
    ''' None has the value 0, so an unassigned variable of this enum is None.
    ''' </summary>
    Enum enmAutoMakeKaisyuYotei As Integer
        None = 0
        DeleteOnly = 1
        ReMake = 2
    End Enum

End Class
