''' <summary>
''' 支払伝票DBクラス（D81_SHA_HD 支払H / D82_SHA_BD 支払B）
''' 呼出元：FRM_D81_001（支払入力）、MDL_C22_008 / FRM_C22_001（伝票データインポート）、VoucherDeleter（C30）
''' </summary>
Public Class CLS_D81_Sha
#Region " 定数定義 "
    ''' <summary>クラス名（メッセージ用）</summary>
    Const C_CLASS_NAME As String = "CLS_D81_Sha"
    ''' <summary>伝票分類コード（支払）</summary>
    Const C_DEN_BNR_CD As String = "3"
#End Region

#Region " 列挙・構造体 "
    ''' <summary>更新指示</summary>
    Public Enum enmKouSiji
        ''' <summary>
        ''' Initialize sets every header and detail to Nasi (0); the other values are the update
        ''' instructions a caller can set on a header or detail.
        ''' </summary>
        Nasi = 0
        Add = 1
        Upd = 2
        Del = 3
    End Enum

    ''' <summary>検索条件</summary>
    Public Structure gtypSearch
        ''' <summary>
        ''' A value of 0 adds no DATA_NO condition, because GetDenpyoLst only filters when DataNo is
        ''' not 0.
        ''' </summary>
        Dim DataNo As Integer           'データNo（0:指定なし）
        ''' <summary>
        ''' Blank or Nothing means no lower bound. Otherwise the trimmed text goes through CInt, so
        ''' non-numeric text throws; GetDenpyoLst catches that and returns -255 with the exception
        ''' message.
        ''' </summary>
        Dim DenNo_Fr As String          '伝票No From
        Dim DenNo_To As String          '伝票No To
        ''' <summary>
        ''' -1 means no filter. Any value of 0 or more adds an exact IMPORT_FL condition.
        ''' </summary>
        Dim ImportFl As Integer         'インポートフラグ（-1:指定なし）
        ''' <summary>
        ''' Converted with CDate after trimming. A value with no time part becomes midnight, so as a
        ''' To bound it stops at the start of that day.
        ''' </summary>
        Dim Trk_Ymd_Fr As String        '登録日時 From
        Dim Trk_Ymd_To As String        '登録日時 To
        ''' <summary>
        ''' Placed as-is in front of SH.DATA_NO in the ORDER BY, and it may use the aliases SH, TN,
        ''' JG and SB. Order only by header columns: rows of one DATA_NO must stay together, or that
        ''' header is split into several list entries.
        ''' </summary>
        Dim OrderBy As String           '並べ順
        ''' <summary>
        ''' Sets every condition to its "not specified" value (0, "" or -1), so a fresh search with
        ''' no filters returns every header of the company.
        ''' </summary>
        Public Sub Initialize()
            DataNo = 0
            DenNo_Fr = ""
            DenNo_To = ""
            ImportFl = -1
            Trk_Ymd_Fr = ""
            Trk_Ymd_To = ""
            OrderBy = ""
        End Sub
    End Structure

    ''' <summary>支払ヘッダ</summary>
    Public Structure gtypShaHd
        Dim KAISYA_CD As String
        Dim DATA_NO As Integer
        Dim DEN_NO As Integer
        Dim DEN_YMD As String
        Dim SETL_YMD As String
        Dim MON_SIMYMD As String
        Dim SIME_YMD As String
        Dim SIHSK_CD As String
        Dim SIRSK_CD As String
        Dim TAN_CD As String
        Dim TAN_RM As String            '担当者略称（表示用）
        Dim BUKA_CD As String
        Dim JIGYOU_CD As String
        Dim JIGYOU_RM As String         '事業所略称（表示用）
        Dim TEKI_CD As String
        Dim TEKI_NM1 As String
        Dim TEKI_NM2 As String
        Dim CHECK_FL As Integer
        Dim DENH_FL As Integer
        Dim TENSO_FL As FKDef.genmTensoFl
        Dim SIH_FL As FKDef.genmShaFl
        Dim IMPORT_FL As Integer
        Dim FB_FL As Integer
        Dim FILE_PATH As String
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim CHG_YMD As String
        Dim INPMAN As String
        ''' <summary>
        ''' Update counter. DeleteOneDenpyo compares it with the stored value to detect changes from
        ''' other terminals, and InsertOneDenpyo always stores 0.
        ''' </summary>
        Dim CNTER As Integer
        Dim CNTER_Sir As Integer        '仕入先の更新カウンタ（-1:照合しない）
        Dim KousinSiji As enmKouSiji
        ''' <summary>
        ''' Details in LINE_NO order when read by GetDenpyoLst. A structure created with New and no
        ''' Initialize has this as Nothing; InsertOneDenpyo allows Nothing, but hd.Bd.Add does not.
        ''' </summary>
        Dim Bd As List(Of gtypShaBd)
        ''' <summary>
        ''' Everything callers and loaders rely on starts here, including a new empty Bd list and
        ''' CNTER_Sir -1.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = "" : DATA_NO = 0 : DEN_NO = 0 : DEN_YMD = "" : SETL_YMD = "" : MON_SIMYMD = ""
            SIME_YMD = "" : SIHSK_CD = "" : SIRSK_CD = "" : TAN_CD = "" : TAN_RM = "" : BUKA_CD = ""
            JIGYOU_CD = "" : JIGYOU_RM = "" : TEKI_CD = "" : TEKI_NM1 = "" : TEKI_NM2 = ""
            CHECK_FL = 0 : DENH_FL = 0 : TENSO_FL = FKDef.genmTensoFl.Mi : SIH_FL = FKDef.genmShaFl.Mi
            IMPORT_FL = 0 : FB_FL = 0 : FILE_PATH = "" : TRK_YMD = "" : MNT_YMD = "" : CHG_YMD = ""
            INPMAN = "" : CNTER = 0 : CNTER_Sir = -1 : KousinSiji = enmKouSiji.Nasi
            Bd = New List(Of gtypShaBd)
        End Sub
        ''' <summary>明細リストまで別物にした複製</summary>
        Public Function Clone() As gtypShaHd
            ' Assigning Me copies every value field. Strings are immutable, but Bd is a reference,
            ' so the copy would share the list without the next line.
            Dim wCopy As gtypShaHd = Me
            ' gtypShaBd is a structure, so the new list holds copies of each detail, and changing
            ' wCopy.Bd does not affect the original. A Nothing list becomes an empty one.
            wCopy.Bd = If(Bd Is Nothing, New List(Of gtypShaBd), New List(Of gtypShaBd)(Bd))
            Return wCopy
        End Function
    End Structure

    ''' <summary>支払明細</summary>
    Public Structure gtypShaBd
        ''' <summary>
        ''' InsertOneDenpyo skips details with this set, and they do not use up a line number.
        ''' </summary>
        Dim DelChk As Boolean
        Dim LINE_NO As Integer
        Dim MEI_SEQ As Integer
        Dim DENKU_CD As String
        Dim KIN As Decimal
        Dim MIHA_KIN As Decimal
        Dim KAZEI_CD As String
        Dim ZEIRIT As Integer
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim MIHA_ZEIOFF As Decimal
        Dim MIHA_ZEI As Decimal
        Dim KAIK_KIN As Decimal
        Dim KAIK_ZEIOFF As Decimal
        Dim KAIK_ZEI As Decimal
        Dim TEG_NO As String
        Dim FUR_YMD As String
        Dim TEG_YMD As String
        Dim KOZA_CD As String
        Dim BIKOU As String
        Dim TOKSK_CD As String
        Dim CHECK_MK As Integer
        Dim INPMAN As String
        Dim KousinSiji As enmKouSiji
        Public Sub Initialize()
            DelChk = False : LINE_NO = 0 : MEI_SEQ = 0 : DENKU_CD = "" : KIN = 0 : MIHA_KIN = 0
            KAZEI_CD = "" : ZEIRIT = 0 : ZEIOFF = 0 : ZEI = 0 : MIHA_ZEIOFF = 0 : MIHA_ZEI = 0
            KAIK_KIN = 0 : KAIK_ZEIOFF = 0 : KAIK_ZEI = 0 : TEG_NO = "" : FUR_YMD = "" : TEG_YMD = ""
            KOZA_CD = "" : BIKOU = "" : TOKSK_CD = "" : CHECK_MK = 0 : INPMAN = "" : KousinSiji = enmKouSiji.Nasi
        End Sub
    End Structure
