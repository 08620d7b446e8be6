' Loads the detail lines of one estimate from the database into an in-memory header structure and
' works out the header's totals. SetToStructHd fills the header from a row, sets every total to
' zero and gives it a new line list. Read_D02_MIT_BD then runs a query on the detail table, joined
' to lookup tables for short names. It copies each ordinary row through SetToStructBd into the
' list and adds that row's amounts to the header. The header's totals are only added to, so
' SetToStructHd must run on the same header first; otherwise sums from an earlier load pile up and
' Bd may hold no list.
Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.Text
Imports System.Windows.Forms
Imports MiteRio.FKDef
Imports MiteRio.FK01
Imports MiteRio.Com01Def
Imports MiteRio.Com07
Imports MiteRio.Com09
Imports FarPoint.Win.Spread
Imports GrapeCity.Spreadsheet


Partial Public Class FRM_DR01_001
    Inherits FRM_COM01_001

    '※明細付き
    Private Function Read_D02_MIT_BD(ByRef P_OneHd As typHd, ByRef PO_ErrMsg As String) As Integer

        ' -255 stays the result on every path that does not reach the end: a failed query other
        ' than Com01Err.Inv, and any exception. The caller tells these apart from 15 and 0 by the
        ' return value and PO_ErrMsg.
        Read_D02_MIT_BD = -255

        Dim stSQL As New StringBuilder
        Dim drTmp As DataRow
        Dim cnErr As Com01Err
        Dim ds As DataSet = Nothing
        Dim ii As Integer
        Dim OneBd As typBd

        Try
            PO_ErrMsg = ""
            stSQL.Length = 0

            stSQL.AppendLine("SELECT ")
            stSQL.AppendLine(" MB.*, ")
            ' ISNULL together with LEFT JOIN keeps a detail row whose code has no master entry,
            ' with an empty short name. SetToStructBd reads each of these columns by name, so the
            ' aliases must match.
            stSQL.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
            stSQL.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
            stSQL.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            stSQL.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
            stSQL.AppendLine(" ISNULL(KA.KAZEI_RM ,'') AS KAZEI_RM ")
            stSQL.AppendLine("FROM ")
            stSQL.AppendLine(" D02_MIT_BD AS MB ")

            ' Each master join also filters on the company code in gstrKaiCd, so names come from
            ' that company's rows. Single quotes are doubled so the value stays inside the SQL
            ' string literal.
            stSQL.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
            stSQL.AppendLine("   DK.DENKU_CD = MB.DENKU_CD AND ")
            stSQL.AppendLine("   DK.KAISYA_CD = '" & gstrKaiCd.Replace("'", "''") & "' ")
            stSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
            stSQL.AppendLine("   SK.SOUKO_CD = MB.SOUKO_CD AND ")
            stSQL.AppendLine("   SK.KAISYA_CD = '" & gstrKaiCd.Replace("'", "''") & "' ")
            stSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HS ON ")
            stSQL.AppendLine("   HS.HIN_SYU_CD = MB.HIN_SYU_CD AND ")
            stSQL.AppendLine("   HS.KAISYA_CD = '" & gstrKaiCd.Replace("'", "''") & "' ")
            stSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
            stSQL.AppendLine("   SR.SIRSK_CD = MB.SIRSK_CD AND ")
            stSQL.AppendLine("   SR.KAISYA_CD = '" & gstrKaiCd.Replace("'", "''") & "' ")

            ' This join has no company filter and matches KAZEI_CD to KAZEI alone. ISNULL above
            ' still gives KAZEI_RM a string when no row matches.
            stSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KA ON ")
            stSQL.AppendLine("  (MB.KAZEI_CD = KA.KAZEI) ")


            stSQL.AppendLine("WHERE ")
            ' MDATA_NO is added unquoted as a number, while the company code is quoted. ORDER BY
            ' LINE_NO puts P_OneHd.Bd in ascending line order.
            stSQL.AppendLine(" MB.MDATA_NO = " & P_OneHd.MDATA_NO & " AND ")
            stSQL.AppendLine(" MB.KAISYA_CD = '" & P_OneHd.KAISYA_CD.Replace("'", "''") & "' ")
            stSQL.AppendLine("ORDER BY ")
            stSQL.AppendLine(" MB.LINE_NO ")


            ds = New DataSet
            ' ExecuteAdapter fills ds with the result, and any nonzero Com01Err counts as failure.
            cnErr = gcnnMain.ExecuteAdapter(stSQL.ToString, ds, "")
            If cnErr <> 0 Then
                ' Com01Err.Inv returns 15 and leaves PO_ErrMsg empty. Other errors return -255
                ' with the message set.
                If cnErr = Com01Err.Inv Then
                    Read_D02_MIT_BD = 15
                    Exit Function
                End If
                PO_ErrMsg = "見積データボディの読み込みに失敗しました。"
                Exit Function
            End If

            ' With zero rows the loop is skipped, all sums stay zero, and the KIN_Sum = 0 branch
            ' below sets ArariRit to 0.
            For ii = 0 To ds.Tables(0).Rows.Count - 1

                '手入力消費税明細行
                If CInt(ds.Tables(0).Rows(ii).Item("LINE_NO")) >= gunyTAX_LAST_LINE_NO Then
                    ' Rows at or above gunyTAX_LAST_LINE_NO add only their IKKATUZEI to
                    ' IKKATUZEI_Sum. They are not added to Bd, KIN_Sum or ZEI_Sum, so they change
                    ' neither profit nor GokeiKin. A NULL IKKATUZEI makes CDec throw, which the
                    ' Catch turns into -255.
                    P_OneHd.IKKATUZEI_Sum += CDec(ds.Tables(0).Rows(ii).Item("IKKATUZEI"))
                    Continue For
                End If

                drTmp = ds.Tables(0).Rows(ii)
                ' OneBd is reused on every pass; SetToStructBd overwrites each field it sets
                ' before the row is added.
                SetToStructBd(drTmp, OneBd)

                P_OneHd.ZEIOFF_Sum += OneBd.ZEIOFF
                P_OneHd.ZEI_Sum += OneBd.ZEI
                P_OneHd.KIN_Sum += OneBd.KIN
                P_OneHd.GENKA_Sum += OneBd.GENKA
                P_OneHd.Bd.Add(OneBd)

            Next

            ' The slip tax is ZEI_Sum only for DenSoto, DenUti and DenMeisaiSoto; every other flag
            ' gives 0.
            Select Case P_OneHd.TAX_PROC_FL
                Case genmTaxProcFl.DenSoto, genmTaxProcFl.DenUti, genmTaxProcFl.DenMeisaiSoto
                    P_OneHd.ZEI_Denpyo = P_OneHd.ZEI_Sum
                Case Else
                    P_OneHd.ZEI_Denpyo = 0
            End Select
            ' Example: KIN_Sum 10000 and GENKA_Sum 7500 give ArariGak 2500 and ArariRit 2500 * 100
            ' / 10000 = 25, rounded by COM07_RoundDecimal to 0 decimal places.
            P_OneHd.ArariGak = P_OneHd.KIN_Sum - P_OneHd.GENKA_Sum
            ' This guard avoids dividing by zero when there are no lines or the amounts sum to
            ' zero.
            If P_OneHd.KIN_Sum = 0 Then
                P_OneHd.ArariRit = 0
            Else
                P_OneHd.ArariRit = COM07_RoundDecimal(P_OneHd.ArariGak * 100 / P_OneHd.KIN_Sum, 0, Com07_RoundKbn.UpDown, False)
            End If
            ' Only DenSoto and DenMeisaiSoto add the tax to the total. DenUti sets ZEI_Denpyo but
            ' keeps GokeiKin at KIN_Sum. Example: KIN_Sum 10000, ZEI_Denpyo 1000 gives 11000 for
            ' DenSoto and 10000 for DenUti.
            Select Case P_OneHd.TAX_PROC_FL
                Case genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto
                    P_OneHd.GokeiKin = P_OneHd.KIN_Sum + P_OneHd.ZEI_Denpyo
                Case Else
                    P_OneHd.GokeiKin = P_OneHd.KIN_Sum
            End Select

            ' 0 is returned only after every derived header value has been set.
            Read_D02_MIT_BD = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' Read_D02_MIT_BD. Sums added before the exception stay in P_OneHd.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally

            Try
                ' Cleanup runs in its own Try so an error while disposing cannot replace the
                ' result or message already set.
                If Not IsNothing(ds) Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

    '見積データへッダをストラクチャにセット
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As typHd)

        ' Text columns go through ToString.Trim, so NULL becomes an empty string. Columns assigned
        ' directly, such as MDATA_NO or MIT_STATE, depend on Option Strict Off for conversion and
        ' must not be NULL.
        PO_Struct.KAISYA_CD = PI_dr("KAISYA_CD").ToString.Trim()                    '会社CD
        PO_Struct.MDATA_NO = PI_dr("MDATA_NO")                                      '見積データNO
        PO_Struct.MIT_NO = PI_dr("MIT_NO").ToString.Trim()                          '見積書NO
        PO_Struct.MIT_STATE = PI_dr("MIT_STATE")                                    '見積状況
        PO_Struct.JYU_KAKUDO = PI_dr("JYU_KAKUDO").ToString.Trim()                  '受注確度
        PO_Struct.JYU_RELAY_FL = PI_dr("JYU_RELAY_FL")                              '中継起票フラグ（'0:通常,1:中継起票）
        PO_Struct.SHIHA_HOU = PI_dr("SHIHA_HOU").ToString.Trim()                    '支払方法
        PO_Struct.NOUNYU_KIGEN = PI_dr("NOUNYU_KIGEN").ToString.Trim()              '納入期限
        PO_Struct.YUKO_KIGEN = PI_dr("YUKO_KIGEN").ToString.Trim()                  '有効期限
        PO_Struct.DEN_YMD = PI_dr("DEN_YMD").ToString.Trim()                        '伝票日付
        PO_Struct.TIKU_CD = PI_dr("TIKU_CD").ToString.Trim()                        '地区CD
        PO_Struct.TIKU_NM = PI_dr("TIKU_NM").ToString.Trim()                        '地区名
        PO_Struct.TOKSK_CD = PI_dr("TOKSK_CD").ToString.Trim()                      '得意先コード
        PO_Struct.TOKSK_NM1 = PI_dr("TOKSK_NM1").ToString.Trim()                    '得意先名1
        PO_Struct.TOKSK_NM2 = PI_dr("TOKSK_NM2").ToString.Trim()                    '得意先名2
        PO_Struct.GOTANTOU = PI_dr("GOTANTOU").ToString.Trim()                      '御担当
        PO_Struct.TAX_PROC_FL = PI_dr("TAX_PROC_FL")                                '税処理区分
        PO_Struct.TAN_CD = PI_dr("TAN_CD").ToString.Trim()                          '担当者CD
        PO_Struct.TAN_RM = PI_dr("TAN_RM").ToString.Trim()                          '担当者略名
        PO_Struct.BUKA_CD = PI_dr("BUKA_CD").ToString.Trim()                        '部課CD
        PO_Struct.JIGYOU_CD = PI_dr("JIGYOU_CD").ToString.Trim()                    '事業所CD
        PO_Struct.JIGYOU_RM = PI_dr("JIGYOU_RM").ToString.Trim()                    '事業所略名
        PO_Struct.KENMEI = PI_dr("KENMEI").ToString.Trim()                          '件名
        PO_Struct.NOUNYU_CD = PI_dr("NOUNYU_CD").ToString.Trim()                    '納入先CD
        PO_Struct.NOUNYU_NM1 = PI_dr("NOUNYU_NM1").ToString.Trim()                  '納入先名1
        PO_Struct.NOUNYU_NM2 = PI_dr("NOUNYU_NM2").ToString.Trim()                  '納入先名2
        PO_Struct.POST_NO = PI_dr("POST_NO").ToString.Trim()                        '郵便番号
        PO_Struct.ADR1 = PI_dr("ADR1").ToString.Trim()                              '住所1
        PO_Struct.ADR2 = PI_dr("ADR2").ToString.Trim()                              '住所2
        PO_Struct.TELNO = PI_dr("TELNO").ToString.Trim()                            'TEL
        PO_Struct.TEKI_CD = PI_dr("TEKI_CD").ToString.Trim()                        '摘要コード
        PO_Struct.TEKI_NM1 = PI_dr("TEKI_NM1").ToString.Trim()                      '摘要名１
        PO_Struct.TEKI_NM2 = PI_dr("TEKI_NM2").ToString.Trim()                      '摘要名2
        PO_Struct.MEMO = PI_dr("MEMO").ToString.Trim()                              'メモ
        PO_Struct.DENHA_FL = PI_dr("DENHA_FL")                                      '伝票発行済フラグ（0:未発行、1:発行済）
        PO_Struct.LOG_FL = PI_dr("LOG_FL")                                          '処理区分
        PO_Struct.MNT_PG_ID = PI_dr("MNT_PG_ID").ToString.Trim()                    '更新プログラムID
        PO_Struct.MNT_PC_NM = PI_dr("MNT_PC_NM").ToString.Trim()                    '更新PC名
        ' The invariant culture and fixed pattern keep this string the same whatever the machine's
        ' regional settings, and MNT_YMD must hold a value CDate accepts.
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)   '更新年月日
        PO_Struct.INPMAN = PI_dr("INPMAN").ToString.Trim()                          '入力者CD
        PO_Struct.INPMAN_RM = PI_dr("INPMAN_RM").ToString.Trim()                    '入力者略名
        PO_Struct.CNTER = PI_dr("CNTER")                                            '行数
        PO_Struct.IMPORT_FL = PI_dr("IMPORT_FL")                                    '取込フラグ

        ' These totals are reset because Read_D02_MIT_BD only adds to them and derives ArariGak,
        ' ArariRit, ZEI_Denpyo and GokeiKin from them.
        PO_Struct.ZEIOFF_Sum = 0
        PO_Struct.ZEI_Sum = 0
        PO_Struct.IKKATUZEI_Sum = 0
        PO_Struct.ZEI_Denpyo = 0
        PO_Struct.KIN_Sum = 0
        PO_Struct.GENKA_Sum = 0
        PO_Struct.ArariGak = 0
        PO_Struct.ArariRit = 0
        PO_Struct.GokeiKin = 0

        ' A new list for each header means lines from a header loaded before are not carried over.
        PO_Struct.Bd = New List(Of typBd)
        PO_Struct.Bd.Clear()

    End Sub

    '見積データボデイをストラクチャにセット
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, ByRef PO_Struct As typBd)

        ' The row must carry the joined columns DENKU_RM, SOUKO_RM, HIN_SYU_RM, SIRSK_RM and
        ' KAZEI_RM, as Read_D02_MIT_BD's query returns them. Fields assigned without ToString must
        ' not be NULL.
        PO_Struct.LINE_NO = PI_dr("LINE_NO")                                        '行番号
        PO_Struct.LOSS_FL = PI_dr("LOSS_FL")                                        '欠品フラグ（0:通常品,1:欠品）
        PO_Struct.CUT_KBN = PI_dr("CUT_KBN")                                        '切継区分（0:通常、1:切、2:継）
        PO_Struct.DENKU_CD = PI_dr("DENKU_CD").ToString.Trim()                      '伝区CD
        PO_Struct.DENKU_RM = PI_dr("DENKU_RM").ToString.Trim()                      '伝区略名
        PO_Struct.JYU_SUMI_FL = PI_dr("JYU_SUMI_FL")                                '受注済フラグ  0:WEB項目  1:発注項目（スゲ替え可）  2:発注済データ（スゲ替え不可）
        PO_Struct.HIN_CD = PI_dr("HIN_CD").ToString.Trim()                          '品CD
        PO_Struct.HIN_NM1 = PI_dr("HIN_NM1").ToString.Trim()                        '品1
        PO_Struct.KIKAKU = PI_dr("KIKAKU").ToString.Trim()                          '規格
        PO_Struct.SUNPOU_1 = PI_dr("SUNPOU_1")                                      'ｻｲｽﾞ
        PO_Struct.SUNPOU_2 = PI_dr("SUNPOU_2")                                      'ｻｲｽﾞ
        PO_Struct.SUNPOU_3 = PI_dr("SUNPOU_3")                                      'ｻｲｽﾞ
        PO_Struct.SUNPOU_4 = PI_dr("SUNPOU_4")                                      'ｻｲｽﾞ
        PO_Struct.KOUSA_1_P = PI_dr("KOUSA_1_P")                                    '公差1+
        PO_Struct.KOUSA_1_N = PI_dr("KOUSA_1_N")                                    '公差1-
        PO_Struct.KOUSA_2_P = PI_dr("KOUSA_2_P")                                    '公差2+
        PO_Struct.KOUSA_2_N = PI_dr("KOUSA_2_N")                                    '公差2-
        PO_Struct.KOUSA_3_P = PI_dr("KOUSA_3_P")                                    '公差3+
        PO_Struct.KOUSA_3_N = PI_dr("KOUSA_3_N")                                    '公差3-
        PO_Struct.KOUSA_4_P = PI_dr("KOUSA_4_P")                                    '公差4+
        PO_Struct.KOUSA_4_N = PI_dr("KOUSA_4_N")                                    '公差4-
        PO_Struct.SOUKO_CD = PI_dr("SOUKO_CD").ToString.Trim()                      '倉庫コード
        PO_Struct.SOUKO_RM = PI_dr("SOUKO_RM").ToString.Trim()                      '倉庫略名
        PO_Struct.INSU = PI_dr("INSU")                                              '入数
        PO_Struct.SUR_TANI_NM = PI_dr("SUR_TANI_NM").ToString.Trim()                '数量単位名称
        PO_Struct.JUR = PI_dr("JUR")                                                '重量
        PO_Struct.MIT_NAGASA = PI_dr("MIT_NAGASA")                                  '見積長さ
        PO_Struct.SUR = PI_dr("SUR")                                                '数量
        PO_Struct.G_TANKA_KBN = PI_dr("G_TANKA_KBN").ToString.Trim()                '原単価区分
        PO_Struct.GENTANKA = PI_dr("GENTANKA")                                      '原単価
        PO_Struct.GENKA = PI_dr("GENKA")                                            '原価
        PO_Struct.TANKA_KBN = PI_dr("TANKA_KBN").ToString.Trim()                    '単価区分
        PO_Struct.TANKA = PI_dr("TANKA")                                            '単価
        PO_Struct.KIN = PI_dr("KIN")                                                '金額
        PO_Struct.BIKOU = PI_dr("BIKOU").ToString.Trim()                            '備考
        PO_Struct.SIRSK_CD = PI_dr("SIRSK_CD").ToString.Trim()            '仕入先ｺｰﾄﾞ
        PO_Struct.SIRSK_RM = PI_dr("SIRSK_RM").ToString.Trim()            '仕入先略名
        PO_Struct.CHECK_MK = PI_dr("CHECK_MK")                                      'ﾁｪｯｸﾏｰｸ
        PO_Struct.HIN_SYU_CD = PI_dr("HIN_SYU_CD").ToString.Trim()        '品種コード
        PO_Struct.HIN_SYU_RM = PI_dr("HIN_SYU_RM").ToString.Trim()            '品種略名
        PO_Struct.TANI_JUR = PI_dr("TANI_JUR")                                      '単位重量
        ' ZEIOFF, ZEI, KIN and GENKA feed the header sums in Read_D02_MIT_BD. IKKATUZEI on an
        ' ordinary line is stored here but not summed; only rows at or above the tax line
        ' threshold are summed.
        PO_Struct.ZEIOFF = PI_dr("ZEIOFF")                                          '非課税額
        PO_Struct.ZEI = PI_dr("ZEI")                                                '消費税額
        PO_Struct.IKKATUZEI = PI_dr("IKKATUZEI")                                    '一括税額
        ' Unlike the other names, KAZEI_RM is assigned without ToString.Trim, so any trailing
        ' spaces from the lookup table are kept.
        PO_Struct.KAZEI_RM = PI_dr("KAZEI_RM")                                      '課税名

    End Sub

End Class
