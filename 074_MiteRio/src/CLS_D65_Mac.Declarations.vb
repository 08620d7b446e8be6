' Declares the nested types that the partial class CLS_D65_Mac uses: a header structure with a
' copying method, a search-condition structure, a private lot record, an edit-action enum and two
' private helper structures. The search and lot structures each have an Initialize that resets
' every field to zero or an empty string, so one instance can be reused without keeping values
' from an earlier use. Clone on gtypMacHd leaves the source and the copy each holding its own new
' detail-line list.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.Collections.Generic
Imports MiteRio.UFunction
Imports MiteRio.FKUFunction
Imports GrapeCity.Win.Editors


Partial Public Class CLS_D65_Mac

#Region "★構造体"

    '構造体****************************************************
    Partial Public Structure gtypMacHd

        ''' <summary>
        ''' MemberwiseClone copies the fields, but the copy would still point at the same
        ''' DetailLines list as the source. Clone therefore builds two new lists by calling each
        ''' detail line's Clone, so later Add or Remove calls on one list do not change the other.
        ''' </summary>
        Public Function Clone() As gtypMacHd
            Dim o = DirectCast(MemberwiseClone(), gtypMacHd)
            Dim mt As New List(Of gtypMacBd)
            Dim mm As New List(Of gtypMacBd)
            ' When DetailLines is empty, the loop does not run and both sides get new empty lists.
            For i As Integer = 0 To DetailLines.Count - 1
                mt.Add(DetailLines(i).Clone)
                mm.Add(DetailLines(i).Clone)
            Next
            ' The source is also given a new list, so it no longer shares a list with any earlier
            ' copy either.
            DetailLines = mt
            o.DetailLines = mm
            Return o
        End Function
    End Structure

    Public Structure gtypSearch
        Dim DataNo_Fr As Integer        'データ番号From
        Dim DataNo_To As Integer        'データ番号To
        Dim DenNo_Fr As String          '伝票番号From
        Dim DenNo_To As String          '伝票番号To
        Dim TanCd As String             '担当者コード
        Dim DenYmd_Fr As String        '伝票年月日from
        Dim DenYmd_To As String        '伝票年月日To
        Dim Inpman As String            '入力担当者
        Dim OrderBy As String           'ORDER BY

        ''' <summary>
        ''' Clears every condition: the DataNo range becomes 0 and each string field becomes "".
        ''' </summary>
        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            DenNo_Fr = ""
            DenNo_To = ""
            TanCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            Inpman = ""
            OrderBy = ""
        End Sub
    End Structure


    Private Structure LotRecord
        Dim KAISYA_CD As String         '会社コード
        Dim LOT_RENBAN As Integer       'LOT連番
        Dim ORG_LOT_RENBAN As String     '旧ロット連番


        Dim DEN_BNR_CD As String        '伝票分類
        Dim DATA_NO As Integer          'データ番号
        Dim MEI_SEQ As Integer          '明細連番

        Dim DENKU_CD As String          '伝票区分コード
        Dim LOT_NO As String            'LOTNO
        Dim LOT_IN_YMD As String        'LOT作成日

        Dim G_TANKA_KBN As String       '原単価区分
        Dim KIKAKU As String            '商品コード
        Dim BIKOU As String             '商品名
        Dim MILL_NO As String           'ミルNO
        Dim SUR_GENTANKA As Decimal     '数量原単価
        Dim JUR_GENTANKA As Decimal     '重量原単価 
        Dim SUNPOU_1 As Decimal         '寸幅１
        Dim SUNPOU_2 As Decimal         '寸幅2
        Dim SUNPOU_4 As Decimal         '寸幅4
        Dim INSU As Decimal             '員数        
        Dim JUR As Decimal              '重量

        Dim INPMAN As String             '登録担当者

        ''' <summary>
        ''' Sets every numeric field to 0 and every string field to "", including the Decimal
        ''' measure and price fields.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            LOT_RENBAN = 0
            ORG_LOT_RENBAN = ""

            DEN_BNR_CD = ""
            DATA_NO = 0
            MEI_SEQ = 0

            DENKU_CD = ""
            LOT_NO = ""
            LOT_IN_YMD = ""

            G_TANKA_KBN = ""
            KIKAKU = ""
            BIKOU = ""
            MILL_NO = ""
            SUR_GENTANKA = 0
            JUR_GENTANKA = 0
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_4 = 0
            INSU = 0
            JUR = 0

            INPMAN = ""
        End Sub
    End Structure


    ''' <summary>
    ''' Del is the only negative value, and Skip is 0.
    ''' </summary>
    Public Enum EditAction As Integer
        Del = -1
        Skip = 0
        Add = 1
        Update2 = 2
    End Enum

    '伝票区分コードから元帳の符号を設定する
    Private Structure typDenkuFugo
        Dim Sur As Integer          '数量
        Dim Zaik As Integer         '在庫
    End Structure

    '採番
    Private Structure typSaiban
        Dim DATA_NO As Integer
        Dim SAIBANHOU As FKDef.genmSaibanHou
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        Dim MAX_NO As Integer
    End Structure

#End Region

End Class
