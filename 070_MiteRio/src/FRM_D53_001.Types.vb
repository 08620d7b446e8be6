' Declares the private structures, enumerations and delegates that the partial form FRM_D53_001
' uses to hold its state. These cover permission and screen flags, header values, per-row values
' kept outside the visible fields, lines to add, and records for background update and launch
' tasks. Most structures carry an Initialize method that sets a known start state; without it,
' string fields start as Nothing rather than empty, and list fields start as Nothing. Background
' task records take a task type in, and carry result codes, messages and a focus position back
' out.
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

#Region "構造体定義"

    ''' <summary>
    ''' Four Boolean flags with no Initialize, so a freshly declared value has all of them False.
    ''' </summary>
    Private Structure typKengen
        Dim Syokai As Boolean
        Dim Add As Boolean
        Dim Edit As Boolean
        Dim Delete As Boolean
    End Structure

    ''' <summary>
    ''' Unlike typKengen, Initialize here turns every flag on, so a value starts fully allowed and
    ''' any restriction is made by clearing single flags after Initialize.
    ''' </summary>
    Private Structure typGamenKyoka
        Dim EditValue As Boolean
        Dim SeibiEdit As Boolean
        Dim HenkEdit As Boolean
        Dim DbKousin As Boolean

        Public Sub Initialize()
            Me.EditValue = True
            Me.SeibiEdit = True
            Me.HenkEdit = True
            Me.DbKousin = True
        End Sub
    End Structure

    ''' <summary>
    ''' Three decimal quantities, all reset to zero by Initialize.
    ''' </summary>
    Private Structure typGenZaiko
        Public JituSur As Decimal
        Public SaiteiZai As Decimal
        Public SaidaiZai As Decimal

        Public Sub Initialize()
            Me.JituSur = 0
            Me.SaiteiZai = 0
            Me.SaidaiZai = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Field indices: DelChk is 0 and HIN_CD is 1, and each later member adds one, so
    ''' SYANAI_SEIBI_3_SUR is 24 and Count_Dsp is 25, the number of members before it.
    ''' </summary>
    Private Enum fldId As Integer
        DelChk = 0

        HIN_CD = 1
        HIN_NM1
        KIKAKU
        SIRSK_RM

        JYU_NO
        LINE_NO
        LEASE_END_YMD
        HenkZanSur
        LEASE_END_AKA_FL
        SUR
        BIKOU

        MESSON_Btn
        MESSON_SUR

        ZENSON_Btn
        ZENSON_SUR

        SEIBI_SUMI_SUR
        SEIBI_Btn
        SEIBI_SUR

        SYANAI_SEIBI_1_Btn
        SYANAI_SEIBI_1_SUR

        SYANAI_SEIBI_2_Btn
        SYANAI_SEIBI_2_SUR

        SYANAI_SEIBI_3_Btn
        SYANAI_SEIBI_3_SUR

        Count_Dsp


        '非表示項目
        SpdHideFldLstIdx = Count_Dsp     '非表示項目開始インデックス
        ''' <summary>
        ''' SpdHideFldLstIdx equals Count_Dsp (25), so Count_All becomes 26 and index 25 is the only
        ''' slot from the hidden start up to Count_All; a member inserted above Count_Dsp shifts all
        ''' three values by one.
        ''' </summary>
        Count_All        'として定義することで個数を得る
    End Enum

    ''' <summary>
    ''' A line count and a decimal sum, both reset to zero by Initialize.
    ''' </summary>
    Private Structure typBdTotal
        Public LineCnt As Integer

        Public JUR As Decimal

        Public Sub Initialize()
            Me.LineCnt = 0
            Me.JUR = 0
        End Sub
    End Structure

    Private Structure typTarget
        Public KENSYU_DATA_NO As Integer
        Public TOKSK_CD As String
        Public GENBA_CD As String
        Public HENK_YMD As String
        Public MEMO As String
        Public HENK_YMD_DEF As String

        ''' <summary>
        ''' Both date fields take the current local date from Now, as an eight-digit yyyyMMdd
        ''' string, at the moment Initialize runs rather than when the variable is declared.
        ''' </summary>
        Public Sub Initialize()
            Me.KENSYU_DATA_NO = 0
            Me.TOKSK_CD = ""
            Me.GENBA_CD = ""
            Me.HENK_YMD = Format(Now, "yyyyMMdd")
            Me.MEMO = ""
            Me.HENK_YMD_DEF = Format(Now, "yyyyMMdd")
        End Sub
    End Structure

    ''' <summary>
    ''' Three pairs of cost-method and stock settings; Initialize puts each pair at StandardCost and
    ''' Need.
    ''' </summary>
    Private Structure typTargetHanbai
        Public Hanbai1_GenkaHou As genmGenkaHou
        Public Hanbai1_ZaikoYouhi As genmZaikoYouhi
        Public Hanbai2_GenkaHou As genmGenkaHou
        Public Hanbai2_ZaikoYouhi As genmZaikoYouhi
        Public Hanbai3_GenkaHou As genmGenkaHou
        Public Hanbai3_ZaikoYouhi As genmZaikoYouhi

        Public Sub Initialize()
            Me.Hanbai1_GenkaHou = genmGenkaHou.StandardCost
            Me.Hanbai1_ZaikoYouhi = genmZaikoYouhi.Need
            Me.Hanbai2_GenkaHou = genmGenkaHou.StandardCost
            Me.Hanbai2_ZaikoYouhi = genmZaikoYouhi.Need
            Me.Hanbai3_GenkaHou = genmGenkaHou.StandardCost
            Me.Hanbai3_ZaikoYouhi = genmZaikoYouhi.Need
        End Sub
    End Structure

    ''' <summary>
    ''' Initialize empties four of these strings but does not assign StartUpSysYmd.
    ''' </summary>
    Private Structure typKjnDate
        Public StartUpSysYmd As String
        Public TaxKjnYmd As String
        Public GenkaKjnYmd As String
        Public ZaikoKjnYmd As String
        Public DefaultDenYmd As String

        Public Sub Initialize()
            Me.TaxKjnYmd = ""
            Me.GenkaKjnYmd = ""
            Me.ZaikoKjnYmd = ""
            Me.DefaultDenYmd = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Holds the same three date fields as typKjnDate as a separate copy, all emptied by
    ''' Initialize.
    ''' </summary>
    Private Structure typPreVal
        Public TaxKjnYmd As String
        Public GenkaKjnYmd As String
        Public ZaikoKjnYmd As String

        Public Sub Initialize()
            Me.TaxKjnYmd = ""
            Me.GenkaKjnYmd = ""
            Me.ZaikoKjnYmd = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Three existence flags, all False after Initialize.
    ''' </summary>
    Private Structure typKanrenExist
        Public KensyuHd As Boolean
        Public SeibiUriHd As Boolean
        Public SeibiHd As Boolean

        Public Sub Initialize()
            Me.KensyuHd = False
            Me.SeibiUriHd = False
            Me.SeibiHd = False
        End Sub
    End Structure

    ''' <summary>
    ''' Per-row values with no field of their own in fldId, grouped by the MESSON, ZENSON, SEIBI and
    ''' SYANAI_SEIBI prefixes that the visible fields also use.
    ''' </summary>
    Private Structure typSpdHideFld
        Public KENSYU_MEI_SEQ As Integer
        Public HIK_MEI_SEQ As Integer       '与信外売上時、破棄伝票の明細SEQも必要
        Public SIRSK_CD As String
        Public JDATA_NO As Integer
        Public JMEI_SEQ As Integer
        Public ReadLeaseEndYmd As String
        Public ReadLEASE_END_AKA_FL As Integer
        Public LEASE_END_AKA_FL As Integer
        Public UriDenCnt As Integer


        Public MESSON_HIN_CD As String
        Public MESSON_HIN_NM As String
        Public MESSON_TANKA As Decimal
        Public MESSON_GENTANKA As Decimal
        Public MESSON_BIKOU As String
        Public MESSON_SIRSK_CD As String
        Public MESSON_SEIBIURI_DATA_NO As Integer

        Public ZENSON_HIN_CD As String
        Public ZENSON_HIN_NM As String
        Public ZENSON_TANKA As Decimal
        Public ZENSON_GENTANKA As Decimal
        Public ZENSON_BIKOU As String
        Public ZENSON_SIRSK_CD As String
        Public ZENSON_SEIBIURI_DATA_NO As Integer

        Public lstSeibi As List(Of CLS_D53_Kensyu.gtypKensyuBd_Seibi)

        Public SEIBI_SEIBIURI_DATA_NO As Integer

        Public SYANAI_SEIBI_1_BIKOU As String
        Public SYANAI_SEIBI_2_BIKOU As String
        Public SYANAI_SEIBI_3_BIKOU As String

        Public Hin_ZAIKO_YOUHI As genmZaikoYouhi
        Public Hin_SEIBI_BNR_CD As String
        Public Hin_SEIBI_BNR_NM As String
        Public SeibiCnt As Integer
        ''' <summary>
        ''' Every text field is emptied and every number zeroed, except where noted below.
        ''' </summary>
        Public Sub Initialize()
            Me.KENSYU_MEI_SEQ = 0
            Me.HIK_MEI_SEQ = 0
            Me.SIRSK_CD = ""
            Me.JDATA_NO = 0
            Me.JMEI_SEQ = 0
            Me.ReadLeaseEndYmd = ""
            Me.ReadLEASE_END_AKA_FL = 0
            Me.LEASE_END_AKA_FL = 0
            Me.UriDenCnt = 0

            Me.MESSON_HIN_CD = ""
            Me.MESSON_HIN_NM = ""
            Me.MESSON_TANKA = 0
            Me.MESSON_GENTANKA = 0
            Me.MESSON_BIKOU = ""
            Me.MESSON_SIRSK_CD = ""
            ' MESSON_SEIBIURI_DATA_NO starts at -1 rather than the 0 used for the other integers,
            ' so an unset value can be told apart from a stored 0; the ZENSON and SEIBI
            ' counterparts do the same.
            Me.MESSON_SEIBIURI_DATA_NO = -1

            Me.ZENSON_HIN_CD = ""
            Me.ZENSON_HIN_NM = ""
            Me.ZENSON_TANKA = 0
            Me.ZENSON_GENTANKA = 0
            Me.ZENSON_BIKOU = ""
            Me.ZENSON_SIRSK_CD = ""
            Me.ZENSON_SEIBIURI_DATA_NO = -1

            ' Each Initialize call creates a new list. Copying the structure afterwards copies
            ' only the list reference, so both copies share one list; without Initialize, lstSeibi
            ' is Nothing.
            Me.lstSeibi = New List(Of CLS_D53_Kensyu.gtypKensyuBd_Seibi)
            Me.lstSeibi.Clear()

            Me.SEIBI_SEIBIURI_DATA_NO = -1

            Me.SYANAI_SEIBI_1_BIKOU = ""
            Me.SYANAI_SEIBI_2_BIKOU = ""
            Me.SYANAI_SEIBI_3_BIKOU = ""

            ' The stock setting defaults to Need, matching the defaults in typTargetHanbai.
            Me.Hin_ZAIKO_YOUHI = genmZaikoYouhi.Need
            Me.Hin_SEIBI_BNR_CD = ""
            Me.Hin_SEIBI_BNR_NM = ""
            Me.SeibiCnt = 0
        End Sub

    End Structure

    ''' <summary>
    ''' One line to add: the sequence and line numbers are zeroed and the text fields emptied by
    ''' Initialize.
    ''' </summary>
    Private Structure typUriBdAdd
        Public KensyuMeiSeq As Integer
        Public SeibiUriMeiSeq As Integer

        Public SeibiUriLineNo As Integer

        Public HinCd As String
        Public HinNm As String
        Public Kikaku As String
        Public Sur As Decimal
        Public Tanka As Decimal
        Public GenTanka As Decimal
        Public SirskCd As String
        Public Bikou As String

        Public Sub Initialize()
            Me.KensyuMeiSeq = 0
            Me.SeibiUriMeiSeq = 0
            Me.SeibiUriLineNo = 0

            Me.HinCd = ""
            Me.HinNm = ""
            Me.Kikaku = ""
            Me.Sur = 0
            Me.Tanka = 0
            Me.GenTanka = 0
            Me.SirskCd = ""
            Me.Bikou = ""
        End Sub
    End Structure
    ''' <summary>
    ''' A data number paired with a decimal quantity, both zeroed by Initialize.
    ''' </summary>
    Private Structure typSyukkaHikiate
        Public SYUKKA_DATA_NO As Integer
        Public decHikiateSur As Decimal
        Public Sub Initialize()
            Me.SYUKKA_DATA_NO = 0
            Me.decHikiateSur = 0
        End Sub
    End Structure
    ''' <summary>
    ''' Hanbai and Seibi are 0 and 1, while Messon and Zenson are 101 and 102, so the two pairs fall
    ''' in separate value ranges.
    ''' </summary>
    Private Enum enmUriBdAddKbn
        Hanbai = 0
        Seibi = 1
        Messon = 101
        Zenson = 102
    End Enum
    ''' <summary>
    ''' Empty (0) is the value Initialize gives typBgKousinInfo, meaning no task type has been
    ''' chosen yet.
    ''' </summary>
    Private Enum bgKousinType
        Empty = 0
        DataInsert = 1
        DataUpdate = 2
        DataDelete = 3
    End Enum
    Private Enum bgKousinResult
        Ok = 0
        Warikomi = 1
        Err = 2
    End Enum
    ''' <summary>
    ''' Result and ResultSyukka start at Err, so a task that ends without setting them reads as
    ''' failed.
    ''' </summary>
    Private Structure typBgKousinInfo
        Dim TaskType As bgKousinType

        Dim MntYmd As String
        Dim Result As bgKousinResult
        Dim ErrMsg As String
        Dim SaiWrnMsg As String
        Dim DenNoMsg As String
        Dim ResultSyukka As bgKousinResult
        Dim SaiWrnMsgUri As String


        Dim FocusRow As Integer
        Dim FocusCol As Integer
        Dim FocusCtl As Control

        Public Sub Initialize()
            Me.TaskType = bgKousinType.Empty

            Me.MntYmd = ""
            Me.Result = bgKousinResult.Err
            Me.ErrMsg = ""
            Me.SaiWrnMsg = ""
            Me.DenNoMsg = ""
            Me.ResultSyukka = bgKousinResult.Err
            Me.SaiWrnMsgUri = ""


            ' FocusRow and FocusCol use -1, and FocusCtl uses Nothing, to mean no focus target was
            ' recorded.
            Me.FocusRow = -1
            Me.FocusCol = -1
            Me.FocusCtl = Nothing
        End Sub
    End Structure
    Private Enum bgKickType
        Empty = 0
        Mst_NoWait
        Sokuden
    End Enum
    Private Enum bgKickResult
        Ok = 0
        Err
    End Enum
    ''' <summary>
    ''' IsEntryOk and IsKickOk are kept as two flags and both start False, so each must be set on
    ''' its own for a launch to read as successful.
    ''' </summary>
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType

        Dim TargetPgId As String
        Dim ExeFullPath As String
        Dim ExeCmdLine As String
        Dim IsEntryOk As Boolean
        Dim IsKickOk As Boolean
        Dim ErrMsg As String

        Public Sub Initialize()
            Me.TaskType = bgKickType.Empty

            Me.TargetPgId = ""
            Me.ExeFullPath = ""
            Me.ExeCmdLine = ""
            Me.IsEntryOk = False
            Me.IsKickOk = False
            Me.ErrMsg = ""
        End Sub
    End Structure

    ''' <summary>
    ''' No Initialize: the four string fields start as Nothing until assigned.
    ''' </summary>
    Private Structure typZaikoChecked
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public HIN_CD As String
        Public KANRI_NO As String
    End Structure
#End Region

    ''' <summary>
    ''' Both delegates take sender ByRef, so a handler can replace the reference held by the caller.
    ''' </summary>
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)

End Class
