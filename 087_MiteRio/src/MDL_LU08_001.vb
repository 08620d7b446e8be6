' Builds the data for a daily sales-and-receipts report. FncMakeWkTbl_Uri and FncMakeWkTbl_Nyk
' insert per-day sums into the work table WLU08_URI_NIKKEI. Each insert fills only the column
' named by its argument, so a full set of columns needs one call per column. GetData reads that
' table back, summing every column per date, either into one table or into one table per grouping
' key. SetOtherValue, with AddZeroRow and MakeNewRow, fills in missing dates, adds month-day and
' weekday text and appends a total row; AddKaisyaKei then adds a company total built from those
' totals. All the queries take their filters from the shared m_Joken and are scoped by gstrTanmatu
' and gstrKaiCd.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports VBReport.D5CellReport
Imports VBReport.CellReportWorkBook
Imports FkLibrary

Imports GrapeCity.Win.Editors

Module MDL_LU08_001

    ''' <summary>
    ''' Search conditions read through m_Joken by every query builder here. An empty string means no
    ''' condition, because SubCreateSQL_WHERE skips any field that trims to empty.
    ''' </summary>
    Structure Joken
        Public DenYmdFr As String           '伝票日付（開始）
        Public DenYmdTo As String           '伝票日付（終了）
        Public TokskCdFr As String         '得意先コード（開始）
        Public TokskCdTo As String         '得意先コード（終了）
        Public JigyouCd As String           '事業所コード
        Public TikuCd As String             '地区コード
        Public BukaCd As String             '部課コード
        Public TanCd As String              '担当者コード
        Public HinCd As String              '品名
        Public Hinmei_Like As String        '品名（Like)
        ''' <summary>
        ''' Drives both the GENKAKE_FL filter on sales and which slip codes each column counts. All
        ''' adds no GENKAKE_FL condition.
        ''' </summary>
        Public Torihiki As enmJokenTorihiki '取引区分
        ''' <summary>
        ''' When True, rows are split by groupKey into one table per key, and a company total row is
        ''' added after the last key.
        ''' </summary>
        Public kaiPage As Boolean           '改ページ
        Public groupKey As enmGroupKey      '集計キー
        ''' <summary>
        ''' When False, every date in the range gets a row, zero-filled where no data exists. When
        ''' True, only dates that have data appear and the date list is never built.
        ''' </summary>
        Public JogaiAllZero As Boolean      '全部０の行を除外

        ''' <summary>
        ''' Resets to no filters, all transaction types, no page break and zero-row exclusion. The
        ''' office code is prefilled from gstrInpJigyou only when gunyKNSK_INIT_JIGYOU equals
        ''' LoginJigyou.
        ''' </summary>
        Public Sub Initialize()
            DenYmdFr = ""
            DenYmdTo = ""
            TokskCdFr = ""
            TokskCdTo = ""
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                JigyouCd = gstrInpJigyou
            Else
                JigyouCd = ""
            End If
            TikuCd = ""
            BukaCd = ""
            TanCd = ""
            HinCd = ""
            Hinmei_Like = ""
            Torihiki = enmJokenTorihiki.All
            kaiPage = False
            groupKey = enmGroupKey.none
            JogaiAllZero = True
        End Sub
    End Structure

    ''' <summary>
    ''' Chooses which code and master name become KEY_CD and KEY_NM in the work table, and which
    ''' master table is joined to supply the name.
    ''' </summary>
    Public Enum enmGroupKey
        none = 0           'なし
        Toksk = 1          '売上先
        Tiku = 2           '地区
        Buka = 3           '部課
        Tanto = 4          '担当
    End Enum

    ''' <summary>
    ''' On the sales side, Kake maps to GENKAKE_FL 1 and the 51x slip codes, and Cash maps to
    ''' GENKAKE_FL 2 and the 52x codes.
    ''' </summary>
    Public Enum enmJokenTorihiki
        All = 0           '全て
        Kake = 1          '掛取引
        Cash = 2          '現金
    End Enum

    ''' <summary>
    ''' Work-table column names. The same strings are passed as PI_DataType, so each one chooses
    ''' both the INSERT target column and the summing and slip-code rules.
    ''' </summary>
    Public C_URI_URIAGE As String = "URI_URIAGE"
    Public C_URI_HENPIN As String = "URI_HENPIN"
    Public C_URI_NEBIKI As String = "URI_NEBIKI"
    Public C_URI_KEIHI As String = "URI_KEIHI"
    Public C_URI_JUN_URIAGE As String = "URI_JUN_URIAGE"
    Public C_URI_ZEI As String = "URI_ZEI"
    Public C_URI_GOKEI As String = "URI_GOKEI"

    Public C_NYK_GENKIN As String = "NYK_GENKIN"
    Public C_NYK_KOGITTE As String = "NYK_KOGITTE"
    Public C_NYK_FURIKOMI As String = "NYK_FURIKOMI"
    Public C_NYK_TEGATA As String = "NYK_TEGATA"
    Public C_NYK_TESURYO As String = "NYK_TESURYO"
    Public C_NYK_NEBIKI As String = "NYK_NEBIKI"
    Public C_NYK_SOSAI_NADO As String = "NYK_SOSAI_NADO"
    Public C_NYK_GOKEI As String = "NYK_GOKEI"

    ''' <summary>
    ''' This order fixes the column order of the SELECT built by MakeSql_GetData and the order in
    ''' which totals are added up. Any name added here must exist as a column of WLU08_URI_NIKKEI.
    ''' </summary>
    Public m_uriCol() As String = _
                { _
                            C_URI_URIAGE, _
                            C_URI_HENPIN, _
                            C_URI_NEBIKI, _
                            C_URI_KEIHI, _
                            C_URI_JUN_URIAGE, _
                            C_URI_ZEI, _
                            C_URI_GOKEI _
                }

    ''' <summary>
    ''' Receipt columns, used the same way as m_uriCol. NYK_GOKEI has no case in MakeDenkuSql_Nyk,
    ''' so it sums every receipt line that passes the other conditions.
    ''' </summary>
    Public m_nykCol() As String = _
            { _
                        C_NYK_GENKIN, _
                        C_NYK_KOGITTE, _
                        C_NYK_FURIKOMI, _
                        C_NYK_TEGATA, _
                        C_NYK_TESURYO, _
                        C_NYK_NEBIKI, _
                        C_NYK_SOSAI_NADO, _
                        C_NYK_GOKEI _
            }

    '=========================================================================================
    '　処　理：印刷データを取得
    '　引　数：
    '　戻り値：0        : 正常
    '　    　：0以外    : エラー
    '=========================================================================================
    Private m_AllYmd As New List(Of String)
    ''' <summary>
    ''' Reads the work table into PO_ds and finishes it for printing. Returns 0 on success and also
    ''' when there is nothing to print. Returns -255 with PO_ErrMsg set on a failure or a cancel.
    ''' Without page break, PO_ds gets one table. With page break, it gets one table per distinct
    ''' KEY_CD, each ending in its own total row, and the last table also gets the company total.
    ''' </summary>
    Public Function GetData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim SSQL As New System.Text.StringBuilder()
        ' Stays at -255 so that every Exit Try falls through to the error return at the end.
        Dim rc As Integer = -255

        Try
            PO_ErrMsg = ""

            '全期間の日付を取得
            If m_Joken.JogaiAllZero Then
                '全行ゼロの行を除外する場合は、全期間の日付を取得しない
            Else
                ' The date list is built only when zero rows are wanted, because AddZeroRow is its
                ' reader here. FncMakeDayList converts DenYmdFr and DenYmdTo to dates, so both
                ' must be set in this mode.
                If FncMakeDayList(PO_ErrMsg) < 0 Then Exit Try
            End If

            If m_Joken.kaiPage = True Then
                '改ページキー有り
                SSQL.Length = 0
                ' DISTINCT keys ordered by code give one pass per page-break group. Each pass
                ' becomes its own table, so pages follow KEY_CD order.
                SSQL.Append("SELECT DISTINCT KEY_CD, KEY_NM FROM WLU08_URI_NIKKEI ")
                SSQL.Append("WHERE ")
                SSQL.Append(" TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "'")
                SSQL.Append(" ORDER BY KEY_CD")

                Dim dsCD As New DataSet
                If gcnnMain.ExecuteAdapter(SSQL.ToString, dsCD, "") < 0 Then
                    PO_ErrMsg = "売上入金日計表データの改ページキー読み込みに失敗しました"
                    Exit Try
                End If
                ' No keys means the work table holds nothing for this terminal and company.
                ' Returning 0 with an empty PO_ds reports no data rather than an error.
                If dsCD.Tables(0).Rows.Count = 0 Then
                    '印字対象データ無し
                    Return 0
                End If

                With dsCD.Tables(0)
                    Dim wCD As String
                    Dim wNM As String
                    For di1 As Integer = 0 To .Rows.Count - 1
                        wCD = .Rows(di1).Item("KEY_CD").ToString.Trim
                        wNM = .Rows(di1).Item("KEY_NM").ToString.Trim
                        ' MakeSql_GetData restricts the query to this key, and the code and name
                        ' joined by a space are passed as the third argument. The loop below
                        ' treats every table of PO_ds as one key's day rows.
                        If gcnnMain.ExecuteAdapter(MakeSql_GetData(wCD, wNM), PO_ds, wCD & " " & wNM) < 0 Then
                            PO_ErrMsg = "売上入金日計表データの読み込みに失敗しました（改ページキー有り）"
                            Exit Try
                        End If
                    Next
                End With
                dsCD.Dispose()

                '--------------------------------------------------------------------------------
                '３．印刷データを編集
                '--------------------------------------------------------------------------------
                m_frmSyori.SetBarValue(PO_ds.Tables.Count - 1, 0, 0)
                ' Each table is finished separately so it gets its own zero rows and its own total
                ' row. This loop must complete before AddKaisyaKei runs, because AddKaisyaKei
                ' reads the last row of each table as that table's total. A cancel between tables
                ' ends in the error return.
                For di2 As Integer = 0 To PO_ds.Tables.Count - 1
                    If SetOtherValue(PO_ds.Tables(di2), PO_ErrMsg) < 0 Then Exit Try
                    m_frmSyori.CountUp(1)
                    ' DoEvents lets a click on the cancel button be processed before CancelClicked
                    ' is checked.
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                '--------------------------------------------------------------------------------
                '２．会社計を追加
                '--------------------------------------------------------------------------------
                If AddKaisyaKei(PO_ds, PO_ErrMsg) < 0 Then
                    Exit Try
                End If

            Else
                '改ページキー無し
                If gcnnMain.ExecuteAdapter(MakeSql_GetData("", ""), PO_ds, "") < 0 Then
                    PO_ErrMsg = "売上入金日計表データの読み込みに失敗しました"
                    Exit Try
                End If
                ' In this mode the query has no key filter, so all keys are summed per date into a
                ' single table.
                If PO_ds.Tables(0).Rows.Count = 0 Then
                    '印字対象データ無し
                    Return 0
                End If

                '--------------------------------------------------------------------------------
                '２．印刷データを編集
                '--------------------------------------------------------------------------------
                m_frmSyori.SetBarValue(PO_ds.Tables.Count - 1, 0, 0)
                If SetOtherValue(PO_ds.Tables(0), PO_ErrMsg) < 0 Then Exit Try
                m_frmSyori.CountUp(1)
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            End If

            Return 0

        Catch ex As Exception
            '予期しないエラー
            Dim objST As New StackTrace
            ' A StackTrace created here starts at this method, so frame 0 puts this module's type
            ' and GetData into the error message.
            Dim objSF As StackFrame = objST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                objSF.GetMethod.ReflectedType.ToString & vbCrLf & _
                objSF.GetMethod.Name
        End Try

        Return rc

    End Function

    '---------------------------------------------------------------------------------------
    '   SQL編集：WLU08_URI_NIKKEI から日付毎にフィールドを集計した結果を取得
    '---------------------------------------------------------------------------------------
    Private Function MakeSql_GetData( _
                ByVal PI_KeyCd As String, _
                ByVal PI_KeyNm As String _
            ) As String

        ' Builds one SELECT that sums every sales and receipt column per YMD, so the separate rows
        ' inserted per column collapse into one row per date. KEY_CD and KEY_NM come back as
        ' literals. MD and YOUBI come back as empty placeholders that SetOtherValue fills in.
        Dim SSQL As New System.Text.StringBuilder

        SSQL.Length = 0
        SSQL.Append("SELECT ")

        '集計キーコードと名称を固定フィールドにセット
        SSQL.Append(" '" & SqlEsc(PI_KeyCd) & "' AS KEY_CD,")
        SSQL.Append(" '" & SqlEsc(PI_KeyNm) & "' AS KEY_NM,")

        '売上項目を集計
        For ii1 As Integer = 0 To m_uriCol.Length() - 1
            ' Each entry yields text such as SUM(URI_URIAGE) AS URI_URIAGE followed by a comma.
            ' The comma after the last receipt column is closed by the YMD column that follows.
            SSQL.Append(" SUM(" & m_uriCol(ii1) & ") AS " & m_uriCol(ii1) & ", ")
        Next

        '入金項目を集計
        For ii1 As Integer = 0 To m_nykCol.Length() - 1
            SSQL.Append(" SUM(" & m_nykCol(ii1) & ") AS " & m_nykCol(ii1) & ", ")
        Next

        '月、日、曜日を固定値
        SSQL.Append(" YMD, '' AS MD, '' AS YOUBI ")
        SSQL.Append("FROM WLU08_URI_NIKKEI ")
        SSQL.Append("WHERE ")
        ' An empty key adds no KEY_CD condition, so rows for all keys are summed together; this is
        ' the no-page-break call.
        If PI_KeyCd <> "" Then
            SSQL.Append(" KEY_CD = '" & SqlEsc(PI_KeyCd) & "' AND ")
        End If
        SSQL.Append(" TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "'")

        ' Grouping and ordering by YMD give one row per date in ascending order, which the merge
        ' in AddZeroRow depends on.
        SSQL.Append(" GROUP BY YMD ")
        SSQL.Append(" ORDER BY YMD ")


        Return SSQL.ToString

    End Function

    '=========================================================================================
    '　処　理：ワーク作成（売上データ編集）
    '　引　数：
    '　戻り値：0        : 正常
    '　    　：0以外    : エラー
    '=========================================================================================
    Public Function FncMakeWkTbl_Uri(ByVal PI_DataType As String, ByRef PO_ErrMsg As String) As Integer

        ' Inserts per-date sales sums into WLU08_URI_NIKKEI, filling only the column named by
        ' PI_DataType. The sum is of ZEIOFF, of IKKATUZEI for URI_ZEI, or of both for URI_GOKEI,
        ' and MakeDenkuSql_Uri picks which slip codes count. Returns 0 on success, or -255 with
        ' PO_ErrMsg set.
        Dim SSQL As New System.Text.StringBuilder
        Dim rc As Integer = -255

        Try
            PO_ErrMsg = ""

            SSQL.Length = 0
            SSQL.AppendLine("INSERT INTO WLU08_URI_NIKKEI ")
            SSQL.AppendLine(" ( TANID, KAISYA_CD, KEY_CD, KEY_NM, YMD, " & PI_DataType & " ) ")
            SSQL.AppendLine("SELECT ")
            ' Rows are tagged with gstrTanmatu and gstrKaiCd, the same values GetData filters on,
            ' so a run reads back only the rows it tagged.
            SSQL.AppendLine(" '" & gstrTanmatu & "', '" & gstrKaiCd & "', ")

            ' With page break, the chosen code and master name become KEY_CD and KEY_NM. Without
            ' it, every row gets a single-space KEY_CD and an empty name, so all rows share one
            ' key.
            If m_Joken.kaiPage = True Then
                '改ページ有り
                Select Case m_Joken.groupKey
                    Case enmGroupKey.Toksk                              '売上先が改ページ
                        ' IsNull keeps the name empty rather than NULL when the LEFT JOIN finds no
                        ' master row.
                        SSQL.AppendLine(" H.TOKSK_CD AS KEY_CD, IsNull(TK.TOKSK_RM, '') AS KEY_NM, ")
                    Case enmGroupKey.Tiku                               '地区が改ページ
                        SSQL.AppendLine(" H.TIKU_CD AS KEY_CD, IsNull(TI.TIKU_NM, '') AS KEY_NM, ")
                    Case enmGroupKey.Buka                               '部課が改ページ
                        SSQL.AppendLine(" H.BUKA_CD AS KEY_CD, IsNull(BK.BUKA_RM, '') AS KEY_NM, ")
                    Case enmGroupKey.Tanto                              '担当が改ページ
                        SSQL.AppendLine(" H.TAN_CD AS KEY_CD, IsNull(TN.TAN_RM, '') AS KEY_NM, ")
                End Select
            Else
                '改ページ無し
                SSQL.AppendLine(" ' ' AS KEY_CD, '' AS KEY_NM, ")
            End If

            SSQL.AppendLine(" H.DEN_YMD, ")

            Select Case PI_DataType
                Case C_URI_ZEI
                    SSQL.AppendLine(" SUM(B.IKKATUZEI) ")
                Case C_URI_GOKEI
                    SSQL.AppendLine(" SUM(B.ZEIOFF + B.IKKATUZEI) ")
                Case Else
                    SSQL.AppendLine(" SUM(B.ZEIOFF) ")
            End Select

            SSQL.AppendLine("FROM ")

            SSQL.AppendLine(" D11_URI_HD AS H ")

            SSQL.AppendLine(" INNER JOIN D12_URI_BD AS B ON  ")
            SSQL.AppendLine(" B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "'")

            ' This join depends only on groupKey, so it is added even without page break. A LEFT
            ' JOIN keeps sales rows whose code has no master entry.
            Select Case m_Joken.groupKey
                Case enmGroupKey.Toksk        '売上先が改ページ
                    SSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON  ")
                    SSQL.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "'")
                Case enmGroupKey.Tiku         '地区が改ページ
                    SSQL.AppendLine(" LEFT JOIN M27_TIKU AS TI ON  ")
                    SSQL.AppendLine(" TI.TIKU_CD = H.TIKU_CD AND TI.KAISYA_CD = '" & gstrKaiCd & "'")
                Case enmGroupKey.Buka         '部課が改ページ
                    SSQL.AppendLine(" LEFT JOIN M28_BUKA AS BK ON  ")
                    SSQL.AppendLine(" BK.BUKA_CD = H.BUKA_CD AND BK.KAISYA_CD = '" & gstrKaiCd & "'")
                Case enmGroupKey.Tanto        '担当が改ページ
                    SSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON  ")
                    SSQL.AppendLine(" TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "'")
            End Select

            SSQL.AppendLine(" WHERE ")

            ' Only headers with KEIJO_FL = 1 are summed.
            SSQL.AppendLine(" H.KEIJO_FL = " & 1 & " AND ")

            ' The fragments from MakeDenkuSql_Uri, the Torihiki switch and SubCreateSQL_WHERE each
            ' end in AND or are empty. The KAISYA_CD condition closes the chain, so any fragment
            ' can be missing without breaking the SQL.
            SSQL.AppendLine(MakeDenkuSql_Uri(PI_DataType))

            Select Case m_Joken.Torihiki
                Case enmJokenTorihiki.Kake
                    ' GENKAKE_FL is 1 for Kake and 2 for Cash. All adds nothing, so both kinds are
                    ' summed.
                    SSQL.AppendLine(" H.GENKAKE_FL = " & 1 & " AND ")
                Case enmJokenTorihiki.Cash
                    SSQL.AppendLine(" H.GENKAKE_FL = " & 2 & " AND ")
            End Select

            SSQL.Append(SubCreateSQL_WHERE("売上"))
            SSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' GROUP BY must list the same key columns as the SELECT, each followed by a comma,
            ' before DEN_YMD.
            SSQL.Append(" GROUP BY ")
            If m_Joken.kaiPage = True Then
                Select Case m_Joken.groupKey
                    Case enmGroupKey.Toksk
                        SSQL.Append(" H.TOKSK_CD, TK.TOKSK_RM,")
                    Case enmGroupKey.Tiku
                        SSQL.Append(" H.TIKU_CD, TI.TIKU_NM,")
                    Case enmGroupKey.Buka
                        SSQL.Append(" H.BUKA_CD, BK.BUKA_RM,")
                    Case enmGroupKey.Tanto
                        SSQL.Append(" H.TAN_CD, TN.TAN_RM, ")
                End Select
            End If
            SSQL.AppendLine(" H.DEN_YMD ")


            ' The whole INSERT ... SELECT runs in one statement, so the summing happens in the
            ' database and nothing is read back here.
            If gcnnMain.RunSql(SSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "売上データのワーク追加に失敗しました (" & PI_DataType & ")"
                Exit Try
            End If

            Return 0

        Catch ex As Exception
            '予期しないエラー
            Dim objST As New StackTrace
            Dim objSF As StackFrame = objST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                objSF.GetMethod.ReflectedType.ToString & vbCrLf & _
                objSF.GetMethod.Name
        End Try

        Return rc

    End Function

    '---------------------------------------------------------------------------------------
    '   SQL編集：WHERE句：売上データ作成時（伝票区分 ：項目により異なる）
    '---------------------------------------------------------------------------------------
    Private Function MakeDenkuSql_Uri( _
                ByVal PI_DataType As String _
            ) As String

        ' Returns the slip-code condition for one sales column with AND appended, or an empty
        ' string when none applies. Kake codes run 510 to 513 and Cash codes 520 to 523, pairing
        ' by last digit with URIAGE, HENPIN, NEBIKI and KEIHI; All takes both codes. For example,
        ' URI_HENPIN with All gives (B.DENKU_CD = '511' OR B.DENKU_CD = '521') AND.
        Dim SSQL As String

        SSQL = ""
        Select Case PI_DataType
            Case C_URI_URIAGE
                Select Case m_Joken.Torihiki
                    Case enmJokenTorihiki.Kake
                        SSQL &= " (B.DENKU_CD = '510') "
                    Case enmJokenTorihiki.Cash
                        SSQL &= " (B.DENKU_CD = '520') "
                    Case Else   '--全て
                        SSQL &= " (B.DENKU_CD = '510' OR "
                        SSQL &= "  B.DENKU_CD = '520') "
                End Select

            Case C_URI_HENPIN
                Select Case m_Joken.Torihiki
                    Case enmJokenTorihiki.Kake
                        SSQL &= " (B.DENKU_CD = '511') "
                    Case enmJokenTorihiki.Cash
                        SSQL &= " (B.DENKU_CD = '521') "
                    Case Else   '--全て
                        SSQL &= " (B.DENKU_CD = '511' OR "
                        SSQL &= "  B.DENKU_CD = '521')"
                End Select

            Case C_URI_NEBIKI
                Select Case m_Joken.Torihiki
                    Case enmJokenTorihiki.Kake
                        SSQL &= " (B.DENKU_CD = '512') "
                    Case enmJokenTorihiki.Cash
                        SSQL &= " (B.DENKU_CD = '522') "
                    Case Else   '--全て
                        SSQL &= " (B.DENKU_CD = '512' OR "
                        SSQL &= "  B.DENKU_CD = '522')"
                End Select

            Case C_URI_KEIHI
                Select Case m_Joken.Torihiki
                    Case enmJokenTorihiki.Kake
                        SSQL &= " (B.DENKU_CD = '513') "
                    Case enmJokenTorihiki.Cash
                        SSQL &= " (B.DENKU_CD = '523') "
                    Case Else   '--全て
                        SSQL &= " (B.DENKU_CD = '513' OR "
                        SSQL &= "  B.DENKU_CD = '523')"
                End Select

            ' URI_JUN_URIAGE takes all four codes of the chosen type, so it covers the same lines
            ' that URIAGE, HENPIN, NEBIKI and KEIHI sum separately.
            Case C_URI_JUN_URIAGE
                Select Case m_Joken.Torihiki
                    Case enmJokenTorihiki.Kake
                        SSQL &= " (B.DENKU_CD = '510' OR "
                        SSQL &= "  B.DENKU_CD = '511' OR "
                        SSQL &= "  B.DENKU_CD = '512' OR "
                        SSQL &= "  B.DENKU_CD = '513') "
                    Case enmJokenTorihiki.Cash
                        SSQL &= " (B.DENKU_CD = '520' OR "
                        SSQL &= "  B.DENKU_CD = '521' OR "
                        SSQL &= "  B.DENKU_CD = '522' OR "
                        SSQL &= "  B.DENKU_CD = '523') "
                    Case Else   '--全て
                        SSQL &= " (B.DENKU_CD = '510' OR "
                        SSQL &= "  B.DENKU_CD = '520' OR "
                        SSQL &= "  B.DENKU_CD = '511' OR "
                        SSQL &= "  B.DENKU_CD = '521' OR "
                        SSQL &= "  B.DENKU_CD = '512' OR "
                        SSQL &= "  B.DENKU_CD = '522' OR "
                        SSQL &= "  B.DENKU_CD = '513' OR "
                        SSQL &= "  B.DENKU_CD = '523') "
                End Select

            ' Tax and grand total add no slip-code condition and rely on the other filters alone.
            Case C_URI_ZEI
            Case C_URI_GOKEI
        End Select

        ' An empty result stays empty so the WHERE clause gets no stray AND.
        If SSQL = "" Then
            MakeDenkuSql_Uri = SSQL
        Else
            MakeDenkuSql_Uri = SSQL & " AND "
        End If

    End Function


    '=========================================================================================
    '　処　理：ワーク作成（入金データ編集）
    '　引　数：
    '　戻り値：0        : 正常
    '　    　：0以外    : エラー
    '=========================================================================================
    Public Function FncMakeWkTbl_Nyk(ByVal PI_DataType As String, ByRef PO_ErrMsg As String) As Integer

        ' Inserts per-date receipt sums for the column named by PI_DataType into the same work
        ' table. The area key and area filter come from the customer master TK, which is always
        ' inner-joined. Receipt rows whose customer has no master entry are therefore left out.
        ' Returns 0 on success, or -255 with PO_ErrMsg set.
        Dim SSQL As New System.Text.StringBuilder
        Dim rc As Integer = -255

        Try
            PO_ErrMsg = ""

            SSQL.Length = 0
            SSQL.AppendLine("INSERT INTO WLU08_URI_NIKKEI ")
            SSQL.AppendLine(" ( TANID, KAISYA_CD, KEY_CD, KEY_NM, YMD, " & PI_DataType & " ) ")
            SSQL.AppendLine("SELECT ")
            SSQL.AppendLine(" '" & gstrTanmatu & "', '" & gstrKaiCd & "', ")

            If m_Joken.kaiPage = True Then
                '改ページ有り
                Select Case m_Joken.groupKey
                    Case enmGroupKey.Toksk                              '売上先が改ページ
                        SSQL.AppendLine(" H.TOKSK_CD AS KEY_CD, IsNull(TK.TOKSK_RM, '') AS KEY_NM, ")
                    Case enmGroupKey.Tiku                               '地区が改ページ
                        SSQL.AppendLine(" TK.TIKU_CD AS KEY_CD, IsNull(TI.TIKU_NM, '') AS KEY_NM, ")
                    Case enmGroupKey.Buka                               '部課が改ページ
                        SSQL.AppendLine(" H.BUKA_CD AS KEY_CD, IsNull(BK.BUKA_RM, '') AS KEY_NM, ")
                    Case enmGroupKey.Tanto                              '担当が改ページ
                        SSQL.AppendLine(" H.TAN_CD AS KEY_CD, IsNull(TN.TAN_RM, '') AS KEY_NM, ")
                End Select
            Else
                '改ページ無し
                SSQL.AppendLine(" ' ' AS KEY_CD, '' AS KEY_NM, ")
            End If

            SSQL.AppendLine(" H.DEN_YMD, ")

            Select Case m_Joken.Torihiki
                Case enmJokenTorihiki.Kake
                    ' For Kake, each amount is multiplied by the negated URIK_FUGO of its slip
                    ' code from C06_DENKU. For example, KIN 1000 with URIK_FUGO -1 adds 1000, and
                    ' with URIK_FUGO 1 adds -1000. Cash and All sum KIN unchanged.
                    SSQL.AppendLine(" SUM(B.KIN * (-DN.URIK_FUGO)) ")
                Case enmJokenTorihiki.Cash
                    SSQL.AppendLine(" SUM(B.KIN) ")
                Case Else   '--全て
                    SSQL.AppendLine(" SUM(B.KIN) ")
            End Select

            SSQL.AppendLine("FROM ")

            SSQL.AppendLine(" D71_NYUKN_HD AS H ")

            SSQL.AppendLine(" INNER JOIN D72_NYUKN_BD AS B ON  ")
            SSQL.AppendLine(" B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "'")

            SSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON  ")
            SSQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "'")

            SSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON  ")
            SSQL.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "'")

            ' Toksk needs no extra join here because TK is always joined above.
            Select Case m_Joken.groupKey
                Case enmGroupKey.Tiku         '地区が改ページ
                    SSQL.AppendLine(" LEFT JOIN M27_TIKU AS TI ON  ")
                    SSQL.AppendLine(" TI.TIKU_CD = TK.TIKU_CD AND TI.KAISYA_CD = '" & gstrKaiCd & "'")
                Case enmGroupKey.Buka         '部課が改ページ
                    SSQL.AppendLine(" LEFT JOIN M28_BUKA AS BK ON  ")
                    SSQL.AppendLine(" BK.BUKA_CD = H.BUKA_CD AND BK.KAISYA_CD = '" & gstrKaiCd & "'")
                Case enmGroupKey.Tanto        '担当が改ページ
                    SSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON  ")
                    SSQL.AppendLine(" TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "'")
            End Select

            SSQL.AppendLine(" WHERE ")

            ' MakeDenkuSql_Nyk returns an empty string for Cash and for any column it does not
            ' list, and then no slip-code condition is added.
            SSQL.AppendLine(MakeDenkuSql_Nyk(PI_DataType))

            ' Passing 入金 makes the area filter use TK.TIKU_CD and skips the product filters, which
            ' refer to sales-line columns.
            SSQL.AppendLine(SubCreateSQL_WHERE("入金"))
            SSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            SSQL.Append(" GROUP BY ")
            If m_Joken.kaiPage = True Then
                Select Case m_Joken.groupKey
                    Case enmGroupKey.Toksk
                        SSQL.Append(" H.TOKSK_CD, TK.TOKSK_RM,")
                    Case enmGroupKey.Tiku
                        SSQL.Append(" TK.TIKU_CD, TI.TIKU_NM,")
                    Case enmGroupKey.Buka
                        SSQL.Append(" H.BUKA_CD, BK.BUKA_RM,")
                    Case enmGroupKey.Tanto
                        SSQL.Append(" H.TAN_CD , TN.TAN_RM,")
                End Select
            End If
            SSQL.AppendLine(" H.DEN_YMD ")


            If gcnnMain.RunSql(SSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "入金データのワーク追加に失敗しました (" & PI_DataType & ")"
                Exit Try
            End If

            Return 0

        Catch ex As Exception
            '予期しないエラー
            Dim objST As New StackTrace
            Dim objSF As StackFrame = objST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                objSF.GetMethod.ReflectedType.ToString & vbCrLf & _
                objSF.GetMethod.Name
        End Try

        Return rc

    End Function

    '---------------------------------------------------------------------------------------
    '   SQL編集：WHERE句：入金データ作成時（伝票区分 ：項目により異なる）
    '---------------------------------------------------------------------------------------
    Private Function MakeDenkuSql_Nyk( _
                            ByVal PI_DataType As String _
            ) As String

        ' Returns the receipt slip-code condition for one column, followed by AND, or an empty
        ' string. Kake and All give the same codes, and Cash matches an empty Case, so its string
        ' stays empty. For example, C_NYK_TEGATA with Kake gives (B.DENKU_CD = '614' OR B.DENKU_CD
        ' = '61D' OR B.DENKU_CD = '61F') AND.
        Dim SSQL As String

        SSQL = ""
        Select Case PI_DataType
            Case C_NYK_GENKIN
                Select Case m_Joken.Torihiki
                    Case enmJokenTorihiki.Cash          '現金
                    Case enmJokenTorihiki.Kake          '当座
                        SSQL &= " (B.DENKU_CD = '612') "
                    Case Else   '--全て
                        SSQL &= " (B.DENKU_CD = '612' ) "
                End Select
            Case C_NYK_KOGITTE
                Select Case m_Joken.Torihiki
                    Case enmJokenTorihiki.Cash
                    Case enmJokenTorihiki.Kake
                        SSQL &= " (B.DENKU_CD = '613') "
                    Case Else   '--全て
                        SSQL &= " (B.DENKU_CD = '613') "
                End Select
            Case C_NYK_FURIKOMI
                Select Case m_Joken.Torihiki
                    Case enmJokenTorihiki.Cash
                    Case enmJokenTorihiki.Kake
                        SSQL &= " (B.DENKU_CD = '610' OR "
                        SSQL &= "  B.DENKU_CD = '61W' OR "
                        SSQL &= "  B.DENKU_CD = '61X') "
                    Case Else   '--全て
                        SSQL &= " (B.DENKU_CD = '610' OR "
                        SSQL &= "  B.DENKU_CD = '61W' OR "
                        SSQL &= "  B.DENKU_CD = '61X') "
                End Select
            Case C_NYK_TEGATA
                Select Case m_Joken.Torihiki
                    Case enmJokenTorihiki.Cash
                    Case enmJokenTorihiki.Kake
                        SSQL &= " (B.DENKU_CD = '614' OR "
                        SSQL &= "  B.DENKU_CD = '61D' OR "
                        SSQL &= "  B.DENKU_CD = '61F') "
                    Case Else   '--全て
                        SSQL &= " (B.DENKU_CD = '614' OR "
                        SSQL &= "  B.DENKU_CD = '61D' OR "
                        SSQL &= "  B.DENKU_CD = '61F') "
                End Select
            Case C_NYK_TESURYO
                Select Case m_Joken.Torihiki
                    Case enmJokenTorihiki.Cash
                    Case enmJokenTorihiki.Kake
                        SSQL &= " (B.DENKU_CD = '611') "
                    Case Else   '--全て
                        SSQL &= " (B.DENKU_CD = '611') "
                End Select
            Case C_NYK_NEBIKI
                Select Case m_Joken.Torihiki
                    Case enmJokenTorihiki.Cash
                    Case enmJokenTorihiki.Kake
                        SSQL &= " (B.DENKU_CD = '617' OR "
                        SSQL &= "  B.DENKU_CD = '61Y' OR "
                        SSQL &= "  B.DENKU_CD = '61Z') "
                    Case Else   '--全て
                        SSQL &= " (B.DENKU_CD = '617' OR "
                        SSQL &= "  B.DENKU_CD = '61Y' OR "
                        SSQL &= "  B.DENKU_CD = '61Z') "
                End Select
            Case C_NYK_SOSAI_NADO
                Select Case m_Joken.Torihiki
                    Case enmJokenTorihiki.Cash
                    Case enmJokenTorihiki.Kake
                        SSQL &= " (B.DENKU_CD = '618') "
                    Case Else   '--全て
                        SSQL &= " (B.DENKU_CD = '618') "
                End Select
        End Select

        If SSQL = "" Then
            MakeDenkuSql_Nyk = SSQL
        Else
            MakeDenkuSql_Nyk = SSQL & " AND "
        End If

    End Function


    '=========================================================================================
    '　処　理：SQL編集：条件指定部
    '　引　数：PI_Type         : 売上／入金
    '　戻り値：SQL
    '=========================================================================================
    Private Function SubCreateSQL_WHERE(ByVal PI_Type As String) As String

        ' Builds the shared filter conditions from m_Joken, each ending in AND so the caller's
        ' KAISYA_CD condition can close the chain; a field that trims to empty adds nothing. With
        ' PI_Type 売上, the area filter uses the sales header and the product filters are added. Any
        ' other value filters the area on TK.TIKU_CD, which only the receipt query joins.
        Dim SSQL As New System.Text.StringBuilder

        SSQL.Length = 0

        With m_Joken

            If .DenYmdFr.Trim <> "" Then
                ' Bounds are inclusive. Each side is added only when set, so either end may be
                ' left open.
                SSQL.AppendLine(" H.DEN_YMD >= '" & SqlEsc(.DenYmdFr) & "' AND ")
            End If
            If .DenYmdTo.Trim <> "" Then
                SSQL.AppendLine(" H.DEN_YMD <= '" & SqlEsc(.DenYmdTo) & "' AND ")
            End If

            If .JigyouCd.Trim <> "" Then
                SSQL.AppendLine(" H.JIGYOU_CD = '" & SqlEsc(.JigyouCd) & "' AND ")
            End If
            If .BukaCd.Trim <> "" Then
                SSQL.AppendLine(" H.BUKA_CD = '" & SqlEsc(.BukaCd) & "' AND ")
            End If

            If .TanCd.Trim <> "" Then
                SSQL.AppendLine(" H.TAN_CD = '" & SqlEsc(.TanCd) & "' AND ")
            End If

            '売上先コード
            If .TokskCdFr.Trim <> "" Then
                SSQL.AppendLine(" H.TOKSK_CD >= '" & SqlEsc(.TokskCdFr) & "' AND ")
            End If
            If .TokskCdTo.Trim <> "" Then
                SSQL.AppendLine(" H.TOKSK_CD <= '" & SqlEsc(.TokskCdTo) & "' AND ")
            End If

            '地区コード
            If PI_Type = "売上" Then
                If .TikuCd.Trim <> "" Then
                    SSQL.AppendLine(" H.TIKU_CD = '" & SqlEsc(.TikuCd) & "' AND ")
                End If
            Else
                If .TikuCd.Trim <> "" Then
                    SSQL.AppendLine(" TK.TIKU_CD = '" & SqlEsc(.TikuCd) & "' AND ")
                End If
            End If

            If PI_Type = "売上" Then
                '品名
                If .HinCd.Trim <> "" Then
                    SSQL.AppendLine(" B.HIN_CD = '" & SqlEsc(.HinCd) & "' AND ")
                End If

                '品名（like)
                If .Hinmei_Like.Trim <> "" Then
                    ' The trimmed text is matched anywhere in HIN_NM1 or KIKAKU. The OR is wrapped
                    ' in parentheses so it does not mix with the surrounding AND chain.
                    SSQL.AppendLine(" (B.HIN_NM1 LIKE '%" & SqlEsc(.Hinmei_Like.Trim) & "%' OR B.KIKAKU LIKE '%" & SqlEsc(.Hinmei_Like.Trim) & "%') AND　")
                End If
            End If

        End With

        Return SSQL.ToString

    End Function

    '---------------------------------------------------------------------------------------
    '   SQL編集：文字列値の単一引用符をエスケープ
    '---------------------------------------------------------------------------------------
    Private Function SqlEsc(ByVal PI_Str As String) As String

        ' Doubling each single quote lets the value sit inside a quoted SQL literal; for example,
        ' a'b becomes a''b.
        Return Replace(PI_Str, "'", "''")

    End Function

    '=========================================================================================
    '　処　理：印刷データ編集（ゼロ行追加、月日・曜日、合計行）
    '　引　数：PO_dt           : 印刷データ
    '　戻り値：0: 成功
    '　　　　：0<>: エラー
    '=========================================================================================
    Private Function SetOtherValue(ByRef PO_dt As DataTable, ByRef PO_ErrMsg As String) As Integer

        ' Finishes one table for printing: optional zero rows, month-day and weekday text on each
        ' row, and a trailing 合計 row whose amount columns hold the sums over all the table's rows.
        ' Returns 0, or -255 with PO_ErrMsg set on an error or a cancel.
        Dim rc As Integer = -255

        Try

            PO_ErrMsg = ""

            'ゼロ行追加
            If m_Joken.JogaiAllZero = True Then
                'ゼロ行を除外する場合、追加しない
            Else
                ' Zero rows are added before the loop, so they also get MD and YOUBI set and are
                ' included in the total as zeros.
                If AddZeroRow(PO_dt, PO_ErrMsg) < 0 Then Exit Try
            End If

            ' The total row is built from the table's schema but added only after the loop, so it
            ' is never summed into itself.
            Dim newRow As DataRow = MakeNewRow("", "合計", PO_dt)
            m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, 0)
            For di1 As Integer = 0 To PO_dt.Rows.Count - 1
                Dim drOne As DataRow = PO_dt.Rows(di1)

                ' MD keeps the formatted date from its sixth character onward, dropping the first
                ' five characters.
                drOne.Item("MD") = Com06_DayFmt(drOne.Item("YMD").ToString).Substring(5)

                '曜日を設定
                Dim wkWeek As Integer = Weekday(CType(Com06_DayFmt(drOne.Item("YMD").ToString), Date), FirstDayOfWeek.Sunday)
                Select Case wkWeek
                    Case 1
                        drOne.Item("YOUBI") = "(日)"
                    Case 2
                        drOne.Item("YOUBI") = "(月)"
                    Case 3
                        drOne.Item("YOUBI") = "(火)"
                    Case 4
                        drOne.Item("YOUBI") = "(水)"
                    Case 5
                        drOne.Item("YOUBI") = "(木)"
                    Case 6
                        drOne.Item("YOUBI") = "(金)"
                    Case 7
                        drOne.Item("YOUBI") = "(土)"
                End Select

                '売上項目を集計
                For ii2 As Integer = 0 To m_uriCol.Length() - 1
                    Dim wColNm As String = m_uriCol(ii2)
                    ' Each cell is converted with CDec and added to the running total. A DBNull
                    ' cell would make CDec throw, which ends in the error return.
                    newRow.Item(wColNm) = CDec(newRow.Item(wColNm)) + CDec(drOne.Item(wColNm))
                Next

                '入金項目を集計
                For ii2 As Integer = 0 To m_nykCol.Length() - 1
                    Dim wColNm As String = m_nykCol(ii2)
                    newRow.Item(wColNm) = CDec(newRow.Item(wColNm)) + CDec(drOne.Item(wColNm))
                Next

                System.Windows.Forms.Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next

            ' InsertAt at Rows.Count places the total last, where AddKaisyaKei expects to find it.
            PO_dt.Rows.InsertAt(newRow, PO_dt.Rows.Count)

            Return 0

        Catch ex As Exception
            Dim objST As New StackTrace
            Dim objSF As StackFrame = objST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                objSF.GetMethod.ReflectedType.ToString & vbCrLf & _
                objSF.GetMethod.Name
        End Try
        Return rc

    End Function

    ''' <summary>
    ''' Creates a detached row of PO_dt with empty key fields, the given YMD and MD text, an empty
    ''' weekday and every sales and receipt column set to 0. Callers add the row to the table
    ''' themselves.
    ''' </summary>
    Private Function MakeNewRow(ByVal PI_YmdStr As String, ByVal PI_MdStr As String, ByRef PO_dt As DataTable) As DataRow

        Dim newRow As DataRow = PO_dt.NewRow()

        newRow.Item("KEY_CD") = ""
        newRow.Item("KEY_NM") = ""
        newRow.Item("YMD") = PI_YmdStr          '日付
        newRow.Item("MD") = PI_MdStr            '月日
        newRow.Item("YOUBI") = ""               '曜日

        '売上項目をゼロで初期化
        For ii1 As Integer = 0 To m_uriCol.Length() - 1
            newRow.Item(m_uriCol(ii1)) = 0
        Next

        '入金項目をゼロで初期化
        For ii1 As Integer = 0 To m_nykCol.Length() - 1
            newRow.Item(m_nykCol(ii1)) = 0
        Next

        Return newRow
    End Function


    ''' <summary>
    ''' Merges the ascending date list m_AllYmd into the ascending YMD rows of PO_dt, inserting a
    ''' zero row for each listed date the table lacks. Each new row carries the key of the first
    ''' row. Dates are compared as strings, so the order holds only when YMD uses the same
    ''' fixed-width form as m_AllYmd. At least one row is needed, because Rows(0) is read first.
    ''' </summary>
    Private Function AddZeroRow(ByRef PO_dt As DataTable, ByRef PO_ErrMsg As String) As Integer

        Dim rc As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim mDtIdx As Integer = 0
            Dim wCD As String = PO_dt.Rows(0).Item("KEY_CD").ToString
            Dim wNM As String = PO_dt.Rows(0).Item("KEY_NM").ToString

            Dim ii1 As Integer = 0
            ' Example with listed dates d1 to d4 and rows d2 and d4. d1 < d2 inserts a row at 0,
            ' and ii1 moves onto d2; d2 matches. d3 < d4 inserts before d4; d4 matches, and all
            ' four dates are now present. Inserting at ii1 and then incrementing ii1 lands back on
            ' the row just compared.
            Do While ii1 < PO_dt.Rows.Count AndAlso mDtIdx < m_AllYmd.Count
                Dim wYmd As String = PO_dt.Rows(ii1).Item("YMD").ToString
                ' A row date smaller than the current listed date takes neither branch and is
                ' passed over without adding anything.
                If m_AllYmd.Item(mDtIdx) < wYmd Then
                    Dim newRow As DataRow = MakeNewRow(m_AllYmd.Item(mDtIdx), "", PO_dt)
                    newRow.Item("KEY_CD") = wCD
                    newRow.Item("KEY_NM") = wNM
                    PO_dt.Rows.InsertAt(newRow, ii1)
                    mDtIdx += 1
                ElseIf m_AllYmd.Item(mDtIdx) = wYmd Then
                    mDtIdx += 1
                End If
                ii1 += 1
            Loop
            '全データ行が終わったので、残った日付のゼロ行を追加
            While (mDtIdx < m_AllYmd.Count)
                ' Listed dates later than the last row are appended in order at the end.
                Dim newRow As DataRow = MakeNewRow(m_AllYmd.Item(mDtIdx), "", PO_dt)
                newRow.Item("KEY_CD") = wCD
                newRow.Item("KEY_NM") = wNM
                PO_dt.Rows.Add(newRow)
                mDtIdx += 1
            End While
            Return 0

        Catch ex As Exception
            Dim objST As New StackTrace
            Dim objSF As StackFrame = objST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                objSF.GetMethod.ReflectedType.ToString & vbCrLf & _
                objSF.GetMethod.Name
        End Try

        Return rc

    End Function

    ''' <summary>
    ''' Fills m_AllYmd with every date from DenYmdFr to DenYmdTo inclusive, as yyyyMMdd strings in
    ''' ascending order; a three-day range gives three entries. If DenYmdFr is after DenYmdTo, only
    ''' DenYmdFr is listed. Returns 0, or -255 with PO_ErrMsg set when a bound cannot be converted
    ''' to a date.
    ''' </summary>
    Public Function FncMakeDayList(ByRef PO_ErrMsg As String) As Integer

        Dim rc As Integer = -255

        Try

            PO_ErrMsg = ""

            ' Cleared first because m_AllYmd is module-level and keeps the entries from earlier
            ' runs.
            m_AllYmd.Clear()

            ' DateDiff counts the days between the bounds, which is one less than the number of
            ' dates listed, and that count is passed to SetBarValue.
            Dim wDd As Long = DateDiff("d", CType(Com06_DayFmt(m_Joken.DenYmdFr), Date), CType(Com06_DayFmt(m_Joken.DenYmdTo), Date))
            m_frmSyori.SetBarValue(CInt(wDd), 0, 0)

            Dim wDtTo As DateTime = CType(Com06_DayFmt(m_Joken.DenYmdTo), Date)
            Dim wDt As DateTime = CType(Com06_DayFmt(m_Joken.DenYmdFr), Date)

            ' The start date is added before the loop, so the loop adds each later day up to and
            ' including DenYmdTo. InvariantInfo keeps the digits independent of the user's
            ' culture.
            m_AllYmd.Add(wDt.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo))
            While (wDt < wDtTo)
                wDt = wDt.AddDays(1)
                m_AllYmd.Add(wDt.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo))
            End While

            Return 0

        Catch ex As Exception
            Dim objST As New StackTrace
            Dim objSF As StackFrame = objST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                objSF.GetMethod.ReflectedType.ToString & vbCrLf & _
                objSF.GetMethod.Name
        End Try

        Return rc

    End Function

    ''' <summary>
    ''' Sums the last row of every table in PO_ds, which SetOtherValue makes the 合計 row, into a new
    ''' 会社計 row appended to the last table, so the company total prints after the final key. Must
    ''' run only after SetOtherValue has finished every table. Returns 0, or -255 with PO_ErrMsg
    ''' set.
    ''' </summary>
    Private Function AddKaisyaKei(ByRef PO_ds As System.Data.DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim rc As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim wYmdStr As String = ""
            Dim wMdStr As String = "会社計"
            Dim newRow As DataRow
            ' The new row is built from the last table's schema because that is the table it is
            ' added to.
            newRow = MakeNewRow(wYmdStr, wMdStr, PO_ds.Tables(PO_ds.Tables.Count - 1))

            For di1 As Integer = 0 To PO_ds.Tables.Count - 1
                Dim drOne As DataRow
                ' Only the final row of each table is read. An empty table would give index -1 and
                ' end in the error return.
                drOne = PO_ds.Tables(di1).Rows(PO_ds.Tables(di1).Rows.Count - 1)

                '売上項目を集計
                For ii2 As Integer = 0 To m_uriCol.Length() - 1
                    Dim wColNm As String = m_uriCol(ii2)
                    newRow.Item(wColNm) = CDec(newRow.Item(wColNm)) + CDec(drOne.Item(wColNm))
                Next

                '入金項目を集計
                For ii2 As Integer = 0 To m_nykCol.Length() - 1
                    Dim wColNm As String = m_nykCol(ii2)
                    newRow.Item(wColNm) = CDec(newRow.Item(wColNm)) + CDec(drOne.Item(wColNm))
                Next

            Next

            PO_ds.Tables(PO_ds.Tables.Count - 1).Rows.Add(newRow)

            Return 0

        Catch ex As Exception
            Dim objST As New StackTrace
            Dim objSF As StackFrame = objST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                objSF.GetMethod.ReflectedType.ToString & vbCrLf & _
                objSF.GetMethod.Name
        End Try

        Return rc

    End Function

End Module