#End Region

#Region " メンバ変数定義 "
    ''' <summary>COM01クラス</summary>
    Private m_Com01 As Com01
    ''' <summary>検索条件</summary>
    Public m_Joken As gtypSearch
#End Region

#Region " コンストラクタ "
    ''' <summary>
    ''' The Com01 instance is kept and shared. Transactions live in it, so a caller passing
    ''' PI_CanCommit False must have begun its own transaction on this same instance.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        m_Com01 = PI_Com01
        m_Joken.Initialize()
    End Sub
#End Region

#Region " DB読込 "
    ''' <summary>
    ''' 単票データの読込 (データＮＯ指定)
    ''' </summary>
    ''' <returns>0:正常、15:該当なし、-255:エラー</returns>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypShaHd, ByRef PO_ErrMsg As String) As Integer
        ' The caller's search conditions are saved here and restored in Finally, even if an
        ' exception occurs, so a single-voucher read never disturbs a list screen's filters.
        Dim wSave As gtypSearch = m_Joken
        Dim wLst As New List(Of gtypShaHd)
        Try
            m_Joken.Initialize()
            m_Joken.DataNo = PI_DataNo
            ' False means details are read as well. Only the DataNo condition is set, so at most
            ' one header comes back.
            Dim nRtn As Integer = GetDenpyoLst(wLst, PO_ErrMsg, False)
            ' A result of 0 guarantees at least one list entry. On 15 or -255, PO_Struct is left
            ' as the caller passed it.
            If nRtn = 0 Then PO_Struct = wLst(0)
            Return nRtn
        Finally
            m_Joken = wSave
        End Try
    End Function

    ''' <summary>
    ''' m_Joken に合う伝票の一覧を読込む
    ''' </summary>
    ''' <param name="PO_DataList">   (OUT) 支払データのリスト</param>
    ''' <param name="PO_ErrMsg">     (OUT) エラーメッセージ</param>
    ''' <param name="PI_GetHdOnly">  (INP) True:ヘッダのみ取得</param>
    ''' <returns>0:正常、15:該当なし、-255:エラー</returns>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypShaHd), ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        ' Starts as the error code; each Exit Try without an explicit assignment therefore returns
        ' -255.
        Dim nRtn As Integer = -255
        Dim comErr As Com01Def.Com01Err
        Dim ds As New DataSet
        Dim prms As New List(Of SqlClient.SqlParameter)
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "支払データを設定するリストがNothingです"
                Exit Try
            End If
            ' Cleared before the query so a "no data" result (15) leaves an empty list. An
            ' exception in the middle of the row loop can still leave earlier headers in it.
            PO_DataList.Clear()

            Dim sql As New System.Text.StringBuilder
            ' ISNULL turns a missing staff or office master row into an empty short name instead
            ' of NULL.
            sql.AppendLine("SELECT SH.*, ISNULL(TN.TAN_RM, '') AS TAN_RM, ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM")
            If Not PI_GetHdOnly Then
                ' SB_ aliases keep detail columns apart from header columns with the same names,
                ' such as INPMAN, which SH.* also returns.
                sql.AppendLine(", SB.LINE_NO AS SB_LINE_NO, SB.MEI_SEQ AS SB_MEI_SEQ, SB.DENKU_CD AS SB_DENKU_CD, SB.KIN AS SB_KIN, SB.MIHA_KIN AS SB_MIHA_KIN")
                sql.AppendLine(", SB.KAZEI_CD AS SB_KAZEI_CD, SB.ZEIRIT AS SB_ZEIRIT, SB.ZEIOFF AS SB_ZEIOFF, SB.ZEI AS SB_ZEI, SB.MIHA_ZEIOFF AS SB_MIHA_ZEIOFF, SB.MIHA_ZEI AS SB_MIHA_ZEI")
                sql.AppendLine(", SB.KAIK_KIN AS SB_KAIK_KIN, SB.KAIK_ZEIOFF AS SB_KAIK_ZEIOFF, SB.KAIK_ZEI AS SB_KAIK_ZEI, SB.TEG_NO AS SB_TEG_NO, SB.FUR_YMD AS SB_FUR_YMD")
                sql.AppendLine(", SB.TEG_YMD AS SB_TEG_YMD, SB.KOZA_CD AS SB_KOZA_CD, SB.BIKOU AS SB_BIKOU, SB.TOKSK_CD AS SB_TOKSK_CD, SB.CHECK_MK AS SB_CHECK_MK, SB.INPMAN AS SB_INPMAN")
            End If
            sql.AppendLine("FROM D81_SHA_HD AS SH")
            If Not PI_GetHdOnly Then
                ' LEFT JOIN keeps headers with no details: they come back as one row with NULL SB_
                ' columns, which the loop checks before adding a detail.
                sql.AppendLine("LEFT JOIN D82_SHA_BD AS SB ON SB.KAISYA_CD = SH.KAISYA_CD AND SB.DATA_NO = SH.DATA_NO")
            End If
            sql.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.KAISYA_CD = SH.KAISYA_CD AND TN.TAN_CD = SH.TAN_CD")
            sql.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.KAISYA_CD = SH.KAISYA_CD AND JG.JIGYOU_CD = SH.JIGYOU_CD")
            ' Every read is limited to the logged-in company code held in FK01.gstrKaiCd.
            sql.AppendLine("WHERE SH.KAISYA_CD = @KAISYA_CD")
            prms.Add(New SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd))
            With m_Joken
                If .DataNo <> 0 Then
                    sql.AppendLine("AND SH.DATA_NO = @DATA_NO")
                    prms.Add(New SqlClient.SqlParameter("@DATA_NO", .DataNo))
                End If
                If .DenNo_Fr IsNot Nothing AndAlso .DenNo_Fr.Trim <> "" Then
                    sql.AppendLine("AND SH.DEN_NO >= @DEN_NO_FR")
                    ' The From and To bounds are inclusive. For example, From "100" and To "120"
                    ' match DEN_NO 100 through 120.
                    prms.Add(New SqlClient.SqlParameter("@DEN_NO_FR", CInt(.DenNo_Fr.Trim)))
                End If
                If .DenNo_To IsNot Nothing AndAlso .DenNo_To.Trim <> "" Then
                    sql.AppendLine("AND SH.DEN_NO <= @DEN_NO_TO")
                    prms.Add(New SqlClient.SqlParameter("@DEN_NO_TO", CInt(.DenNo_To.Trim)))
                End If
                If .ImportFl >= 0 Then
                    sql.AppendLine("AND SH.IMPORT_FL = @IMPORT_FL")
                    prms.Add(New SqlClient.SqlParameter("@IMPORT_FL", .ImportFl))
                End If
                If .Trk_Ymd_Fr IsNot Nothing AndAlso .Trk_Ymd_Fr.Trim <> "" Then
                    sql.AppendLine("AND SH.TRK_YMD >= @TRK_YMD_FR")
                    prms.Add(New SqlClient.SqlParameter("@TRK_YMD_FR", CDate(.Trk_Ymd_Fr.Trim)))
                End If
                If .Trk_Ymd_To IsNot Nothing AndAlso .Trk_Ymd_To.Trim <> "" Then
                    sql.AppendLine("AND SH.TRK_YMD <= @TRK_YMD_TO")
                    prms.Add(New SqlClient.SqlParameter("@TRK_YMD_TO", CDate(.Trk_Ymd_To.Trim)))
                End If
                ' 明細は行番号順で続けて読む（ヘッダの切れ目はDATA_NOの変わり目）
                sql.AppendLine("ORDER BY " & If(.OrderBy Is Nothing OrElse .OrderBy.Trim = "", "SH.DATA_NO", .OrderBy & ", SH.DATA_NO") &
                               If(PI_GetHdOnly, "", ", SB.LINE_NO"))
            End With

            ' A result of Com01Err.Inv from the adapter is treated as "no data" (15), not as a
            ' failure.
            comErr = m_Com01.ExecuteAdapter(sql.ToString, ds, "", prms.ToArray)
            If comErr <> Com01Def.Com01Err.Ok Then
                If comErr = Com01Def.Com01Err.Inv Then
                    nRtn = 15
                Else
                    PO_ErrMsg = "支払データの読み込みに失敗しました。"
                End If
                Exit Try
            End If
            ' An empty result also gives 15, so callers see the same code whether the adapter or
            ' the row count reported nothing.
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                nRtn = 15
                Exit Try
            End If

            ' Uses -1 as the previous DATA_NO so the first row always starts a header; this
            ' assumes no stored DATA_NO is -1.
            Dim hd As New gtypShaHd
            hd.Initialize()
            hd.DATA_NO = -1
            For Each dr As DataRow In ds.Tables(0).Rows
                ' Rows arrive grouped by DATA_NO. For example, rows with DATA_NO 5, 5, 7 give: row
                ' 1 starts header 5; row 2 adds a second detail to it; row 3 adds header 5 to the
                ' list and starts header 7, which is added after the loop.
                If CInt(dr("DATA_NO")) <> hd.DATA_NO Then
                    If hd.DATA_NO <> -1 Then PO_DataList.Add(hd)
                    hd = New gtypShaHd
                    ' SetToStructHd calls Initialize, which creates the Bd list that the next step
                    ' adds to.
                    SetToStructHd(dr, hd)
                End If
                ' With PI_GetHdOnly True the SB_ columns do not exist, so the condition checks the
                ' flag first to avoid reading them.
                If Not PI_GetHdOnly AndAlso Not IsDBNull(dr("SB_LINE_NO")) Then
                    hd.Bd.Add(SetToStructBd(dr))
                End If
            Next
            ' Adds the last header built. The loop only runs after at least one row was found, so
            ' this is never the -1 starting value.
            PO_DataList.Add(hd)
            nRtn = 0
        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with this class and method name.
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try
        Return nRtn
    End Function

    ''' <summary>
    ''' Turns Nothing and DBNull into "". A DateTime becomes year/month/day plus 24-hour time, a
    ''' form the write methods can read back with CDate. Other values use their own ToString.
    ''' </summary>
    Private Shared Function S(ByVal PI_Val As Object) As String
        If PI_Val Is Nothing OrElse IsDBNull(PI_Val) Then Return ""
        If TypeOf PI_Val Is DateTime Then Return CDate(PI_Val).ToString("yyyy/MM/dd HH:mm:ss")
        Return PI_Val.ToString
    End Function

    ''' <summary>
    ''' String columns go through S, but numeric columns use CInt directly, so a NULL in CHECK_FL,
    ''' CNTER and similar columns throws and the read returns -255.
    ''' </summary>
    Private Sub SetToStructHd(ByVal PI_dr As DataRow, ByRef PO_Struct As gtypShaHd)
        PO_Struct.Initialize()
        With PO_Struct
            .KAISYA_CD = S(PI_dr("KAISYA_CD")) : .DATA_NO = CInt(PI_dr("DATA_NO")) : .DEN_NO = CInt(PI_dr("DEN_NO"))
            .DEN_YMD = S(PI_dr("DEN_YMD")) : .SETL_YMD = S(PI_dr("SETL_YMD")) : .MON_SIMYMD = S(PI_dr("MON_SIMYMD"))
            .SIME_YMD = S(PI_dr("SIME_YMD")) : .SIHSK_CD = S(PI_dr("SIHSK_CD")) : .SIRSK_CD = S(PI_dr("SIRSK_CD"))
            .TAN_CD = S(PI_dr("TAN_CD")) : .TAN_RM = S(PI_dr("TAN_RM")) : .BUKA_CD = S(PI_dr("BUKA_CD"))
            .JIGYOU_CD = S(PI_dr("JIGYOU_CD")) : .JIGYOU_RM = S(PI_dr("JIGYOU_RM")) : .TEKI_CD = S(PI_dr("TEKI_CD"))
            .TEKI_NM1 = S(PI_dr("TEKI_NM1")) : .TEKI_NM2 = S(PI_dr("TEKI_NM2"))
            .CHECK_FL = CInt(PI_dr("CHECK_FL")) : .DENH_FL = CInt(PI_dr("DENH_FL"))
            ' The stored integers are cast to the enums with no range check, so unknown values are
            ' kept as they are.
            .TENSO_FL = CType(CInt(PI_dr("TENSO_FL")), FKDef.genmTensoFl) : .SIH_FL = CType(CInt(PI_dr("SIH_FL")), FKDef.genmShaFl)
            .IMPORT_FL = CInt(PI_dr("IMPORT_FL")) : .FB_FL = CInt(PI_dr("FB_FL")) : .FILE_PATH = S(PI_dr("FILE_PATH"))
            .TRK_YMD = S(PI_dr("TRK_YMD")) : .MNT_YMD = S(PI_dr("MNT_YMD")) : .CHG_YMD = S(PI_dr("CHG_YMD"))
            .INPMAN = S(PI_dr("INPMAN")) : .CNTER = CInt(PI_dr("CNTER"))
        End With
    End Sub

    ''' <summary>
    ''' Reads only SB_ alias columns, so it works only on rows from a query run with PI_GetHdOnly
    ''' False. As with headers, a NULL numeric column throws.
    ''' </summary>
    Private Function SetToStructBd(ByVal PI_dr As DataRow) As gtypShaBd
        Dim bd As New gtypShaBd
        bd.Initialize()
        With bd
            .LINE_NO = CInt(PI_dr("SB_LINE_NO")) : .MEI_SEQ = CInt(PI_dr("SB_MEI_SEQ")) : .DENKU_CD = S(PI_dr("SB_DENKU_CD"))
            .KIN = CDec(PI_dr("SB_KIN")) : .MIHA_KIN = CDec(PI_dr("SB_MIHA_KIN")) : .KAZEI_CD = S(PI_dr("SB_KAZEI_CD"))
            .ZEIRIT = CInt(PI_dr("SB_ZEIRIT")) : .ZEIOFF = CDec(PI_dr("SB_ZEIOFF")) : .ZEI = CDec(PI_dr("SB_ZEI"))
            .MIHA_ZEIOFF = CDec(PI_dr("SB_MIHA_ZEIOFF")) : .MIHA_ZEI = CDec(PI_dr("SB_MIHA_ZEI"))
            .KAIK_KIN = CDec(PI_dr("SB_KAIK_KIN")) : .KAIK_ZEIOFF = CDec(PI_dr("SB_KAIK_ZEIOFF")) : .KAIK_ZEI = CDec(PI_dr("SB_KAIK_ZEI"))
            .TEG_NO = S(PI_dr("SB_TEG_NO")) : .FUR_YMD = S(PI_dr("SB_FUR_YMD")) : .TEG_YMD = S(PI_dr("SB_TEG_YMD"))
            .KOZA_CD = S(PI_dr("SB_KOZA_CD")) : .BIKOU = S(PI_dr("SB_BIKOU")) : .TOKSK_CD = S(PI_dr("SB_TOKSK_CD"))
            .CHECK_MK = CInt(PI_dr("SB_CHECK_MK")) : .INPMAN = S(PI_dr("SB_INPMAN"))
        End With
        Return bd
    End Function
