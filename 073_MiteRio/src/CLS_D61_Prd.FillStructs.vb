' Copies production records from joined DataRows into header and detail structures, and writes a
' list of headers to the database as one unit of work. SetToStructHd fills a header from one row;
' SetToStructBd builds one detail from a row and appends it to that header's Bd list. Detail names
' and attributes come from the master tables held in dsMst. WriteFromList sends each header to the
' insert, update or delete routine chosen by its KousinSiji. It can wrap the whole list in its own
' transaction, which is rolled back unless every header succeeds and the commit works.
Imports FKCom.VB
Imports FKCom.Net
Imports Common_Sitei
Imports System.Data.SqlClient
Imports FKCom
Imports FKCom.DB
Imports FKCom.Util
Imports FarPoint.Win.Spread
Partial Public Class CLS_D61_Prd

#Region "プライベ－トメソッド"

    ''' <summary>
    ''' Initialize runs first, so header fields not read here keep their defaults. Each column must
    ''' hold a value of the right kind, because CDate and CStr on DBNull throw and the exception
    ''' leaves the method.
    ''' </summary>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypPrdHd)
        PO_Struct.Initialize()
        PO_Struct.KAISYA_CD = PI_dr("KAISYA_CD")
        PO_Struct.DATA_NO = PI_dr("DATA_NO")
        PO_Struct.SETL_YMD = PI_dr("SETL_YMD")
        PO_Struct.MON_SIMYMD = PI_dr("MON_SIMYMD")
        PO_Struct.DEN_YMD = PI_dr("DEN_YMD")
        PO_Struct.DEN_NO = PI_dr("DEN_NO")
        PO_Struct.JDATA_NO = PI_dr("JDATA_NO")
        PO_Struct.JYU_NO = PI_dr("JYU_NO")
        PO_Struct.JMEI_SEQ = PI_dr("JMEI_SEQ")
        PO_Struct.TAN_CD = PI_dr("TAN_CD")
        PO_Struct.BUKA_CD = PI_dr("BUKA_CD")
        PO_Struct.JIGYOU_CD = PI_dr("JIGYOU_CD")
        PO_Struct.KANSEIHIN_CD = PI_dr("KANSEIHIN_CD")
        ' The same row also carries detail columns, so header sizes, lot and warehouse name are
        ' read from the Hd_-prefixed columns.
        PO_Struct.SUNPOU_1 = PI_dr("Hd_SUNPOU_1")
        PO_Struct.SUNPOU_2 = PI_dr("Hd_SUNPOU_2")
        PO_Struct.SUNPOU_3 = PI_dr("Hd_SUNPOU_3")
        PO_Struct.SUNPOU_4 = PI_dr("Hd_SUNPOU_4")
        PO_Struct.LOT_RENBAN = PI_dr("Hd_LOT_RENBAN")
        PO_Struct.LOT_NO = PI_dr("Hd_LOT_NO")
        PO_Struct.SOUKO_CD = PI_dr("SOUKO_CD")
        PO_Struct.TANI_JUR = PI_dr("TANI_JUR")
        PO_Struct.INSU = PI_dr("INSU")
        PO_Struct.JUR = PI_dr("JUR")
        PO_Struct.SUR_TANKA = PI_dr("SUR_TANKA")
        PO_Struct.JUR_TANKA = PI_dr("JUR_TANKA")
        PO_Struct.KIN = PI_dr("KIN")
        PO_Struct.PRD_STATE = PI_dr("PRD_STATE")
        PO_Struct.YOTEI_YMD = PI_dr("YOTEI_YMD")
        PO_Struct.START_YMD = PI_dr("START_YMD")
        PO_Struct.END_YMD = PI_dr("END_YMD")
        PO_Struct.MEMO = PI_dr("MEMO")
        PO_Struct.CHECK_FL = PI_dr("CHECK_FL")
        PO_Struct.DEN_FL = PI_dr("DEN_FL")
        PO_Struct.LINE_CNT = PI_dr("LINE_CNT")
        PO_Struct.MNT_PG_ID = PI_dr("MNT_PG_ID")
        PO_Struct.MNT_PC_NM = PI_dr("MNT_PC_NM")
        ' The timestamps are kept as strings in a fixed 24-hour format with the invariant culture,
        ' so the text does not depend on the machine's regional settings.
        PO_Struct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        ' Text columns used for display are trimmed, while codes and numbers are copied as the row
        ' holds them.
        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim
        PO_Struct.CNTER = PI_dr("CNTER")
        PO_Struct.KANSEIHIN_NM1 = PI_dr("KANSEIHIN_NM1")
        PO_Struct.KANSEIHIN_NM2 = PI_dr("KANSEIHIN_NM2")
        PO_Struct.CNTER_Jyu = PI_dr("CNTER_Jyu")
        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim

        '20101203
        PO_Struct.JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim
        PO_Struct.INPMAN_RM = CStr(PI_dr("INPMAN_RM")).Trim
        PO_Struct.SOUKO_RM = CStr(PI_dr("Hd_SOUKO_RM")).Trim
        PO_Struct.KanseihinLotCnt = PI_dr("KanseihinLotCnt")

    End Sub

    ''' <summary>
    ''' Detail rows are appended to PO_Struct.Bd rather than replacing it, so this is called once
    ''' per detail row of a header that has already been filled. The header's Bd list must already
    ''' exist.
    ''' </summary>
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypPrdHd, Optional ByRef PO_SyukkaInfo As List(Of CLS_D06_Jyu.gtypSyukkaInfo) = Nothing)

        Dim l_struct As New gtypPrdBd
        Dim r_Souko() As DataRow = Nothing
        Dim k_Souko() As DataRow = Nothing
        Dim n_Souko() As DataRow = Nothing
        Dim r_Sir() As DataRow = Nothing
        Dim r_Hin() As DataRow = Nothing
        Dim r_HinSyu() As DataRow = Nothing

        'パラメータクリア
        l_struct.Initialize()

        ' Each master lookup runs only when its code is not blank, and matches on the trimmed code
        ' in the TRIM_CD column. The same non-blank tests are repeated further down before the
        ' results are read, so an array is only indexed when its lookup actually ran.
        If CStr(PI_dr("Z_SOUKO_CD")).Trim <> "" Then
            r_Souko = dsMst.Tables("MstSouko").Select("TRIM_CD ='" & CStr(PI_dr("Z_SOUKO_CD")).Trim & "'")
        End If
        If CStr(PI_dr("K_SOUKO_CD")).Trim <> "" Then
            k_Souko = dsMst.Tables("MstSouko").Select("TRIM_CD ='" & CStr(PI_dr("K_SOUKO_CD")).Trim & "'")
        End If
        If CStr(PI_dr("N_SOUKO_CD")).Trim <> "" Then
            n_Souko = dsMst.Tables("MstSouko").Select("TRIM_CD ='" & CStr(PI_dr("N_SOUKO_CD")).Trim & "'")
        End If
        If CStr(PI_dr("SIRSK_CD")).Trim <> "" Then
            r_Sir = dsMst.Tables("MstSirsk").Select("TRIM_CD ='" & CStr(PI_dr("SIRSK_CD")).Trim & "'")
        End If
        If CStr(PI_dr("HIN_CD")).Trim <> "" Then
            r_Hin = dsMst.Tables("MstHin").Select("TRIM_CD ='" & CStr(PI_dr("HIN_CD")).Trim & "'")
        End If
        If CStr(PI_dr("HIN_SYU_CD")).Trim <> "" Then
            r_HinSyu = dsMst.Tables("MstHinsyu").Select("TRIM_CD ='" & CStr(PI_dr("HIN_SYU_CD")).Trim & "'")
        End If

        ' The detail has three parallel sets of warehouse, size, unit weight, count, weight, price
        ' and amount, prefixed K_, Z_ and N_. Each set is copied straight from the row.
        l_struct.MEI_SEQ = PI_dr("MEI_SEQ")
        l_struct.LINE_NO = PI_dr("LINE_NO")
        l_struct.K_SOUKO_CD = CStr(PI_dr("K_SOUKO_CD")).Trim
        l_struct.Z_SOUKO_CD = CStr(PI_dr("Z_SOUKO_CD")).Trim
        l_struct.N_SOUKO_CD = CStr(PI_dr("N_SOUKO_CD")).Trim
        l_struct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        l_struct.K_SUNPOU_1 = PI_dr("K_SUNPOU_1")
        l_struct.K_SUNPOU_2 = PI_dr("K_SUNPOU_2")
        l_struct.K_SUNPOU_3 = PI_dr("K_SUNPOU_3")
        l_struct.K_SUNPOU_4 = PI_dr("K_SUNPOU_4")
        l_struct.Z_SUNPOU_1 = PI_dr("Z_SUNPOU_1")
        l_struct.Z_SUNPOU_2 = PI_dr("Z_SUNPOU_2")
        l_struct.Z_SUNPOU_3 = PI_dr("Z_SUNPOU_3")
        l_struct.Z_SUNPOU_4 = PI_dr("Z_SUNPOU_4")
        l_struct.N_SUNPOU_1 = PI_dr("N_SUNPOU_1")
        l_struct.N_SUNPOU_2 = PI_dr("N_SUNPOU_2")
        l_struct.N_SUNPOU_3 = PI_dr("N_SUNPOU_3")
        l_struct.N_SUNPOU_4 = PI_dr("N_SUNPOU_4")
        l_struct.K_TANI_JUR = PI_dr("K_TANI_JUR")
        l_struct.Z_TANI_JUR = PI_dr("Z_TANI_JUR")
        l_struct.N_TANI_JUR = PI_dr("N_TANI_JUR")
        l_struct.LOT_RENBAN = PI_dr("LOT_RENBAN")
        l_struct.LOT_NO = CStr(PI_dr("LOT_NO")).Trim
        l_struct.HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
        l_struct.KIKAKU = CStr(PI_dr("KIKAKU")).Trim
        l_struct.K_KOUSEI_INSU = PI_dr("K_KOUSEI_INSU")
        l_struct.K_INSU = PI_dr("K_INSU")
        l_struct.Z_INSU = PI_dr("Z_INSU")
        l_struct.N_INSU = PI_dr("N_INSU")
        l_struct.K_JUR = PI_dr("K_JUR")
        l_struct.Z_JUR = PI_dr("Z_JUR")
        l_struct.N_JUR = PI_dr("N_JUR")
        l_struct.TANI_NM = CStr(PI_dr("TANI_NM")).Trim
        l_struct.K_G_TANKA_KBN = CStr(PI_dr("K_G_TANKA_KBN")).Trim
        l_struct.Z_G_TANKA_KBN = CStr(PI_dr("Z_G_TANKA_KBN")).Trim
        l_struct.N_G_TANKA_KBN = CStr(PI_dr("N_G_TANKA_KBN")).Trim
        l_struct.K_TANKA = PI_dr("K_TANKA")
        l_struct.Z_TANKA = PI_dr("Z_TANKA")
        l_struct.N_TANKA = PI_dr("N_TANKA")
        l_struct.K_KIN = PI_dr("K_KIN")
        l_struct.Z_KIN = PI_dr("Z_KIN")
        l_struct.N_KIN = PI_dr("N_KIN")
        l_struct.BIKOU = CStr(PI_dr("BIKOU")).Trim
        l_struct.SIRSK_CD = CStr(PI_dr("SIRSK_CD")).Trim
        l_struct.CHECK_MK = PI_dr("CHECK_MK")
        l_struct.HIN_SYU_CD = CStr(PI_dr("HIN_SYU_CD")).Trim
        l_struct.HDATA_NO = PI_dr("HDATA_NO")
        l_struct.HTU_NO = CStr(PI_dr("HTU_NO")).Trim
        l_struct.RelayHtuMeiCnt = PI_dr("RelayHtuMeiCnt")
        ' Detail audit columns carry a Bd_ prefix so they do not clash with the header's TRK_YMD,
        ' MNT_YMD, CHG_YMD, INPMAN and CNTER in the same row. They use the same invariant date
        ' format as the header.
        l_struct.TRK_YMD = CDate(PI_dr("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        l_struct.MNT_YMD = CDate(PI_dr("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        l_struct.CHG_YMD = CDate(PI_dr("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        l_struct.INPMAN = CStr(PI_dr("Bd_INPMAN")).Trim
        l_struct.CNTER = PI_dr("Bd_CNTER")

        ' Only the first matching master row is used. A non-blank code must have at least one row
        ' in MstSouko, or indexing element 0 fails.
        If CStr(PI_dr("K_SOUKO_CD")).Trim <> "" Then
            l_struct.K_SOUKO_RM = CStr(k_Souko(0)("SOUKO_RM")).Trim
        End If
        If CStr(PI_dr("Z_SOUKO_CD")).Trim <> "" Then
            l_struct.Z_SOUKO_RM = CStr(r_Souko(0)("SOUKO_RM")).Trim
        End If
        If CStr(PI_dr("N_SOUKO_CD")).Trim <> "" Then
            l_struct.N_SOUKO_RM = CStr(n_Souko(0)("SOUKO_RM")).Trim
        End If
        ' The item-type name and its classification number both come from the same MstHinsyu row.
        If CStr(PI_dr("HIN_SYU_CD")).Trim <> "" Then
            l_struct.HIN_SYU_RM = CStr(r_HinSyu(0)("HIN_SYU_RM")).Trim
            l_struct.HIN_SYU_BNR = CInt(r_HinSyu(0)("HIN_SYU_BNR"))
        End If

        ' These item-master attributes are copied onto the detail so later processing can use the
        ' item's flags, cost prices and codes without another lookup. Flags and codes become
        ' Integer or trimmed String; prices, specific gravity and basis weight stay as the master
        ' row holds them.
        If CStr(PI_dr("HIN_CD")).Trim <> "" Then

            '-- 品名Mst --------------------------------------------------

            l_struct.Hin_JIGYOU_CD = CStr(r_Hin(0)("JIGYOU_CD")).Trim
            l_struct.Hin_LOT_FL = CInt(r_Hin(0)("LOT_FL"))
            l_struct.Hin_JUR_HSU_FL = CInt(r_Hin(0)("JUR_HSU_FL"))
            l_struct.Hin_SUR_HGEN_TNK_NUKI = r_Hin(0)("SUR_HGEN_TNK_NUKI")
            l_struct.Hin_JUR_HGEN_TNK_NUKI = r_Hin(0)("JUR_HGEN_TNK_NUKI")
            l_struct.Hin_SUR_ZAI_TNK = r_Hin(0)("SUR_ZAI_TNK")
            l_struct.Hin_JUR_ZAI_TNK = r_Hin(0)("JUR_ZAI_TNK")
            l_struct.Hin_ZAIKO_YOUHI = CInt(r_Hin(0)("ZAIKO_YOUHI"))
            l_struct.Hin_GENKA_HOU = CInt(r_Hin(0)("GENKA_HOU"))
            l_struct.Hin_SUR_KANRI_KBN = CInt(r_Hin(0)("SUR_KANRI_KBN"))
            l_struct.Hin_KNG_HSU_FL = CInt(r_Hin(0)("KNG_HSU_FL"))
            l_struct.Hin_KOUSYU_CD = CStr(r_Hin(0)("KOUSYU_CD")).Trim
            l_struct.Hin_KEIJOU_CD = CStr(r_Hin(0)("KEIJOU_CD")).Trim
            l_struct.Hin_KAZEI_SIRCD = CStr(r_Hin(0)("KAZEI_SIRCD")).Trim
            l_struct.Kei_JUR_KEI_FL = CInt(r_Hin(0)("JUR_KEI_FL"))

            l_struct.Kou_HIJYU = r_Hin(0)("HIJYU")
            l_struct.Hyo_METUKE = r_Hin(0)("METUKE")

            '-------------------------------------------------------------

        End If

        ' The supplier short name is filled only when the detail has a supplier code. Otherwise it
        ' keeps its value from Initialize.
        If CStr(PI_dr("SIRSK_CD")).Trim <> "" Then

            '-- 仕入先Mst ------------------------------------------------

            l_struct.SIRSK_RM = CStr(r_Sir(0)("SIRSK_RM")).Trim

            '------------------------------------------------------------

        End If

        ' The header keeps the highest MEI_SEQ seen. For example, details with 3, 1 and 5 leave
        ' Max_MEI_SEQ at 5, assuming it started below 3.
        If PO_Struct.Max_MEI_SEQ < l_struct.MEI_SEQ Then PO_Struct.Max_MEI_SEQ = l_struct.MEI_SEQ
        PO_Struct.Bd.Add(l_struct)

    End Sub

#End Region

#Region "パブリックメソッド"


    ''' <summary>
    ''' 製品単位で入力　Ｊ（コミット＆ロールバック処理なし）
    ''' </summary>
    ''' <param name="PI_MntYmd">最終更新日時</param>
    ''' <param name="PI_CanCommit">個別にロールバックを行う呼び出しの際にはTrue 外側でロールバックを行い、呼び出す場合 False</param>
    ''' <param name="PI_HdList"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PO_SaiWrnMsg"></param>
    ''' <param name="PI_AutoUpdate_JyuSyukkaFl">受出荷日と受出荷済フラグを自動更新するの値 True:自動更新する False:自動更新しない </param>
    ''' <returns>0:正常終了 0以外:異常終了  </returns>
    ''' <remarks></remarks>
    Public Function WriteFromList(ByRef PI_HdList As List(Of CLS_D61_Prd.gtypPrdHd) _
                                , ByVal PI_MntYmd As String _
                                , ByVal PI_CanCommit As Boolean _
                                , ByRef PO_ErrMsg As String _
                                , ByRef PO_SaiWrnMsg As String _
                                , Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True _
                               ) As Integer

        ' -255 is the failure result. It is returned unless the code reaches the success
        ' assignment or passes a -150 or -100 back from a called routine.
        Dim ret As Integer = -255
        Dim RtnVal As Integer
        Dim IsTransStart As Boolean = False ' ※トランザクション開始フラグ

        Try
            PO_ErrMsg = ""

            ' A Nothing or empty list counts as success, and no transaction is opened.
            If PI_HdList Is Nothing Then
                ret = 0
                Exit Try
            End If
            If PI_HdList.Count = 0 Then
                ret = 0
                Exit Try
            End If

            ' With PI_CanCommit True this method owns the transaction. With False, the caller's
            ' transaction is used, and commit and rollback are left to the caller.
            If PI_CanCommit Then
                'トランザクション開始
                If Me.m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    IsTransStart = True
                End If
            End If

            ' Headers are processed in list order and the first failure stops the loop. Headers
            ' whose KousinSiji matches none of Add, Upd or Del are skipped.
            For ii As Integer = 0 To PI_HdList.Count - 1
                Select Case PI_HdList(ii).KousinSiji
                    Case CLS_D61_Prd.enmKouSiji.Add
                        ' Each routine is passed False for its own commit flag, so all writes stay
                        ' inside the single transaction managed here or by the caller.
                        RtnVal = Me.InsertOneDenpyo(PI_HdList(ii), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, PI_AutoUpdate_JyuSyukkaFl)

                        ' Any nonzero insert result stops the loop and returns -255, not the
                        ' insert's own code.
                        If RtnVal <> 0 Then Exit Try

                    Case CLS_D61_Prd.enmKouSiji.Upd
                        ' A header whose DEN_NO equals 999999999 goes to
                        ' UpdateOneDenpyo_IkkatuZei; every other header goes to UpdateOneDenpyo.
                        If PI_HdList(ii).DEN_NO = 999999999 Then
                            RtnVal = Me.UpdateOneDenpyo_IkkatuZei(PI_HdList(ii), PI_MntYmd, False, PO_ErrMsg, True)
                            ' Only -150 and -100 are passed back as they are. For example, -150
                            ' returns -150, while -3 returns -255 with whatever message the
                            ' routine put in PO_ErrMsg.
                            If RtnVal = -150 OrElse RtnVal = -100 Then
                                ret = RtnVal
                                Exit Try
                            ElseIf RtnVal <> 0 Then
                                Exit Try
                            End If
                        Else
                            RtnVal = Me.UpdateOneDenpyo(PI_HdList(ii), PI_MntYmd, False, PO_ErrMsg, PI_AutoUpdate_JyuSyukkaFl, False, True)
                            If RtnVal = -150 OrElse RtnVal = -100 Then
                                ret = RtnVal
                                Exit Try
                            ElseIf RtnVal <> 0 Then
                                Exit Try
                            End If
                        End If

                    Case CLS_D61_Prd.enmKouSiji.Del
                        ' Delete failures are treated the same way as update failures: -150 and
                        ' -100 are passed back and other nonzero results become -255.
                        RtnVal = Me.DeleteOneDenpyo(PI_HdList(ii), PI_MntYmd, False, PO_ErrMsg, PI_AutoUpdate_JyuSyukkaFl)
                        If RtnVal = -150 OrElse RtnVal = -100 Then
                            ret = RtnVal
                            Exit Try
                        ElseIf RtnVal <> 0 Then
                            Exit Try
                        End If

                End Select

            Next

            ' IsTransStart is cleared only after a successful commit, so the Finally block does
            ' not roll back committed work. A failed commit leaves the flag set, and the
            ' transaction is then rolled back.
            If PI_CanCommit Then
                'コミット
                If Me.m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションのコミットに失敗しました。"
                    Exit Try
                End If
                IsTransStart = False
            End If

            ret = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message adds this class and
            ' method name to the exception text. ret stays -255.
            Dim NowSt As New System.Diagnostics.StackTrace
            Dim NowSf As System.Diagnostics.StackFrame = NowSt.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & NowSf.GetMethod.ReflectedType.ToString & vbCrLf & NowSf.GetMethod.Name
        Finally
            ' Rollback runs here for every early Exit Try and every exception after the
            ' transaction began. Its result is not checked and does not change ret or PO_ErrMsg.
            If PI_CanCommit Then
                If IsTransStart Then
                    '開始したトランザクションのロールバック
                    Me.m_Com01.RollBack()
                    IsTransStart = False
                End If
            End If
        End Try

        Return ret
    End Function

#End Region


End Class
