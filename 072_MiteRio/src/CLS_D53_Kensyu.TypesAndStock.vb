' Declares the in-memory records for a header, its detail lines and each detail's Bd_Seibi lines,
' plus search conditions, a warehouse-item row and the enums that mark how a record is written. A
' header holds its details in Bd, and each detail holds its own lines in Bd_Seibi. Every structure
' should be reset with Initialize before use, and Clone produces copies. Two SQL methods keep
' R31_SOUKO_HIN in step with one data number: the delete removes the rows tagged DEN_BNR_CD 'E',
' and the insert rebuilds them from the header, detail, Bd_Seibi and item tables, each returning
' nonzero with a message on failure. A comparison function orders CLS_D13_Henk.gtypHenkyak records
' by detail sequence, then by warehouse.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Public Class CLS_D53_Kensyu

#Region " 変数定義 "
#End Region


#Region " 構造体定義 "

    ''' <summary>
    ''' One line under a detail, kept in gtypKensyuBd.Bd_Seibi; KENSYU_DATA_NO and KENSYU_MEI_SEQ
    ''' tie it to its parent detail, the same pair the insert below groups D54_KENSYU_BD_SEIBI by.
    ''' </summary>
    Public Structure gtypKensyuBd_Seibi
        Public KENSYU_DATA_NO As Integer
        Public KENSYU_MEI_SEQ As Integer
        Public KENSYU_LINE_NO As Integer
        Public HIN_NM As String
        Public SUR As Decimal
        Public TANKA As Decimal
        Public GENTANKA As Decimal
        Public BIKOU As String
        Public SIRSK_CD As String
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        ''' <summary>
        ''' Takes an enmKouSiji value; Initialize leaves it at Skip, so a freshly reset line carries
        ''' no write instruction until it is set to Add, Upd or Del.
        ''' </summary>
        Public KousinSiji As CLS_D53_Kensyu.enmKouSiji
        Public Sirsk_SIRSK_RM As String
        Public nRowPos As Integer
        Public nColPos As Integer

        ''' <summary>
        ''' A structure declared with Dim starts with Nothing in every String field, so this sets
        ''' empty strings and zeros explicitly; call it before filling the fields.
        ''' </summary>
        Public Sub Initialize()
            KENSYU_DATA_NO = 0
            KENSYU_MEI_SEQ = 0
            KENSYU_LINE_NO = 0
            HIN_NM = ""
            SUR = 0
            TANKA = 0
            GENTANKA = 0
            BIKOU = ""
            SIRSK_CD = ""
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = 0
            KousinSiji = CLS_D53_Kensyu.enmKouSiji.Skip
            Sirsk_SIRSK_RM = ""
            nRowPos = 0
            nColPos = 0
        End Sub

        ''' <summary>
        ''' MemberwiseClone on the boxed Me yields a field-for-field copy; every field here is a
        ''' value type or an immutable String, so the copy shares nothing that can change in place.
        ''' </summary>
        Public Function Clone() As CLS_D53_Kensyu.gtypKensyuBd_Seibi
            Return CType(Me.MemberwiseClone, CLS_D53_Kensyu.gtypKensyuBd_Seibi)
        End Function
    End Structure

    ''' <summary>
    ''' One detail line of a header, held in gtypKensyuHd.Bd; its own lines live in Bd_Seibi.
    ''' </summary>
    Public Structure gtypKensyuBd
        Public KENSYU_DATA_NO As Integer
        Public KENSYU_MEI_SEQ As Integer
        Public JDATA_NO As Integer
        Public JMEI_SEQ As Integer
        Public HIN_CD As String
        Public KIKAKU As String
        Public HIN_NM1 As String
        Public SIRSK_CD As String
        Public LEASE_END_YMD As String
        Public SUR As Decimal
        Public SEIBI_SUMI_SUR As Decimal
        Public BIKOU As String
        Public MESSON_SUR As Decimal
        Public MESSON_HIN_CD As String
        Public MESSON_HIN_NM As String
        Public MESSON_TANKA As Decimal
        Public MESSON_GENTANKA As Decimal
        Public MESSON_BIKOU As String
        Public MESSON_SIRSK_CD As String
        Public ZENSON_SUR As Decimal
        Public ZENSON_HIN_CD As String
        Public ZENSON_HIN_NM As String
        Public ZENSON_TANKA As Decimal
        Public ZENSON_GENTANKA As Decimal
        Public ZENSON_BIKOU As String
        Public ZENSON_SIRSK_CD As String
        Public SYANAI_SEIBI_1_SUR As Decimal
        Public SYANAI_SEIBI_1_BIKOU As String
        Public SYANAI_SEIBI_2_SUR As Decimal
        Public SYANAI_SEIBI_2_BIKOU As String
        Public SYANAI_SEIBI_3_SUR As Decimal
        Public SYANAI_SEIBI_3_BIKOU As String
        Public MESSON_SEIBIURI_DATA_NO As Integer
        Public ZENSON_SEIBIURI_DATA_NO As Integer
        Public SEIBI_SEIBIURI_DATA_NO As Integer
        Public LEASE_END_AKA_FL As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        Public KousinSiji As CLS_D53_Kensyu.enmKouSiji
        Public AraiSiji As CLS_D53_Kensyu.enmAraiSiji
        ''' <summary>
        ''' A List is a reference type, so assigning this structure or calling Clone copies only the
        ''' reference and both copies then see the same Bd_Seibi lines.
        ''' </summary>
        Public Bd_Seibi As List(Of CLS_D53_Kensyu.gtypKensyuBd_Seibi)
        Public HenkZanSur As Decimal
        Public JyuMeiHenkZanSur As Decimal
        Public SumSeibiSur As Decimal
        Public D07_JYU_NO As String
        Public D07_LINE_NO As String
        Public UriDenCnt As Integer
        Public SeibiDenCnt As Integer
        Public Sirsk_SIRSK_RM As String
        Public Sirsk_Messon_SIRSK_RM As String
        Public Sirsk_Zenson_SIRSK_RM As String
        Public Hin_HIN_NM As String
        Public Hin_TANI_JUR As Decimal
        Public Hin_SIRSK_CD As String
        Public Hin_MESSON_TNK_NUKI As Decimal
        Public Hin_MESSON_GEN_TNK_NUKI As Decimal
        ''' <summary>
        ''' Initialize sets this to Need, the same enum value the insert below requires of
        ''' M52.ZAIKO_YOUHI before a detail writes a ledger row.
        ''' </summary>
        Public Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi
        Public Hin_SEIBI_BNR_CD As String
        Public Hin_SEIBI_BNR_NM As String
        Public nRowPos As Integer
        Public nColPos As Integer

        Private Property UriCnt As Integer

        Public Sub Initialize()
            KENSYU_DATA_NO = 0
            KENSYU_MEI_SEQ = 0
            JDATA_NO = 0
            JMEI_SEQ = 0
            HIN_CD = ""
            KIKAKU = ""
            HIN_NM1 = ""
            SIRSK_CD = ""
            SUR = 0
            SEIBI_SUMI_SUR = 0
            LEASE_END_YMD = ""
            BIKOU = ""
            MESSON_SUR = 0
            MESSON_HIN_CD = ""
            MESSON_HIN_NM = ""
            MESSON_TANKA = 0
            MESSON_GENTANKA = 0
            MESSON_BIKOU = ""
            MESSON_SIRSK_CD = ""
            ZENSON_SUR = 0
            ZENSON_HIN_CD = ""
            ZENSON_HIN_NM = ""
            ZENSON_TANKA = 0
            ZENSON_GENTANKA = 0
            ZENSON_BIKOU = ""
            ZENSON_SIRSK_CD = ""
            SYANAI_SEIBI_1_SUR = 0
            SYANAI_SEIBI_1_BIKOU = ""
            SYANAI_SEIBI_2_SUR = 0
            SYANAI_SEIBI_2_BIKOU = ""
            SYANAI_SEIBI_3_SUR = 0
            SYANAI_SEIBI_3_BIKOU = ""
            ' These three data numbers and CNTER start at -1, unlike the other numeric fields,
            ' which start at 0, so code that tests for a reset value must compare with -1 here.
            MESSON_SEIBIURI_DATA_NO = -1
            ZENSON_SEIBIURI_DATA_NO = -1
            SEIBI_SEIBIURI_DATA_NO = -1
            LEASE_END_AKA_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            KousinSiji = CLS_D53_Kensyu.enmKouSiji.Skip
            AraiSiji = CLS_D53_Kensyu.enmAraiSiji.Normal
            ' A new list on each call means a reset detail never keeps the repair lines of the
            ' value it was copied from.
            Bd_Seibi = New List(Of CLS_D53_Kensyu.gtypKensyuBd_Seibi)
            Bd_Seibi.Clear()
            HenkZanSur = 0
            JyuMeiHenkZanSur = 0
            SumSeibiSur = 0
            D07_JYU_NO = ""
            D07_LINE_NO = ""
            UriDenCnt = 0
            SeibiDenCnt = 0
            Sirsk_SIRSK_RM = ""
            Sirsk_Messon_SIRSK_RM = ""
            Sirsk_Zenson_SIRSK_RM = ""
            Hin_HIN_NM = ""
            Hin_TANI_JUR = 0
            Hin_SIRSK_CD = ""
            Hin_MESSON_TNK_NUKI = 0
            Hin_MESSON_GEN_TNK_NUKI = 0
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need
            Hin_SEIBI_BNR_CD = ""
            Hin_SEIBI_BNR_NM = ""
            nRowPos = 0
            nColPos = 0
        End Sub

        ''' <summary>
        ''' Memberwise copy: Bd_Seibi is not duplicated, so the clone and the source share one list
        ''' of repair lines.
        ''' </summary>
        Public Function Clone() As CLS_D53_Kensyu.gtypKensyuBd
            Return CType(Me.MemberwiseClone, CLS_D53_Kensyu.gtypKensyuBd)
        End Function
    End Structure

    ''' <summary>
    ''' Header record; HANBAI_1 to HANBAI_3 are three fixed groups of the same item fields rather
    ''' than a list, and the details hang off Bd.
    ''' </summary>
    Public Structure gtypKensyuHd
        Public KAISYA_CD As String
        Public KENSYU_DATA_NO As Integer
        Public KENSYU_NO As String
        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String
        Public GENBA_CD As String
        Public SOUKO_CD As String
        Public HENK_YMD As String
        Public KENSYU_YMD As String
        Public LEASE_END_YMD As String
        Public TAN_CD As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public HANBAI_1_HIN_CD As String
        Public HANBAI_1_HIN_NM1 As String
        Public HANBAI_1_SUR As Decimal
        Public HANBAI_1_TANKA As Decimal
        Public HANBAI_1_GENTANKA As Decimal
        Public HANBAI_1_SIRSK_CD As String
        Public HANBAI_1_M42_SIRSK_RM As String
        Public HANBAI_1_BIKOU As String
        Public HANBAI_2_HIN_CD As String
        Public HANBAI_2_HIN_NM1 As String
        Public HANBAI_2_SUR As Decimal
        Public HANBAI_2_TANKA As Decimal
        Public HANBAI_2_GENTANKA As Decimal
        Public HANBAI_2_SIRSK_CD As String
        Public HANBAI_2_M42_SIRSK_RM As String
        Public HANBAI_2_BIKOU As String
        Public HANBAI_3_HIN_CD As String
        Public HANBAI_3_HIN_NM1 As String
        Public HANBAI_3_SUR As Decimal
        Public HANBAI_3_TANKA As Decimal
        Public HANBAI_3_GENTANKA As Decimal
        Public HANBAI_3_SIRSK_CD As String
        Public HANBAI_3_M42_SIRSK_RM As String
        Public HANBAI_3_BIKOU As String
        Public MEMO As String
        Public DENHA_FL As Integer
        Public LINE_CNT As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        Public M32_SEQSK_CD As String
        Public M32_TOKSK_NM1 As String
        Public M32_TOKSK_NM2 As String
        Public M32_CNTER As Integer
        Public M32_TAN_CD As String
        Public M33_GENBA_NM1 As String
        Public M33_GENBA_NM2 As String
        Public M50_SOUKO_RM As String
        ''' <summary>
        ''' Must be created by Initialize before Clone is called, since Clone reads Bd.Count.
        ''' </summary>
        Public Bd As List(Of CLS_D53_Kensyu.gtypKensyuBd)
        Public KousinSiji As CLS_D53_Kensyu.enmKouSiji
        Public AraiSiji As CLS_D53_Kensyu.enmAraiSiji
        Public RelayCnt_as_SEIBIURI_DATA_NO As Integer
        Public RelayCnt_as_SEIBI_DATA_NO As Integer
        Public TOKSK_RM As String
        Public TAN_RM As String
        Public JIGYOU_RM As String
        Public INPMAN_RM As String

        Public Sub Initialize()
            KAISYA_CD = ""
            KENSYU_DATA_NO = 0
            KENSYU_NO = ""
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            GENBA_CD = ""
            SOUKO_CD = ""
            HENK_YMD = ""
            KENSYU_YMD = ""
            LEASE_END_YMD = ""
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            HANBAI_1_HIN_CD = ""
            HANBAI_1_HIN_NM1 = ""
            HANBAI_1_SUR = 0
            HANBAI_1_TANKA = 0
            HANBAI_1_GENTANKA = 0
            HANBAI_1_SIRSK_CD = ""
            HANBAI_1_M42_SIRSK_RM = ""
            HANBAI_1_BIKOU = ""
            HANBAI_2_HIN_CD = ""
            HANBAI_2_HIN_NM1 = ""
            HANBAI_2_SUR = 0
            HANBAI_2_TANKA = 0
            HANBAI_2_GENTANKA = 0
            HANBAI_2_SIRSK_CD = ""
            HANBAI_2_M42_SIRSK_RM = ""
            HANBAI_2_BIKOU = ""
            HANBAI_3_HIN_CD = ""
            HANBAI_3_HIN_NM1 = ""
            HANBAI_3_SUR = 0
            HANBAI_3_TANKA = 0
            HANBAI_3_GENTANKA = 0
            HANBAI_3_SIRSK_CD = ""
            HANBAI_3_M42_SIRSK_RM = ""
            HANBAI_3_BIKOU = ""
            MEMO = ""
            DENHA_FL = 0
            LINE_CNT = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' CNTER and M32_CNTER start at -1, while every other numeric header field starts at 0.
            CNTER = -1
            M32_SEQSK_CD = ""
            M32_TOKSK_NM1 = ""
            M32_TOKSK_NM2 = ""
            M32_CNTER = -1
            M32_TAN_CD = ""
            M33_GENBA_NM1 = ""
            M33_GENBA_NM2 = ""
            M50_SOUKO_RM = ""
            Bd = New List(Of CLS_D53_Kensyu.gtypKensyuBd)
            Bd.Clear()
            KousinSiji = CLS_D53_Kensyu.enmKouSiji.Skip
            AraiSiji = CLS_D53_Kensyu.enmAraiSiji.Normal
            RelayCnt_as_SEIBIURI_DATA_NO = 0
            RelayCnt_as_SEIBI_DATA_NO = 0
            TOKSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
            INPMAN_RM = ""
        End Sub

        ''' <summary>
        ''' Gives both the returned value and this source a fresh list of detail clones, so adding,
        ''' removing or editing details in one does not touch the other; e.g. a header with 2
        ''' details ends with two separate 2-item lists. Each detail clone still shares its Bd_Seibi
        ''' list with the old detail.
        ''' </summary>
        Public Function Clone() As CLS_D53_Kensyu.gtypKensyuHd
            Dim ret As CLS_D53_Kensyu.gtypKensyuHd = CType(Me.MemberwiseClone, CLS_D53_Kensyu.gtypKensyuHd)
            Dim lstBdOwn As New List(Of CLS_D53_Kensyu.gtypKensyuBd)
            Dim lstBdCopy As New List(Of CLS_D53_Kensyu.gtypKensyuBd)

            ' An empty Bd gives two empty lists; a Bd left at Nothing because Initialize never ran
            ' throws a NullReferenceException here.
            For i As Integer = 0 To Bd.Count - 1
                lstBdOwn.Add(Bd(i).Clone)
                lstBdCopy.Add(Bd(i).Clone)
            Next

            ' Me.Bd is replaced in the source itself, so any other variable that still holds the
            ' old list no longer shares it with this header.
            Bd = lstBdOwn
            ret.Bd = lstBdCopy

            Return ret
        End Function
    End Structure

    ''' <summary>
    ''' Search conditions; Initialize leaves every range and code empty or zero.
    ''' </summary>
    Public Structure gtypSearch
        Public DataNo_Fr As Integer
        Public DataNo_To As Integer
        Public HenkZanJogaiDataNo As Integer
        Public KensyuNo_Fr As String
        Public KensyuNo_To As String
        Public TokskCd As String
        Public GenbaCd As String
        Public TanCd As String
        Public HenkZanKjnYmd As String
        Public HenkYmd_Fr As String
        Public HenkYmd_To As String
        Public KensyuYmd_Fr As String
        Public KensyuYmd_To As String
        Public EndYmd_Fr As String
        Public EndYmd_To As String
        Public Inpman As String
        Public OrderBy As String

        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            HenkZanJogaiDataNo = 0
            KensyuNo_Fr = ""
            KensyuNo_To = ""
            TokskCd = ""
            GenbaCd = ""
            TanCd = ""
            HenkZanKjnYmd = ""
            HenkYmd_Fr = ""
            HenkYmd_To = ""
            KensyuYmd_Fr = ""
            KensyuYmd_To = ""
            EndYmd_Fr = ""
            EndYmd_To = ""
            Inpman = ""
            OrderBy = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Its fields have the same names as the R31_SOUKO_HIN columns that the insert below writes.
    ''' </summary>
    Public Structure gtypSoukoHin
        Public SOUKO_CD As String
        Public HIN_CD As String
        Public DEN_YMD As String
        Public INOUT_YMD As String
        Public DATA_NO As Integer
        Public MEI_SEQ As Integer
        Public KANRI_NO As String
        Public SUR As Decimal

        Public Sub Initialize()
            SOUKO_CD = ""
            HIN_CD = ""
            DEN_YMD = ""
            INOUT_YMD = ""
            DATA_NO = 0
            MEI_SEQ = 0
            KANRI_NO = ""
            SUR = 0
        End Sub
    End Structure

    ''' <summary>
    ''' AraiSiji value in both headers and details; Initialize sets Normal.
    ''' </summary>
    Public Enum enmAraiSiji As Integer
        Normal = 0
        Seibi = 1
    End Enum

    ''' <summary>
    ''' Update instruction kept in KousinSiji; Initialize sets Skip (0), and Del is the only
    ''' negative value.
    ''' </summary>
    Public Enum enmKouSiji As Integer
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

#End Region


#Region " 倉庫商品累計(検収分) "


    ''' <summary>
    ''' 倉庫商品累計(整備分 検収確定)追加　R31_SOUKO_HIN
    ''' </summary>
    ''' <param name="PI_KaisyaCd">[IN]会社コード</param>
    ''' <param name="PI_DataNo">[IN]検収データNo</param>
    ''' <param name="PI_MntYmd">[IN]更新日付</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0:正常終了  0以外:異常終了</returns>
    ''' <remarks>倉庫商品累計(検収分)</remarks>
    Public Function Insert_R31_SOUKO_HIN_Kensyu_Seibi_Kakutei(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer _
                                                             , ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' rtn stays -255 unless every step succeeds, so both an error code from RunSql and an
        ' exception return nonzero.
        Dim rtn As Integer = -255
        Dim err As Com01Def.Com01Err
        Dim sql As New StringBuilder

        Try
            PO_ErrMsg = ""
            ' Resetting Length empties the builder, so each AppendLine after it adds to an empty
            ' buffer.
            sql.Length = 0
            sql.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            sql.AppendLine(" KAISYA_CD, ")
            sql.AppendLine(" SOUKO_CD, ")
            sql.AppendLine(" HIN_CD, ")
            sql.AppendLine(" DEN_YMD, ")
            sql.AppendLine(" INOUT_YMD, ")
            sql.AppendLine(" DEN_BNR_CD, ")
            sql.AppendLine(" DATA_NO, ")
            sql.AppendLine(" MEI_SEQ, ")
            sql.AppendLine(" KANRI_NO, ")
            sql.AppendLine(" DENKU_CD, ")
            sql.AppendLine(" HIN_SYU_BNR, ")
            sql.AppendLine(" SUR, ")
            sql.AppendLine(" MI_SEIBI_SUR, ")
            sql.AppendLine(" SEIBI_SUR, ")
            sql.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            sql.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            sql.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            sql.AppendLine(" ZEIOFF, ")
            sql.AppendLine(" MNT_PG_ID, ")
            sql.AppendLine(" MNT_PC_NM, ")
            sql.AppendLine(" TRK_YMD, ")
            sql.AppendLine(" MNT_YMD, ")
            sql.AppendLine(" INPMAN ")
            sql.AppendLine(") ")
            ' INSERT ... SELECT maps columns by position, not by alias, so this SELECT list must
            ' stay in the same order as the column list above; adding a column in one list alone
            ' shifts every later value.
            sql.AppendLine("SELECT ")
            sql.AppendLine(" D53.KAISYA_CD, ")
            sql.AppendLine(" D53.SOUKO_CD, ")
            sql.AppendLine(" D54.HIN_CD, ")
            ' KENSYU_YMD fills both DEN_YMD and INOUT_YMD.
            sql.AppendLine(" D53.KENSYU_YMD, ")
            sql.AppendLine(" D53.KENSYU_YMD, ")
            sql.AppendLine(" 'E' AS DEN_BNR_CD, ")
            sql.AppendLine(" D53.KENSYU_DATA_NO, ")
            sql.AppendLine(" D54.KENSYU_MEI_SEQ, ")
            ' KIKAKU goes into KANRI_NO by position.
            sql.AppendLine(" D54.KIKAKU, ")
            sql.AppendLine(" 'E15' AS DENKU_CD, ")
            sql.AppendLine(" " & 91 & " AS HIN_SYU_BNR, ")
            ' The stock quantity is the sum of three detail counts, e.g. MESSON_SUR 2 + ZENSON_SUR
            ' 1 + SEIBI_SUMI_SUR 3 = 6 in SUR, and the next line writes -6 into MI_SEIBI_SUR.
            sql.AppendLine(" (D54.MESSON_SUR + D54.ZENSON_SUR + D54.SEIBI_SUMI_SUR)  AS SUR, ")
            sql.AppendLine(" (D54.MESSON_SUR + D54.ZENSON_SUR + D54.SEIBI_SUMI_SUR) * -1  AS MI_SEIBI_SUR, ")
            ' Goes into SEIBI_SUR by position; a detail with no Bd_Seibi lines gets NULL from the
            ' LEFT JOIN, which ISNULL turns into 0.
            sql.AppendLine(" ISNULL(SumSeibiSur,0) AS SumSeibiSur, ")
            sql.AppendLine(" D54.SYANAI_SEIBI_1_SUR, ")
            sql.AppendLine(" D54.SYANAI_SEIBI_2_SUR, ")
            sql.AppendLine(" D54.SYANAI_SEIBI_3_SUR, ")
            sql.AppendLine(" 0 AS ZEIOFF, ")
            ' 'D57' fills MNT_PG_ID, and the terminal name fills MNT_PC_NM.
            sql.AppendLine(" 'D57', ")
            ' Single quotes are doubled so the text keeps its SQL string literal well formed.
            sql.AppendLine(" '" & Replace(gstrTanmatuName, "'", "''") & "', ")
            sql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            sql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            sql.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN ")
            sql.AppendLine("FROM ")
            sql.AppendLine(" D53_KENSYU_HD AS D53 ")
            ' The header, detail, repair and item tables are all filtered by PI_KaisyaCd.
            sql.AppendLine(" INNER JOIN D54_KENSYU_BD AS D54 ON ")
            sql.AppendLine("  (D54.KENSYU_DATA_NO = D53.KENSYU_DATA_NO AND ")
            sql.AppendLine("   D54.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            ' Grouping by data number and detail sequence yields at most one sum row per detail,
            ' so the join never repeats a detail; e.g. Bd_Seibi lines of 2 and 5 give SumSeibiSur
            ' 7.
            sql.AppendLine(" LEFT JOIN ( ")
            sql.AppendLine("  SELECT ")
            sql.AppendLine("   KENSYU_DATA_NO, ")
            sql.AppendLine("   KENSYU_MEI_SEQ, ")
            sql.AppendLine("   SUM(SUR) AS SumSeibiSur ")
            sql.AppendLine("  FROM ")
            sql.AppendLine("   D54_KENSYU_BD_SEIBI ")
            sql.AppendLine("  WHERE ")
            sql.AppendLine("   KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            sql.AppendLine("  GROUP BY ")
            sql.AppendLine("   KENSYU_DATA_NO,KENSYU_MEI_SEQ ")
            sql.AppendLine("  ) AS KBS ON ")
            sql.AppendLine("  KBS.KENSYU_DATA_NO = D54.KENSYU_DATA_NO AND ")
            sql.AppendLine("  KBS.KENSYU_MEI_SEQ = D54.KENSYU_MEI_SEQ ")
            ' An inner join, so a detail whose HIN_CD has no M52_HIN row for the company writes no
            ' ledger row.
            sql.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            sql.AppendLine("  (D54.HIN_CD = M52.HIN_CD AND ")
            sql.AppendLine("   M52.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            sql.AppendLine("WHERE ")
            ' PI_DataNo is an Integer and is appended as a bare number, without quotes.
            sql.AppendLine(" D53.KENSYU_DATA_NO = " & PI_DataNo & " AND ")
            ' Concatenating the enum member appends its numeric value; only items whose
            ' ZAIKO_YOUHI equals Need reach the ledger.
            sql.AppendLine(" M52.ZAIKO_YOUHI = " & FKDef.genmZaikoYouhi.Need & " AND ")
            sql.AppendLine(" D53.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' A detail that matches no rows inserts nothing, which is not checked for here.
            err = m_Com01.RunSql(sql.ToString, 0)

            ' Each failure sets a message naming the ledger step and the data number, then Exit
            ' Try skips the rtn = 0 below.
            Select Case err
                ' PrKeyErr means a row with the same primary key is already present, for example
                ' when the rows for this number were not deleted first.
                Case Com01Def.Com01Err.PrKeyErr    '主キーｴﾗｰ

                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(整備分 検収確定)　検収データNo[" & PI_DataNo & "])"
                    Exit Try

                Case Com01Def.Com01Err.LockErr   '他で処理中

                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(整備分 検収確定)　検収データNo[" & PI_DataNo & "])"
                    Exit Try

                Case Else

                    If err <> 0 Then
                        PO_ErrMsg = "倉庫商品累計の追加に失敗しました。"
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(整備分 検収確定)　検収データNo[" & PI_DataNo & "])"
                        Exit Try
                    End If
            End Select

            rtn = 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace taken here is the current method, so the message ends with
            ' this class and method name.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' 倉庫商品累計(検収分)更新
    ''' </summary>
    ''' <param name="PI_KaisyaCd">[IN]会社コード</param>
    ''' <param name="PI_DataNo">[IN]検収データNo</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0:正常終了  0以外:異常終了</returns>
    ''' <remarks>倉庫商品累計(検収分)</remarks>
    Public Function Delete_R31_SOUKO_HIN_Kensyu(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Same -255 default as the insert: 0 is returned only after a successful delete.
        Dim rtn As Integer = -255
        Dim err As Com01Def.Com01Err
        Dim sql As New StringBuilder

        Try
            PO_ErrMsg = ""

            sql.Length = 0
            ' Removes every row for this data number and company that carries DEN_BNR_CD 'E', the
            ' value the insert writes, so running this before the insert lets a data number be
            ' rebuilt.
            sql.AppendLine("DELETE FROM R31_SOUKO_HIN  ")
            sql.AppendLine("WHERE ")
            ' PI_DataNo is appended unquoted; a number with no matching rows still gives success
            ' when RunSql returns 0.
            sql.AppendLine(" DATA_NO = " & PI_DataNo & " AND ")
            sql.AppendLine(" DEN_BNR_CD = 'E' AND ")
            sql.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            err = m_Com01.RunSql(sql.ToString, 0)

            ' Only LockErr gets its own message; any other nonzero code gets the generic one, and
            ' both skip rtn = 0.
            Select Case err
                Case Com01Def.Com01Err.LockErr   '他で処理中

                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(検収分)　検収データNo[" & PI_DataNo & "])"
                    Exit Try

                Case Else

                    If err <> 0 Then
                        PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(検収分)　検収データNo[" & PI_DataNo & "])"
                        Exit Try
                    End If
            End Select

            rtn = 0

        Catch ex As Exception
            ' Reports the exception text followed by this class and method name from frame 0.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        End Try

        Return rtn

    End Function


#End Region


#Region " 比較関数 "

    ''' <summary>
    ''' 比較関数
    ''' </summary>
    Private Function CompareHenkDataMeiSouko(ByVal x As CLS_D13_Henk.gtypHenkyak, _
                            ByVal y As CLS_D13_Henk.gtypHenkyak) As Integer

        ' Matches the Comparison(Of T) shape that List.Sort accepts: detail sequence first, e.g. 2
        ' against 3 gives -1 whatever the warehouse.
        If x.KENSYU_MEI_SEQ > y.KENSYU_MEI_SEQ Then
            Return 1
        Else
            If x.KENSYU_MEI_SEQ < y.KENSYU_MEI_SEQ Then
                Return -1
            Else
                ' Only for equal sequences does the warehouse code decide; VB string operators
                ' follow the project's Option Compare setting, so "A1" against "B1" gives -1 under
                ' a binary comparison, and identical codes give 0.
                If x.D08_Syukka.SOUKO_CD > y.D08_Syukka.SOUKO_CD Then
                    Return 1
                Else
                    If x.D08_Syukka.SOUKO_CD < y.D08_Syukka.SOUKO_CD Then
                        Return -1
                    Else
                        Return 0
                    End If
                End If
            End If
        End If

    End Function


#End Region

End Class
