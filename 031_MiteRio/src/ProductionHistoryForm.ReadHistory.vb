Option Explicit On

Imports System.Text
Imports System.Data.SqlClient

Partial Public Class ProductionHistoryForm
    Inherits FRM_COM01_001

#Region "読込処理"

    '*-------------------------------------------------------------------------------
    '*　機能：生産データヘッダ履歴（DR61_PRD_HD_LOG）を明細履歴とともに読み込み、m_Rirekiへ追加する
    '*  引数：PI_DataNo：データNo
    '*　　　：PO_ErrMsg：エラーメッセージ
    '*　　　：PI_DelOnly：True=削除ログのみ読み込む（生産データヘッダが削除済みの場合）
    '*  戻値：0:正常、15:データなし、-255:異常
    '*  備考：更新日時の古い順に追加する
    '*-------------------------------------------------------------------------------
    Private Function Read_DR61_PRD_HD_LOG(ByVal PI_DataNo As Integer,
                                          ByRef PO_ErrMsg As String,
                                          ByVal PI_DelOnly As Boolean) As Integer

        ' RtnCd starts at -255, so every Exit Try and every caught exception returns the error
        ' code. Only a full pass through the loop sets it to 0.
        Dim RtnCd As Integer = -255
        Dim ErrCd As Com01Def.Com01Err
        Dim ds As DataSet = Nothing
        Dim OneHd As HeaderRecord = Nothing

        Try
            PO_ErrMsg = ""

            Dim Params As New List(Of SqlParameter)
            Params.Add(New SqlParameter("@KAISYA_CD", gstrKaiCd))
            Params.Add(New SqlParameter("@DATA_NO", PI_DataNo))
            ' The extra @LOG_FL parameter is paired with the "PH.LOG_FL = @LOG_FL" condition that
            ' MakeSqlReadHd adds for the same flag. Both must key on PI_DelOnly, or the query
            ' refers to a parameter that was never bound.
            If PI_DelOnly = True Then
                Params.Add(New SqlParameter("@LOG_FL", CInt(FKDef.genmLogKbn.Delete)))
            End If

            ds = New DataSet
            ' MakeSqlReadHd(True, ...) reads the log table with ORDER BY MNT_YMD, so the loop
            ' below appends header versions to m_Rireki oldest first.
            ErrCd = gcnnMain.ExecuteAdapter(MakeSqlReadHd(True, PI_DelOnly), ds, "", Params.ToArray)
            If ErrCd <> Com01Def.Com01Err.Ok Then
                ' An Inv result is returned as 15 with an empty message, so the caller can tell
                ' "no history" apart from a failure, which returns -255 with a message.
                If ErrCd = Com01Def.Com01Err.Inv Then
                    RtnCd = 15
                Else
                    PO_ErrMsg = "生産データヘッダ履歴の読み込みに失敗しました。" & vbCrLf &
                                "（生産データヘッダ履歴　データNo[" & CStr(PI_DataNo) & "]）"
                End If
                Exit Try
            End If

            ' Each row is one logged version of the header, and its body rows are read before it
            ' is appended. If a body read fails partway, the versions already appended stay in
            ' m_Rireki, while the failing version and all later ones are left out.
            For Each dr As DataRow In ds.Tables(0).Rows
                ' SetToStructHd gives OneHd a new, empty Bd list on every pass, so body rows from
                ' the previous version never carry over into this one.
                Call SetToStructHd(dr, OneHd)
                ' 明細履歴はヘッダ履歴と同じ更新日時で書かれている
                If Read_DR62_PRD_BD_LOG(OneHd, dr.Item("MNT_YMD"), PO_ErrMsg) < 0 Then Exit Try
                ' ReadBd returns 15 when a version has no body rows. That value is not negative,
                ' so the header is still appended, with an empty Bd.
                m_Rireki.Add(OneHd)
            Next

            RtnCd = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message names the class and method in which the
            ' exception was caught.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' Disposing in Finally covers the normal path, the Exit Try paths and the exception
            ' path alike.
            If ds IsNot Nothing Then
                ds.Dispose()
                ds = Nothing
            End If
        End Try

        Return RtnCd

    End Function

    '*-------------------------------------------------------------------------------
    '*　機能：生産データボディ履歴（DR62_PRD_BD_LOG）を読み込み、P_OneHd.Bdへ追加する
    '*  引数：P_OneHd：ヘッダ履歴
    '*　　　：PI_MntYmd：ヘッダ履歴の更新日時（DBの値のまま）
    '*　　　：PO_ErrMsg：エラーメッセージ
    '*  戻値：0:正常、15:データなし、-255:異常
    '*-------------------------------------------------------------------------------
    Private Function Read_DR62_PRD_BD_LOG(ByRef P_OneHd As HeaderRecord,
                                          ByVal PI_MntYmd As Object,
                                          ByRef PO_ErrMsg As String) As Integer

        Dim Params As New List(Of SqlParameter)
        Params.Add(New SqlParameter("@KAISYA_CD", gstrKaiCd))
        Params.Add(New SqlParameter("@DATA_NO", P_OneHd.DATA_NO))
        ' The raw database value is bound here, not OneHd.MNT_YMD. That string is cut to whole
        ' seconds, so matching on it would miss body rows whose stored time has a fractional
        ' second.
        Params.Add(New SqlParameter("@MNT_YMD", PI_MntYmd))

        ' MakeSqlReadBd(True) filters on @MNT_YMD as well as company and data number, so all three
        ' parameters above are required.
        Return ReadBd(MakeSqlReadBd(True), Params.ToArray, P_OneHd, PO_ErrMsg)

    End Function

    '*-------------------------------------------------------------------------------
    '*　機能：生産データヘッダ（D61_PRD_HD、確定分）を明細とともに読み込み、m_Rirekiの最後へ追加する
    '*  引数：PI_DataNo：データNo
    '*　　　：PO_ErrMsg：エラーメッセージ
    '*  戻値：0:正常、15:データなし、-255:異常
    '*  備考：LOG_FLは0（現在）
    '*-------------------------------------------------------------------------------
    Private Function Read_D61_PRD_HD(ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' As in Read_DR61_PRD_HD_LOG, -255 stands until the header and its body have both been
        ' read and appended.
        Dim RtnCd As Integer = -255
        Dim ErrCd As Com01Def.Com01Err
        Dim ds As DataSet = Nothing
        Dim OneHd As HeaderRecord = Nothing

        Try
            PO_ErrMsg = ""

            Dim Params As New List(Of SqlParameter)
            Params.Add(New SqlParameter("@KAISYA_CD", gstrKaiCd))
            Params.Add(New SqlParameter("@DATA_NO", PI_DataNo))

            ds = New DataSet
            ' With (False, False) the query reads the current table, with no LOG_FL filter and no
            ' ORDER BY. The SQL supplies LOG_FL as a constant 0 so that SetToStructHd can read the
            ' column.
            ErrCd = gcnnMain.ExecuteAdapter(MakeSqlReadHd(False, False), ds, "", Params.ToArray)
            If ErrCd <> Com01Def.Com01Err.Ok Then
                If ErrCd = Com01Def.Com01Err.Inv Then
                    RtnCd = 15
                Else
                    PO_ErrMsg = "生産データヘッダの読み込みに失敗しました。" & vbCrLf &
                                "（生産データヘッダ　データNo[" & CStr(PI_DataNo) & "]）"
                End If
                Exit Try
            End If

            ' Only the first returned row is used. When ExecuteAdapter reports Inv, the Exit Try
            ' above means this line is never reached.
            Call SetToStructHd(ds.Tables(0).Rows(0), OneHd)

            '明細
            Dim BdParams As New List(Of SqlParameter)
            BdParams.Add(New SqlParameter("@KAISYA_CD", gstrKaiCd))
            BdParams.Add(New SqlParameter("@DATA_NO", PI_DataNo))
            ' The current-body SQL has no @MNT_YMD condition, so only company and data number are
            ' bound. A result of 15 (no body rows) is not negative, so the header is still
            ' appended.
            If ReadBd(MakeSqlReadBd(False), BdParams.ToArray, OneHd, PO_ErrMsg) < 0 Then Exit Try

            ' Appending places the current header after whatever m_Rireki already holds.
            m_Rireki.Add(OneHd)

            RtnCd = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If ds IsNot Nothing Then
                ds.Dispose()
                ds = Nothing
            End If
        End Try

        Return RtnCd

    End Function

    '*-------------------------------------------------------------------------------
    '*　機能：明細を読み込み、P_OneHd.Bdへ追加する（D62_PRD_BD / DR62_PRD_BD_LOG 共通）
    '*  戻値：0:正常、15:データなし、-255:異常
    '*-------------------------------------------------------------------------------
    Private Function ReadBd(ByVal PI_Sql As String,
                            ByVal PI_Params() As SqlParameter,
                            ByRef P_OneHd As HeaderRecord,
                            ByRef PO_ErrMsg As String) As Integer

        ' ReadBd is shared by the log and current body reads. The caller supplies the SQL and a
        ' parameter array that must match that SQL's placeholders.
        Dim RtnCd As Integer = -255
        Dim ErrCd As Com01Def.Com01Err
        Dim ds As DataSet = Nothing
        Dim OneBd As BodyRecord = Nothing

        Try
            PO_ErrMsg = ""

            ds = New DataSet
            ErrCd = gcnnMain.ExecuteAdapter(PI_Sql, ds, "", PI_Params)
            If ErrCd <> Com01Def.Com01Err.Ok Then
                If ErrCd = Com01Def.Com01Err.Inv Then
                    ' Here 15 means no body rows were found. Both callers test only for a negative
                    ' result, so 15 counts as success for them.
                    RtnCd = 15
                Else
                    PO_ErrMsg = "生産データボディの読み込みに失敗しました。" & vbCrLf &
                                "（生産データボディ　データNo[" & CStr(P_OneHd.DATA_NO) & "]）"
                End If
                Exit Try
            End If

            ' Rows arrive ordered by LINE_NO from MakeSqlReadBd, so P_OneHd.Bd keeps line-number
            ' order.
            For Each dr As DataRow In ds.Tables(0).Rows
                Call SetToStructBd(dr, OneBd)
                P_OneHd.Bd.Add(OneBd)
            Next

            RtnCd = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If ds IsNot Nothing Then
                ds.Dispose()
                ds = Nothing
            End If
        End Try

        Return RtnCd

    End Function

    '*-------------------------------------------------------------------------------
    '*　機能：ヘッダ読込SQL（@KAISYA_CD, @DATA_NO[, @LOG_FL]）
    '*  引数：PI_IsLog：True=DR61_PRD_HD_LOG、False=D61_PRD_HD
    '*　　　：PI_DelOnly：True=削除ログのみ
    '*-------------------------------------------------------------------------------
    Private Function MakeSqlReadHd(ByVal PI_IsLog As Boolean, ByVal PI_DelOnly As Boolean) As String

        Dim Sql As New StringBuilder

        ' PH.* returns every stored header column, and the aliases below add display names taken
        ' from the master tables.
        Sql.AppendLine("SELECT ")
        Sql.AppendLine(" PH.*, ")
        If PI_IsLog = False Then
            ' D61_PRD_HD gets a constant LOG_FL of 0, so both header tables yield the same column
            ' set for SetToStructHd. The log table supplies its own LOG_FL through PH.*.
            Sql.AppendLine(" 0 AS LOG_FL, ")
        End If
        ' ISNULL turns a LEFT JOIN miss into '' or 0. Without it the row would hold DBNull, which
        ' the CStr and CInt conversions in SetToStructHd reject.
        Sql.AppendLine(" ISNULL(HN.HIN_NM, '') AS KANSEIHIN_NM1, ")
        Sql.AppendLine(" ISNULL(HN.HIN_NM2, '') AS KANSEIHIN_NM2, ")
        Sql.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
        Sql.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
        Sql.AppendLine(" ISNULL(SO.SOUKO_RM, '') AS SOUKO_RM, ")
        ' The line number is taken from the order body row matched on JDATA_NO and JMEI_SEQ, and
        ' is 0 when no such row exists.
        Sql.AppendLine(" ISNULL(JB.LINE_NO, 0) AS JYU_LINE_NO, ")
        Sql.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")
        Sql.AppendLine("FROM ")
        If PI_IsLog Then
            Sql.AppendLine(" DR61_PRD_HD_LOG AS PH ")
        Else
            Sql.AppendLine(" D61_PRD_HD AS PH ")
        End If
        ' Every join is a LEFT JOIN, so a header is still returned when its master or order rows
        ' are missing; only the looked-up names come back empty.
        Sql.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
        Sql.AppendLine("   HN.KAISYA_CD = PH.KAISYA_CD AND HN.HIN_CD = PH.KANSEIHIN_CD ")
        Sql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        Sql.AppendLine("   TN.KAISYA_CD = PH.KAISYA_CD AND TN.TAN_CD = PH.TAN_CD ")
        Sql.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
        Sql.AppendLine("   TN2.KAISYA_CD = PH.KAISYA_CD AND TN2.TAN_CD = PH.INPMAN ")
        Sql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        Sql.AppendLine("   JG.KAISYA_CD = PH.KAISYA_CD AND JG.JIGYOU_CD = PH.JIGYOU_CD ")
        Sql.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
        Sql.AppendLine("   SO.KAISYA_CD = PH.KAISYA_CD AND SO.SOUKO_CD = PH.SOUKO_CD ")
        Sql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
        Sql.AppendLine("   JB.KAISYA_CD = PH.KAISYA_CD AND JB.JDATA_NO = PH.JDATA_NO AND JB.JMEI_SEQ = PH.JMEI_SEQ ")
        Sql.AppendLine("WHERE ")
        Sql.AppendLine(" PH.KAISYA_CD = @KAISYA_CD AND ")
        ' Each optional condition ends in AND before the fixed DATA_NO condition, so the WHERE
        ' clause stays valid whether or not the LOG_FL filter is included.
        If PI_DelOnly Then
            Sql.AppendLine(" PH.LOG_FL = @LOG_FL AND ")
        End If
        Sql.AppendLine(" PH.DATA_NO = @DATA_NO ")
        ' Only the log query is ordered. The current-table query is read for its first row only.
        If PI_IsLog Then
            Sql.AppendLine("ORDER BY ")
            Sql.AppendLine(" PH.MNT_YMD ")
        End If

        Return Sql.ToString

    End Function

    '*-------------------------------------------------------------------------------
    '*　機能：明細読込SQL（@KAISYA_CD, @DATA_NO[, @MNT_YMD]）
    '*  引数：PI_IsLog：True=DR62_PRD_BD_LOG（ヘッダ履歴と同じ更新日時の分）、False=D62_PRD_BD
    '*-------------------------------------------------------------------------------
    Private Function MakeSqlReadBd(ByVal PI_IsLog As Boolean) As String

        Dim Sql As New StringBuilder

        Sql.AppendLine("SELECT ")
        Sql.AppendLine(" PB.*, ")
        ' The warehouse master is joined three times, under three aliases, so that each of the
        ' three warehouse codes on a body row gets its own short name.
        Sql.AppendLine(" ISNULL(ZS.SOUKO_RM, '') AS Z_SOUKO_RM, ")
        Sql.AppendLine(" ISNULL(KS.SOUKO_RM, '') AS K_SOUKO_RM, ")
        Sql.AppendLine(" ISNULL(NS.SOUKO_RM, '') AS N_SOUKO_RM, ")
        Sql.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
        Sql.AppendLine(" ISNULL(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM ")
        Sql.AppendLine("FROM ")
        If PI_IsLog Then
            Sql.AppendLine(" DR62_PRD_BD_LOG AS PB ")
        Else
            Sql.AppendLine(" D62_PRD_BD AS PB ")
        End If
        Sql.AppendLine(" LEFT JOIN M50_SOUKO AS ZS ON ")
        Sql.AppendLine("   ZS.KAISYA_CD = PB.KAISYA_CD AND ZS.SOUKO_CD = PB.Z_SOUKO_CD ")
        Sql.AppendLine(" LEFT JOIN M50_SOUKO AS KS ON ")
        Sql.AppendLine("   KS.KAISYA_CD = PB.KAISYA_CD AND KS.SOUKO_CD = PB.K_SOUKO_CD ")
        Sql.AppendLine(" LEFT JOIN M50_SOUKO AS NS ON ")
        Sql.AppendLine("   NS.KAISYA_CD = PB.KAISYA_CD AND NS.SOUKO_CD = PB.N_SOUKO_CD ")
        Sql.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
        Sql.AppendLine("   SR.KAISYA_CD = PB.KAISYA_CD AND SR.SIRSK_CD = PB.SIRSK_CD ")
        Sql.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
        Sql.AppendLine("   HNS.KAISYA_CD = PB.KAISYA_CD AND HNS.HIN_SYU_CD = PB.HIN_SYU_CD ")
        Sql.AppendLine("WHERE ")
        Sql.AppendLine(" PB.KAISYA_CD = @KAISYA_CD AND ")
        ' Equality on MNT_YMD ties log body rows to the header version stored with that same
        ' update time.
        If PI_IsLog Then
            Sql.AppendLine(" PB.MNT_YMD = @MNT_YMD AND ")
        End If
        Sql.AppendLine(" PB.DATA_NO = @DATA_NO ")
        ' Ordering by LINE_NO sets the order in which ReadBd appends rows to Bd.
        Sql.AppendLine("ORDER BY ")
        Sql.AppendLine(" PB.LINE_NO ")

        Return Sql.ToString

    End Function

#End Region

    '*-------------------------------------------------------------------------------
    '*　機能：データ行からヘッダ構造体へ置き換え（明細リストは空で作成）
    '*  引数：PI_dr：データ行
    '*　　　：PO_Struct：Struct
    '*-------------------------------------------------------------------------------
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As HeaderRecord)

        ' Strings are trimmed for the same reason as in SetToStructBd: CompareDataList must not see
        ' padding as a change.
        With PO_Struct
            .KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD")).Trim
            .DATA_NO = CInt(PI_dr.Item("DATA_NO"))
            .DEN_NO = CInt(PI_dr.Item("DEN_NO"))
            .KANSEIHIN_CD = CStr(PI_dr.Item("KANSEIHIN_CD")).Trim
            .KANSEIHIN_NM1 = CStr(PI_dr.Item("KANSEIHIN_NM1")).Trim
            .KANSEIHIN_NM2 = CStr(PI_dr.Item("KANSEIHIN_NM2")).Trim
            .DEN_YMD = CStr(PI_dr.Item("DEN_YMD")).Trim
            .TAN_CD = CStr(PI_dr.Item("TAN_CD")).Trim
            .TAN_RM = CStr(PI_dr.Item("TAN_RM")).Trim
            .JIGYOU_RM = CStr(PI_dr.Item("JIGYOU_RM")).Trim
            ' MEMO is the only string field here that is not trimmed, so its spacing is kept
            ' exactly as stored.
            .MEMO = CStr(PI_dr.Item("MEMO"))
            .JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim
            .JYU_LINE_NO = CInt(PI_dr.Item("JYU_LINE_NO"))
            .PRD_STATE = CType(CInt(PI_dr.Item("PRD_STATE")), FKDef.genmPrdState)
            .YOTEI_YMD = CStr(PI_dr.Item("YOTEI_YMD")).Trim
            .START_YMD = CStr(PI_dr.Item("START_YMD")).Trim
            .END_YMD = CStr(PI_dr.Item("END_YMD")).Trim
            .SOUKO_CD = CStr(PI_dr.Item("SOUKO_CD")).Trim
            .SOUKO_RM = CStr(PI_dr.Item("SOUKO_RM")).Trim
            .Hd_LOT_NO = CStr(PI_dr.Item("LOT_NO")).Trim
            .Hd_LOT_RENBAN = CInt(PI_dr.Item("LOT_RENBAN"))
            .Hd_KIN = CDec(PI_dr.Item("KIN"))
            .Hd_SUNPOU_1 = CDec(PI_dr.Item("SUNPOU_1"))
            .Hd_SUNPOU_2 = CDec(PI_dr.Item("SUNPOU_2"))
            .Hd_SUNPOU_3 = CDec(PI_dr.Item("SUNPOU_3"))
            .Hd_SUNPOU_4 = CDec(PI_dr.Item("SUNPOU_4"))
            .Hd_TANI_JUR = CDec(PI_dr.Item("TANI_JUR"))
            .Hd_INSU = CDec(PI_dr.Item("INSU"))
            .Hd_JUR = CDec(PI_dr.Item("JUR"))
            .Hd_TANKA_INSU = CDec(PI_dr.Item("SUR_TANKA"))
            .Hd_TANKA_JUR = CDec(PI_dr.Item("JUR_TANKA"))
            ' Log rows carry their stored log kind here; current rows carry the constant 0
            ' supplied by the SQL.
            .LOG_FL = CType(CInt(PI_dr.Item("LOG_FL")), FKDef.genmLogKbn)
            .MNT_PG_ID = CStr(PI_dr.Item("MNT_PG_ID")).Trim
            .MNT_PC_NM = CStr(PI_dr.Item("MNT_PC_NM")).Trim
            ' InvariantInfo keeps the separators fixed whatever the PC's culture is. The format
            ' has no fractional seconds, so two versions written within the same second give equal
            ' strings.
            .MNT_YMD = CDate(PI_dr.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .INPMAN = CStr(PI_dr.Item("INPMAN")).Trim
            .INPMAN_RM = CStr(PI_dr.Item("INPMAN_RM")).Trim
            .CNTER = CInt(PI_dr.Item("CNTER"))
            ' Each header gets its own new list, so the body readers append to an empty one.
            .Bd = New List(Of BodyRecord)
        End With

    End Sub

End Class