#End Region

#Region " DB更新 "
    ''' <summary>
    ''' 伝票1件の登録（ヘッダ＋明細）。DATA_NO/DEN_NO が 0 なら採番する。
    ''' </summary>
    ''' <param name="PI_HdStruct">  (INP/OUT) 支払データ（採番したNoを返す）</param>
    ''' <param name="PI_MntYmd">    (INP) 更新日時（サーバ時刻）</param>
    ''' <param name="PI_CanCommit"> (INP) True:このメソッドでトランザクションを開始・確定する</param>
    ''' <returns>0:正常、-255:エラー</returns>
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypShaHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer
        ' Each failure path reaches Return with this value unless a later step sets it to 0.
        Dim nRtn As Integer = -255
        ' True only while this method owns an open transaction. Finally rolls back when it is
        ' still True, that is, after any failure between BeginTrans and Commit.
        Dim blnTrans As Boolean = False
        Try
            PO_ErrMsg = "" : PO_SaiWrnMsg = ""
            ' With False, all statements join the caller's transaction on m_Com01, and undoing a
            ' partial insert after -255 is up to the caller.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTrans = True
            End If

            '採番
            If PI_HdStruct.DATA_NO = 0 OrElse PI_HdStruct.DEN_NO = 0 Then
                Dim wHou As FKDef.genmSaibanHou
                Dim wDataNo As Integer, wDenNo As Integer
                ' Numbering runs when either number is 0, but only the zero fields are replaced.
                ' For example, DATA_NO 0 and DEN_NO 120 takes the new DATA_NO and keeps 120,
                ' ignoring the new DEN_NO.
                If FK01.FK01_GetSaiban(True, C_DEN_BNR_CD, PI_HdStruct.DEN_YMD, wHou, wDataNo, wDenNo, PO_ErrMsg) <> 0 Then
                    ' Keeps the numbering routine's own message when it set one.
                    If PO_ErrMsg = "" Then PO_ErrMsg = "支払伝票の採番に失敗しました。"
                    Exit Try
                End If
                If PI_HdStruct.DATA_NO = 0 Then PI_HdStruct.DATA_NO = wDataNo
                If PI_HdStruct.DEN_NO = 0 Then PI_HdStruct.DEN_NO = wDenNo
            End If
            ' PI_HdStruct is ByRef, so the caller gets back the assigned numbers and these
            ' defaulted company and input-user values.
            If PI_HdStruct.KAISYA_CD Is Nothing OrElse PI_HdStruct.KAISYA_CD = "" Then PI_HdStruct.KAISYA_CD = FK01.gstrKaiCd
            If PI_HdStruct.INPMAN Is Nothing OrElse PI_HdStruct.INPMAN = "" Then PI_HdStruct.INPMAN = FK01.gstrInpMan

            ' The creation, maintenance and change times all get the same @MNT_YMD value, and the
            ' struct's TRK_YMD is not written. CNTER always starts at 0.
            Dim sql As String = "INSERT INTO D81_SHA_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SETL_YMD, MON_SIMYMD, SIME_YMD, SIHSK_CD, SIRSK_CD, TAN_CD, BUKA_CD, JIGYOU_CD," &
                " TEKI_CD, TEKI_NM1, TEKI_NM2, CHECK_FL, DENH_FL, TENSO_FL, SIH_FL, IMPORT_FL, FB_FL, FILE_PATH, TRK_YMD, MNT_YMD, CHG_YMD, INPMAN, CNTER)" &
                " VALUES (@KAISYA_CD, @DATA_NO, @DEN_NO, @DEN_YMD, @SETL_YMD, @MON_SIMYMD, @SIME_YMD, @SIHSK_CD, @SIRSK_CD, @TAN_CD, @BUKA_CD, @JIGYOU_CD," &
                " @TEKI_CD, @TEKI_NM1, @TEKI_NM2, @CHECK_FL, @DENH_FL, @TENSO_FL, @SIH_FL, @IMPORT_FL, @FB_FL, @FILE_PATH, @MNT_YMD, @MNT_YMD, @MNT_YMD, @INPMAN, 0)"
            With PI_HdStruct
                ' P_ turns Nothing strings into "". CDate(PI_MntYmd) throws on text it cannot
                ' parse, which the Catch turns into -255.
                Dim p As SqlClient.SqlParameter() = {
                    P_("@KAISYA_CD", .KAISYA_CD), P_("@DATA_NO", .DATA_NO), P_("@DEN_NO", .DEN_NO), P_("@DEN_YMD", .DEN_YMD),
                    P_("@SETL_YMD", .SETL_YMD), P_("@MON_SIMYMD", .MON_SIMYMD), P_("@SIME_YMD", .SIME_YMD), P_("@SIHSK_CD", .SIHSK_CD),
                    P_("@SIRSK_CD", .SIRSK_CD), P_("@TAN_CD", .TAN_CD), P_("@BUKA_CD", .BUKA_CD), P_("@JIGYOU_CD", .JIGYOU_CD),
                    P_("@TEKI_CD", .TEKI_CD), P_("@TEKI_NM1", .TEKI_NM1), P_("@TEKI_NM2", .TEKI_NM2), P_("@CHECK_FL", .CHECK_FL),
                    P_("@DENH_FL", .DENH_FL), P_("@TENSO_FL", CInt(.TENSO_FL)), P_("@SIH_FL", CInt(.SIH_FL)), P_("@IMPORT_FL", .IMPORT_FL),
                    P_("@FB_FL", .FB_FL), P_("@FILE_PATH", .FILE_PATH), P_("@MNT_YMD", CDate(PI_MntYmd)), P_("@INPMAN", .INPMAN)}
                If m_Com01.RunSql(sql, 0, p) <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "支払ヘッダの登録に失敗しました。" & vbCrLf & m_Com01.ErrorMessage
                    Exit Try
                End If
            End With

            ' Details are renumbered from 1 with no gaps, and bd.LINE_NO is ignored. For example,
            ' three details with the second marked DelChk are stored as LINE_NO 1 and 2.
            Dim lineNo As Integer = 0
            If PI_HdStruct.Bd IsNot Nothing Then
                For Each bd As gtypShaBd In PI_HdStruct.Bd
                    If bd.DelChk Then Continue For
                    lineNo += 1
                    ' On failure the header row already exists; it is undone only by the rollback
                    ' in Finally or by the caller's transaction.
                    If Insert_D82_SHA_BD(PI_HdStruct, bd, lineNo, PI_MntYmd, PO_ErrMsg) <> 0 Then Exit Try
                Next
            End If
            ' Must come after the details, because the summary is built by selecting the D82 rows
            ' just inserted. Called earlier, it would write nothing for this voucher.
            If Insert_R21_SIRSHA(PI_HdStruct, PI_MntYmd, PO_ErrMsg) <> 0 Then Exit Try

            If blnTrans Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                ' Cleared after a successful commit so Finally does not roll back committed work.
                blnTrans = False
            End If
            nRtn = 0
        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        Finally
            ' Also covers exceptions, so an owned transaction never stays open after this method
            ' returns.
            If blnTrans Then m_Com01.RollBack()
        End Try
        Return nRtn
    End Function

    ''' <summary>
    ''' Reads the company code, DATA_NO and INPMAN from the header, which must already be numbered
    ''' and defaulted by InsertOneDenpyo.
    ''' </summary>
    Private Function Insert_D82_SHA_BD(ByRef PI_HdStruct As gtypShaHd, ByVal PI_Bd As gtypShaBd, ByVal PI_LineNo As Integer,
                                       ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Dim sql As String = "INSERT INTO D82_SHA_BD (KAISYA_CD, DATA_NO, LINE_NO, MEI_SEQ, DENKU_CD, KIN, MIHA_KIN, KAZEI_CD, ZEIRIT, ZEIOFF, ZEI," &
            " MIHA_ZEIOFF, MIHA_ZEI, KAIK_KIN, KAIK_ZEIOFF, KAIK_ZEI, TEG_NO, FUR_YMD, TEG_YMD, KOZA_CD, BIKOU, TOKSK_CD, CHECK_MK, INPMAN, CHG_YMD)" &
            " VALUES (@KAISYA_CD, @DATA_NO, @LINE_NO, @MEI_SEQ, @DENKU_CD, @KIN, @MIHA_KIN, @KAZEI_CD, @ZEIRIT, @ZEIOFF, @ZEI," &
            " @MIHA_ZEIOFF, @MIHA_ZEI, @KAIK_KIN, @KAIK_ZEIOFF, @KAIK_ZEI, @TEG_NO, @FUR_YMD, @TEG_YMD, @KOZA_CD, @BIKOU, @TOKSK_CD, @CHECK_MK, @INPMAN, @CHG_YMD)"
        With PI_Bd
            Dim p As SqlClient.SqlParameter() = {
                P_("@KAISYA_CD", PI_HdStruct.KAISYA_CD), P_("@DATA_NO", PI_HdStruct.DATA_NO), P_("@LINE_NO", PI_LineNo),
                P_("@MEI_SEQ", If(.MEI_SEQ = 0, PI_LineNo, .MEI_SEQ)), P_("@DENKU_CD", .DENKU_CD), P_("@KIN", .KIN), P_("@MIHA_KIN", .MIHA_KIN),
                P_("@KAZEI_CD", .KAZEI_CD), P_("@ZEIRIT", .ZEIRIT), P_("@ZEIOFF", .ZEIOFF), P_("@ZEI", .ZEI),
                P_("@MIHA_ZEIOFF", .MIHA_ZEIOFF), P_("@MIHA_ZEI", .MIHA_ZEI), P_("@KAIK_KIN", .KAIK_KIN), P_("@KAIK_ZEIOFF", .KAIK_ZEIOFF),
                P_("@KAIK_ZEI", .KAIK_ZEI), P_("@TEG_NO", .TEG_NO), P_("@FUR_YMD", .FUR_YMD), P_("@TEG_YMD", .TEG_YMD),
                P_("@KOZA_CD", .KOZA_CD), P_("@BIKOU", .BIKOU), P_("@TOKSK_CD", .TOKSK_CD), P_("@CHECK_MK", .CHECK_MK),
                P_("@INPMAN", If(.INPMAN Is Nothing OrElse .INPMAN = "", PI_HdStruct.INPMAN, .INPMAN)), P_("@CHG_YMD", CDate(PI_MntYmd))}
            If m_Com01.RunSql(sql, 0, p) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "支払明細の登録に失敗しました。" & vbCrLf & m_Com01.ErrorMessage
                ' Returns -255 right away; the caller stops its loop and leaves cleanup to its
                ' transaction handling.
                Return -255
            End If
        End With
        Return 0
    End Function

    ''' <summary>
    ''' 伝票1件の削除（ヘッダ＋明細）。他端末で削除・更新されていれば -100 / -150 を返す。
    ''' </summary>
    ''' <returns>0:正常、-100:他端末で削除済み、-150:他端末で更新済み、-255:エラー</returns>
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypShaHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer
        Dim nRtn As Integer = -255
        Dim blnTrans As Boolean = False
        Try
            PO_ErrMsg = ""
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTrans = True
            End If

            Dim ds As New DataSet
            ' keyP uses the global company code, not PI_HdStruct.KAISYA_CD. It builds a new
            ' parameter array for each statement so no SqlParameter object is shared between
            ' commands.
            Dim wDataNo As Integer = PI_HdStruct.DATA_NO
            Dim keyP As Func(Of SqlClient.SqlParameter()) = Function() New SqlClient.SqlParameter() {
                P_("@KAISYA_CD", FK01.gstrKaiCd), P_("@DATA_NO", wDataNo)}
            ' UPDLOCK holds the header row until the surrounding transaction ends, so another
            ' terminal cannot change it between the counter check and the deletes.
            Dim comErr As Com01Def.Com01Err = m_Com01.ExecuteAdapter(
                "SELECT CNTER FROM D81_SHA_HD WITH (UPDLOCK) WHERE KAISYA_CD = @KAISYA_CD AND DATA_NO = @DATA_NO", ds, "", keyP())
            ' Inv or zero rows means the voucher is gone (-100). ds.Tables(0) is only read after a
            ' successful query.
            If comErr = Com01Def.Com01Err.Inv OrElse (comErr = Com01Def.Com01Err.Ok AndAlso ds.Tables(0).Rows.Count = 0) Then
                nRtn = -100
                PO_ErrMsg = "支払伝票（データNo=" & PI_HdStruct.DATA_NO & "）は他端末で削除されています。"
                Exit Try
            ElseIf comErr <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "支払伝票の読み込みに失敗しました。"
                Exit Try
            End If
            ' Optimistic check: for example, the caller loaded CNTER 3 and another terminal has
            ' since stored 4, so -150 is returned and nothing is deleted.
            If CInt(ds.Tables(0).Rows(0)("CNTER")) <> PI_HdStruct.CNTER Then
                nRtn = -150
                PO_ErrMsg = "支払伝票（データNo=" & PI_HdStruct.DATA_NO & "）は他端末で更新されています。"
                Exit Try
            End If

            ' Child rows are deleted before the header. OrElse stops at the first failure, so
            ' later deletes are skipped. Only summary rows of category "3" are removed, leaving
            ' other categories' rows with the same DATA_NO.
            If m_Com01.RunSql("DELETE FROM R21_SIRSHA WHERE KAISYA_CD = @KAISYA_CD AND DATA_NO = @DATA_NO AND DEN_BNR_CD = @DEN_BNR_CD", 0,
                              New SqlClient.SqlParameter() {P_("@KAISYA_CD", FK01.gstrKaiCd), P_("@DATA_NO", wDataNo), P_("@DEN_BNR_CD", C_DEN_BNR_CD)}) <> Com01Def.Com01Err.Ok _
               OrElse m_Com01.RunSql("DELETE FROM D82_SHA_BD WHERE KAISYA_CD = @KAISYA_CD AND DATA_NO = @DATA_NO", 0, keyP()) <> Com01Def.Com01Err.Ok _
               OrElse m_Com01.RunSql("DELETE FROM D81_SHA_HD WHERE KAISYA_CD = @KAISYA_CD AND DATA_NO = @DATA_NO", 0, keyP()) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "支払伝票の削除に失敗しました。" & vbCrLf & m_Com01.ErrorMessage
                Exit Try
            End If

            ' As in InsertOneDenpyo, clearing the flag after commit keeps Finally from rolling
            ' back.
            If blnTrans Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                blnTrans = False
            End If
            nRtn = 0
        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        Finally
            If blnTrans Then m_Com01.RollBack()
        End Try
        Return nRtn
    End Function

    ''' <summary>
    ''' 仕入先仕入支払累計（R21_SIRSHA、伝票分類 3）に、この伝票の明細を伝区・課税区分・税率ごとに集計して書く。
    ''' 金額は伝区の買掛符号（KAIK_FUGO、支払は -1）を掛けて持ち、買掛符号 0 の伝区は書かない（仕入の累計と同じ）。
    ''' 買掛（KAIK_）と未払（MIHA_）は明細の買掛分・未払分をそのまま持つ。支払の税は明細の税そのものなので、
    ''' 一括税（IKKATUZEI）にも同じ額を持つ。支払は登録すればすぐ計上（KEIJO_FL 1）。
    ''' </summary>
    Private Function Insert_R21_SIRSHA(ByRef PI_HdStruct As gtypShaHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' Inner joins drop details whose DENKU_CD has no C06_DENKU row. For example, two details
        ' with DENKU A (KAIK_FUGO -1), tax category 1 and rate 10, with ZEIOFF 1000 and 500 and
        ' ZEI 100 and 50, give one row: ZEIOFF -1500, ZEI -150, IKKATUZEI -150.
        Dim sql As String = "INSERT INTO R21_SIRSHA (KAISYA_CD, SIHSK_CD, SIRSK_CD, SETL_YMD, MON_SIMYMD, DEN_YMD, JIGYOU_CD, DEN_BNR_CD, DATA_NO," &
            " DENKU_CD, KAZEI_CD, ZEIRIT, ZEIOFF, ZEI, IKKATUZEI, KAIK_ZEIOFF, KAIK_ZEI, KAIK_IKKATUZEI, MIHA_ZEIOFF, MIHA_ZEI, MIHA_IKKATUZEI," &
            " KEIJO_FL, TRK_YMD, MNT_YMD, INPMAN)" &
            " SELECT SH.KAISYA_CD, SH.SIHSK_CD, SH.SIRSK_CD, SH.SETL_YMD, SH.MON_SIMYMD, SH.DEN_YMD, SH.JIGYOU_CD, @DEN_BNR_CD, SH.DATA_NO," &
            " SB.DENKU_CD, SB.KAZEI_CD, SB.ZEIRIT, SUM(SB.ZEIOFF) * DK.KAIK_FUGO, SUM(SB.ZEI) * DK.KAIK_FUGO, SUM(SB.ZEI) * DK.KAIK_FUGO," &
            " SUM(SB.KAIK_ZEIOFF) * DK.KAIK_FUGO, SUM(SB.KAIK_ZEI) * DK.KAIK_FUGO, SUM(SB.KAIK_ZEI) * DK.KAIK_FUGO," &
            " SUM(SB.MIHA_ZEIOFF) * DK.KAIK_FUGO, SUM(SB.MIHA_ZEI) * DK.KAIK_FUGO, SUM(SB.MIHA_ZEI) * DK.KAIK_FUGO, 1, @MNT_YMD, @MNT_YMD, SH.INPMAN" &
            " FROM D81_SHA_HD AS SH" &
            " INNER JOIN D82_SHA_BD AS SB ON SB.KAISYA_CD = SH.KAISYA_CD AND SB.DATA_NO = SH.DATA_NO" &
            " INNER JOIN C06_DENKU AS DK ON DK.KAISYA_CD = SB.KAISYA_CD AND DK.DENKU_CD = SB.DENKU_CD" &
            " WHERE DK.KAIK_FUGO <> 0 AND SH.KAISYA_CD = @KAISYA_CD AND SH.DATA_NO = @DATA_NO" &
            " GROUP BY SH.KAISYA_CD, SH.SIHSK_CD, SH.SIRSK_CD, SH.SETL_YMD, SH.MON_SIMYMD, SH.DEN_YMD, SH.JIGYOU_CD, SH.DATA_NO, SH.INPMAN," &
            " SB.DENKU_CD, SB.KAZEI_CD, SB.ZEIRIT, DK.KAIK_FUGO"
        ' Uses the header's KAISYA_CD, which InsertOneDenpyo has already defaulted, and the same
        ' @MNT_YMD for both timestamps.
        If m_Com01.RunSql(sql, 0, New SqlClient.SqlParameter() {P_("@DEN_BNR_CD", C_DEN_BNR_CD), P_("@MNT_YMD", CDate(PI_MntYmd)),
                                                              P_("@KAISYA_CD", PI_HdStruct.KAISYA_CD), P_("@DATA_NO", PI_HdStruct.DATA_NO)}) <> Com01Def.Com01Err.Ok Then
            PO_ErrMsg = "仕入先仕入支払累計の追加に失敗しました。" & vbCrLf & "(仕入先仕入支払累計　支払データNo[" & PI_HdStruct.DATA_NO & "])"
            Return -255
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Only Nothing is replaced with "", so no parameter is ever DBNull; value types pass
    ''' unchanged. The SqlParameter constructor works out the SQL type from the value's .NET type.
    ''' </summary>
    Private Shared Function P_(ByVal PI_Name As String, ByVal PI_Val As Object) As SqlClient.SqlParameter
        Return New SqlClient.SqlParameter(PI_Name, If(PI_Val, CObj("")))
    End Function
#End Region
End Class
