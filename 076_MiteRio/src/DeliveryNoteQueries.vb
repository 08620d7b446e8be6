''' <summary>
''' Builds and runs the SQL behind a delivery-note print screen, driven by the shared m_Joken
''' conditions. The Joken structure holds both the screen's filters and its print options. Its
''' Initialize sets defaults and then calls ReadUnyo_Kyoyu, which overwrites the print options with
''' values stored under the "DL11" operating-parameter keys; WriteUnyo_Kyoyu saves them back.
''' GetData_Denpyo asks SubMakeJokenSql to turn m_Joken into a WHERE fragment in m_JokenSql, then
''' loads one row per slip into the "Denpyo" table and keeps it in m_dtDenpyo. GetData_Meisai and
''' UpdateFl_DEN_FL both work from the DATA_NO values in m_dtPrintOn, so that table must be filled
''' before either is called.
''' </summary>
Module DeliveryNoteQueries
    Public Structure Joken
        '========================================
        '==    納品書―納品書画面
        '========================================

        Public HakkoKbn As IssueStatusFilter
        ''' <summary>
        ''' When non-empty, SubMakeJokenSql filters on this data number alone and ignores every
        ''' other search field below, HakkoKbn and KeijoFl included.
        ''' </summary>
        Public DataNo As String
        Public KeijoFl As AccountingFlagFilter
        ''' <summary>
        ''' Change-date bounds; each is passed through Com06.Com06_DayFmt, then widened to 00:00:00
        ''' for the lower bound and 23:59:59 for the upper, so both end days are included.
        ''' </summary>
        Public ChgYmdFr As String
        Public ChgYmdTo As String
        ''' <summary>
        ''' When True, only slips whose customer has a WR_USER_NAME that is neither empty nor '9'
        ''' are listed.
        ''' </summary>
        Public WRRenkeiOnly As Boolean
        Public Property Annai As Object

        ''' <summary>
        ''' The three decimal-zero options are stored under SUR_/JUR_/TANKA_INJI_DEC_ZERO as the
        ''' enum's integer value and read back with CInt.
        ''' </summary>
        Public SurInjiDecZero As enmInjiDecimalZero
        Public JurInjiDecZero As enmInjiDecimalZero
        Public TankaInjiDecZero As enmInjiDecimalZero
        Public injiKubunKisai As Boolean
        Public injiTaxInvoiceNo As Boolean
        ''' <summary>
        ''' Each WrOn_ flag is saved under an operating-parameter key of the same name as Boolean
        ''' text ("True"/"False") and read back with CBool.
        ''' </summary>
        Public WrOn_Nouhin As Boolean
        Public WrOn_Hikae As Boolean
        Public WrOn_Seq As Boolean
        Public WrOn_Nouhin2 As Boolean
        Public WrOn_Jyuryo2 As Boolean
        Public WrOn_Nouhin3 As Boolean
        ''' <summary>
        ''' Initialize gives the _Sd flags no default, so their values come only from ReadUnyo_Kyoyu
        ''' or from whatever the instance already held.
        ''' </summary>
        Public WrOn_Nouhin_Sd As Boolean
        Public WrOn_Hikae_Sd As Boolean
        Public WrOn_Seq_Sd As Boolean
        Public WrOn_Nouhin2_Sd As Boolean
        Public WrOn_Jyuryo2_Sd As Boolean
        Public WrOn_Nouhin3_Sd As Boolean

        '========================================
        '==    納品書―検索画面
        '========================================
        '検索項目
        Public DenNoFr As String
        ''' <summary>
        ''' Search-screen fields: an empty value adds no condition in SubMakeJokenSql, and values
        ''' ending in _Like become %value% LIKE matches.
        ''' </summary>
        Public DenNoTo As String
        Public DenYmdFr As String
        Public DenYmdTo As String
        Public JyuNoFr As String
        Public JyuNoTo As String
        Public TokskCd As String
        Public TokskNm_Like As String
        Public NounyuCd As String
        Public NounyuNm_Like As String
        Public JigyouCd As String
        Public BukaCd As String
        Public TanCd As String
        Public Tekiyou_Like As String
        Public TokskTno_Like As String
        Public HinCd As String
        Public HinNm_Like As String
        Public Kenmei_Like As String
        Public Bikou_Like As String
        Public Mark As enmMark
        Public Inpman As String

        '印字項目
        Public printKin As Boolean
        Public printDenYmd As Boolean
        Public SortTokskCd As Boolean
        Public SokudenPreviewOn As Boolean

        '========================================
        '==    Intializeサブルーチン
        '========================================
        Public Sub Initialize()

            '納品書-納品書画面用
            Me.HakkoKbn = IssueStatusFilter.Yet
            ' Defaults are set first so that ReadUnyo_Kyoyu, called after the print options, can
            ' override them with stored values; a stored value that fails to parse leaves the
            ' default in place.
            Me.DataNo = ""
            Me.KeijoFl = AccountingFlagFilter.All
            Me.ChgYmdFr = ""
            Me.ChgYmdTo = ""
            Me.WRRenkeiOnly = False
            Me.Annai = ""

            Me.SurInjiDecZero = enmInjiDecimalZero.Space
            Me.JurInjiDecZero = enmInjiDecimalZero.Space
            Me.TankaInjiDecZero = enmInjiDecimalZero.Space
            Me.injiKubunKisai = False
            Me.injiTaxInvoiceNo = False
            ' By default the plain note and the sequence output are on and the rest are off, until
            ' ReadUnyo_Kyoyu reads the saved choices.
            Me.WrOn_Nouhin = True
            Me.WrOn_Hikae = False
            Me.WrOn_Seq = True
            Me.WrOn_Nouhin2 = False
            Me.WrOn_Jyuryo2 = False
            Me.WrOn_Nouhin3 = False
            ' ReadUnyo_Kyoyu writes into m_Joken, not into Me, so the stored options end up in
            ' this instance only when Initialize is called on m_Joken itself. It runs before the
            ' search fields are reset and touches none of them.
            ReadUnyo_Kyoyu()

            '納品書-検索画面用
            Me.DenNoFr = ""
            Me.DenNoTo = ""
            Me.DenYmdFr = ""
            Me.DenYmdTo = ""
            Me.JyuNoFr = ""
            Me.JyuNoTo = ""
            Me.TokskCd = ""
            Me.TokskNm_Like = ""
            Me.NounyuCd = ""
            Me.NounyuNm_Like = ""
            ' The office filter starts as the login office only when the global setting asks for
            ' that; otherwise it starts empty, meaning all offices.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                Me.JigyouCd = gstrInpJigyou
            Else
                Me.JigyouCd = ""
            End If
            Me.BukaCd = ""
            Me.TanCd = ""
            Me.Tekiyou_Like = ""
            Me.TokskTno_Like = ""
            Me.HinCd = ""
            Me.HinNm_Like = ""
            Me.Kenmei_Like = ""
            Me.Bikou_Like = ""
            Me.Mark = enmMark.All
            Me.Inpman = ""

            '印字項目
            Me.printKin = True
            Me.printDenYmd = True
            Me.SortTokskCd = False
            Me.SokudenPreviewOn = True

        End Sub

    End Structure

    '条件指定変数
    Public m_JokenSql As New Text.StringBuilder

