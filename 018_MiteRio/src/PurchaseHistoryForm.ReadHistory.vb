' Loads processing data for this form into the shared list m_Rireki. It reads either every logged
' version of one data number from DR65/DR67/DR66, or the current version from D65/D67/D66. Each
' header reader builds a joined SELECT, runs it through gcnnMain.ExecuteAdapter and maps rows with
' SetToStructHd. It then calls its body reader before its material reader, so each header's Bd and
' Zai lists and quantity totals are filled before the header is appended to m_Rireki. Every reader
' starts its result at -255, sets 0 only after a full read, returns 15 when ExecuteAdapter reports
' Inv, clears PO_ErrMsg on entry and disposes its DataSet in Finally.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win


Partial Public Class PurchaseHistoryForm
    Inherits FRM_COM01_001

    '============================================================================
    '   Class変数定義
    '============================================================================

    '----------------------------------------------------------------------------
    '   読込 DR65_KAKOU_HD_LOG
    '
    '           引数  I:加工データNO  O:エラーメッセージ  I:削除履歴のみ読込むか？（省略可）
    '           戻値  0:正常  0以外:異常
    '----------------------------------------------------------------------------
    Private Function Read_DR65_KAKOU_HD_LOG(ByVal PI_DataNo As Integer,
                                            ByRef PO_ErrMsg As String,
                                            Optional ByVal PI_DelOnly As Boolean = False) As Integer

        'mod start 20091209
        Read_DR65_KAKOU_HD_LOG = -255

        ' OneHd is declared once, before the row loop. For each DR65 row it is filled by
        ' SetToStructHd and then passed ByRef to the body and material readers, which add their
        ' lists and totals into it.
        Dim OneHd As New HeaderRecord
        Dim OP_sql As New System.Text.StringBuilder
        Dim DR65_ds As DataSet = Nothing
        Dim rtn As Com01Def.Com01Err

        Try
            '初期化
            PO_ErrMsg = ""

            '加工履歴データヘッダーを読込む
            OP_sql.Length = 0
            ' LEFT JOINs keep a log header even when its M68, M29 or M20 master row is missing.
            ' ISNULL then returns those name columns as empty strings instead of NULL. M29 is
            ' joined twice: once on TAN_CD for TAN_RM and once on INPMAN for INPMAN_RM.
            OP_sql.AppendLine("SELECT ")
            OP_sql.AppendLine(" DR65.*, ")
            OP_sql.AppendLine(" ISNULL(M68.KAKOUSYU_NM, '') AS KAKOUSYU_NM, ")
            OP_sql.AppendLine(" ISNULL(M29.TAN_RM, '') AS TAN_RM, ")
            OP_sql.AppendLine(" ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM, ")
            OP_sql.AppendLine(" ISNULL(M29_2.TAN_RM, '') AS INPMAN_RM ")
            OP_sql.AppendLine("FROM ")
            OP_sql.AppendLine(" DR65_KAKOU_HD_LOG AS DR65 ")
            OP_sql.AppendLine(" LEFT JOIN M68_KAKOUSYU AS M68 ON ")
            OP_sql.AppendLine("   M68.KAKOUSYU_CD = DR65.KAKOUSYU_CD AND ")
            ' Single quotes in the company code are doubled so the value stays inside its SQL
            ' string literal. The same Replace wraps every text value embedded in the queries of
            ' this file.
            OP_sql.AppendLine("   M68.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
            OP_sql.AppendLine("   M29.TAN_CD = DR65.TAN_CD AND ")
            OP_sql.AppendLine("   M29.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
            OP_sql.AppendLine("   M20.JIGYOU_CD = DR65.JIGYOU_CD AND ")
            OP_sql.AppendLine("   M20.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine(" LEFT JOIN M29_TANTO AS M29_2 ON ")
            OP_sql.AppendLine("   M29_2.TAN_CD = DR65.INPMAN AND ")
            OP_sql.AppendLine("   M29_2.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine("WHERE ")
            ' PI_DataNo is an Integer, so it is concatenated without quotes.
            OP_sql.AppendLine(" DR65.DATA_NO = " & PI_DataNo & " AND ")
            ' With PI_DelOnly set, only log rows whose LOG_FL is 4 are returned. The default,
            ' False, returns every logged row of the data number.
            If PI_DelOnly Then
                OP_sql.AppendLine(" DR65.LOG_FL = " & 4 & " AND ")
            End If
            OP_sql.AppendLine(" DR65.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            ' Rows come back in ascending MNT_YMD order, and the loop appends them to m_Rireki in
            ' that same order.
            OP_sql.AppendLine("ORDER BY ")
            OP_sql.AppendLine(" DR65.MNT_YMD ")


            DR65_ds = New DataSet

            '実行
            rtn = gcnnMain.ExecuteAdapter(OP_sql.ToString, DR65_ds, "")
            ' Inv maps to result 15 with no message. Any other non-Ok result keeps -255 and sets
            ' PO_ErrMsg.
            If rtn <> Com01Def.Com01Err.Ok Then
                If rtn = Com01Def.Com01Err.Inv Then
                    Read_DR65_KAKOU_HD_LOG = 15
                    Exit Function
                Else
                    PO_ErrMsg = "加工履歴データヘッダの読み込みに失敗しました。"
                    Exit Function
                End If
            End If

            ' When no row matches, the loop does nothing, the result is 0 and m_Rireki is left
            ' unchanged.
            For i As Integer = 0 To DR65_ds.Tables(0).Rows.Count - 1
                SetToStructHd(DR65_ds.Tables(0).Rows(i), OneHd)

                ' Both child readers match on this header's DATA_NO, MNT_YMD and KAISYA_CD, so
                ' each logged version receives only its own lines. Only a negative result leaves
                ' the loop, with -255 kept. A 15 from a child reader is not negative, so reading
                ' continues.
                If Read_DR67_KAKOU_BD_LOG(OneHd, PO_ErrMsg) < 0 Then Exit Function
                If Read_DR66_KAKOU_ZAI_LOG(OneHd, PO_ErrMsg) < 0 Then Exit Function
                ' The header is appended only after its Bd and Zai lists and totals have been
                ' filled.
                m_Rireki.Add(OneHd)
            Next

            ' 0 is set only after every header row has been processed. An exit or exception before
            ' this point leaves -255.
            Read_DR65_KAKOU_HD_LOG = 0

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame. After the exception text and a blank line
            ' (two CR LF pairs), the message adds the declaring type and the method name on
            ' separate lines.
            Dim fileinfo As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        fileinfo.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                        fileinfo.GetMethod.Name

        Finally
            Try
                ' The inner Try swallows any error from Dispose, so cleanup cannot replace the
                ' result or message already set.
                If IsNothing(DR65_ds) = False Then DR65_ds.Dispose() : DR65_ds = Nothing

            Catch ex As Exception
            End Try
        End Try
        'mod end 20091209

    End Function

    '----------------------------------------------------------------------------
    '   読込 DR66_KAKOU_ZI_LOG
    '
    '           引数  I/O:指定加工データヘッダvalues  O:エラーメッセージ
    '           戻値  0:正常  0以外:異常
    '----------------------------------------------------------------------------
    Private Function Read_DR66_KAKOU_ZAI_LOG(ByRef P_OneHd As HeaderRecord,
                                            ByRef PO_ErrMsg As String) As Integer

        'mod start 20091209
        Read_DR66_KAKOU_ZAI_LOG = -255

        ' Reads the material rows of one logged header into P_OneHd.Zai. Each row's INSU and JUR
        ' are added into ZAI_INSU_Sum and ZAI_JUR_Sum. P_OneHd is ByRef, so the caller sees the
        ' filled list and totals.
        Dim OneZai As New ProcessingMaterial
        Dim OP_sql As New System.Text.StringBuilder
        Dim DR66_ds As DataSet = Nothing
        Dim rtn As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            '加工履歴データ材料を読込む
            OP_sql.Length = 0
            ' M50 is left-joined for SOUKO_RM, which is empty when SOUKO_CD has no master row.
            OP_sql.AppendLine("SELECT ")
            OP_sql.AppendLine(" DR66.*, ")
            OP_sql.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM ")
            OP_sql.AppendLine("FROM ")
            OP_sql.AppendLine(" DR66_KAKOU_ZI_LOG AS DR66 ")
            OP_sql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            OP_sql.AppendLine("   M50.SOUKO_CD = DR66.SOUKO_CD AND ")
            OP_sql.AppendLine("   M50.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine("WHERE ")
            ' The key comes from the header row itself, including its MNT_YMD and KAISYA_CD.
            ' Material rows of other logged versions with the same DATA_NO are therefore excluded.
            OP_sql.AppendLine(" DR66.DATA_NO = " & P_OneHd.DATA_NO & " AND ")
            OP_sql.AppendLine(" DR66.MNT_YMD = '" & Replace(P_OneHd.MNT_YMD, "'", "''") & "' AND ")
            OP_sql.AppendLine(" DR66.KAISYA_CD = '" & Replace(P_OneHd.KAISYA_CD, "'", "''") & "' ")
            ' MEI_SEQ order is the order in which rows are appended to Zai.
            OP_sql.AppendLine("ORDER BY ")
            OP_sql.AppendLine(" DR66.MEI_SEQ ")

            DR66_ds = New DataSet

            rtn = gcnnMain.ExecuteAdapter(OP_sql.ToString, DR66_ds, "")
            ' Each reader has its own failure message, so PO_ErrMsg shows which table failed to
            ' load.
            If rtn <> Com01Def.Com01Err.Ok Then
                If rtn = Com01Def.Com01Err.Inv Then
                    Read_DR66_KAKOU_ZAI_LOG = 15
                    Exit Function
                Else
                    PO_ErrMsg = "加工履歴データ材料の読み込みに失敗しました。"
                    Exit Function
                End If
            End If

            ' With no material rows, the result is 0 and Zai and both ZAI totals keep their
            ' incoming values.
            For i As Integer = 0 To DR66_ds.Tables(0).Rows.Count - 1
                SetToStructZai(DR66_ds.Tables(0).Rows(i), OneZai)

                ' Totals add onto whatever P_OneHd already holds. Starting from 0, two rows with
                ' INSU 2 and 3 and JUR 10 and 4 leave ZAI_INSU_Sum at 5 and ZAI_JUR_Sum at 14.
                P_OneHd.ZAI_INSU_Sum += OneZai.INSU
                P_OneHd.ZAI_JUR_Sum += OneZai.JUR
                P_OneHd.Zai.Add(OneZai)
            Next
            Read_DR66_KAKOU_ZAI_LOG = 0

        Catch ex As Exception
            Dim fileinfo As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        fileinfo.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                        fileinfo.GetMethod.Name

        Finally
            Try
                If IsNothing(DR66_ds) = False Then DR66_ds.Dispose() : DR66_ds = Nothing

            Catch ex As Exception
            End Try
        End Try
        'mod end 20091209

    End Function


    '----------------------------------------------------------------------------
    '   読込 DR67_KAKOU_BD_LOG
    '
    '           引数  I/O:指定加工データヘッダvalues  O:エラーメッセージ
    '           戻値  0:正常  0以外:異常
    '----------------------------------------------------------------------------
    Private Function Read_DR67_KAKOU_BD_LOG(ByRef P_OneHd As HeaderRecord,
                                      ByRef PO_ErrMsg As String) As Integer

        'mod start 20091209
        Read_DR67_KAKOU_BD_LOG = -255

        ' Reads the body lines of one logged header into P_OneHd.Bd. Each line's INSU and JUR are
        ' added into SEI_INSU_Sum and SEI_JUR_Sum on the ByRef header.
        Dim OneBd As New DetailRow
        Dim OP_sql As New System.Text.StringBuilder
        Dim DR67_ds As DataSet = Nothing
        Dim rtn As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            '加工履歴データボディを読込む
            OP_sql.Length = 0
            ' C06 supplies DENKU_RM and M50 supplies SOUKO_RM. D07 is matched on both JDATA_NO and
            ' JMEI_SEQ; when no D07 row matches, JLINE_NO comes back as 0 rather than NULL.
            OP_sql.AppendLine("SELECT ")
            OP_sql.AppendLine(" DR67.*, ")
            OP_sql.AppendLine(" ISNULL(C06.DENKU_RM, '') AS DENKU_RM, ")
            OP_sql.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM, ")
            OP_sql.AppendLine(" ISNULL(D07.LINE_NO, 0) AS JLINE_NO ")
            OP_sql.AppendLine("FROM ")
            OP_sql.AppendLine(" DR67_KAKOU_BD_LOG AS DR67 ")
            OP_sql.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            OP_sql.AppendLine("   C06.DENKU_CD = DR67.DENKU_CD AND ")
            OP_sql.AppendLine("   C06.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            OP_sql.AppendLine("   M50.SOUKO_CD = DR67.SOUKO_CD AND ")
            OP_sql.AppendLine("   M50.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            OP_sql.AppendLine("   D07.JDATA_NO = DR67.JDATA_NO AND ")
            OP_sql.AppendLine("   D07.JMEI_SEQ = DR67.JMEI_SEQ AND ")
            OP_sql.AppendLine("   D07.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine("WHERE ")
            OP_sql.AppendLine(" DR67.DATA_NO = " & P_OneHd.DATA_NO & " AND ")
            ' Matching on the header's MNT_YMD ties body lines to this logged version only.
            OP_sql.AppendLine(" DR67.MNT_YMD = '" & Replace(P_OneHd.MNT_YMD, "'", "''") & "' AND ")
            OP_sql.AppendLine(" DR67.KAISYA_CD = '" & Replace(P_OneHd.KAISYA_CD, "'", "''") & "' ")
            ' Lines are appended to Bd in ascending LINE_NO order.
            OP_sql.AppendLine("ORDER BY ")
            OP_sql.AppendLine(" DR67.LINE_NO ")

            DR67_ds = New DataSet

            rtn = gcnnMain.ExecuteAdapter(OP_sql.ToString, DR67_ds, "")
            If rtn <> Com01Def.Com01Err.Ok Then
                If rtn = Com01Def.Com01Err.Inv Then
                    Read_DR67_KAKOU_BD_LOG = 15
                    Exit Function
                Else
                    PO_ErrMsg = "加工履歴データボディの読み込みに失敗しました。"
                    Exit Function
                End If
            End If

            ' With no body rows, the result is 0 and Bd and both SEI totals keep their incoming
            ' values.
            For i As Integer = 0 To DR67_ds.Tables(0).Rows.Count - 1
                SetToStructBd(DR67_ds.Tables(0).Rows(i), OneBd)
                ' For example, lines with INSU 4 and 6 raise SEI_INSU_Sum by 10, and lines with
                ' JUR 20 and 5 raise SEI_JUR_Sum by 25.
                P_OneHd.SEI_INSU_Sum += OneBd.INSU
                P_OneHd.SEI_JUR_Sum += OneBd.JUR
                P_OneHd.Bd.Add(OneBd)
            Next

            Read_DR67_KAKOU_BD_LOG = 0

        Catch ex As Exception
            Dim fileinfo As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        fileinfo.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                        fileinfo.GetMethod.Name

        Finally
            Try
                If IsNothing(DR67_ds) = False Then DR67_ds.Dispose() : DR67_ds = Nothing

            Catch ex As Exception
            End Try
        End Try
        'mod end 20091209

    End Function

    '----------------------------------------------------------------------------
    '   読込 D65_KAKOU_HD
    '
    '           引数  I:加工データNO  O:エラーメッセージ
    '           戻値  0:正常  0以外:異常
    '----------------------------------------------------------------------------
    Private Function Read_D65_SIR_HD(ByVal PI_DataNo As Integer,
                                   ByRef PO_ErrMsg As String) As Integer

        'mod start 20091209
        Read_D65_SIR_HD = -255

        ' Reads the current header for PI_DataNo from D65, then fills its body and material rows
        ' and appends it to m_Rireki as a single entry. There is no LOG_FL filter and no ORDER BY,
        ' because only the first returned row is used.
        Dim OneHd As New HeaderRecord
        Dim OP_sql As New System.Text.StringBuilder
        Dim D65_ds As DataSet = Nothing
        Dim rtn As Com01Def.Com01Err

        Try
            '初期化
            PO_ErrMsg = ""

            '加工データヘッダを読込む
            OP_sql.Length = 0
            OP_sql.AppendLine("SELECT ")
            OP_sql.AppendLine(" D65.*, ")
            ' A constant LOG_FL of 0 is selected, so this header row carries a LOG_FL column, as
            ' DR65 rows carry their own LOG_FL.
            OP_sql.AppendLine(" 0 AS LOG_FL, ")
            OP_sql.AppendLine(" ISNULL(M68.KAKOUSYU_NM, '') AS KAKOUSYU_NM, ")
            OP_sql.AppendLine(" ISNULL(M29.TAN_RM, '') AS TAN_RM, ")
            OP_sql.AppendLine(" ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM, ")
            OP_sql.AppendLine(" ISNULL(M29_2.TAN_RM, '') AS INPMAN_RM ")
            OP_sql.AppendLine("FROM ")
            OP_sql.AppendLine(" D65_KAKOU_HD AS D65 ")
            OP_sql.AppendLine(" LEFT JOIN M68_KAKOUSYU AS M68 ON ")
            OP_sql.AppendLine("   M68.KAKOUSYU_CD = D65.KAKOUSYU_CD AND ")
            OP_sql.AppendLine("   M68.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
            OP_sql.AppendLine("   M29.TAN_CD = D65.TAN_CD AND ")
            OP_sql.AppendLine("   M29.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
            OP_sql.AppendLine("   M20.JIGYOU_CD = D65.JIGYOU_CD AND ")
            OP_sql.AppendLine("   M20.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine(" LEFT JOIN M29_TANTO AS M29_2 ON ")
            OP_sql.AppendLine("   M29_2.TAN_CD = D65.INPMAN AND ")
            OP_sql.AppendLine("   M29_2.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine("WHERE ")
            OP_sql.AppendLine(" D65.DATA_NO = " & PI_DataNo & " AND ")
            OP_sql.AppendLine(" D65.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            D65_ds = New DataSet


            rtn = gcnnMain.ExecuteAdapter(OP_sql.ToString, D65_ds, "")
            If rtn <> Com01Def.Com01Err.Ok Then
                If rtn = Com01Def.Com01Err.Inv Then
                    Read_D65_SIR_HD = 15
                    Exit Function
                Else
                    PO_ErrMsg = "加工データヘッダの読み込みに失敗しました。"
                    Exit Function
                End If
            End If

            ' Only the first row is mapped. When no header matches, Rows(0) throws, the Catch
            ' fills PO_ErrMsg and the result stays -255.
            SetToStructHd(D65_ds.Tables(0).Rows(0), OneHd)

            ' Body rows are read before material rows, as for logged headers. Only a negative
            ' child result stops here, leaving -255.
            If Read_D67_KAKOU_BD(OneHd, PO_ErrMsg) < 0 Then Exit Function
            If Read_D66_KAKOU_ZI(OneHd, PO_ErrMsg) < 0 Then Exit Function
            ' Exactly one header is appended per successful call.
            m_Rireki.Add(OneHd)
            Read_D65_SIR_HD = 0

        Catch ex As Exception
            Dim fileinfo As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        fileinfo.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                        fileinfo.GetMethod.Name

        Finally
            Try
                If IsNothing(D65_ds) = False Then D65_ds.Dispose() : D65_ds = Nothing

            Catch ex As Exception
            End Try
        End Try
        'mod end 20091209

    End Function

    '----------------------------------------------------------------------------
    '   読込 D67_KAKOU_BD
    '
    '           引数  I/O:指定加工データヘッダvalues  O:エラーメッセージ
    '           戻値  0:正常  0以外:異常
    '----------------------------------------------------------------------------
    Private Function Read_D67_KAKOU_BD(ByRef P_OneHd As HeaderRecord,
                                      ByRef PO_ErrMsg As String) As Integer

        'mod start 20091209
        Read_D67_KAKOU_BD = -255

        ' Reads the current body lines for P_OneHd into Bd and adds each line's INSU and JUR into
        ' SEI_INSU_Sum and SEI_JUR_Sum.
        Dim OneBd As New DetailRow
        Dim OP_sql As New System.Text.StringBuilder
        Dim D67_ds As DataSet = Nothing
        Dim rtn As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""
            '加工データボディを読込む
            OP_sql.Length = 0
            OP_sql.AppendLine("SELECT ")
            OP_sql.AppendLine(" D67.*, ")
            OP_sql.AppendLine(" ISNULL(C06.DENKU_RM, '') AS DENKU_RM, ")
            OP_sql.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM, ")
            OP_sql.AppendLine(" ISNULL(D07.LINE_NO, 0) AS JLINE_NO ")
            OP_sql.AppendLine("FROM ")
            OP_sql.AppendLine(" D67_KAKOU_BD AS D67 ")
            OP_sql.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            OP_sql.AppendLine("   C06.DENKU_CD = D67.DENKU_CD AND ")
            OP_sql.AppendLine("   C06.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            OP_sql.AppendLine("   M50.SOUKO_CD = D67.SOUKO_CD AND ")
            OP_sql.AppendLine("   M50.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            ' As in the logged body read, JLINE_NO is 0 when no D07 row matches JDATA_NO and
            ' JMEI_SEQ.
            OP_sql.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            OP_sql.AppendLine("   D07.JDATA_NO = D67.JDATA_NO AND ")
            OP_sql.AppendLine("   D07.JMEI_SEQ = D67.JMEI_SEQ AND ")
            OP_sql.AppendLine("   D07.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine("WHERE ")
            ' Unlike the logged reads, the key here is DATA_NO and KAISYA_CD only, with no
            ' MNT_YMD.
            OP_sql.AppendLine(" D67.DATA_NO = " & P_OneHd.DATA_NO & " AND ")
            OP_sql.AppendLine(" D67.KAISYA_CD = '" & Replace(P_OneHd.KAISYA_CD, "'", "''") & "' ")
            OP_sql.AppendLine("ORDER BY ")
            OP_sql.AppendLine(" D67.LINE_NO ")

            D67_ds = New DataSet

            rtn = gcnnMain.ExecuteAdapter(OP_sql.ToString, D67_ds, "")
            ' Inv gives 15 with no message. Other failures keep -255 and set PO_ErrMsg.
            If rtn <> Com01Def.Com01Err.Ok Then
                If rtn = Com01Def.Com01Err.Inv Then
                    Read_D67_KAKOU_BD = 15
                    Exit Function
                Else
                    PO_ErrMsg = "加工データボディの読み込みに失敗しました。"
                    Exit Function
                End If
            End If

            For i As Integer = 0 To D67_ds.Tables(0).Rows.Count - 1
                SetToStructBd(D67_ds.Tables(0).Rows(i), OneBd)
                ' Totals build up line by line. Starting from 0, lines with INSU 1, 1 and 3 end at
                ' SEI_INSU_Sum 5.
                P_OneHd.SEI_INSU_Sum += OneBd.INSU
                P_OneHd.SEI_JUR_Sum += OneBd.JUR

                P_OneHd.Bd.Add(OneBd)
            Next

            Read_D67_KAKOU_BD = 0

        Catch ex As Exception
            Dim fileinfo As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        fileinfo.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                        fileinfo.GetMethod.Name

        Finally
            Try
                If IsNothing(D67_ds) = False Then D67_ds.Dispose() : D67_ds = Nothing

            Catch ex As Exception
            End Try
        End Try
        'mod end 20091209

    End Function

    '----------------------------------------------------------------------------
    '   読込 D66_KAKOU_ZI
    '
    '           引数  I/O:指定加工データヘッダvalues  O:エラーメッセージ
    '           戻値  0:正常  0以外:異常
    '----------------------------------------------------------------------------
    Private Function Read_D66_KAKOU_ZI(ByRef P_OneHd As HeaderRecord,
                                       ByRef PO_ErrMsg As String) As Integer

        'mod start 20091209
        Read_D66_KAKOU_ZI = -255

        ' Reads the current material rows for P_OneHd into Zai and adds each row's INSU and JUR
        ' into ZAI_INSU_Sum and ZAI_JUR_Sum.
        Dim OneZai As New ProcessingMaterial
        Dim OP_sql As New System.Text.StringBuilder
        Dim D66_ds As DataSet = Nothing
        Dim rtn As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            '加工データ材料を読込む
            OP_sql.Length = 0
            OP_sql.AppendLine("SELECT ")
            OP_sql.AppendLine(" D66.*, ")
            OP_sql.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM ")
            OP_sql.AppendLine("FROM ")
            OP_sql.AppendLine(" D66_KAKOU_ZI AS D66 ")
            OP_sql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            OP_sql.AppendLine("   M50.SOUKO_CD = D66.SOUKO_CD AND ")
            OP_sql.AppendLine("   M50.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            OP_sql.AppendLine("WHERE ")
            ' The key is DATA_NO and KAISYA_CD from the header row, with no MNT_YMD condition.
            OP_sql.AppendLine(" D66.DATA_NO = " & P_OneHd.DATA_NO & " AND ")
            OP_sql.AppendLine(" D66.KAISYA_CD = '" & Replace(P_OneHd.KAISYA_CD, "'", "''") & "' ")
            OP_sql.AppendLine("ORDER BY ")
            OP_sql.AppendLine(" D66.MEI_SEQ ")

            D66_ds = New DataSet

            rtn = gcnnMain.ExecuteAdapter(OP_sql.ToString, D66_ds, "")
            If rtn <> Com01Def.Com01Err.Ok Then
                If rtn = Com01Def.Com01Err.Inv Then
                    Read_D66_KAKOU_ZI = 15
                    Exit Function
                Else
                    PO_ErrMsg = "加工データ材料の読み込みに失敗しました。"
                    Exit Function
                End If
            End If

            ' With no material rows, the result is 0 and Zai and its totals are left as they were.
            For i As Integer = 0 To D66_ds.Tables(0).Rows.Count - 1
                SetToStructZai(D66_ds.Tables(0).Rows(i), OneZai)

                ' For example, rows with JUR 7 and 8 add 15 to ZAI_JUR_Sum on top of its incoming
                ' value.
                P_OneHd.ZAI_INSU_Sum += OneZai.INSU
                P_OneHd.ZAI_JUR_Sum += OneZai.JUR

                P_OneHd.Zai.Add(OneZai)
            Next

            Read_D66_KAKOU_ZI = 0

        Catch ex As Exception
            Dim fileinfo As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        fileinfo.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                        fileinfo.GetMethod.Name

        Finally
            Try
                If IsNothing(D66_ds) = False Then D66_ds.Dispose() : D66_ds = Nothing

            Catch ex As Exception
            End Try
        End Try
        'mod end 20091209

    End Function


End Class
