' Loads cut data and its change log from the database into CutHeader and CutBody records, compares
' two loaded versions, and supports the history screen with label formatting and a document-number
' picker. Read_D63_CUT_Hd reads the current header for one data number, fills it through
' SetToStructHd, and calls Read_D63_CUT_Bd to attach its lines before appending it to m_Rireki.
' Read_DR63_CUT_LOG_Bd appends log lines to a header that already holds DATA_NO and MNT_YMD. The
' three readers share one return rule: 0 on success, 15 with an empty message when ExecuteAdapter
' reports Inv, and -255 with PO_ErrMsg set otherwise. CompareDataList then checks two such headers
' field by field.
Option Strict On
Option Explicit On

Imports System.Text              '//stringbuilder
Imports FarPoint.Win.Spread

Partial Public Class CutHistoryForm
    Inherits FRM_COM01_001

#Region "読込処理"

    '切断履歴読み込み
    '削除対象だけ読み込む場合はPI_DelOnly=True
    Private Function Read_DR63_CUT_LOG_Bd(ByRef P_OneHd As CutHeader, ByRef PO_ErrMsg As String, Optional ByVal PI_DelOnly As Boolean = False) As Integer

        ' Holds a status code rather than a row count: it stays -255 unless a later step sets 15
        ' or 0, so any early exit not covered below returns -255.
        Dim lngCnt As Integer = -255                           'レコード数
        Dim intErr As Com01Def.Com01Err                        'エラーコード
        Dim strSql As New StringBuilder
        Dim ds As DataSet = Nothing
        Dim OneBd As New CutBody

        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            strSql.AppendLine("SELECT ")
            strSql.AppendLine(" CUTL.*, ")
            ' Every joined column is wrapped in ISNULL because these are LEFT JOINs; a log line
            ' with no matching order, warehouse or staff row would otherwise yield DBNull, and the
            ' CStr and CInt calls in SetToStructBd throw on DBNull.
            strSql.AppendLine(" ISNULL(JB.LINE_NO, 0) AS JLINE_NO, ")
            strSql.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM, ")
            strSql.AppendLine(" ISNULL(C06.DENKU_RM, '') AS DENKU_RM, ")
            strSql.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
            strSql.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" DR63_CUT_LOG AS CUTL ")
            strSql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            strSql.AppendLine("   JB.JDATA_NO = CUTL.JDATA_NO AND ")
            strSql.AppendLine("   JB.JMEI_SEQ = CUTL.JMEI_SEQ AND ")
            strSql.AppendLine("   JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            strSql.AppendLine("   M50.SOUKO_CD = CUTL.SOUKO_CD AND ")
            strSql.AppendLine("   M50.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            strSql.AppendLine("   C06.DENKU_CD = CUTL.DENKU_CD AND ")
            strSql.AppendLine("   C06.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            strSql.AppendLine("   TN.TAN_CD = CUTL.TAN_CD AND ")
            strSql.AppendLine("   TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
            strSql.AppendLine("   TN2.TAN_CD = CUTL.INPMAN AND ")
            strSql.AppendLine("   TN2.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("WHERE ")
            ' DATA_NO is an Integer and goes in unquoted, while MNT_YMD is text and is quoted;
            ' both come from the header, so the header must be filled before this call.
            strSql.AppendLine(" CUTL.DATA_NO = " & P_OneHd.DATA_NO & " AND ")
            strSql.AppendLine(" CUTL.MNT_YMD = '" & P_OneHd.MNT_YMD & "' AND ")
            ' Each condition ends with AND and the company-code condition closes the list, so this
            ' optional filter can be inserted or left out without breaking the SQL.
            If PI_DelOnly = True Then
                strSql.AppendLine(" CUTL.LOG_FL = " & genmLogKbn.Delete & " AND ")
            End If
            strSql.AppendLine(" CUTL.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Since the WHERE clause fixes MNT_YMD to one value, the rows come out effectively in
            ' LINE_NO order, matching the order Read_D63_CUT_Bd uses; CompareDataList pairs lines
            ' by position and relies on this.
            strSql.AppendLine("ORDER BY ")
            strSql.AppendLine(" CUTL.MNT_YMD, ")
            strSql.AppendLine(" CUTL.LINE_NO ")

            ds = New DataSet
            intErr = gcnnMain.ExecuteAdapter(strSql.ToString, ds, "")

            If intErr <> 0 Then
                ' Inv returns 15 and leaves PO_ErrMsg empty, while any other nonzero code leaves
                ' lngCnt at -255 and sets a message, so callers can tell the two apart.
                If (intErr = Com01Def.Com01Err.Inv) Then
                    lngCnt = 15
                Else
                    PO_ErrMsg = "切断履歴の読み込みに失敗しましたLotBd。"
                End If
                Exit Try
            End If

            With ds.Tables(0)
                ' Rows are appended to the header's existing Bd list and never replace it; a query
                ' with zero rows leaves the list as it was and still returns 0.
                For i As Integer = 0 To .Rows.Count - 1
                    Dim DR As DataRow = .Rows(i)
                    Call SetToStructBd(DR, OneBd)
                    P_OneHd.Bd.Add(OneBd)
                Next i
            End With


            lngCnt = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message ends with this class
            ' and method name.
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + Environment.NewLine + Environment.NewLine + frame.GetMethod().ReflectedType.ToString() + Environment.NewLine + frame.GetMethod().Name
        Finally
            ' A disposal failure is swallowed here so that it cannot replace the status or message
            ' already set above.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '失敗してもスルー
            End Try
        End Try

        Return lngCnt

    End Function

    ''' <summary>
    ''' Loads the current header for PI_DataNo together with all its lines and appends it to
    ''' m_Rireki; nothing is added unless both reads succeed.
    ''' </summary>
    Private Function Read_D63_CUT_Hd(ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim lngCnt As Integer = -255                           'レコード数
        Dim intErr As Com01Def.Com01Err                        'エラーコード
        Dim strSql As New StringBuilder
        Dim ds As DataSet = Nothing
        Dim OneHd As New CutHeader

        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            strSql.AppendLine("SELECT ")
            strSql.AppendLine(" CUT.DATA_NO, ")
            ' SetToStructHd reads a LOG_FL column, so the query supplies it as the constant 0.
            strSql.AppendLine(" 0 AS LOG_FL, ")
            strSql.AppendLine(" CUT.MNT_YMD ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" D63_CUT AS CUT ")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine(" CUT.DATA_NO = " & PI_DataNo & " AND ")
            strSql.AppendLine(" CUT.KAISYA_CD = '" & gstrKaiCd & "' ")

            ds = New DataSet
            intErr = gcnnMain.ExecuteAdapter(strSql.ToString, ds, "")

            If intErr <> 0 Then
                If (intErr = Com01Def.Com01Err.Inv) Then
                    lngCnt = 15
                Else
                    PO_ErrMsg = "切断データの読み込みに失敗しました。Hd"
                End If
                Exit Try
            End If

            ' Only the first row is used. If no header exists, Rows(0) throws, the Catch fills
            ' PO_ErrMsg, and the method returns -255.
            Call SetToStructHd(ds.Tables(0).Rows(0), OneHd)

            '明細を取得する
            If Read_D63_CUT_Bd(OneHd, PO_ErrMsg) <> 0 Then
                '失敗
                Exit Try
            End If

            ' Reached only after the line read returned 0. A 15 from Read_D63_CUT_Bd still ends
            ' here as -255, with PO_ErrMsg left empty by that call.
            m_Rireki.Add(OneHd)

            lngCnt = 0

        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + Environment.NewLine + Environment.NewLine + frame.GetMethod().ReflectedType.ToString() + Environment.NewLine + frame.GetMethod().Name
        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '失敗してもスルー
            End Try
        End Try

        Return lngCnt

    End Function

    ''' <summary>
    ''' Same mapping as Read_DR63_CUT_LOG_Bd, but it reads current lines from D63_CUT, filters only
    ''' by DATA_NO and company, and sorts by LINE_NO.
    ''' </summary>
    Private Function Read_D63_CUT_Bd(ByRef P_OneHd As CutHeader, ByRef PO_ErrMsg As String) As Integer

        Dim lngCnt As Integer = -255                           'レコード数
        Dim intErr As Com01Def.Com01Err                        'エラーコード
        Dim strSql As New StringBuilder
        Dim ds As DataSet = Nothing
        Dim OneBd As New CutBody

        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            strSql.AppendLine("SELECT ")
            strSql.AppendLine(" CUT.*, ")
            ' LOG_FL is supplied as the constant 0 because SetToStructBd requires that column in
            ' every row it maps.
            strSql.AppendLine(" 0 AS LOG_FL, ")
            strSql.AppendLine(" ISNULL(JB.LINE_NO, 0) AS JLINE_NO, ")
            strSql.AppendLine(" ISNULL(C06.DENKU_RM, '') AS DENKU_RM, ")
            strSql.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM, ")
            strSql.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
            strSql.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" D63_CUT AS CUT ")
            strSql.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            strSql.AppendLine("   C06.DENKU_CD = CUT.DENKU_CD AND ")
            strSql.AppendLine("   C06.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            strSql.AppendLine("   M50.SOUKO_CD = CUT.SOUKO_CD AND ")
            strSql.AppendLine("   M50.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            strSql.AppendLine("   JB.JDATA_NO = CUT.JDATA_NO AND ")
            strSql.AppendLine("   JB.JMEI_SEQ = CUT.JMEI_SEQ AND ")
            strSql.AppendLine("   JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            strSql.AppendLine("   TN.TAN_CD = CUT.TAN_CD AND ")
            strSql.AppendLine("   TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
            strSql.AppendLine("   TN2.TAN_CD = CUT.INPMAN AND ")
            strSql.AppendLine("   TN2.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine(" CUT.DATA_NO = " & P_OneHd.DATA_NO & " AND ")
            strSql.AppendLine(" CUT.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("ORDER BY ")
            strSql.AppendLine(" CUT.LINE_NO ")

            ds = New DataSet
            intErr = gcnnMain.ExecuteAdapter(strSql.ToString, ds, "")

            If intErr <> 0 Then
                If (intErr = Com01Def.Com01Err.Inv) Then
                    lngCnt = 15
                Else
                    PO_ErrMsg = "切断データの読み込みに失敗しました。Bd"
                End If
                Exit Try
            End If

            ' Lines are appended to the Bd list that SetToStructHd created, so the header must be
            ' mapped before this method runs.
            With ds.Tables(0)
                For i As Integer = 0 To .Rows.Count - 1
                    Dim DR As DataRow = .Rows(i)
                    Call SetToStructBd(DR, OneBd)
                    P_OneHd.Bd.Add(OneBd)
                Next i
            End With

            lngCnt = 0

        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + Environment.NewLine + Environment.NewLine + frame.GetMethod().ReflectedType.ToString() + Environment.NewLine + frame.GetMethod().Name
        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '失敗してもスルー
            End Try
        End Try

        Return lngCnt

    End Function

#End Region

    ''' <summary>
    ''' Copies the three header columns and gives the header a new empty line list, so lines from
    ''' any earlier use of the same header are dropped.
    ''' </summary>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As CutHeader)
        With PO_Struct
            .DATA_NO = CInt(PI_dr("DATA_NO"))
            .LOG_FL = CType(CInt(PI_dr("LOG_FL")), genmLogKbn)
            .MNT_YMD = CStr(PI_dr("MNT_YMD"))
            .Bd = New List(Of CutBody)
            .Bd.Clear()
        End With
    End Sub

    Private Sub SetToStructBd(ByRef PI_dr As DataRow, ByRef PO_Struct As CutBody)
        With PO_Struct
            ' String columns are trimmed so trailing padding cannot make otherwise equal lines
            ' differ in CompareDataList's string comparisons.
            .KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
            .LINE_NO = CInt(PI_dr("LINE_NO"))
            .DATA_NO = CInt(PI_dr("DATA_NO"))
            .DEN_NO = CStr(PI_dr("DEN_NO")).Trim
            .TAN_CD = CStr(PI_dr("TAN_CD")).Trim
            .TAN_RM = CStr(PI_dr("TAN_RM")).Trim
            .JDATA_NO = CInt(PI_dr("JDATA_NO"))
            .JYU_NO = CStr(PI_dr("JYU_NO")).Trim
            .JMEI_SEQ = CInt(PI_dr("JMEI_SEQ"))
            .JLINE_NO = CInt(PI_dr("JLINE_NO"))
            .DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
            .DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim
            .DENKU_RM = CStr(PI_dr("DENKU_RM")).Trim
            .HIN_CD = CStr(PI_dr("HIN_CD")).Trim
            .HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
            .HIN_NM2 = CStr(PI_dr("HIN_NM2")).Trim
            .SUNPOU_1 = CDec(PI_dr("SUNPOU_1"))
            .SUNPOU_2 = CDec(PI_dr("SUNPOU_2"))
            .SUNPOU_3 = CDec(PI_dr("SUNPOU_3"))
            .SUNPOU_4 = CDec(PI_dr("SUNPOU_4"))
            .TANI_JUR = CDec(PI_dr("TANI_JUR"))
            .SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
            .SOUKO_RM = CStr(PI_dr("SOUKO_RM")).Trim
            .LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))
            .LOT_NO = CStr(PI_dr("LOT_NO")).Trim
            .INSU = CDec(PI_dr("INSU"))
            .JUR = CDec(PI_dr("JUR"))
            .G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN")).Trim
            .GENTANKA = CDec(PI_dr("GENTANKA"))
            .GENKA = CDec(PI_dr("GENKA"))
            .BIKOU = CStr(PI_dr("BIKOU")).Trim
            .LOG_FL = CType(CInt(PI_dr("LOG_FL")), genmLogKbn)
            ' Formatting with the invariant culture gives the same text whatever the machine's
            ' regional settings, in the pattern "yyyy/MM/dd HH:mm:ss".
            .MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .INPMAN = CStr(PI_dr("INPMAN")).Trim
            .INPMAN_RM = CStr(PI_dr("INPMAN_RM")).Trim
            ' CNTER, like LINE_NO, KAISYA_CD, TAN_RM, LOG_FL, MNT_YMD, INPMAN and INPMAN_RM, is
            ' loaded but not checked by CompareDataList, so changes to these alone do not count as
            ' a difference.
            .CNTER = CInt(PI_dr("CNTER"))
        End With
    End Sub

    'HD/BD比較
    Private Function CompareDataList(ByRef PI_OneHd1 As CutHeader, ByRef PI_OneHd2 As CutHeader, ByRef PO_ErrMsg As String) As Integer
        ' 50 means the two headers differ, 0 means every checked field matches, and -255 means an
        ' exception occurred; the first mismatch found jumps straight to the return.
        Dim vntRtn As Integer = 50
        Dim i As Integer

        Try
            PO_ErrMsg = ""

            'キー(ヘッダー）
            If PI_OneHd1.DATA_NO <> PI_OneHd2.DATA_NO Then
                ' Headers with different DATA_NO values are treated as different without looking
                ' at their lines.
                Exit Try
            End If

            With PI_OneHd1
                ' Lines are paired by position, not by LINE_NO, so both bodies must be in the same
                ' order. Read_D63_CUT_Bd sorts by LINE_NO. Bodies with different line counts differ.
                If PI_OneHd2.Bd.Count <> .Bd.Count Then
                    Exit Try
                End If
                ' Two headers that both have zero lines skip this loop and compare as equal.
                For i = 0 To .Bd.Count - 1
                    'キー(明細）
                    If .Bd(i).DATA_NO <> PI_OneHd2.Bd(i).DATA_NO Then
                        Exit Try
                    End If
                    '以降項目単位に比較
                    If .Bd(i).DEN_NO <> PI_OneHd2.Bd(i).DEN_NO Then
                        Exit Try
                    End If
                    If .Bd(i).TAN_CD <> PI_OneHd2.Bd(i).TAN_CD Then
                        Exit Try
                    End If
                    If .Bd(i).JDATA_NO <> PI_OneHd2.Bd(i).JDATA_NO Then
                        Exit Try
                    End If
                    If .Bd(i).JYU_NO <> PI_OneHd2.Bd(i).JYU_NO Then
                        Exit Try
                    End If
                    If .Bd(i).JMEI_SEQ <> PI_OneHd2.Bd(i).JMEI_SEQ Then
                        Exit Try
                    End If
                    If .Bd(i).JLINE_NO <> PI_OneHd2.Bd(i).JLINE_NO Then
                        Exit Try
                    End If
                    If .Bd(i).DEN_YMD <> PI_OneHd2.Bd(i).DEN_YMD Then
                        Exit Try
                    End If
                    If .Bd(i).DENKU_CD <> PI_OneHd2.Bd(i).DENKU_CD Then
                        Exit Try
                    End If
                    If .Bd(i).DENKU_RM <> PI_OneHd2.Bd(i).DENKU_RM Then
                        Exit Try
                    End If
                    If .Bd(i).HIN_CD <> PI_OneHd2.Bd(i).HIN_CD Then
                        Exit Try
                    End If
                    If .Bd(i).HIN_NM1 <> PI_OneHd2.Bd(i).HIN_NM1 Then
                        Exit Try
                    End If
                    If .Bd(i).HIN_NM2 <> PI_OneHd2.Bd(i).HIN_NM2 Then
                        Exit Try
                    End If
                    ' Decimal equality ignores trailing zeros, so 1.0 and 1.00 are equal here; any
                    ' other change in value counts as a difference.
                    If .Bd(i).SUNPOU_1 <> PI_OneHd2.Bd(i).SUNPOU_1 Then
                        Exit Try
                    End If
                    If .Bd(i).SUNPOU_2 <> PI_OneHd2.Bd(i).SUNPOU_2 Then
                        Exit Try
                    End If
                    If .Bd(i).SUNPOU_3 <> PI_OneHd2.Bd(i).SUNPOU_3 Then
                        Exit Try
                    End If
                    If .Bd(i).SUNPOU_4 <> PI_OneHd2.Bd(i).SUNPOU_4 Then
                        Exit Try
                    End If
                    If .Bd(i).TANI_JUR <> PI_OneHd2.Bd(i).TANI_JUR Then
                        Exit Try
                    End If
                    If .Bd(i).SOUKO_CD <> PI_OneHd2.Bd(i).SOUKO_CD Then
                        Exit Try
                    End If
                    If .Bd(i).SOUKO_RM <> PI_OneHd2.Bd(i).SOUKO_RM Then
                        Exit Try
                    End If
                    If .Bd(i).LOT_RENBAN <> PI_OneHd2.Bd(i).LOT_RENBAN Then
                        Exit Try
                    End If
                    If .Bd(i).LOT_NO <> PI_OneHd2.Bd(i).LOT_NO Then
                        Exit Try
                    End If
                    If .Bd(i).INSU <> PI_OneHd2.Bd(i).INSU Then
                        Exit Try
                    End If
                    If .Bd(i).JUR <> PI_OneHd2.Bd(i).JUR Then
                        Exit Try
                    End If
                    If .Bd(i).G_TANKA_KBN <> PI_OneHd2.Bd(i).G_TANKA_KBN Then
                        Exit Try
                    End If
                    If .Bd(i).GENTANKA <> PI_OneHd2.Bd(i).GENTANKA Then
                        Exit Try
                    End If
                    If .Bd(i).GENKA <> PI_OneHd2.Bd(i).GENKA Then
                        Exit Try
                    End If
                    If .Bd(i).BIKOU <> PI_OneHd2.Bd(i).BIKOU Then
                        Exit Try
                    End If

                Next i
            End With

            ' Set only after every line pair has passed every check.
            vntRtn = 0

        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + Environment.NewLine + Environment.NewLine + frame.GetMethod().ReflectedType.ToString() + Environment.NewLine + frame.GetMethod().Name
            ' Setting -255 stops an exception from being read as either "equal" (0) or "different"
            ' (50).
            vntRtn = -255
        End Try

        Return vntRtn

    End Function


    ''' <summary>
    ''' Writes a number into a label as a whole number with digit grouping, shown red when negative;
    ''' a null label is ignored.
    ''' </summary>
    Private Sub SetNumericLabelText(ByVal PI_Label As System.Windows.Forms.Label, ByVal PI_Value As Object)

        If PI_Label Is Nothing Then
            Exit Sub
        End If

        With PI_Label
            ' IsNumeric is checked before CDec, so text that is not a number never reaches the
            ' conversion and is shown black.
            If IsNumeric(PI_Value) = True AndAlso CDec(PI_Value) < 0 Then
                .ForeColor = Color.Red
            Else
                .ForeColor = Color.Black
            End If
            .Text = ""
            ' Text that is not a number leaves the label blank. For numeric values the "#,##0"
            ' format rounds away the fraction, for example 1234567.8 becomes "1,234,568", and the
            ' group separator follows the current culture.
            If IsNumeric(PI_Value) = True Then
                Dim labelname As String = PI_Label.Name
                '20100723 カンマ区切りの不具合修正
                .Text = Format(CDec(PI_Value), "#,##0")
            End If
        End With

    End Sub

    '伝票番号参照ウィンドウ（切断データから）
    Private Function ShowSansyoForCutNo(ByVal PI_DataLst As List(Of CutLookup.CutRecord), ByRef PO_SelIdx As Integer) As Integer
        ' Returns 0 when the FK05 picker completes and -255 when it is cancelled or an exception
        ' occurs; only an exception produces a message box.
        Dim vntRtn As Integer = -255
        Dim strMSG As String = ""
        Dim ColStyles As FK05.gtypFK05ColStyles = Nothing
        Dim DataLst As New List(Of FK05.gtypFK05Data)
        Dim OneData As FK05.gtypFK05Data = Nothing

        Try
            ' Reset first so the caller gets 0 if the method fails before the picker sets a value.
            PO_SelIdx = 0

            ColStyles.Initialize()
            ColStyles.FrozenColCnt = 3

            '=========================================================
            '列ｽﾀｲﾙ（Noをキーとした内容）
            '=========================================================
            'データ
            With ColStyles.Col_0
                'ヘッダータイトル名
                .Title = "データNo"
                .HAlign = CellHorizontalAlignment.Right
                ' Col_0 carries DATA_NO at zero width, so it is present in each row without taking
                ' space on screen.
                .Width = 0
                .Visible = True
            End With

            'NO.1
            'データ
            With ColStyles.Col_1
                'ヘッダータイトル名
                .Title = "伝票No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With

            'NO.2
            'データ
            With ColStyles.Col_2
                'ヘッダータイトル名
                .Title = "伝票日付"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With

            'NO.3
            'データ
            With ColStyles.Col_3
                'ヘッダータイトル名
                .Title = "受注No"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 70
                .Visible = True
            End With

            'データの設定
            With DataLst
                .Clear()
                ' The picker rows are built in the same order as PI_DataLst, one row for each
                ' record.
                For i As Integer = 0 To PI_DataLst.Count - 1
                    'データ初期化
                    OneData.Initialize()

                    OneData.Fld_0 = CStr(PI_DataLst(i).DATA_NO)
                    OneData.Fld_1 = CStr(PI_DataLst(i).DEN_NO)
                    OneData.Fld_2 = PI_DataLst(i).DEN_YMD
                    ' Only 8-character dates are reformatted with slashes; values of any other
                    ' length, including empty ones, are shown unchanged.
                    If OneData.Fld_2.Length = 8 Then
                        OneData.Fld_2 = Com06.ToYMDFormat(OneData.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    OneData.Fld_3 = PI_DataLst(i).JYU_NO
                    '要素追加
                    .Add(OneData)

                Next
            End With

            'コード参照画面呼出
            If FK05.ShowSansyo(Me, "伝票No", ColStyles, DataLst, PO_SelIdx, False) <> 0 Then
                'キャンセル
                Exit Try
            End If

            ' A nonzero result from FK05.ShowSansyo skips this line, so a cancel returns -255 with
            ' no message.
            vntRtn = 0

        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            strMSG = ex.Message + Environment.NewLine + Environment.NewLine + frame.GetMethod().ReflectedType.ToString() + Environment.NewLine + frame.GetMethod().Name
        Finally
            ' The message box is shown from Finally so an exception is reported once, after the
            ' picker is no longer in use.
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "切断更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return vntRtn

    End Function

End Class