#Region "列挙体"
    ''' <summary>
    ''' １．発行区分
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum IssueStatusFilter As Integer
        ''' <summary>
        ''' All adds no condition; Yet and Already make SubMakeJokenSql filter on H.DEN_FL = '0' and
        ''' '1' respectively, and Initialize starts the screen on Yet.
        ''' </summary>
        All = 0
        Yet
        Already
    End Enum

    ''' <summary>
    ''' ２．計上フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum AccountingFlagFilter As Integer
        ''' <summary>
        ''' All adds no condition; FlgOn and FlgOff become H.KEIJO_FL = 1 and = 0.
        ''' </summary>
        All = 0
        FlgOn
        FlgOff
    End Enum


    ''' <summary>
    ''' ５．マーク
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmMark As Integer
        ''' <summary>
        ''' Applies to body lines: MarkOn and MarkOff become B.CHECK_MK = 1 and = 0, and All adds
        ''' nothing.
        ''' </summary>
        All = 0
        MarkOn
        MarkOff
    End Enum


    ''' <summary>
    ''' 小数点ゼロの印字
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmInjiDecimalZero As Integer
        ''' <summary>
        ''' Values run Nasi = 0, Zero = 1, Space = 2. They are stored as those integers in the
        ''' operating parameters, so reordering the members would change what saved settings mean.
        ''' </summary>
        Nasi    '数量,重量
        Zero
        Space   '単価
    End Enum

#End Region

    ''' <summary>
    ''' 伝票No毎の一覧を取得します
    ''' </summary>
    ''' <param name="PO_ds">伝票No毎の一覧が格納されたDataSet</param>
    ''' <param name="PO_ErrMsg">エラーであればエラーメッセージが設定されます（戻り値が0以外の場合）</param>
    ''' <returns>0=取得成功,-255=取得失敗</returns>
    ''' <remarks></remarks>
    Public Function GetData_Denpyo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Builds a DISTINCT list of slip headers joined to their body lines and masters, wraps it
        ' in an outer SELECT so it can be ordered, and loads the result into PO_ds as "Denpyo".
        ' The result stays -255 until the load succeeds, so every early exit reports failure with
        ' PO_ErrMsg set.
        Dim StbSQL As New System.Text.StringBuilder

        GetData_Denpyo = -255

        Try
            '初期設定
            PO_ErrMsg = ""

            '------------------------------------------------------------
            'SQL文の作成
            '------------------------------------------------------------
            StbSQL.Length = 0
            StbSQL.AppendLine("SELECT A.* FROM ")
            StbSQL.AppendLine("(")
            ' DISTINCT is needed because the inner join to D12_URI_BD yields one row per body
            ' line; without it a slip with three lines would appear three times.
            StbSQL.AppendLine("SELECT DISTINCT ")
            StbSQL.AppendLine(" H.DEN_YMD, ")
            StbSQL.AppendLine(" H.DEN_NO, ")
            StbSQL.AppendLine(" H.DATA_NO, ")
            StbSQL.AppendLine(" H.TOKSK_CD, ")
            StbSQL.AppendLine(" H.TOKSK_NM1, ")
            StbSQL.AppendLine(" H.NOUNYU_NM1, ")
            ' The customer, staff and input-person names come from joined masters; IsNull turns a
            ' missing value into an empty string, so the grid never sees NULL here.
            StbSQL.AppendLine(" IsNull(TK.WR_USER_NAME, '') AS WR_USER_NAME, ")
            StbSQL.AppendLine(" IsNull(TN.TAN_RM, '') AS TAN_RM, ")
            StbSQL.AppendLine(" IsNull(INP.TAN_RM, '') AS INPMAN_RM ")
            StbSQL.AppendLine("FROM ")
            StbSQL.AppendLine(" D11_URI_HD AS H ")
            StbSQL.AppendLine(" INNER JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            StbSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Staff and input person are LEFT JOINs, so a slip whose staff codes have no master
            ' row is still listed with empty names, while the customer master is an INNER JOIN and
            ' drops slips without a customer row.
            StbSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            StbSQL.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Refreshes m_JokenSql from the current m_Joken. Its return value is not checked here,
            ' and the text it leaves is appended next.
            Call SubMakeJokenSql(PO_ErrMsg)
            StbSQL.AppendLine("WHERE ")
            ' Every fragment in m_JokenSql ends with "AND", and the company predicate on the next
            ' line closes the chain. For example: WHERE H.DEN_NO <> 999999999 AND TK.NHN_PRN_FL <>
            ' 0 AND H.DEN_FL = '0' AND H.KAISYA_CD = '...'.
            StbSQL.Append(m_JokenSql)
            StbSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            StbSQL.AppendLine(") AS A ")
            StbSQL.AppendLine(" ORDER BY ")
            ' Newest slip date first; within one date, the higher data number comes first.
            StbSQL.AppendLine(" A.DEN_YMD DESC, A.DATA_NO DESC ")

            '------------------------------------------------------------
            'SQL文の実行
            '------------------------------------------------------------
            Try
                ' Drops any previous "Denpyo" table so the reload does not merge with old rows. On
                ' the first call the table does not exist, Remove throws, and that exception is
                ' deliberately ignored.
                PO_ds.Tables.Remove("Denpyo")
            Catch cfEx As Exception
                '例外キャッチ後、何もしない
            End Try

            ' Only a negative result from ExecuteAdapter counts as failure here.
            If gcnnMain.ExecuteAdapter(StbSQL.ToString, PO_ds, "Denpyo") < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                Exit Function
            End If
            ' Keeps a reference to the loaded table in m_dtDenpyo for the rest of the screen to
            ' use.
            m_dtDenpyo = PO_ds.Tables("Denpyo")

            GetData_Denpyo = 0      'Read Success
            Exit Function

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message names the module
            ' type and the method in which the exception was caught.
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        stFrame.GetMethod.Name
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' 検索条件に合致するSQL文の条件部を生成する
    ''' </summary>
    ''' <returns>0=作成成功</returns>
    ''' <remarks></remarks>
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer
        ' Clears the shared builder first, so each call produces a fresh fragment rather than
        ' appending to the previous search.
        m_JokenSql.Length = 0

        Dim ds As New DataSet

        SubMakeJokenSql = -255 '自動追加

        ' Reads the shared m_Joken, not a parameter, so it must be filled before GetData_Denpyo
        ' runs. The method returns 0 on both the data-number and the full-filter paths.
        With m_Joken
            '----------------------------------------
            '各検索条件でSQL条件文を生成する
            '----------------------------------------
            m_JokenSql.AppendLine(" H.DEN_NO <> " & 999999999 & " AND ")
            m_JokenSql.AppendLine(" TK.NHN_PRN_FL <> " & 0 & " AND ")

            '管理No.(データNo)があるときはそれのみを条件とする
            If .DataNo <> "" Then
                ' Single quotes are doubled so the value stays inside the literal; for example,
                ' 12'3 becomes H.DATA_NO = '12''3'.
                m_JokenSql.AppendLine(" H.DATA_NO = '" & .DataNo.Replace("'", "''") & "' AND ")
                SubMakeJokenSql = 0

            Else    '管理No.(データNo)がないとき

                '発行区分
                Select Case .HakkoKbn
                    ' IssueStatusFilter.All matches no Case and so adds nothing; DEN_FL is
                    ' compared as the text '0' or '1'.
                    Case IssueStatusFilter.Yet
                        m_JokenSql.AppendLine(" H.DEN_FL = '0' AND ")
                    Case IssueStatusFilter.Already
                        m_JokenSql.AppendLine(" H.DEN_FL = '1' AND ")
                End Select

                '計上フラグ
                If .KeijoFl = AccountingFlagFilter.FlgOn Then
                    m_JokenSql.AppendLine(" H.KEIJO_FL = 1 AND ")
                ElseIf .KeijoFl = AccountingFlagFilter.FlgOff Then
                    m_JokenSql.AppendLine(" H.KEIJO_FL = 0 AND ")
                End If

                '変更日付
                If .ChgYmdFr <> "" Then
                    m_JokenSql.AppendLine(" H.CHG_YMD >= '" & Com06.Com06_DayFmt(.ChgYmdFr) & " 00:00:00' AND ")
                End If
                If .ChgYmdTo <> "" Then
                    m_JokenSql.AppendLine(" H.CHG_YMD <= '" & Com06.Com06_DayFmt(.ChgYmdTo) & " 23:59:59' AND ")
                End If

                'ＷＲ連携出荷伝票のみ
                If .WRRenkeiOnly = True Then
                    ' Both conditions together keep only customers with a WR user name that is
                    ' neither empty nor '9'.
                    m_JokenSql.AppendLine(" TK.WR_USER_NAME <> '' AND ")
                    m_JokenSql.AppendLine(" TK.WR_USER_NAME <> '9' AND ")
                End If


                '伝票番号
                If .DenNoFr <> "" Then
                    m_JokenSql.AppendLine(" H.DEN_NO >= '" & .DenNoFr.Replace("'", "''") & "' AND ")
                End If
                If .DenNoTo <> "" Then
                    m_JokenSql.AppendLine(" H.DEN_NO <= '" & .DenNoTo.Replace("'", "''") & "' AND ")
                End If
                '伝票日付
                If .DenYmdFr <> "" Then
                    m_JokenSql.AppendLine(" H.DEN_YMD >= '" & .DenYmdFr.Replace("'", "''") & "' AND ")
                End If
                If .DenYmdTo <> "" Then
                    m_JokenSql.AppendLine(" H.DEN_YMD <= '" & .DenYmdTo.Replace("'", "''") & "' AND ")
                End If
                '受注伝票番号
                If .JyuNoFr.Trim <> "" Then
                    ' The order-number value is passed through Com06.Com06_ForSql instead of the
                    ' Replace used for the code fields.
                    m_JokenSql.AppendLine(" B.JYU_NO >= '" & Com06.Com06_ForSql(.JyuNoFr, False) & "' AND ")
                End If
                If .JyuNoTo.Trim <> "" Then
                    m_JokenSql.AppendLine(" B.JYU_NO <= '" & Com06.Com06_ForSql(.JyuNoTo, False) & "' AND ")
                End If
                '得意先コード
                If .TokskCd <> "" Then
                    m_JokenSql.AppendLine(" H.TOKSK_CD = '" & .TokskCd.Replace("'", "''") & "' AND ")
                End If
                '得意先名
                If .TokskNm_Like <> "" Then
                    ' Matches when either name line contains the text. LOWER on both sides makes
                    ' the match case-insensitive, and the N prefix keeps the pattern Unicode. The
                    ' surrounding parentheses are required because AND binds tighter than OR;
                    ' without them the OR would split the whole WHERE chain.
                    m_JokenSql.AppendLine(" (LOWER(H.TOKSK_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(.TokskNm_Like, False) & "%') OR " & _
                                                " LOWER(H.TOKSK_NM2) LIKE LOWER(N'%" & Com06.Com06_ForSql(.TokskNm_Like, False) & "%')) AND ")
                End If
                '納入先コード
                If .NounyuCd <> "" Then
                    m_JokenSql.AppendLine(" H.NOUNYU_CD = '" & .NounyuCd.Replace("'", "''") & "' AND ")
                End If
                '納入先名
                If .NounyuNm_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(H.NOUNYU_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(.NounyuNm_Like, False) & "%') OR " & _
                                                " LOWER(H.NOUNYU_NM2) LIKE LOWER(N'%" & Com06.Com06_ForSql(.NounyuNm_Like, False) & "%')) AND ")
                End If
                '事業所コード
                If .JigyouCd <> "" Then
                    m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & .JigyouCd.Replace("'", "''") & "' AND ")
                End If
                '部門コード
                If .BukaCd <> "" Then
                    m_JokenSql.AppendLine(" H.BUKA_CD = '" & .BukaCd.Replace("'", "''") & "' AND ")
                End If
                '担当者コード
                If .TanCd <> "" Then
                    m_JokenSql.AppendLine(" H.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
                End If
                '摘要
                If .Tekiyou_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(H.TEKI_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(.Tekiyou_Like, False) & "%') OR " & _
                                                " LOWER(H.TEKI_NM2) LIKE LOWER(N'%" & Com06.Com06_ForSql(.Tekiyou_Like, False) & "%')) AND ")
                End If
                '入力注番
                If .TokskTno_Like <> "" Then
                    m_JokenSql.AppendLine(" LOWER(H.TOKSK_TNO) LIKE LOWER(N'%" & Com06.Com06_ForSql(.TokskTno_Like, False) & "%') AND ")
                End If
                '品名コード
                If .HinCd <> "" Then
                    ' Conditions on B (item, mark, remarks and order number) test body lines, so a
                    ' slip is listed when any one of its lines matches, and DISTINCT in
                    ' GetData_Denpyo collapses the repeats.
                    m_JokenSql.AppendLine(" B.HIN_CD = '" & .HinCd.Replace("'", "''") & "' AND ")
                End If
                '品名
                If .HinNm_Like <> "" Then
                    ' The item-name search also matches the KIKAKU column, so text found in either
                    ' column selects the line.
                    m_JokenSql.AppendLine(" (LOWER(B.HIN_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(.HinNm_Like, False) & "%') OR " & _
                                                " LOWER(B.KIKAKU) LIKE LOWER(N'%" & Com06.Com06_ForSql(.HinNm_Like, False) & "%')) AND ")
                End If
                '件名
                If .Kenmei_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(H.KENMEI) LIKE LOWER(N'%" & Com06.Com06_ForSql(.Kenmei_Like, False) & "%')) AND ")
                End If
                '備考　2017/1/16追加
                If .Bikou_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(B.BIKOU) LIKE LOWER(N'%" & Com06.Com06_ForSql(.Bikou_Like, False) & "%')) AND ")
                End If
                'マーク
                If .Mark = enmMark.MarkOn Then
                    m_JokenSql.AppendLine(" B.CHECK_MK = 1 AND ")
                ElseIf .Mark = enmMark.MarkOff Then
                    m_JokenSql.AppendLine(" B.CHECK_MK = 0 AND ")
                End If
                '入力者
                If .Inpman <> "" Then
                    ' Input person is an exact code match on the header, unlike the _Like fields.
                    m_JokenSql.AppendLine(" H.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")
                End If

                SubMakeJokenSql = 0
            End If

        End With

    End Function


    ''' <summary>
    ''' 売上データの得意先の納品書出力フラグ(m32_tokskのnhn_prn_fl)を取得します
    ''' </summary>
    ''' <param name="PI_DataNo">d11_uri_hdのデータNo</param>
    ''' <param name="PI_NhnPrnFl">納品書出力フラグが設定されます</param>
    ''' <param name="PO_ErrMsg">エラーであればエラーメッセージが設定されます（戻り値が0以外の場合）</param>
    ''' <returns>処理結果(0=取得成功)</returns>
    ''' <remarks></remarks>
    Public Function SearchNhnPrnFl(ByVal PI_DataNo As String, ByRef PI_NhnPrnFl As FKDef.genmNhnPrnFl, ByRef PO_ErrMsg As String) As Integer
        ' Reads the customer's NHN_PRN_FL for one sales header by joining D11_URI_HD to M32_TOKSK
        ' on the customer code. It returns 0 on success, 15 when no row is found and -255
        ' otherwise. PI_NhnPrnFl is written only on success.
        Dim stbSQL As New System.Text.StringBuilder
        Dim Com01Err As Com01Def.Com01Err
        Dim ds As DataSet = Nothing

        SearchNhnPrnFl = -255
        Try
            '戻り引数初期化
            PO_ErrMsg = ""

            '------------------------------------------------------------
            'SQL文の作成
            '------------------------------------------------------------
            stbSQL.Length = 0
            stbSQL.AppendLine("SELECT")
            stbSQL.AppendLine(" TK.NHN_PRN_FL ")
            stbSQL.AppendLine("FROM")
            stbSQL.AppendLine(" D11_URI_HD AS UH ")
            stbSQL.AppendLine("INNER JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = UH.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            stbSQL.AppendLine("WHERE")
            stbSQL.AppendLine(" UH.KAISYA_CD = '" & gstrKaiCd & "' AND ")
            ' The data number is quoted with its single quotes doubled, unlike the unquoted
            ' DATA_NO used in the update methods.
            stbSQL.AppendLine(" UH.DATA_NO = '" & PI_DataNo.Replace("'", "''") & "' ")

            '------------------------------------------------------------
            'SQL文によりデータ参照
            '------------------------------------------------------------
            ds = New DataSet
            Com01Err = gcnnMain.ExecuteAdapter(stbSQL.ToString, ds, "")

            If Com01Err < 0 Then
                'エラー
                PO_ErrMsg = "受注データ、得意先マスタの読み込みに失敗しました。"
                Exit Function
            ElseIf Com01Err = Com01Def.Com01Err.Inv Then
                SearchNhnPrnFl = 15
                PO_ErrMsg = "受注データ、得意先マスタにデータが登録されていません。"
                Exit Function
            End If

            ' Only the first row is used; the flag is converted with CInt and then cast to
            ' FKDef.genmNhnPrnFl, so a NULL value throws and is reported through the Catch.
            PI_NhnPrnFl = CType(CInt(ds.Tables(0).Rows(0).Item("NHN_PRN_FL")), FKDef.genmNhnPrnFl)
            SearchNhnPrnFl = 0

            Exit Function

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        stFrame.GetMethod.Name

            Exit Function

        Finally
            Try
                ' Disposal runs on every exit path, including the early Exit Function ones, and
                ' any error from Dispose is swallowed so it cannot replace the method's result.
                If Not ds Is Nothing Then ds.Dispose()
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' 伝票明細データを取得します
    ''' </summary>
    ''' <param name="PO_ds">伝票明細データが格納されたDataSet</param>
    ''' <param name="PO_ErrMsg">エラーであればエラーメッセージが設定されます（戻り値が0以外の場合）</param>
    ''' <returns>0=取得成功,-255=取得失敗</returns>
    ''' <remarks></remarks>
    Public Function GetData_Meisai(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Loads every body line, together with header, customer, delivery-place, item, tax,
        ' bank-account and company details, for the slips listed in m_dtPrintOn into PO_ds as
        ' "Meisai", and keeps it in m_dtMeisai. Each row is one printable line.
        Dim StbSQL As New System.Text.StringBuilder
        GetData_Meisai = -255

        Try
            '初期設定
            PO_ErrMsg = ""

            '------------------------------------------------------------
            'SQL文の作成
            '------------------------------------------------------------
            StbSQL.Length = 0
            StbSQL.AppendLine("SELECT ")
            StbSQL.AppendLine(" H.DEN_YMD, ")
            StbSQL.AppendLine(" H.HAIT_YMD, ")
            StbSQL.AppendLine(" H.DEN_NO, ")
            StbSQL.AppendLine(" H.DATA_NO, ")
            StbSQL.AppendLine(" H.TOKSK_CD, ")
            StbSQL.AppendLine(" H.TOKSK_NM1, ")
            StbSQL.AppendLine(" H.TOKSK_NM2, ")
            StbSQL.AppendLine(" TK.POST_NO AS TOKSK_POST_NO, ")
            StbSQL.AppendLine(" TK.ADR1 AS TOKSK_ADR1, ")
            StbSQL.AppendLine(" TK.ADR2 AS TOKSK_ADR2, ")
            StbSQL.AppendLine(" TK.TELNO AS TOKSK_TELNO, ")
            StbSQL.AppendLine(" TK.FAXNO AS TOKSK_FAXNO, ")
            StbSQL.AppendLine(" TK.KEISYO_NM AS TOKSK_KEISYO_NM, ")
            StbSQL.AppendLine(" TK.NHN_PRN_FL, ")
            StbSQL.AppendLine(" H.GOTANTOU, ")
            StbSQL.AppendLine(" H.TOKSK_TNO, ")

            StbSQL.AppendLine(" H.NOUNYU_NM1, ")
            StbSQL.AppendLine(" H.NOUNYU_NM2, ")
            StbSQL.AppendLine(" H.POST_NO AS NOUNYU_POST_NO, ")
            StbSQL.AppendLine(" H.ADR1 AS NOUNYU_ADR1, ")
            StbSQL.AppendLine(" H.ADR2 AS NOUNYU_ADR2, ")
            StbSQL.AppendLine(" H.TELNO AS NOUNYU_TEL, ")
            StbSQL.AppendLine(" IsNull(NN.KEISYO_NM, '') AS NOUNYU_KEISYO_NM, ")
            StbSQL.AppendLine(" H.TEKI_NM1, ")
            StbSQL.AppendLine(" H.TEKI_NM2, ")
            StbSQL.AppendLine(" H.TAX_PROC_FL, ")
            StbSQL.AppendLine(" H.KENMEI, ")
            StbSQL.AppendLine(" B.JYU_NO, ")
            StbSQL.AppendLine(" B.DENKU_CD, ")

            StbSQL.AppendLine(" B.LINE_NO, ")
            StbSQL.AppendLine(" B.HIN_CD, ")
            StbSQL.AppendLine(" B.HIN_NM1, ")
            StbSQL.AppendLine(" B.KIKAKU, ")
            StbSQL.AppendLine(" B.SUNPOU_1, ")
            StbSQL.AppendLine(" B.SUNPOU_2, ")
            StbSQL.AppendLine(" B.SUNPOU_3, ")
            StbSQL.AppendLine(" B.SUNPOU_4, ")
            StbSQL.AppendLine(" B.INSU, ")
            StbSQL.AppendLine(" B.LOT_NO, ")
            StbSQL.AppendLine(" B.JUR, ")
            StbSQL.AppendLine(" B.SUR_TANI_NM, ")
            StbSQL.AppendLine(" B.TANKA_KBN, ")
            StbSQL.AppendLine(" B.TANKA, ")
            StbSQL.AppendLine(" B.KIN, ")
            '2017/1/17 ゼロ表示対応:Start
            StbSQL.AppendLine(" B.ZEIOFF, ")
            '2017/1/17:End
            StbSQL.AppendLine(" B.IKKATUZEI, ")
            StbSQL.AppendLine(" B.BIKOU, ")
            StbSQL.AppendLine(" B.ZEI, ")
            StbSQL.AppendLine(" B.KAZEI_CD, ")
            StbSQL.AppendLine(" B.ZEIRIT, ")
            StbSQL.AppendLine(" B.CUT_KBN, ")

            ' Item-master columns come from a LEFT JOIN, so a line whose item has no master row
            ' gets 0 for the size print flag and empty units instead of NULL.
            StbSQL.AppendLine(" IsNull(HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL,  ")
            StbSQL.AppendLine(" IsNull(HN.SUNPOU_1_TANI,'') AS SUNPOU_1_TANI,  ")
            StbSQL.AppendLine(" IsNull(HN.SUNPOU_2_TANI,'') AS SUNPOU_2_TANI,  ")
            StbSQL.AppendLine(" IsNull(HN.SUNPOU_3_TANI,'') AS SUNPOU_3_TANI,  ")
            StbSQL.AppendLine(" IsNull(HN.SUNPOU_4_TANI,'') AS SUNPOU_4_TANI,  ")

            StbSQL.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")
            StbSQL.AppendLine(" IsNull(DN.DENKU_RM, '') AS DENKU_RM, ")
            StbSQL.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")
            StbSQL.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1, ")
            StbSQL.AppendLine(" IsNull(INS.HIN_NM2, '') AS OUTHIN_NM2, ")
            StbSQL.AppendLine(" IsNull(KZ.KOZA_NM, '') AS KOZA_NM, ")
            StbSQL.AppendLine(" IsNull(KZ.KOZA_NO, '') AS KOZA_NO, ")
            StbSQL.AppendLine(" IsNull(KZ.KOZA_SYU, '') AS KOZA_SYU, ")
            StbSQL.AppendLine(" IsNull(ZE.KAZEI_RM, '') AS KAZEI_RM, ")
            StbSQL.AppendLine(" IsNull(ZE.ZEIRIT_KBN, '') AS ZEIRIT_KBN, ")
            StbSQL.AppendLine(" IsNull(JI.JIGYOU_NM, '') AS JIGYOU_NM,  ")
            StbSQL.AppendLine(" IsNull(KA.TAXINVOICE_NO, '') AS TAXINVOICE_NO, ")
            StbSQL.AppendLine(" IsNull(KA.POST_NO, '') AS JISYA_POST_NO, ")
            StbSQL.AppendLine(" IsNull(KA.ADR1, '') AS JISYA_ADR1, ")
            StbSQL.AppendLine(" IsNull(KA.ADR2, '') AS JISYA_ADR2, ")
            StbSQL.AppendLine(" IsNull(KA.KAISYA_NM, '') AS JISYA_KAISYA_NM, ")
            StbSQL.AppendLine(" IsNull(KA.TELNO, '') AS JISYA_TELNO, ")
            StbSQL.AppendLine(" IsNull(KA.FAXNO, '') AS JISYA_FAXNO ")
            StbSQL.AppendLine("FROM ")
            StbSQL.AppendLine(" D11_URI_HD AS H ")
            StbSQL.AppendLine(" INNER JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            StbSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            StbSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            StbSQL.AppendLine(" LEFT JOIN M33_NOUNYUSAKI AS NN ON NN.NOUNYU_CD = H.NOUNYU_CD AND NN.KAISYA_CD = '" & gstrKaiCd & "' ")
            StbSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            StbSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & gstrKaiCd & "' ")
            StbSQL.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.TOKSK_CD = H.TOKSK_CD AND INS.HIN_CD = B.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ")
            StbSQL.AppendLine(" LEFT JOIN C06_DENKU AS DN ON DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            StbSQL.AppendLine(" LEFT JOIN M24_KOZA AS KZ ON KZ.KOZA_CD = TK.KOZA_CD AND KZ.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The company's own details are joined on the body's company code, so every line
            ' carries the issuer's name, address and tax invoice number.
            StbSQL.AppendLine(" LEFT JOIN M02_KAISYA AS KA ON KA.KAISYA_CD =B.KAISYA_CD AND KA.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The tax master is matched on the line's tax code with ZEIBUN fixed at 1.
            StbSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS ZE ON ZE.KAZEI = B.KAZEI_CD AND ZE.ZEIBUN = " & 1 & " ")
            StbSQL.AppendLine("WHERE ")

            ' Builds a comma-separated DATA_NO list from m_dtPrintOn. For rows 101, 102 and 205 it
            ' yields "101,102,205", giving H.DATA_NO IN (101,102,205). With no rows the text would
            ' be IN (), which is not valid SQL, so at least one row must be selected.
            Dim STRDataNo As String = ""
            Dim RI_Count As Integer = 0
            RI_Count = m_dtPrintOn.Rows.Count - 1
            For I_Row As Integer = 0 To RI_Count
                If I_Row = 0 Then
                    STRDataNo = CStr(m_dtPrintOn.Rows(I_Row)("DATA_NO"))
                Else
                    STRDataNo = STRDataNo & "," & CStr(m_dtPrintOn.Rows(I_Row)("DATA_NO"))
                End If
            Next

            ' The numbers are placed unquoted, exactly as CStr renders them from m_dtPrintOn.
            StbSQL.AppendLine(" (H.DATA_NO IN (" & STRDataNo & ")) AND  ")
            StbSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            '伝票日付でソート（降順）
            StbSQL.AppendLine(" ORDER BY ")
            ' Slips come in the same newest-first order as the list, and LINE_NO ASC keeps each
            ' slip's lines in entry order so they print in sequence.
            StbSQL.AppendLine(" H.DEN_YMD DESC, H.DATA_NO DESC, B.LINE_NO ASC ")


            '------------------------------------------------------------
            'SQL文の実行
            '------------------------------------------------------------
            Try
                ' As in GetData_Denpyo, the previous "Meisai" table is dropped first, and the
                ' exception raised when it does not exist yet is ignored.
                PO_ds.Tables.Remove("Meisai")
            Catch cfEx As Exception
                '例外キャッチ後、何もしない
            End Try

            If gcnnMain.ExecuteAdapter(StbSQL.ToString, PO_ds, "Meisai") < 0 Then
                PO_ErrMsg = "明細データの読み込みに失敗しました"
                Exit Function
            End If
            m_dtMeisai = PO_ds.Tables("Meisai")

            GetData_Meisai = 0      'Read Success
            Exit Function

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        stFrame.GetMethod.Name
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' 印刷対象の売上データの納品書発行フラグを更新します
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーであればエラーメッセージが設定されます（戻り値が0以外の場合）</param>
    ''' <returns>0=更新成功,-255=更新失敗</returns>
    ''' <remarks></remarks>
    Public Function UpdateFl_DEN_FL(ByRef PO_ErrMsg As String) As Integer
        ' Marks every slip in m_dtPrintOn as issued (DEN_FL = 1) inside one transaction, so either
        ' all of them are flagged or, on any failure, none are. It returns 0 on success and -255
        ' otherwise.
        Dim stbSQL As New System.Text.StringBuilder
        Dim ds As DataSet
        Dim Com01Err As Com01Def.Com01Err

        Dim p_intRecCnt As Integer
        UpdateFl_DEN_FL = -255
        ' B_Tran records that a transaction is open, so the Finally block rolls back only when
        ' there is something to roll back.
        Dim B_Tran As Boolean = False

        Try
            '戻り引数の初期化
            PO_ErrMsg = ""

            '------------------------------------------------------------
            'トランザクション　開始
            '------------------------------------------------------------
            Com01Err = gcnnMain.BeginTrans
            If Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            B_Tran = True

            ' For each row, a check read comes first and the update second; the first failing row
            ' ends the loop, and the Finally block undoes the updates already made to earlier
            ' rows.
            For i As Integer = 0 To m_dtPrintOn.Rows.Count - 1

                Dim strDataNo As String
                strDataNo = CStr(m_dtPrintOn.Rows(i)("DATA_NO"))

                'デ−タの更新時排他チェック
                stbSQL.Length = 0
                ' The result code of this read decides whether the header may be updated: LockErr
                ' means another process holds it, Inv means it has been deleted, and any other
                ' non-Ok code is treated as a lock failure. Each case reports the data number in
                ' PO_ErrMsg.
                stbSQL.AppendLine("SELECT CNTER FROM D11_URI_HD WHERE DATA_NO = " & strDataNo & " AND KAISYA_CD = '" & gstrKaiCd & "'")
                ds = New DataSet
                Com01Err = gcnnMain.ExecuteAdapter(stbSQL.ToString, ds, "")
                If Com01Err = Com01Def.Com01Err.Ok Then
                ElseIf Com01Err = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（売上データNo= " & strDataNo & "）"
                    Exit Function
                ElseIf Com01Err = Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = "他の端末または他の処理により削除されています（売上データNo= " & strDataNo & "）"
                    Exit Function
                Else
                    PO_ErrMsg = "見積受注データのロックに失敗しました（売上データNo= " & strDataNo & "）"
                    Exit Function
                End If

                ds.Dispose()
                ds = Nothing

                '------------------------------------------------------------
                'SQL文の作成　
                '------------------------------------------------------------
                stbSQL.Length = 0
                ' DEN_FL = 1 is the value the Already filter searches for, so once committed these
                ' slips drop out of the default Yet list.
                stbSQL.AppendLine("UPDATE D11_URI_HD SET DEN_FL = 1 WHERE DATA_NO = " & strDataNo & " AND KAISYA_CD = '" & gstrKaiCd & "'")

                '------------------------------------------------------------
                'SQL文の実行
                '------------------------------------------------------------
                Com01Err = gcnnMain.RunSql(stbSQL.ToString, p_intRecCnt)
                If Com01Err <> Com01Def.Com01Err.Ok Then
                    'エラー
                    PO_ErrMsg = "納品書発行フラグの更新に失敗しました"
                    Exit Function
                End If
            Next

            '------------------------------------------------------------
            'トランザクション終了
            '------------------------------------------------------------
            gcnnMain.Commit()
            B_Tran = False

            UpdateFl_DEN_FL = 0     'Update Success
            Exit Function

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        stFrame.GetMethod.Name

            Exit Function

        Finally
            ' Runs on every exit: any path that leaves the result at -255 while a transaction is
            ' open, whether an early Exit Function or a caught exception, rolls back here.
            If UpdateFl_DEN_FL <> 0 And B_Tran = True Then
                'エラーの場合ロールバック
                gcnnMain.RollBack()
                B_Tran = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' 指定された売上データの納品書発行フラグを更新します
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーであればエラーメッセージが設定されます（戻り値が0以外の場合）</param>
    ''' <returns>0=更新成功,-255=更新失敗</returns>
    ''' <remarks></remarks>
    Public Function UpdateFl_DEN_FL_WRUpload(ByVal PI_drPrintOn As DataRow, ByRef PO_ErrMsg As String) As Integer
        ' Same check-then-update sequence as UpdateFl_DEN_FL, but for the single row passed in and
        ' in its own transaction, so each call commits or rolls back independently of any other
        ' row.
        Dim stbSQL As New System.Text.StringBuilder
        Dim ds As DataSet
        Dim Com01Err As Com01Def.Com01Err
        Dim B_Tran As Boolean = False

        Dim p_intRecCnt As Integer
        UpdateFl_DEN_FL_WRUpload = -255

        Try
            '戻り引数の初期化
            PO_ErrMsg = ""

            '------------------------------------------------------------
            'トランザクション　開始
            '------------------------------------------------------------
            Com01Err = gcnnMain.BeginTrans
            If Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            B_Tran = True

            Dim strDataNo As String
            ' The row must have a DATA_NO column. The value is inserted unquoted into both
            ' statements below.
            strDataNo = CStr(PI_drPrintOn("DATA_NO"))

            'デ−タの更新時排他チェック
            stbSQL.Length = 0
            stbSQL.AppendLine("SELECT CNTER FROM D11_URI_HD WHERE DATA_NO = " & strDataNo & " AND KAISYA_CD = '" & gstrKaiCd & "'")
            ds = New DataSet
            Com01Err = gcnnMain.ExecuteAdapter(stbSQL.ToString, ds, "")
            If Com01Err = Com01Def.Com01Err.Ok Then
            ElseIf Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（売上データNo= " & strDataNo & "）"
                Exit Function
            ElseIf Com01Err = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "他の端末または他の処理により削除されています（売上データNo= " & strDataNo & "）"
                Exit Function
            Else
                PO_ErrMsg = "見積受注データのロックに失敗しました（売上データNo= " & strDataNo & "）"
                Exit Function
            End If

            ds.Dispose()
            ds = Nothing

            '------------------------------------------------------------
            'SQL文の作成　
            '------------------------------------------------------------
            stbSQL.Length = 0
            stbSQL.AppendLine("UPDATE D11_URI_HD SET DEN_FL = 1 WHERE DATA_NO = " & strDataNo & " AND KAISYA_CD = '" & gstrKaiCd & "'")

            '------------------------------------------------------------
            'SQL文の実行
            '------------------------------------------------------------
            Com01Err = gcnnMain.RunSql(stbSQL.ToString, p_intRecCnt)
            If Com01Err <> Com01Def.Com01Err.Ok Then
                'エラー
                PO_ErrMsg = "納品書発行フラグの更新に失敗しました"
                Exit Function
            End If

            '------------------------------------------------------------
            'トランザクション終了
            '------------------------------------------------------------
            gcnnMain.Commit()
            B_Tran = False

            UpdateFl_DEN_FL_WRUpload = 0     'Update Success
            Exit Function

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        stFrame.GetMethod.Name

            Exit Function

        Finally
            ' As in UpdateFl_DEN_FL, a result still at -255 with a transaction open triggers a
            ' rollback here, whichever path led out.
            If UpdateFl_DEN_FL_WRUpload <> 0 And B_Tran = True Then
                'エラーの場合ロールバック
                gcnnMain.RollBack()
                B_Tran = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' 運用パラメータ情報からDL11で使われるパラメータを読み込みます
    ''' </summary>
    Public Sub ReadUnyo_Kyoyu()
        ' Reads the DL11 print options into m_Joken. Each value is first reset to "" and then
        ' fetched. Each parse has its own Try, so one unreadable value keeps that field's current
        ' value and the remaining keys are still read; the outer Try swallows anything else, and
        ' strMsg is never examined.
        Dim strMsg As String = ""

        Try
            Dim wrkUnyoValue As String = ""
            FK01_GetUnyoInfoOne("DL11", "", "ANNAI", wrkUnyoValue, strMsg, "", "", "")
            ' The guidance text is stored trimmed; it is read here but not written back by
            ' WriteUnyo_Kyoyu.
            m_Joken.Annai = wrkUnyoValue.Trim

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "SUR_INJI_DEC_ZERO", wrkUnyoValue, strMsg, "", "", "")
            Try
                ' CInt turns the stored text into the enum's integer; text that does not convert
                ' throws and leaves the Initialize default. CType does not range-check, so a
                ' stored 5 becomes 5 rather than a defined member.
                m_Joken.SurInjiDecZero = CType(CInt(wrkUnyoValue), enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "JUR_INJI_DEC_ZERO", wrkUnyoValue, strMsg, "", "", "")
            Try
                m_Joken.JurInjiDecZero = CType(CInt(wrkUnyoValue), enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "TANKA_INJI_DEC_ZERO", wrkUnyoValue, strMsg, "", "", "")
            Try
                m_Joken.TankaInjiDecZero = CType(CInt(wrkUnyoValue), enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "INJI_KUBUN_KISAI", wrkUnyoValue, strMsg, "", "", "")
            ' Only the exact text "0" turns the option off; "1" and any other text turn it on,
            ' which matches the "1"/"0" written by WriteUnyo_Kyoyu.
            If wrkUnyoValue = "0" Then
                m_Joken.injiKubunKisai = False
            Else
                m_Joken.injiKubunKisai = True
            End If

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "INJI_TAXINVOICE_NO", wrkUnyoValue, strMsg, "", "", "")
            If wrkUnyoValue = "0" Then
                m_Joken.injiTaxInvoiceNo = False
            Else
                m_Joken.injiTaxInvoiceNo = True
            End If

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Nouhin", wrkUnyoValue, strMsg, "", "", "")
            Try
                ' CBool reads back the "True"/"False" text written by WriteUnyo_Kyoyu and also
                ' accepts numeric text, non-zero meaning True; anything else throws and keeps the
                ' current value.
                m_Joken.WrOn_Nouhin = CBool(wrkUnyoValue)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Hikae", wrkUnyoValue, strMsg, "", "", "")
            Try
                m_Joken.WrOn_Hikae = CBool(wrkUnyoValue)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Seq", wrkUnyoValue, strMsg, "", "", "")
            Try
                m_Joken.WrOn_Seq = CBool(wrkUnyoValue)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Nouhin2", wrkUnyoValue, strMsg, "", "", "")
            Try
                m_Joken.WrOn_Nouhin2 = CBool(wrkUnyoValue)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Jyuryo2", wrkUnyoValue, strMsg, "", "", "")
            Try
                m_Joken.WrOn_Jyuryo2 = CBool(wrkUnyoValue)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Nouhin3", wrkUnyoValue, strMsg, "", "", "")
            Try
                m_Joken.WrOn_Nouhin3 = CBool(wrkUnyoValue)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Nouhin_Sd", wrkUnyoValue, strMsg, "", "", "")
            Try
                ' The _Sd flags are read the same way; since Initialize sets no default for them,
                ' a value that fails to parse leaves whatever the field already held.
                m_Joken.WrOn_Nouhin_Sd = CBool(wrkUnyoValue)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Hikae_Sd", wrkUnyoValue, strMsg, "", "", "")
            Try
                m_Joken.WrOn_Hikae_Sd = CBool(wrkUnyoValue)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Seq_Sd", wrkUnyoValue, strMsg, "", "", "")
            Try
                m_Joken.WrOn_Seq_Sd = CBool(wrkUnyoValue)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Nouhin2_Sd", wrkUnyoValue, strMsg, "", "", "")
            Try
                m_Joken.WrOn_Nouhin2_Sd = CBool(wrkUnyoValue)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Jyuryo2_Sd", wrkUnyoValue, strMsg, "", "", "")
            Try
                m_Joken.WrOn_Jyuryo2_Sd = CBool(wrkUnyoValue)
            Catch ex As Exception
            End Try

            wrkUnyoValue = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Nouhin3_Sd", wrkUnyoValue, strMsg, "", "", "")
            Try
                m_Joken.WrOn_Nouhin3_Sd = CBool(wrkUnyoValue)
            Catch ex As Exception
            End Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' 運用パラメータに今回DL11で使われるパラメータを書き込みます
    ''' </summary>
    Public Sub WriteUnyo_Kyoyu()
        ' Saves the current m_Joken print options under the same DL11 keys that ReadUnyo_Kyoyu
        ' reads, in matching formats, so a save followed by a read restores the same values.
        ' Errors are swallowed and strMsg is not checked.
        Dim strMsg As String = ""

        Try
            ' Enums are written as their integer text, for example Space as "2", which
            ' ReadUnyo_Kyoyu converts back with CInt.
            FK01_WriteUnyoInfo("DL11", "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, strMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL11", "", "JUR_INJI_DEC_ZERO", CInt(m_Joken.JurInjiDecZero).ToString, strMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL11", "", "TANKA_INJI_DEC_ZERO", CInt(m_Joken.TankaInjiDecZero).ToString, strMsg, True, True, "", "", "", "")

            ' Written as "1" or "0" to match the read rule, under which only "0" means off.
            If m_Joken.injiKubunKisai = True Then
                FK01_WriteUnyoInfo("DL11", "", "INJI_KUBUN_KISAI", "1", strMsg, True, True, "", "", "", "")
            Else
                FK01_WriteUnyoInfo("DL11", "", "INJI_KUBUN_KISAI", "0", strMsg, True, True, "", "", "", "")
            End If

            If m_Joken.injiTaxInvoiceNo = True Then
                FK01_WriteUnyoInfo("DL11", "", "INJI_TAXINVOICE_NO", "1", strMsg, True, True, "", "", "", "")
            Else
                FK01_WriteUnyoInfo("DL11", "", "INJI_TAXINVOICE_NO", "0", strMsg, True, True, "", "", "", "")
            End If

            ' Boolean.ToString writes "True" or "False", which CBool in ReadUnyo_Kyoyu parses back
            ' to the same value.
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Nouhin", m_Joken.WrOn_Nouhin.ToString, strMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Hikae", m_Joken.WrOn_Hikae.ToString, strMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Seq", m_Joken.WrOn_Seq.ToString, strMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Nouhin2", m_Joken.WrOn_Nouhin2.ToString, strMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Jyuryo2", m_Joken.WrOn_Jyuryo2.ToString, strMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Nouhin3", m_Joken.WrOn_Nouhin3.ToString, strMsg, True, True, "", "", "", "")
            ' The _Sd flags are saved alongside the plain ones, so their state carries over to the
            ' next ReadUnyo_Kyoyu.
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Nouhin_Sd", m_Joken.WrOn_Nouhin_Sd.ToString, strMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Hikae_Sd", m_Joken.WrOn_Hikae_Sd.ToString, strMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Seq_Sd", m_Joken.WrOn_Seq_Sd.ToString, strMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Nouhin2_Sd", m_Joken.WrOn_Nouhin2_Sd.ToString, strMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Jyuryo2_Sd", m_Joken.WrOn_Jyuryo2_Sd.ToString, strMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Nouhin3_Sd", m_Joken.WrOn_Nouhin3_Sd.ToString, strMsg, True, True, "", "", "", "")

        Catch ex As Exception

        End Try

    End Sub

End Module
