''' <summary>
''' 入金伝票DBクラス（D71_NYUKN_HD 入金H / D72_NYUKN_BD 入金B）
''' 呼出元：FRM_D71_001（入金入力）、MDL_C22_007 / FRM_C22_001（伝票データインポート）、VoucherDeleter（C30）
''' </summary>
Public Class CLS_D71_Nyk
#Region " 定数定義 "
    ''' <summary>クラス名（メッセージ用）</summary>
    Const C_CLASS_NAME As String = "CLS_D71_Nyk"
    ''' <summary>伝票分類コード（入金）</summary>
    Const C_DEN_BNR_CD As String = "6"
#End Region

#Region " 列挙・構造体 "
    ''' <summary>更新指示</summary>
    Public Enum enmKouSiji
        ''' <summary>
        ''' Update instruction carried by both header and detail structures; Initialize puts both
        ''' back to Nasi (0), and the database methods here are picked by the caller rather than
        ''' chosen from this value.
        ''' </summary>
        Nasi = 0
        Add = 1
        Upd = 2
        Del = 3
    End Enum

    ''' <summary>検索条件</summary>
    Public Structure gtypSearch
        ''' <summary>
        ''' Each condition has a "not specified" value that GetDenpyoLst skips: 0 for DataNo and
        ''' FuriOyaDataNo, blank or Nothing for the range strings, and -1 for ImportFl because 0 is
        ''' a real flag value that must stay searchable.
        ''' </summary>
        Dim DataNo As Integer           'データNo（0:指定なし）
        ''' <summary>
        ''' Text holding a number; GetDenpyoLst trims it and converts it with CInt, so non-numeric
        ''' text raises an exception and the read returns -255 with the message.
        ''' </summary>
        Dim DenNo_Fr As String          '伝票No From
        Dim DenNo_To As String          '伝票No To
        Dim ImportFl As Integer         'インポートフラグ（-1:指定なし）
        ''' <summary>
        ''' Text converted with CDate before comparing against NH.TRK_YMD, so it must parse as a
        ''' date under the current culture.
        ''' </summary>
        Dim Trk_Ymd_Fr As String        '登録日時 From
        Dim Trk_Ymd_To As String        '登録日時 To
        Dim FuriOyaDataNo As Integer    '振替親データNo（0:指定なし）
        ''' <summary>
        ''' Put into the ORDER BY text as written, ahead of NH.DATA_NO; it must use the query's
        ''' aliases, and sorting only on header columns keeps each voucher's rows together for the
        ''' grouping loop.
        ''' </summary>
        Dim OrderBy As String           '並べ順（NH.=ヘッダ）
        ''' <summary>
        ''' Restores every condition to "not specified"; the constructor calls it, so a fresh
        ''' instance reads every voucher of the current company.
        ''' </summary>
        Public Sub Initialize()
            DataNo = 0
            DenNo_Fr = ""
            DenNo_To = ""
            ImportFl = -1
            Trk_Ymd_Fr = ""
            Trk_Ymd_To = ""
            FuriOyaDataNo = 0
            OrderBy = ""
        End Sub
    End Structure

    ''' <summary>入金ヘッダ</summary>
    Public Structure gtypNykHd
        Dim KAISYA_CD As String
        Dim DATA_NO As Integer
        Dim DEN_NO As Integer
        Dim DEN_YMD As String
        Dim SETL_YMD As String
        Dim MON_SIMYMD As String
        Dim SIME_YMD As String
        Dim TOKSK_CD As String
        Dim SEQSK_CD As String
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
        Dim SEIQ_FL As FKDef.genmSeiqFl
        Dim IMPORT_FL As Integer
        ''' <summary>
        ''' GetDenpyoLst can filter on this value, which groups the vouchers that share one parent
        ''' data number.
        ''' </summary>
        Dim FURI_OYA_DATA_NO As Integer '振替親データNo（0:親なし）
        ''' <summary>
        ''' Overwritten by Insert_D72_NYUKN_BD with the sum of the kept detail amounts, both here
        ''' and in the table, so a caller-set value only lasts until the details are written.
        ''' </summary>
        Dim TOTAL_KIN As Decimal
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim CHG_YMD As String
        Dim INPMAN As String
        ''' <summary>
        ''' Optimistic-lock counter: CheckCnter compares it with the stored CNTER, the UPDATE raises
        ''' the stored value by one, and UpdateOneDenpyo then raises this copy to match.
        ''' </summary>
        Dim CNTER As Integer
        ''' <summary>
        ''' Initialize sets -1, and so does every header loaded by GetDenpyoLst; a caller sets it to
        ''' the customer's CNTER only when the customer must be checked for changes.
        ''' </summary>
        Dim CNTER_Tok As Integer        '得意先の更新カウンタ（-1:照合しない）
        ''' <summary>
        ''' Filled only when details are read; a header-only read leaves it 0.
        ''' </summary>
        Dim Max_MEI_SEQ As Integer      '読込んだ明細の最大明細SEQ
        Dim KousinSiji As enmKouSiji
        Dim Bd As List(Of gtypNykBd)
        ''' <summary>
        ''' A structure's default list reference is Nothing, so this must run before details are
        ''' added; it also sets both flag enums to Mi and CNTER_Tok to -1.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = "" : DATA_NO = 0 : DEN_NO = 0 : DEN_YMD = "" : SETL_YMD = "" : MON_SIMYMD = ""
            SIME_YMD = "" : TOKSK_CD = "" : SEQSK_CD = "" : TAN_CD = "" : TAN_RM = "" : BUKA_CD = ""
            JIGYOU_CD = "" : JIGYOU_RM = "" : TEKI_CD = "" : TEKI_NM1 = "" : TEKI_NM2 = ""
            CHECK_FL = 0 : DENH_FL = 0 : TENSO_FL = FKDef.genmTensoFl.Mi : SEIQ_FL = FKDef.genmSeiqFl.Mi
            IMPORT_FL = 0 : FURI_OYA_DATA_NO = 0 : TOTAL_KIN = 0 : TRK_YMD = "" : MNT_YMD = "" : CHG_YMD = ""
            INPMAN = "" : CNTER = 0 : CNTER_Tok = -1 : Max_MEI_SEQ = 0 : KousinSiji = enmKouSiji.Nasi
            Bd = New List(Of gtypNykBd)
        End Sub
        ''' <summary>明細リストまで別物にした複製</summary>
        Public Function Clone() As gtypNykHd
            ' Assigning Me copies every value field, but Bd would still point at the same list, so
            ' a new list is built from it; the elements are structures and are copied into it by
            ' value, so adding or removing lines on one copy leaves the other intact.
            Dim wCopy As gtypNykHd = Me
            wCopy.Bd = If(Bd Is Nothing, New List(Of gtypNykBd), New List(Of gtypNykBd)(Bd))
            Return wCopy
        End Function
    End Structure

    ''' <summary>入金明細</summary>
    Public Structure gtypNykBd
        ''' <summary>
        ''' Lines marked True are skipped when saving; they get no line number and are left out of
        ''' the total.
        ''' </summary>
        Dim DelChk As Boolean
        ''' <summary>
        ''' Renumbered 1, 2, 3… on every save in list order, so a value set by the caller is not
        ''' kept.
        ''' </summary>
        Dim LINE_NO As Integer
        ''' <summary>
        ''' Kept across saves as the line's stable identity; 0 means "new line" and takes the line
        ''' number it is saved with.
        ''' </summary>
        Dim MEI_SEQ As Integer
        Dim DENKU_CD As String
        Dim KIN As Decimal
        Dim KAZEI_CD As String
        Dim ZEIRIT As Integer
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim TEG_NO As String
        Dim FUR_YMD As String
        Dim TEG_YMD As String
        Dim TEG_YMD_HEN As String
        Dim KOZA_CD As String
        Dim BIKOU As String
        Dim SIRSK_CD As String          '相殺仕入先
        Dim SIRSK_RM As String          '相殺仕入先略称（表示用）
        Dim CHECK_MK As Integer
        Dim INPMAN As String
        Dim KousinSiji As enmKouSiji
        ''' <summary>
        ''' Resets every field; SetToStructBd calls it, so lines read from the table start with
        ''' DelChk False and KousinSiji Nasi.
        ''' </summary>
        Public Sub Initialize()
            DelChk = False : LINE_NO = 0 : MEI_SEQ = 0 : DENKU_CD = "" : KIN = 0
            KAZEI_CD = "" : ZEIRIT = 0 : ZEIOFF = 0 : ZEI = 0 : TEG_NO = "" : FUR_YMD = "" : TEG_YMD = ""
            TEG_YMD_HEN = "" : KOZA_CD = "" : BIKOU = "" : SIRSK_CD = "" : SIRSK_RM = "" : CHECK_MK = 0
            INPMAN = "" : KousinSiji = enmKouSiji.Nasi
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
    ''' The Com01 instance is kept and used for every query, statement and transaction in this
    ''' class, so a caller that passes PI_CanCommit False must run its own transaction on this same
    ''' instance.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        m_Com01 = PI_Com01
        ' A new instance reads every voucher of the company until m_Joken is changed.
        m_Joken.Initialize()
    End Sub
#End Region

#Region " DB読込 "
    ''' <summary>
    ''' m_Joken に合う伝票の一覧を読込む
    ''' </summary>
    ''' <param name="PO_DataList">   (OUT) 入金データのリスト</param>
    ''' <param name="PO_ErrMsg">     (OUT) エラーメッセージ</param>
    ''' <param name="PI_GetHdOnly">  (INP) True:ヘッダのみ取得</param>
    ''' <returns>0:正常、15:該当なし、-255:エラー</returns>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypNykHd), ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        ' Starts as the error code; only the success path and the two "not found" paths change it.
        Dim nRtn As Integer = -255
        Dim comErr As Com01Def.Com01Err
        Dim ds As New DataSet
        Dim prms As New List(Of SqlClient.SqlParameter)
        Try
            PO_ErrMsg = ""
            ' A Nothing list is rejected with a message and returns -255, because results cannot
            ' be handed back.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "入金データを設定するリストがNothingです"
                Exit Try
            End If
            ' Cleared first so the list holds only this read's results, and ends empty when 15 is
            ' returned.
            PO_DataList.Clear()

            Dim sql As New System.Text.StringBuilder
            ' LEFT JOINs to the staff and office masters supply display names; a missing master
            ' row gives '' instead of dropping the voucher.
            sql.AppendLine("SELECT NH.*, ISNULL(TN.TAN_RM, '') AS TAN_RM, ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM")
            ' With details, each detail row repeats the header columns; the NB_ aliases keep
            ' detail columns from clashing with NH.* names such as KAISYA_CD, DATA_NO and INPMAN.
            If Not PI_GetHdOnly Then
                sql.AppendLine(", NB.LINE_NO AS NB_LINE_NO, NB.MEI_SEQ AS NB_MEI_SEQ, NB.DENKU_CD AS NB_DENKU_CD, NB.KIN AS NB_KIN")
                sql.AppendLine(", NB.KAZEI_CD AS NB_KAZEI_CD, NB.ZEIRIT AS NB_ZEIRIT, NB.ZEIOFF AS NB_ZEIOFF, NB.ZEI AS NB_ZEI")
                sql.AppendLine(", NB.TEG_NO AS NB_TEG_NO, NB.FUR_YMD AS NB_FUR_YMD, NB.TEG_YMD AS NB_TEG_YMD, NB.TEG_YMD_HEN AS NB_TEG_YMD_HEN")
                sql.AppendLine(", NB.KOZA_CD AS NB_KOZA_CD, NB.BIKOU AS NB_BIKOU, NB.SIRSK_CD AS NB_SIRSK_CD, ISNULL(SR.SIRSK_RM, '') AS NB_SIRSK_RM")
                sql.AppendLine(", NB.CHECK_MK AS NB_CHECK_MK, NB.INPMAN AS NB_INPMAN")
            End If
            sql.AppendLine("FROM D71_NYUKN_HD AS NH")
            If Not PI_GetHdOnly Then
                ' LEFT JOIN keeps vouchers without details; their single row has NULL NB_LINE_NO,
                ' which the loop uses to add no detail line.
                sql.AppendLine("LEFT JOIN D72_NYUKN_BD AS NB ON NB.KAISYA_CD = NH.KAISYA_CD AND NB.DATA_NO = NH.DATA_NO")
                sql.AppendLine("LEFT JOIN M42_SIRSK AS SR ON SR.KAISYA_CD = NB.KAISYA_CD AND SR.SIRSK_CD = NB.SIRSK_CD")
            End If
            sql.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.KAISYA_CD = NH.KAISYA_CD AND TN.TAN_CD = NH.TAN_CD")
            sql.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.KAISYA_CD = NH.KAISYA_CD AND JG.JIGYOU_CD = NH.JIGYOU_CD")
            sql.AppendLine("WHERE NH.KAISYA_CD = @KAISYA_CD")
            ' Every read is limited to the logged-in company, whatever other conditions are set.
            prms.Add(New SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd))
            With m_Joken
                If .DataNo <> 0 Then
                    sql.AppendLine("AND NH.DATA_NO = @DATA_NO")
                    prms.Add(New SqlClient.SqlParameter("@DATA_NO", .DataNo))
                End If
                If .DenNo_Fr IsNot Nothing AndAlso .DenNo_Fr.Trim <> "" Then
                    sql.AppendLine("AND NH.DEN_NO >= @DEN_NO_FR")
                    prms.Add(New SqlClient.SqlParameter("@DEN_NO_FR", CInt(.DenNo_Fr.Trim)))
                End If
                If .DenNo_To IsNot Nothing AndAlso .DenNo_To.Trim <> "" Then
                    sql.AppendLine("AND NH.DEN_NO <= @DEN_NO_TO")
                    prms.Add(New SqlClient.SqlParameter("@DEN_NO_TO", CInt(.DenNo_To.Trim)))
                End If
                If .ImportFl >= 0 Then
                    sql.AppendLine("AND NH.IMPORT_FL = @IMPORT_FL")
                    prms.Add(New SqlClient.SqlParameter("@IMPORT_FL", .ImportFl))
                End If
                If .Trk_Ymd_Fr IsNot Nothing AndAlso .Trk_Ymd_Fr.Trim <> "" Then
                    sql.AppendLine("AND NH.TRK_YMD >= @TRK_YMD_FR")
                    prms.Add(New SqlClient.SqlParameter("@TRK_YMD_FR", CDate(.Trk_Ymd_Fr.Trim)))
                End If
                If .Trk_Ymd_To IsNot Nothing AndAlso .Trk_Ymd_To.Trim <> "" Then
                    sql.AppendLine("AND NH.TRK_YMD <= @TRK_YMD_TO")
                    prms.Add(New SqlClient.SqlParameter("@TRK_YMD_TO", CDate(.Trk_Ymd_To.Trim)))
                End If
                If .FuriOyaDataNo <> 0 Then
                    sql.AppendLine("AND NH.FURI_OYA_DATA_NO = @FURI_OYA_DATA_NO")
                    prms.Add(New SqlClient.SqlParameter("@FURI_OYA_DATA_NO", .FuriOyaDataNo))
                End If
                ' 明細は行番号順で続けて読む（ヘッダの切れ目はDATA_NOの変わり目）
                sql.AppendLine("ORDER BY " & If(.OrderBy Is Nothing OrElse .OrderBy.Trim = "", "NH.DATA_NO", .OrderBy & ", NH.DATA_NO") &
                               If(PI_GetHdOnly, "", ", NB.LINE_NO"))
            End With

            ' A result of Inv is reported as 15 (not found) with no message; any other failure
            ' gives -255 with a message.
            comErr = m_Com01.ExecuteAdapter(sql.ToString, ds, "", prms.ToArray)
            If comErr <> Com01Def.Com01Err.Ok Then
                If comErr = Com01Def.Com01Err.Inv Then
                    nRtn = 15
                Else
                    PO_ErrMsg = "入金データの読み込みに失敗しました。"
                End If
                Exit Try
            End If
            ' No rows also means 15, and the list stays empty.
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                nRtn = 15
                Exit Try
            End If

            ' DATA_NO -1 is a sentinel that no real row matches, so the first row always starts a
            ' header and nothing is added before it.
            Dim hd As New gtypNykHd
            hd.Initialize()
            hd.DATA_NO = -1
            For Each dr As DataRow In ds.Tables(0).Rows
                ' A change of DATA_NO closes the current voucher; for rows 5, 5, 7 this starts 5,
                ' adds the second row as its detail, adds voucher 5 to the list on reaching 7,
                ' then starts 7.
                If CInt(dr("DATA_NO")) <> hd.DATA_NO Then
                    If hd.DATA_NO <> -1 Then PO_DataList.Add(hd)
                    ' A new structure with its own detail list is required, because the copy
                    ' already added to the list still points at the previous Bd list.
                    hd = New gtypNykHd
                    SetToStructHd(dr, hd)
                End If
                ' Header-only reads have no NB_ columns, so the check on PI_GetHdOnly must come
                ' first to avoid looking them up.
                If Not PI_GetHdOnly AndAlso Not IsDBNull(dr("NB_LINE_NO")) Then
                    Dim bd As gtypNykBd = SetToStructBd(dr)
                    If bd.MEI_SEQ > hd.Max_MEI_SEQ Then hd.Max_MEI_SEQ = bd.MEI_SEQ
                    hd.Bd.Add(bd)
                End If
            Next
            ' The last voucher is never closed by a DATA_NO change, so it is added here; the
            ' row-count check above ensures hd holds a real voucher.
            PO_DataList.Add(hd)
            nRtn = 0
        Catch ex As Exception
            ' Exceptions, including failed CInt or CDate on the conditions, leave -255 and return
            ' the message with the class and method name.
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try
        Return nRtn
    End Function

    ''' <summary>
    ''' Turns a database value into text: NULL or Nothing gives "", a DateTime gives a fixed
    ''' "yyyy/MM/dd HH:mm:ss" form that does not depend on culture, and anything else uses ToString.
    ''' </summary>
    Private Shared Function S(ByVal PI_Val As Object) As String
        If PI_Val Is Nothing OrElse IsDBNull(PI_Val) Then Return ""
        If TypeOf PI_Val Is DateTime Then Return CDate(PI_Val).ToString("yyyy/MM/dd HH:mm:ss")
        Return PI_Val.ToString
    End Function

    ''' <summary>
    ''' Initialize runs first so fields with no column in the row (CNTER_Tok, Max_MEI_SEQ,
    ''' KousinSiji) take their defaults and Bd is a new empty list; text columns go through S and
    ''' accept NULL, but numeric columns use CInt or CDec and would throw on NULL.
    ''' </summary>
    Private Sub SetToStructHd(ByVal PI_dr As DataRow, ByRef PO_Struct As gtypNykHd)
        PO_Struct.Initialize()
        With PO_Struct
            .KAISYA_CD = S(PI_dr("KAISYA_CD")) : .DATA_NO = CInt(PI_dr("DATA_NO")) : .DEN_NO = CInt(PI_dr("DEN_NO"))
            .DEN_YMD = S(PI_dr("DEN_YMD")) : .SETL_YMD = S(PI_dr("SETL_YMD")) : .MON_SIMYMD = S(PI_dr("MON_SIMYMD"))
            .SIME_YMD = S(PI_dr("SIME_YMD")) : .TOKSK_CD = S(PI_dr("TOKSK_CD")) : .SEQSK_CD = S(PI_dr("SEQSK_CD"))
            .TAN_CD = S(PI_dr("TAN_CD")) : .TAN_RM = S(PI_dr("TAN_RM")) : .BUKA_CD = S(PI_dr("BUKA_CD"))
            .JIGYOU_CD = S(PI_dr("JIGYOU_CD")) : .JIGYOU_RM = S(PI_dr("JIGYOU_RM")) : .TEKI_CD = S(PI_dr("TEKI_CD"))
            .TEKI_NM1 = S(PI_dr("TEKI_NM1")) : .TEKI_NM2 = S(PI_dr("TEKI_NM2"))
            .CHECK_FL = CInt(PI_dr("CHECK_FL")) : .DENH_FL = CInt(PI_dr("DENH_FL"))
            ' Stored integers are cast straight to the enums, so a value outside the enum is kept
            ' as a number and not rejected.
            .TENSO_FL = CType(CInt(PI_dr("TENSO_FL")), FKDef.genmTensoFl) : .SEIQ_FL = CType(CInt(PI_dr("SEIQ_FL")), FKDef.genmSeiqFl)
            .IMPORT_FL = CInt(PI_dr("IMPORT_FL")) : .FURI_OYA_DATA_NO = CInt(PI_dr("FURI_OYA_DATA_NO")) : .TOTAL_KIN = CDec(PI_dr("TOTAL_KIN"))
            .TRK_YMD = S(PI_dr("TRK_YMD")) : .MNT_YMD = S(PI_dr("MNT_YMD")) : .CHG_YMD = S(PI_dr("CHG_YMD"))
            .INPMAN = S(PI_dr("INPMAN")) : .CNTER = CInt(PI_dr("CNTER"))
        End With
    End Sub

    ''' <summary>
    ''' Reads only the NB_-aliased columns of a joined row; GetDenpyoLst calls it only when
    ''' NB_LINE_NO is not NULL.
    ''' </summary>
    Private Function SetToStructBd(ByVal PI_dr As DataRow) As gtypNykBd
        Dim bd As New gtypNykBd
        bd.Initialize()
        With bd
            .LINE_NO = CInt(PI_dr("NB_LINE_NO")) : .MEI_SEQ = CInt(PI_dr("NB_MEI_SEQ")) : .DENKU_CD = S(PI_dr("NB_DENKU_CD"))
            .KIN = CDec(PI_dr("NB_KIN")) : .KAZEI_CD = S(PI_dr("NB_KAZEI_CD"))
            .ZEIRIT = CInt(PI_dr("NB_ZEIRIT")) : .ZEIOFF = CDec(PI_dr("NB_ZEIOFF")) : .ZEI = CDec(PI_dr("NB_ZEI"))
            .TEG_NO = S(PI_dr("NB_TEG_NO")) : .FUR_YMD = S(PI_dr("NB_FUR_YMD")) : .TEG_YMD = S(PI_dr("NB_TEG_YMD"))
            .TEG_YMD_HEN = S(PI_dr("NB_TEG_YMD_HEN")) : .KOZA_CD = S(PI_dr("NB_KOZA_CD")) : .BIKOU = S(PI_dr("NB_BIKOU"))
            .SIRSK_CD = S(PI_dr("NB_SIRSK_CD")) : .SIRSK_RM = S(PI_dr("NB_SIRSK_RM"))
            .CHECK_MK = CInt(PI_dr("NB_CHECK_MK")) : .INPMAN = S(PI_dr("NB_INPMAN"))
        End With
        Return bd
    End Function
#End Region

#Region " DB更新 "
    ''' <summary>
    ''' 伝票1件の登録（ヘッダ＋明細）。DATA_NO/DEN_NO が 0 なら採番する。
    ''' </summary>
    ''' <param name="PI_HdStruct">  (INP/OUT) 入金データ（採番したNoを返す）</param>
    ''' <param name="PI_MntYmd">    (INP) 更新日時（サーバ時刻）</param>
    ''' <param name="PI_CanCommit"> (INP) True:このメソッドでトランザクションを開始・確定する</param>
    ''' <returns>0:正常、-150:得意先が他端末で更新済み、-255:エラー</returns>
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypNykHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer
        Dim nRtn As Integer = -255
        Dim blnTrans As Boolean = False
        Try
            PO_ErrMsg = "" : PO_SaiWrnMsg = ""
            ' With False the caller owns the transaction: nothing here begins, commits or rolls
            ' back, so on failure the caller must roll back.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTrans = True
            End If

            ' Blank company and input user are filled from the logged-in values; being ByRef, the
            ' caller's structure keeps them.
            If PI_HdStruct.KAISYA_CD Is Nothing OrElse PI_HdStruct.KAISYA_CD = "" Then PI_HdStruct.KAISYA_CD = FK01.gstrKaiCd
            If PI_HdStruct.INPMAN Is Nothing OrElse PI_HdStruct.INPMAN = "" Then PI_HdStruct.INPMAN = FK01.gstrInpMan

            ' The customer counter is checked before numbering, so a customer changed elsewhere
            ' returns -150 before any number is requested; the code is then reset to -255 so later
            ' Exit Try paths report an error.
            nRtn = CheckTokskCnter(PI_HdStruct, PO_ErrMsg)
            If nRtn <> 0 Then Exit Try
            nRtn = -255

            '採番
            If PI_HdStruct.DATA_NO = 0 OrElse PI_HdStruct.DEN_NO = 0 Then
                Dim wHou As FKDef.genmSaibanHou
                Dim wDataNo As Integer, wDenNo As Integer
                ' Numbering uses document class "6" and the voucher date; if the routine gives no
                ' message of its own, a generic one is set.
                If FK01.FK01_GetSaiban(True, C_DEN_BNR_CD, PI_HdStruct.DEN_YMD, wHou, wDataNo, wDenNo, PO_ErrMsg) <> 0 Then
                    If PO_ErrMsg = "" Then PO_ErrMsg = "入金伝票の採番に失敗しました。"
                    Exit Try
                End If
                If PI_HdStruct.DATA_NO = 0 Then PI_HdStruct.DATA_NO = wDataNo
                If PI_HdStruct.DEN_NO = 0 Then PI_HdStruct.DEN_NO = wDenNo
            End If

            ' TRK_YMD, MNT_YMD and CHG_YMD all take the one @MNT_YMD value, and CNTER starts at 0,
            ' which the struct must match for a later update.
            Dim sql As String = "INSERT INTO D71_NYUKN_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SETL_YMD, MON_SIMYMD, SIME_YMD, TOKSK_CD, SEQSK_CD, TAN_CD, BUKA_CD, JIGYOU_CD," &
                " TEKI_CD, TEKI_NM1, TEKI_NM2, CHECK_FL, DENH_FL, TENSO_FL, SEIQ_FL, IMPORT_FL, FURI_OYA_DATA_NO, TOTAL_KIN, TRK_YMD, MNT_YMD, CHG_YMD, INPMAN, CNTER)" &
                " VALUES (@KAISYA_CD, @DATA_NO, @DEN_NO, @DEN_YMD, @SETL_YMD, @MON_SIMYMD, @SIME_YMD, @TOKSK_CD, @SEQSK_CD, @TAN_CD, @BUKA_CD, @JIGYOU_CD," &
                " @TEKI_CD, @TEKI_NM1, @TEKI_NM2, @CHECK_FL, @DENH_FL, @TENSO_FL, @SEIQ_FL, @IMPORT_FL, @FURI_OYA_DATA_NO, @TOTAL_KIN, @MNT_YMD, @MNT_YMD, @MNT_YMD, @INPMAN, 0)"
            If m_Com01.RunSql(sql, 0, HdParams(PI_HdStruct, PI_MntYmd)) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "入金ヘッダの登録に失敗しました。" & vbCrLf & m_Com01.ErrorMessage
                Exit Try
            End If

            ' Order matters: details need the header row for the total update, and the ledger rows
            ' are built by joining the saved header and details, so they must be written last.
            If Insert_D72_NYUKN_BD(PI_HdStruct, PI_MntYmd, PO_ErrMsg) <> 0 Then Exit Try
            If Insert_R11_URINYUKN(PI_HdStruct, PI_MntYmd, PO_ErrMsg) <> 0 Then Exit Try

            ' blnTrans is cleared only after a successful commit, so the Finally block does not
            ' roll back committed work.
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
            ' Rolls back only when this method opened the transaction and it is still open, that
            ' is, after any Exit Try or exception.
            If blnTrans Then m_Com01.RollBack()
        End Try
        Return nRtn
    End Function

    ''' <summary>
    ''' 伝票1件の修正（ヘッダ更新、明細は書き直し）。他端末で削除・更新されていれば -100 / -150 を返す。
    ''' </summary>
    ''' <returns>0:正常、-100:他端末で削除済み、-150:他端末で更新済み、-255:エラー</returns>
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypNykHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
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
            If PI_HdStruct.KAISYA_CD Is Nothing OrElse PI_HdStruct.KAISYA_CD = "" Then PI_HdStruct.KAISYA_CD = FK01.gstrKaiCd
            If PI_HdStruct.INPMAN Is Nothing OrElse PI_HdStruct.INPMAN = "" Then PI_HdStruct.INPMAN = FK01.gstrInpMan

            ' The voucher counter is checked first and takes an update lock; the customer is
            ' checked only if the voucher is unchanged, so -100 or -150 for the voucher wins over
            ' the customer's -150.
            nRtn = CheckCnter(PI_HdStruct, PO_ErrMsg)
            If nRtn = 0 Then nRtn = CheckTokskCnter(PI_HdStruct, PO_ErrMsg)
            If nRtn <> 0 Then Exit Try
            nRtn = -255

            ' CNTER is raised in the same statement, and TRK_YMD is not in the SET list, so the
            ' original registration time is kept; KAISYA_CD and DATA_NO are the key and cannot
            ' change here.
            Dim sql As String = "UPDATE D71_NYUKN_HD SET DEN_NO = @DEN_NO, DEN_YMD = @DEN_YMD, SETL_YMD = @SETL_YMD, MON_SIMYMD = @MON_SIMYMD," &
                " SIME_YMD = @SIME_YMD, TOKSK_CD = @TOKSK_CD, SEQSK_CD = @SEQSK_CD, TAN_CD = @TAN_CD, BUKA_CD = @BUKA_CD, JIGYOU_CD = @JIGYOU_CD," &
                " TEKI_CD = @TEKI_CD, TEKI_NM1 = @TEKI_NM1, TEKI_NM2 = @TEKI_NM2, CHECK_FL = @CHECK_FL, DENH_FL = @DENH_FL, TENSO_FL = @TENSO_FL," &
                " SEIQ_FL = @SEIQ_FL, IMPORT_FL = @IMPORT_FL, FURI_OYA_DATA_NO = @FURI_OYA_DATA_NO, TOTAL_KIN = @TOTAL_KIN," &
                " MNT_YMD = @MNT_YMD, CHG_YMD = @MNT_YMD, INPMAN = @INPMAN, CNTER = CNTER + 1" &
                " WHERE KAISYA_CD = @KAISYA_CD AND DATA_NO = @DATA_NO"
            If m_Com01.RunSql(sql, 0, HdParams(PI_HdStruct, PI_MntYmd)) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "入金ヘッダの更新に失敗しました。" & vbCrLf & m_Com01.ErrorMessage
                Exit Try
            End If
            ' All stored details are deleted and written again from Bd, which renumbers LINE_NO
            ' and drops lines marked DelChk.
            If m_Com01.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = @KAISYA_CD AND DATA_NO = @DATA_NO", 0,
                              KeyParams(PI_HdStruct)) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "入金明細の更新に失敗しました。" & vbCrLf & m_Com01.ErrorMessage
                Exit Try
            End If
            If Insert_D72_NYUKN_BD(PI_HdStruct, PI_MntYmd, PO_ErrMsg) <> 0 Then Exit Try
            ' OrElse means the ledger insert runs only if the delete succeeded, so the old rows
            ' are gone before the new totals are written.
            If Delete_R11_URINYUKN(PI_HdStruct, PO_ErrMsg) <> 0 OrElse Insert_R11_URINYUKN(PI_HdStruct, PI_MntYmd, PO_ErrMsg) <> 0 Then Exit Try

            If blnTrans Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                blnTrans = False
            End If
            ' Keeps the caller's copy equal to the stored counter, which was raised by one, so a
            ' second update from the same structure passes CheckCnter.
            PI_HdStruct.CNTER += 1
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
    ''' 伝票1件の削除（ヘッダ＋明細）。他端末で削除・更新されていれば -100 / -150 を返す。
    ''' </summary>
    ''' <returns>0:正常、-100:他端末で削除済み、-150:他端末で更新済み、-255:エラー</returns>
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypNykHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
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

            ' Only the voucher counter is checked; a blank KAISYA_CD is not filled in, but
            ' KeyParams falls back to the logged-in company.
            nRtn = CheckCnter(PI_HdStruct, PO_ErrMsg)
            If nRtn <> 0 Then Exit Try
            nRtn = -255

            ' Ledger rows, then details, then header; OrElse runs the header delete only after the
            ' detail delete succeeded.
            If Delete_R11_URINYUKN(PI_HdStruct, PO_ErrMsg) <> 0 Then Exit Try
            If m_Com01.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = @KAISYA_CD AND DATA_NO = @DATA_NO", 0, KeyParams(PI_HdStruct)) <> Com01Def.Com01Err.Ok _
               OrElse m_Com01.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = @KAISYA_CD AND DATA_NO = @DATA_NO", 0, KeyParams(PI_HdStruct)) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "入金伝票の削除に失敗しました。" & vbCrLf & m_Com01.ErrorMessage
                Exit Try
            End If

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

    ''' <summary>伝票ヘッダの更新カウンタを照合する（0:一致、-100:削除済み、-150:更新済み、-255:エラー）</summary>
    Private Function CheckCnter(ByRef PI_HdStruct As gtypNykHd, ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        ' Inside a transaction, UPDLOCK holds the row until commit or rollback, so no other
        ' session can change it between this check and the later update or delete.
        Dim comErr As Com01Def.Com01Err = m_Com01.ExecuteAdapter(
            "SELECT CNTER FROM D71_NYUKN_HD WITH (UPDLOCK) WHERE KAISYA_CD = @KAISYA_CD AND DATA_NO = @DATA_NO", ds, "", KeyParams(PI_HdStruct))
        ' A result of Inv or no row both mean the voucher is gone (-100); any other failure is
        ' -255.
        If comErr = Com01Def.Com01Err.Inv OrElse (comErr = Com01Def.Com01Err.Ok AndAlso ds.Tables(0).Rows.Count = 0) Then
            PO_ErrMsg = "入金伝票（データNo=" & PI_HdStruct.DATA_NO & "）は他端末で削除されています。"
            Return -100
        ElseIf comErr <> Com01Def.Com01Err.Ok Then
            PO_ErrMsg = "入金伝票の読み込みに失敗しました。"
            Return -255
        End If
        ' For example, a struct read with CNTER 3 while the table now holds 4 means another update
        ' happened since the read, so -150.
        If CInt(ds.Tables(0).Rows(0)("CNTER")) <> PI_HdStruct.CNTER Then
            PO_ErrMsg = "入金伝票（データNo=" & PI_HdStruct.DATA_NO & "）は他端末で更新されています。"
            Return -150
        End If
        Return 0
    End Function

    ''' <summary>得意先の更新カウンタを照合する（CNTER_Tok が -1 なら照合しない。0:一致、-150:更新済み、-255:エラー）</summary>
    Private Function CheckTokskCnter(ByRef PI_HdStruct As gtypNykHd, ByRef PO_ErrMsg As String) As Integer
        ' A negative value, such as the -1 set by Initialize and by every load, skips the check.
        If PI_HdStruct.CNTER_Tok < 0 Then Return 0
        Dim ds As New DataSet
        Dim comErr As Com01Def.Com01Err = m_Com01.ExecuteAdapter(
            "SELECT CNTER FROM M32_TOKSK WHERE KAISYA_CD = @KAISYA_CD AND TOKSK_CD = @TOKSK_CD", ds, "",
            New SqlClient.SqlParameter() {P_("@KAISYA_CD", PI_HdStruct.KAISYA_CD), P_("@TOKSK_CD", PI_HdStruct.TOKSK_CD)})
        ' Success only when the row exists and its counter matches; a missing row, a mismatch or
        ' Inv all give -150, and other failures give -255.
        If comErr = Com01Def.Com01Err.Ok AndAlso ds.Tables(0).Rows.Count > 0 AndAlso CInt(ds.Tables(0).Rows(0)("CNTER")) = PI_HdStruct.CNTER_Tok Then Return 0
        If comErr = Com01Def.Com01Err.Ok OrElse comErr = Com01Def.Com01Err.Inv Then
            PO_ErrMsg = "得意先（" & PI_HdStruct.TOKSK_CD & "）は他端末で更新されています。"
            Return -150
        End If
        PO_ErrMsg = "得意先の読み込みに失敗しました。"
        Return -255
    End Function

    ''' <summary>削除でない明細を行番号を振り直して登録し、合計金額をヘッダに書く</summary>
    Private Function Insert_D72_NYUKN_BD(ByRef PI_HdStruct As gtypNykHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Dim sql As String = "INSERT INTO D72_NYUKN_BD (KAISYA_CD, DATA_NO, LINE_NO, MEI_SEQ, DENKU_CD, KIN, KAZEI_CD, ZEIRIT, ZEIOFF, ZEI," &
            " TEG_NO, FUR_YMD, TEG_YMD, TEG_YMD_HEN, KOZA_CD, BIKOU, SIRSK_CD, CHECK_MK, INPMAN, CHG_YMD)" &
            " VALUES (@KAISYA_CD, @DATA_NO, @LINE_NO, @MEI_SEQ, @DENKU_CD, @KIN, @KAZEI_CD, @ZEIRIT, @ZEIOFF, @ZEI," &
            " @TEG_NO, @FUR_YMD, @TEG_YMD, @TEG_YMD_HEN, @KOZA_CD, @BIKOU, @SIRSK_CD, @CHECK_MK, @INPMAN, @CHG_YMD)"
        ' For lines with KIN 1000, 500 (DelChk) and 300, the kept lines are saved with LINE_NO 1
        ' and 2 and the total is 1300.
        Dim lineNo As Integer = 0
        Dim total As Decimal = 0
        If PI_HdStruct.Bd IsNot Nothing Then
            For Each bd As gtypNykBd In PI_HdStruct.Bd
                If bd.DelChk Then Continue For
                lineNo += 1
                total += bd.KIN
                With bd
                    Dim p As SqlClient.SqlParameter() = {
                        P_("@KAISYA_CD", PI_HdStruct.KAISYA_CD), P_("@DATA_NO", PI_HdStruct.DATA_NO), P_("@LINE_NO", lineNo),
                        P_("@MEI_SEQ", If(.MEI_SEQ = 0, lineNo, .MEI_SEQ)), P_("@DENKU_CD", .DENKU_CD), P_("@KIN", .KIN),
                        P_("@KAZEI_CD", .KAZEI_CD), P_("@ZEIRIT", .ZEIRIT), P_("@ZEIOFF", .ZEIOFF), P_("@ZEI", .ZEI),
                        P_("@TEG_NO", .TEG_NO), P_("@FUR_YMD", .FUR_YMD), P_("@TEG_YMD", .TEG_YMD), P_("@TEG_YMD_HEN", .TEG_YMD_HEN),
                        P_("@KOZA_CD", .KOZA_CD), P_("@BIKOU", .BIKOU), P_("@SIRSK_CD", .SIRSK_CD), P_("@CHECK_MK", .CHECK_MK),
                        P_("@INPMAN", If(.INPMAN Is Nothing OrElse .INPMAN = "", PI_HdStruct.INPMAN, .INPMAN)), P_("@CHG_YMD", MntDate(PI_MntYmd))}
                    If m_Com01.RunSql(sql, 0, p) <> Com01Def.Com01Err.Ok Then
                        PO_ErrMsg = "入金明細の登録に失敗しました。" & vbCrLf & m_Com01.ErrorMessage
                        Return -255
                    End If
                End With
            Next
        End If
        ' Runs even with no lines or a Nothing list, writing 0, so the stored total always matches
        ' the saved details.
        PI_HdStruct.TOTAL_KIN = total
        If m_Com01.RunSql("UPDATE D71_NYUKN_HD SET TOTAL_KIN = @TOTAL_KIN WHERE KAISYA_CD = @KAISYA_CD AND DATA_NO = @DATA_NO", 0,
                          New SqlClient.SqlParameter() {P_("@TOTAL_KIN", total), P_("@KAISYA_CD", PI_HdStruct.KAISYA_CD), P_("@DATA_NO", PI_HdStruct.DATA_NO)}) <> Com01Def.Com01Err.Ok Then
            PO_ErrMsg = "入金ヘッダの合計金額の更新に失敗しました。" & vbCrLf & m_Com01.ErrorMessage
            Return -255
        End If
        Return 0
    End Function

    ''' <summary>
    ''' 得意先売上入金累計（R11_URINYUKN、伝票分類 6）に、この伝票の明細を伝区・課税区分・税率ごとに集計して書く。
    ''' 金額は伝区の売掛符号（URIK_FUGO、入金は -1）を掛けて持ち、売掛符号 0 の伝区は書かない（売上の累計と同じ）。
    ''' 入金の税は明細の税そのものなので、一括税（IKKATUZEI）にも同じ額を持つ。入金は登録すればすぐ計上（KEIJO_FL 1）。
    ''' </summary>
    Private Function Insert_R11_URINYUKN(ByRef PI_HdStruct As gtypNykHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' INSERT…SELECT reads the rows just saved; for two lines with the same DENKU_CD, KAZEI_CD
        ' and ZEIRIT, ZEIOFF 1000 and 500 and URIK_FUGO -1, one row with ZEIOFF -1500 is written;
        ' details whose DENKU_CD has no C06_DENKU row are left out by the inner join.
        Dim sql As String = "INSERT INTO R11_URINYUKN (KAISYA_CD, SEQSK_CD, TOKSK_CD, GENBA_CD, SETL_YMD, MON_SIMYMD, DEN_YMD, JIGYOU_CD, DEN_BNR_CD, DATA_NO," &
            " DENKU_CD, KAZEI_CD, ZEIRIT, ZEIOFF, ZEI, IKKATUZEI, KEIJO_FL, TRK_YMD, MNT_YMD, INPMAN)" &
            " SELECT NH.KAISYA_CD, NH.SEQSK_CD, NH.TOKSK_CD, '', NH.SETL_YMD, NH.MON_SIMYMD, NH.DEN_YMD, NH.JIGYOU_CD, @DEN_BNR_CD, NH.DATA_NO," &
            " NB.DENKU_CD, NB.KAZEI_CD, NB.ZEIRIT, SUM(NB.ZEIOFF) * DK.URIK_FUGO, SUM(NB.ZEI) * DK.URIK_FUGO, SUM(NB.ZEI) * DK.URIK_FUGO, 1, @MNT_YMD, @MNT_YMD, NH.INPMAN" &
            " FROM D71_NYUKN_HD AS NH" &
            " INNER JOIN D72_NYUKN_BD AS NB ON NB.KAISYA_CD = NH.KAISYA_CD AND NB.DATA_NO = NH.DATA_NO" &
            " INNER JOIN C06_DENKU AS DK ON DK.KAISYA_CD = NB.KAISYA_CD AND DK.DENKU_CD = NB.DENKU_CD" &
            " WHERE DK.URIK_FUGO <> 0 AND NH.KAISYA_CD = @KAISYA_CD AND NH.DATA_NO = @DATA_NO" &
            " GROUP BY NH.KAISYA_CD, NH.SEQSK_CD, NH.TOKSK_CD, NH.SETL_YMD, NH.MON_SIMYMD, NH.DEN_YMD, NH.JIGYOU_CD, NH.DATA_NO, NH.INPMAN," &
            " NB.DENKU_CD, NB.KAZEI_CD, NB.ZEIRIT, DK.URIK_FUGO"
        If m_Com01.RunSql(sql, 0, New SqlClient.SqlParameter() {P_("@DEN_BNR_CD", C_DEN_BNR_CD), P_("@MNT_YMD", MntDate(PI_MntYmd)),
                                                              P_("@KAISYA_CD", PI_HdStruct.KAISYA_CD), P_("@DATA_NO", PI_HdStruct.DATA_NO)}) <> Com01Def.Com01Err.Ok Then
            PO_ErrMsg = "得意先売上入金累計の追加に失敗しました。" & vbCrLf & "(得意先売上入金累計　入金データNo[" & PI_HdStruct.DATA_NO & "])"
            Return -255
        End If
        Return 0
    End Function

    ''' <summary>この入金伝票の得意先売上入金累計（伝票分類 6 の行）を消す</summary>
    Private Function Delete_R11_URINYUKN(ByRef PI_HdStruct As gtypNykHd, ByRef PO_ErrMsg As String) As Integer
        ' Reuses the company and data-number parameter objects from KeyParams and adds the
        ' document class, so only this voucher's class "6" rows are removed.
        Dim p As SqlClient.SqlParameter() = KeyParams(PI_HdStruct)
        If m_Com01.RunSql("DELETE FROM R11_URINYUKN WHERE KAISYA_CD = @KAISYA_CD AND DATA_NO = @DATA_NO AND DEN_BNR_CD = @DEN_BNR_CD", 0,
                          New SqlClient.SqlParameter() {p(0), p(1), P_("@DEN_BNR_CD", C_DEN_BNR_CD)}) <> Com01Def.Com01Err.Ok Then
            PO_ErrMsg = "得意先売上入金累計の更新に失敗しました。" & vbCrLf & "(得意先売上入金累計　入金データNo[" & PI_HdStruct.DATA_NO & "])"
            Return -255
        End If
        Return 0
    End Function

    Private Function HdParams(ByRef PI_HdStruct As gtypNykHd, ByVal PI_MntYmd As String) As SqlClient.SqlParameter()
        With PI_HdStruct
            Return New SqlClient.SqlParameter() {
                P_("@KAISYA_CD", .KAISYA_CD), P_("@DATA_NO", .DATA_NO), P_("@DEN_NO", .DEN_NO), P_("@DEN_YMD", .DEN_YMD),
                P_("@SETL_YMD", .SETL_YMD), P_("@MON_SIMYMD", .MON_SIMYMD), P_("@SIME_YMD", .SIME_YMD), P_("@TOKSK_CD", .TOKSK_CD),
                P_("@SEQSK_CD", .SEQSK_CD), P_("@TAN_CD", .TAN_CD), P_("@BUKA_CD", .BUKA_CD), P_("@JIGYOU_CD", .JIGYOU_CD),
                P_("@TEKI_CD", .TEKI_CD), P_("@TEKI_NM1", .TEKI_NM1), P_("@TEKI_NM2", .TEKI_NM2), P_("@CHECK_FL", .CHECK_FL),
                P_("@DENH_FL", .DENH_FL), P_("@TENSO_FL", CInt(.TENSO_FL)), P_("@SEIQ_FL", CInt(.SEIQ_FL)), P_("@IMPORT_FL", .IMPORT_FL),
                P_("@FURI_OYA_DATA_NO", .FURI_OYA_DATA_NO), P_("@TOTAL_KIN", .TOTAL_KIN), P_("@MNT_YMD", MntDate(PI_MntYmd)), P_("@INPMAN", .INPMAN)}
        End With
    End Function

    Private Function KeyParams(ByRef PI_HdStruct As gtypNykHd) As SqlClient.SqlParameter()
        ' A blank company falls back to the logged-in company, so key-only callers such as
        ' DeleteOneDenpyo work without filling KAISYA_CD.
        Dim wKaisya As String = If(PI_HdStruct.KAISYA_CD Is Nothing OrElse PI_HdStruct.KAISYA_CD = "", FK01.gstrKaiCd, PI_HdStruct.KAISYA_CD)
        Return New SqlClient.SqlParameter() {P_("@KAISYA_CD", wKaisya), P_("@DATA_NO", PI_HdStruct.DATA_NO)}
    End Function

    ''' <summary>更新日時（空ならサーバ時刻）</summary>
    Private Function MntDate(ByVal PI_MntYmd As String) As Date
        ' A blank value takes the server time from Com01; any other text goes through CDate, and
        ' text that fails to parse throws into the caller's Catch, giving -255.
        If PI_MntYmd Is Nothing OrElse PI_MntYmd.Trim = "" Then Return CDate(m_Com01.GetSvrTime(False))
        Return CDate(PI_MntYmd)
    End Function

    Private Shared Function P_(ByVal PI_Name As String, ByVal PI_Val As Object) As SqlClient.SqlParameter
        ' Nothing becomes "", so unset string fields are stored as empty strings and not NULL;
        ' value types arrive boxed and are passed unchanged.
        Return New SqlClient.SqlParameter(PI_Name, If(PI_Val, CObj("")))
    End Function
#End Region
End Class
