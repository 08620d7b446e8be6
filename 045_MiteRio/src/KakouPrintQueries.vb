' Builds and runs the SQL behind a processing-request print, filling tables in a caller's DataSet
' and also keeping references to them in MDL_DL65_Main. GetData_Denpyo lists matching slips. Its
' WHERE clause comes from SubMakeJokenSql, which turns the filters held in MDL_DL65_Main.m_Joken
' into AND-terminated fragments in the shared builder m_JokenSql. GetData_Meisai and GetData_Zai
' then load body lines and material lines for the DATA_NO values already placed in
' MDL_DL65_Main.m_dtPrintOn. Update_SHIJISYO_FL marks those same slips as issued inside one
' transaction. ReadUnyo_Kyoyu and WriteUnyo_Kyoyu load and save three decimal display modes in the
' operation master under program id DL65.
Imports System.Globalization
Imports System.Text

Module KakouPrintQueries

    'ワーク
    Structure Joken
        'SQL文
        Dim HakkoKbn As enmHakkoKbn
        ''' <summary>
        ''' For every String filter in this structure an empty string means no filter, because
        ''' SubMakeJokenSql adds a condition only when the field is not empty.
        ''' </summary>
        Dim KakouFl As enmKakouFl
        ''' <summary>
        ''' When DataNo is set it overrides every other filter: SubMakeJokenSql emits only the
        ''' DATA_NO condition and returns. It must be numeric text, since ToSqlNumber parses it.
        ''' </summary>
        Dim DataNo As String
        ''' <summary>
        ''' Change dates are passed through Com06_DayFmt and padded with 00:00:00 for the start and
        ''' 23:59:59 for the end, so both boundary days are fully included.
        ''' </summary>
        Dim ChgYmdFr As String
        Dim ChgYmdTo As String
        ''' <summary>
        ''' These three display modes never reach the SQL built here. They are persisted as integer
        ''' codes by ReadUnyo_Kyoyu and WriteUnyo_Kyoyu.
        ''' </summary>
        Dim SurInjiDecZero As enmInjiDecimalZero
        Dim JurInjiDecZero As enmInjiDecimalZero
        Dim TankaInjiDecZero As enmInjiDecimalZero

        'その他
        Dim DenNoFr As String
        Dim DenNoTo As String
        ''' <summary>
        ''' Slip dates are inserted as quoted literals with single quotes doubled but not
        ''' reformatted, unlike the change dates, so they must already be in a form the column
        ''' compares correctly.
        ''' </summary>
        Dim DenYmdFr As String
        Dim DenYmdTo As String
        Dim SirskCd As String
        ''' <summary>
        ''' Every _Like field matches as a case-insensitive substring, with % on both sides. It is
        ''' tested against two columns joined by OR.
        ''' </summary>
        Dim SirskNm_Like As String
        Dim NounyuCd As String
        Dim NounyuNm_Like As String
        Dim JigyouCd As String
        Dim BukaCd As String
        Dim TanCd As String
        Dim HinCd As String
        Dim HinNm_Like As String
        Dim Bikou_Like As String
        Dim Inpman As String
        Dim SortSirskCd As Boolean

        Dim SokudenPreviewOn As Boolean

        'クリアー
        Sub Initialize()
            'SQL文
            HakkoKbn = enmHakkoKbn.Yet  'プレビュー時だけメニュー同様に「未発行のみ」をデフォルト選択とする
            ' All adds no KAKOU_FL condition in SubMakeJokenSql, so both requests and results are
            ' listed by default.
            KakouFl = enmKakouFl.All    '依頼・実績は全て
            DataNo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""
            SurInjiDecZero = enmInjiDecimalZero.Space
            JurInjiDecZero = enmInjiDecimalZero.Space
            ' Space is only the starting value. The ReadUnyo_Kyoyu call below writes into m_Joken,
            ' so when this instance is m_Joken, any stored code that converts with CInt replaces
            ' it.
            TankaInjiDecZero = enmInjiDecimalZero.Space

            '共通設定（必ず他のメニューからも読む）
            Call ReadUnyo_Kyoyu()

            'その他
            DenNoFr = ""
            DenNoTo = ""
            DenYmdFr = ""
            DenYmdTo = ""
            SirskCd = ""
            SirskNm_Like = ""
            NounyuCd = ""
            NounyuNm_Like = ""
            'ログイン時の事業所で初期化、メニューの初期設定は対象外
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                ' The office filter starts as the login office only when that FK01 setting selects
                ' it. Otherwise the office filter starts empty, so no office condition is added.
                JigyouCd = FK01.gstrInpJigyou
            Else
                JigyouCd = ""
            End If
            BukaCd = ""
            TanCd = ""
            HinCd = ""
            HinNm_Like = ""
            Bikou_Like = ""
            Inpman = ""
            SortSirskCd = False

            SokudenPreviewOn = True
        End Sub
    End Structure

    Public Enum enmHakkoKbn
        ''' <summary>
        ''' All adds no condition. Yet filters on SHIJISYO_FL '0' and Already on SHIJISYO_FL '1';
        ''' the issued state is set by Update_SHIJISYO_FL.
        ''' </summary>
        All
        Yet
        Already
    End Enum

    Public Enum enmKakouFl
        ''' <summary>
        ''' Irai maps to KAKOU_FL = 0 and Jisseki to 1. This matches the CASE in GetData_Denpyo,
        ''' which labels 0 as request and any other value as result.
        ''' </summary>
        All
        Irai
        Jisseki
    End Enum

    'プレビュー（単価・数量・重量）少数位数
    '0:無し　1:0表示   2:空白表示
    Public Enum enmInjiDecimalZero
        ''' <summary>
        ''' The implicit values are Nasi=0, Zero=1 and Space=2, matching the note above. These
        ''' integers are what WriteUnyo_Kyoyu stores and ReadUnyo_Kyoyu converts back.
        ''' </summary>
        Nasi
        Zero
        Space
    End Enum

    'Sql文
    Public m_JokenSql As New StringBuilder

    '****************************************************************
    'ID          :GetData_Denpyo
    'Description :伝票データ抽出
    'Return      :
    'Arguments   :
    '注意        :呼出し後、PO_dsに「Denpyo」テーブル作成
    'History     :0022              新規
    '****************************************************************
    Public Function GetData_Denpyo(ByRef PO_ds As DataSet, _
                                   ByRef PO_ErrMsg As String) As Integer
        Dim SbSql As New StringBuilder       'SQL文
        Dim IntSQLREC As Integer
        ' Returns -255 on any failure and 0 only after the table is loaded. The error text is
        ' placed in PO_ErrMsg.
        GetData_Denpyo = -255

        Try

            PO_ErrMsg = ""

            '抽出SQL作成
            SbSql.Length = 0

            ' The inner SELECT is DISTINCT because joining body rows yields one row per body line.
            ' That join is needed so body-level filters such as HIN_CD can apply, and DISTINCT
            ' collapses the result back to one row per slip. The outer query only applies the
            ' ORDER BY.
            SbSql.AppendLine("SELECT A.* FROM ")
            SbSql.AppendLine("(")
            SbSql.AppendLine("SELECT DISTINCT ")
            SbSql.AppendLine(" H.DEN_YMD, ")
            SbSql.AppendLine(" H.DATA_NO, ")
            SbSql.AppendLine(" CASE H.KAKOU_FL WHEN " & CInt(0) & " THEN '依頼' ELSE '実績' END AS KAKOU_FL, ")
            SbSql.AppendLine(" CASE H.ZAI_SYU_FL WHEN " & CInt(0) & " THEN '自社' ELSE '賃加工' END AS ZAI_SYU_FL, ")
            SbSql.AppendLine(" ISNULL(M68.KAKOUSYU_NM,'') AS KAKOUSYU_NM, ")
            SbSql.AppendLine(" H.DEN_NO, ")
            SbSql.AppendLine(" H.SIRSK_CD, ")
            SbSql.AppendLine(" H.SIRSK_NM1, ")
            SbSql.AppendLine(" H.NOUNYU_NM1, ")
            SbSql.AppendLine(" TN.TAN_RM, ")            '担当者略名
            SbSql.AppendLine(" INP.TAN_RM AS INPMAN_RM ")            '入力者略名
            SbSql.AppendLine("FROM ")
            SbSql.AppendLine(" D65_KAKOU_HD AS H ")
            ' Because these joins are INNER, a slip with no body rows, or whose supplier is absent
            ' from M42_SIRSK, is never listed.
            SbSql.AppendLine(" INNER JOIN D67_KAKOU_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M68_KAKOUSYU AS M68 ON M68.KAKOUSYU_CD = H.KAKOUSYU_CD AND M68.KAISYA_CD = '" & FK01.gstrKaiCd & "'  ")
            SbSql.AppendLine(" INNER JOIN M42_SIRSK AS SR ON SR.SIRSK_CD = H.SIRSK_CD AND SR.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            ' M29_TANTO is joined twice under different aliases: once for the person in charge
            ' (H.TAN_CD) and once for the input person (H.INPMAN).
            SbSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")  '担当者略名
            SbSql.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")  '入力者略名

            '各抽出条件のSQL文変換
            Call SubMakeJokenSql(PO_ErrMsg)

            ' Every fragment in m_JokenSql ends in AND, and the fixed company condition closes the
            ' chain. For example, Irai with Yet gives WHERE H.KAKOU_FL = 0 AND H.SHIJISYO_FL = '0'
            ' AND H.KAISYA_CD = '...'. With no filters set, only the company condition remains.
            SbSql.AppendLine("WHERE ")
            SbSql.Append(m_JokenSql)

            SbSql.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SbSql.AppendLine(") AS A ")
            SbSql.AppendLine(" ORDER BY ")
            SbSql.AppendLine(" A.DEN_YMD DESC, A.DEN_NO DESC ")

            '既存テーブルを削除
            Try
                ' DataTableCollection.Remove throws when no table of that name exists. The empty
                ' Catch lets the first call go through, while later calls replace the old table
                ' instead of clashing with it.
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception

            End Try

            ' A negative result from ExecuteAdapter is treated as failure. Exit Try leaves the
            ' return value at -255.
            IntSQLREC = gcnnMain.ExecuteAdapter(SbSql.ToString, PO_ds, "Denpyo")
            If IntSQLREC < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                Exit Try
            End If

            ' Stores a reference to the same DataTable, not a copy, so the caller's DataSet and
            ' MDL_DL65_Main see the same rows.
            MDL_DL65_Main.m_dtDenpyo = PO_ds.Tables("Denpyo")

            GetData_Denpyo = 0
        Catch ex As Exception
            ' Frame 0 is this method, so the message names this module and method. An exception
            ' from ToSqlNumber inside SubMakeJokenSql also lands here.
            Dim st As StackFrame = New StackTrace().GetFrame(0)       'スタック・フレーム取得
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name
        End Try

    End Function

    '抽出条件のＳＱＬ文作成
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet
        ' Clearing the shared builder first stops conditions from an earlier search piling up
        ' across calls.
        m_JokenSql.Length = 0
        ds = New DataSet

        ' Both normal exits set 0. An exception is not caught here and propagates to the caller.
        SubMakeJokenSql = -255

        ' Reads the filters from MDL_DL65_Main.m_Joken rather than from a parameter, so that
        ' structure must be filled before GetData_Denpyo is called.
        With MDL_DL65_Main.m_Joken

            If .DataNo <> "" Then
                ' The data number goes in unquoted as a numeric literal after ToSqlNumber
                ' normalises it.
                m_JokenSql.AppendLine(" H.DATA_NO = " & ToSqlNumber(.DataNo) & " AND ")

                '抽出条件がデータNoの場合、以降の条件は無視される
                SubMakeJokenSql = 0
                Exit Function
            End If

            '依頼・実績
            Select Case .KakouFl
                Case enmKakouFl.Irai
                    m_JokenSql.AppendLine(" H.KAKOU_FL = " & 0 & " AND ")
                Case enmKakouFl.Jisseki
                    m_JokenSql.AppendLine(" H.KAKOU_FL = " & 1 & " AND ")
            End Select

            '未発行のみ（原紙種別コード）
            Select Case .HakkoKbn
                Case enmHakkoKbn.Yet
                    ' Issued state is compared as the character literals '0' and '1'.
                    m_JokenSql.AppendLine(" H.SHIJISYO_FL = '0' AND ")
                Case enmHakkoKbn.Already
                    m_JokenSql.AppendLine(" H.SHIJISYO_FL = '1' AND ")
            End Select

            '更新日付（自）
            If .ChgYmdFr <> "" Then
                ' Both change-date ends are inclusive, so a range from and to the same day covers
                ' that whole day.
                m_JokenSql.AppendLine(" H.CHG_YMD >= '" & Com06.Com06_DayFmt(.ChgYmdFr) & " 00:00:00' AND ")
            End If

            '更新日付（至）
            If .ChgYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.CHG_YMD <= '" & Com06.Com06_DayFmt(.ChgYmdTo) & " 23:59:59' AND ")
            End If


            '伝票番号（自）
            If .DenNoFr <> "" Then
                ' Slip numbers go through ToSqlNumber, so text such as "0012" becomes 12 and
                ' non-numeric text throws.
                m_JokenSql.AppendLine(" H.DEN_NO >= " & ToSqlNumber(.DenNoFr) & " AND ")
            End If

            '伝票番号（至）
            If .DenNoTo <> "" Then
                m_JokenSql.AppendLine(" H.DEN_NO <= " & ToSqlNumber(.DenNoTo) & " AND ")
            End If

            '伝票日付（自）
            If .DenYmdFr <> "" Then
                ' Doubling single quotes keeps a quote inside the value from ending the string
                ' literal.
                m_JokenSql.AppendLine(" H.DEN_YMD >= '" & Replace(.DenYmdFr, "'", "''") & "' AND ")
            End If

            '伝票日付（至）
            If .DenYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.DEN_YMD <= '" & Replace(.DenYmdTo, "'", "''") & "' AND ")
            End If


            '仕入先コード
            If .SirskCd <> "" Then
                m_JokenSql.AppendLine(" H.SIRSK_CD = '" & Replace(.SirskCd, "'", "''") & "' AND ")
            End If
            '仕入先名（部分一致）
            If .SirskNm_Like <> "" Then
                ' The same escaped text is used for both name columns. Applying LOWER to both
                ' sides makes the match ignore case, and the N prefix makes it a Unicode literal.
                m_JokenSql.AppendLine(" (LOWER(H.SIRSK_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(.SirskNm_Like, False) & "%') OR " & _
                                      " LOWER(H.SIRSK_NM2) LIKE LOWER(N'%" & Com06.Com06_ForSql(.SirskNm_Like, False) & "%')) AND ")
            End If
            '納入先コード
            If .NounyuCd <> "" Then
                m_JokenSql.AppendLine(" H.NOUNYU_CD = '" & Replace(.NounyuCd, "'", "''") & "' AND ")
            End If
            '納入先名（部分一致）
            If .NounyuNm_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(H.NOUNYU_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(.NounyuNm_Like, False) & "%') OR " & _
                                      " LOWER(H.NOUNYU_NM2) LIKE LOWER(N'%" & Com06.Com06_ForSql(.NounyuNm_Like, False) & "%')) AND ")
            End If
            '事業所コード
            If .JigyouCd <> "" Then
                m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & Replace(.JigyouCd, "'", "''") & "' AND ")
            End If
            '部課コード
            If .BukaCd <> "" Then
                m_JokenSql.AppendLine(" H.BUKA_CD = '" & Replace(.BukaCd, "'", "''") & "' AND ")
            End If
            '担当コード
            If .TanCd <> "" Then
                m_JokenSql.AppendLine(" H.TAN_CD = '" & Replace(.TanCd, "'", "''") & "' AND ")
            End If
            '品番コード
            If .HinCd <> "" Then
                ' Item conditions apply to the body alias B, so a slip matches when any one of its
                ' lines matches. The DISTINCT in GetData_Denpyo then keeps one row per slip.
                m_JokenSql.AppendLine(" B.HIN_CD = '" & Replace(.HinCd, "'", "''") & "' AND ")
            End If
            '品名規格（部分一致）
            If .HinNm_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(B.HIN_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(.HinNm_Like, False) & "%') OR " & _
                                      " LOWER(B.KIKAKU) LIKE LOWER(N'%" & Com06.Com06_ForSql(.HinNm_Like, False) & "%')) AND ")
            End If
            '品番メモ（部分一致）
            If .Bikou_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(B.BIKOU) LIKE LOWER(N'%" & Com06.Com06_ForSql(.Bikou_Like, False) & "%')) AND ")
            End If
            '入力者
            If .Inpman <> "" Then
                m_JokenSql.AppendLine(" H.INPMAN = '" & Replace(.Inpman, "'", "''") & "' AND ")
            End If

            ' Reached only when DataNo was empty and every applicable condition has been appended.
            SubMakeJokenSql = 0
        End With

    End Function

    '数値条件をSQLの数値リテラルに変換
    Private Function ToSqlNumber(ByVal value As String) As String
        ' Parses with invariant culture and thousands separators allowed, then writes the number
        ' back in invariant form. For example, " 1,000.50" becomes "1000.50" and "007" becomes
        ' "7". Empty or non-numeric text throws FormatException.
        Return Decimal.Parse(value, NumberStyles.Number, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

    '****************************************************************
    'ID          :	GetData_Meisai
    'Description :	伝票を基にして明細データ抽出
    'Return      :
    'Arguments   :	PO_ds 読込み先のＤＳ
    '            :	PO_ErrMsg エラーメッセージ
    'History     :	0022               新規
    'Exceptions  :
    '****************************************************************
    Public Function GetData_Meisai(ByRef PO_ds As DataSet, _
                                         ByRef PO_ErrMsg As String) As Integer
        Dim SbSql As New StringBuilder       'SQL文
        Dim IntSQLREC As Integer

        ' Same contract as GetData_Denpyo: -255 on failure, 0 on success, and the message in
        ' PO_ErrMsg.
        GetData_Meisai = -255

        Try
            PO_ErrMsg = ""

            '抽出SQL作成
            SbSql.Length = 0

            ' Produces one row per body line, with the header, master names and own-company
            ' details repeated on each row for the report.
            SbSql.AppendLine("SELECT ")

            SbSql.AppendLine(" H.DEN_YMD, ")
            SbSql.AppendLine(" H.NOUKI_YMD, ")
            SbSql.AppendLine(" H.DATA_NO, ")
            SbSql.AppendLine(" H.DEN_NO, ")
            SbSql.AppendLine(" H.SIRSK_NM1, ")
            SbSql.AppendLine(" H.SIRSK_NM2, ")
            SbSql.AppendLine(" IsNull(SR.KEISYO_NM, '') AS SIRSK_KEISYO_NM, ")
            SbSql.AppendLine(" H.GOTANTOU, ")
            SbSql.AppendLine(" H.JIGYOU_CD, ")
            SbSql.AppendLine(" H.NOUNYU_NM1,  ")
            SbSql.AppendLine(" H.NOUNYU_NM2,  ")
            SbSql.AppendLine(" H.REMARKS_1, ")
            SbSql.AppendLine(" H.REMARKS_2, ")
            SbSql.AppendLine(" H.REMARKS_3, ")
            SbSql.AppendLine(" H.REMARKS_4, ")
            SbSql.AppendLine(" H.REMARKS_5, ")
            SbSql.AppendLine(" H.REMARKS_6, ")
            SbSql.AppendLine(" H.REMARKS_7, ")
            SbSql.AppendLine(" H.REMARKS_8, ")
            SbSql.AppendLine(" H.REMARKS_9, ")
            SbSql.AppendLine(" H.REMARKS_10, ")
            SbSql.AppendLine(" H.REMARKS_11, ")
            SbSql.AppendLine(" H.REMARKS_12, ")
            SbSql.AppendLine(" H.HD_BIKOU, ")
            SbSql.AppendLine(" B.MEI_SEQ, ")
            SbSql.AppendLine(" B.LINE_NO, ")
            SbSql.AppendLine(" B.SUNPOU_1, ")
            SbSql.AppendLine(" B.SUNPOU_2, ")
            ' SUNPOU_3 is always 0 here rather than read from the body, so the column still exists
            ' for consumers of the Meisai table.
            SbSql.AppendLine(" 0 AS SUNPOU_3, ")
            SbSql.AppendLine(" B.SUNPOU_4, ")
            SbSql.AppendLine(" B.INSU, ")
            SbSql.AppendLine(" B.TANI_JUR, ")
            SbSql.AppendLine(" B.JUR, ")
            SbSql.AppendLine(" B.SUR_TANI_NM, ")
            SbSql.AppendLine(" B.G_TANKA_KBN, ")

            SbSql.AppendLine(" B.HIN_CD, ")
            SbSql.AppendLine(" B.HIN_NM1, ")
            SbSql.AppendLine(" B.KIKAKU, ")
            SbSql.AppendLine(" B.GENTANKA, ")   '原標準単価
            SbSql.AppendLine(" B.GENKA, ")      '原価
            SbSql.AppendLine(" B.BIKOU, ")      '品番メモ
            ' IsNull defaults give empty text or 0 when the item master row is missing, because
            ' the join below is LEFT.
            SbSql.AppendLine(" IsNull(HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL,  ")
            SbSql.AppendLine(" IsNull(HN.SUNPOU_1_TANI,'') AS SUNPOU_1_TANI,  ")
            SbSql.AppendLine(" IsNull(HN.SUNPOU_2_TANI,'') AS SUNPOU_2_TANI,  ")
            SbSql.AppendLine(" IsNull(HN.SUNPOU_3_TANI,'') AS SUNPOU_3_TANI,  ")
            SbSql.AppendLine(" IsNull(HN.SUNPOU_4_TANI,'') AS SUNPOU_4_TANI,  ")
            SbSql.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")           '担当者名
            SbSql.AppendLine(" IsNull(TN_2.TAN_NM, '') AS INPMAN,  ")        '入力者名
            SbSql.AppendLine(" IsNull(JI.JIGYOU_NM, '') AS JIGYOU_NM, ")     '事業所名
            SbSql.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")    '材料：自社品番
            SbSql.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1, ")  '材料：自社品名
            SbSql.AppendLine(" IsNull(INS.HIN_NM2, '') AS OUTHIN_NM2, ")  '材料：自社品名2

            SbSql.AppendLine(" IsNull(KA.KAISYA_NM, '') AS JISYA_KAISYA_NM, ")  '自社：会社名
            SbSql.AppendLine(" IsNull(KA.POST_NO, '') AS JISYA_POST_NO, ")      '自社：郵便番号
            SbSql.AppendLine(" IsNull(KA.ADR1, '') AS JISYA_ADR1, ")            '自社：住所1
            SbSql.AppendLine(" IsNull(KA.ADR2, '') AS JISYA_ADR2, ")            '自社：住所2
            SbSql.AppendLine(" IsNull(KA.TELNO, '') AS JISYA_TELNO, ")          '自社：電話番号
            SbSql.AppendLine(" IsNull(KA.FAXNO, '') AS JISYA_FAXNO ")           '自社：FAX番号

            SbSql.AppendLine("FROM ")

            SbSql.AppendLine(" D65_KAKOU_HD AS H ")
            ' Because these joins are INNER, body lines, and slips whose supplier is absent from
            ' M42_SIRSK, are dropped, the same as in the slip list.
            SbSql.AppendLine(" INNER JOIN D67_KAKOU_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SbSql.AppendLine(" INNER JOIN M42_SIRSK AS SR ON SR.SIRSK_CD = H.SIRSK_CD AND SR.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            SbSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M29_TANTO AS TN_2 ON TN_2.TAN_CD = H.INPMAN AND TN_2.KAISYA_CD = '" & FK01.gstrKaiCd & "'  ")
            SbSql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            ' The company master is joined on company code alone, so its single row supplies the
            ' same own-company columns to every line.
            SbSql.AppendLine(" LEFT JOIN M02_KAISYA AS KA ON KA.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ' Print-name overrides are looked up per pair of supplier and item. Where no pair
            ' exists, the OUTHIN columns fall back to empty text.
            SbSql.AppendLine(" LEFT JOIN M10_SIRSK_HIN_INSATU AS INS ON INS.SIRSK_CD = H.SIRSK_CD AND INS.HIN_CD = B.HIN_CD AND INS.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            SbSql.AppendLine("WHERE ")

            ' Builds a comma list from the selected slips, for example rows 101, 105 and 230 give
            ' "101,105,230". The values go in unquoted, as DATA_NO numbers.
            Dim strDataNos As String = ""
            For i As Integer = 0 To MDL_DL65_Main.m_dtPrintOn.Rows.Count - 1
                If i = 0 Then
                    strDataNos = CStr(MDL_DL65_Main.m_dtPrintOn.Rows(i)("DATA_NO"))
                Else
                    strDataNos = strDataNos & "," & CStr(MDL_DL65_Main.m_dtPrintOn.Rows(i)("DATA_NO"))
                End If
            Next
            SbSql.AppendLine(" (H.DATA_NO IN (" & strDataNos & ")) AND  ")

            SbSql.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            SbSql.AppendLine(" ORDER BY ")
            ' Newest slip date first, then data number, with each slip's lines kept together in
            ' LINE_NO order.
            SbSql.AppendLine(" H.DEN_YMD DESC, H.DATA_NO DESC, B.LINE_NO ASC ")

            '既存テーブルを削除
            Try
                PO_ds.Tables.Remove("Meisai")
            Catch ex As Exception

            End Try

            IntSQLREC = gcnnMain.ExecuteAdapter(SbSql.ToString, PO_ds, "Meisai")
            If IntSQLREC < 0 Then
                PO_ErrMsg = "明細データの読み込みに失敗しました"
                Exit Try
            End If

            MDL_DL65_Main.m_dtMeisai = PO_ds.Tables("Meisai")

            GetData_Meisai = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)       'スタック・フレーム取得
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name
        End Try
    End Function

    '****************************************************************
    'ID          :	GetData_Zai
    'Description :	結果データを基にして材料データ抽出
    'Return      :
    'Arguments   :	PO_ds 読込み先のＤＳ
    '            :	PO_ErrMsg エラーメッセージ
    'History     :	0022               新規
    'Exceptions  :
    '****************************************************************
    Public Function GetData_Zai(ByRef PO_ds As DataSet, _
                                       ByRef PO_ErrMsg As String) As Integer
        Dim SbSql As New StringBuilder       'SQL文
        Dim IntSQLREC As Integer

        ' Same contract as the other loaders: -255 on failure and 0 once the Zairyo table is
        ' loaded.
        GetData_Zai = -255

        Try

            PO_ErrMsg = ""

            '抽出SQL作成
            SbSql.Length = 0
            SbSql.AppendLine("SELECT  ")
            SbSql.AppendLine("Z.MEI_SEQ, ")
            SbSql.AppendLine("Z.DATA_NO, ")

            SbSql.AppendLine("Z.HIN_CD, ")
            SbSql.AppendLine("Z.HIN_NM1, ")
            SbSql.AppendLine("Z.KIKAKU, ")

            SbSql.AppendLine("Z.SUNPOU_1, ")
            SbSql.AppendLine("Z.SUNPOU_2, ")
            SbSql.AppendLine("Z.SUNPOU_3, ")
            SbSql.AppendLine("Z.SUNPOU_4, ")
            SbSql.AppendLine("Z.TANI_JUR, ")
            SbSql.AppendLine("Z.INSU, ")
            SbSql.AppendLine("Z.JUR, ")
            SbSql.AppendLine("Z.BIKOU, ")       '備考
            SbSql.AppendLine(" IsNull(HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL,  ")
            SbSql.AppendLine(" IsNull(HN.SUNPOU_1_TANI,'') AS SUNPOU_1_TANI,  ")
            SbSql.AppendLine(" IsNull(HN.SUNPOU_2_TANI,'') AS SUNPOU_2_TANI,  ")
            SbSql.AppendLine(" IsNull(HN.SUNPOU_3_TANI,'') AS SUNPOU_3_TANI,  ")
            SbSql.AppendLine(" IsNull(HN.SUNPOU_4_TANI,'') AS SUNPOU_4_TANI,  ")

            SbSql.AppendLine(" IsNull(M10.OUTHIN_CD, '') AS OUTHIN_CD, ")    '材料：自社品番
            SbSql.AppendLine(" IsNull(M10.HIN_NM, '') AS OUTHIN_NM1, ")  '材料：自社品名
            SbSql.AppendLine(" IsNull(M10.HIN_NM2, '') AS OUTHIN_NM2 ")  '材料：自社品名2

            ' The header join is LEFT, so a material row without a header is still returned. In
            ' that case H.SIRSK_CD is null, the M10 join finds nothing, and the OUTHIN columns
            ' become empty.
            SbSql.AppendLine("FROM D66_KAKOU_ZI AS Z ")
            SbSql.AppendLine(" LEFT JOIN D65_KAKOU_HD AS H ON H.DATA_NO = Z.DATA_NO AND H.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M10_SIRSK_HIN_INSATU AS M10 ON M10.SIRSK_CD = H.SIRSK_CD AND M10.HIN_CD = Z.HIN_CD AND M10.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = Z.HIN_CD AND HN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            SbSql.AppendLine("WHERE ")

            Dim strDataNos As String = ""
            For i As Integer = 0 To MDL_DL65_Main.m_dtPrintOn.Rows.Count - 1
                If i = 0 Then
                    strDataNos = CStr(MDL_DL65_Main.m_dtPrintOn.Rows(i)("DATA_NO"))
                Else
                    strDataNos = strDataNos & "," & CStr(MDL_DL65_Main.m_dtPrintOn.Rows(i)("DATA_NO"))
                End If
            Next
            ' Filters on the material table's own DATA_NO and company, using the same
            ' selected-slip list as GetData_Meisai.
            SbSql.AppendLine(" (Z.DATA_NO IN (" & strDataNos & ")) AND  ")

            SbSql.AppendLine(" Z.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            SbSql.AppendLine(" ORDER BY ")
            ' Orders by data number and then MEI_SEQ, which keeps each slip's materials together
            ' in sequence.
            SbSql.AppendLine(" Z.DATA_NO, Z.MEI_SEQ ")

            '既存テーブルを削除
            Try
                PO_ds.Tables.Remove("Zairyo")
            Catch ex As Exception

            End Try

            IntSQLREC = gcnnMain.ExecuteAdapter(SbSql.ToString, PO_ds, "Zairyo")
            If IntSQLREC < 0 Then
                PO_ErrMsg = "材料データの読み込みに失敗しました"
                Exit Try
            End If

            MDL_DL65_Main.m_dtZai = PO_ds.Tables("Zairyo")

            GetData_Zai = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)       'スタック・フレーム取得

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name
        End Try
    End Function


    '****************************************************************
    'ID          : 	Update_SHIJISYO_FL
    'Description : 	印刷ONの伝票の加工依頼書発行フラグを1に更新
    '            :
    'Return      :	復帰値
    'Arguments   :	PO_ErrMsg エラーメッセージ
    'History     :	0022               新規
    'Exceptions  :
    '****************************************************************
    Public Function Update_SHIJISYO_FL(ByRef PO_ErrMsg As String) As Integer

        Dim SbSql As New StringBuilder       'SQL文
        ' True only between a successful BeginTrans and Commit. The Finally block uses it to roll
        ' back only a transaction that is open.
        Dim blnTrans As Boolean      'トランザクション中判定 True:トランザクション中
        '復帰値 処理結果
        Dim emErr As Com01Def.Com01Err

        Dim rtnDs As DataSet
        Dim DataNo As String

        ' Stays -255 on every Exit Try or exception, and the Finally block tests this value to
        ' decide whether to roll back.
        Update_SHIJISYO_FL = -255

        Try
            '初期化
            PO_ErrMsg = ""

            'トランザクション開始
            emErr = gcnnMain.BeginTrans
            If emErr <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' Set after BeginTrans succeeds, so a failed begin never triggers a rollback.
            blnTrans = True

            For i As Integer = 0 To MDL_DL65_Main.m_dtPrintOn.Rows.Count - 1

                ' The data number goes unquoted into both statements below, so it must be numeric.
                DataNo = CStr(MDL_DL65_Main.m_dtPrintOn.Rows(i)("DATA_NO"))

                'ロックチェック
                SbSql.Length = 0
                ' Reading CNTER works as a lock probe: the result code from ExecuteAdapter tells
                ' apart a locked slip (LockErr), a deleted slip (Inv) and other failures. Any of
                ' these aborts the whole loop.
                SbSql.AppendLine("SELECT CNTER FROM D65_KAKOU_HD WHERE DATA_NO = " & DataNo & " AND KAISYA_CD = '" & FK01.gstrKaiCd & "'")
                rtnDs = New DataSet
                emErr = FK01.gcnnMain.ExecuteAdapter(SbSql.ToString, rtnDs, "")
                '更新できない場合(伝票削除or他処理Lock中)
                If emErr = Com01Def.Com01Err.LockErr Then
                    '他の端末で処理中の場合は以降の処理は行わず処理を終了する
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（伝票データNo= " & DataNo & "）"
                    Exit Try
                ElseIf emErr = Com01Def.Com01Err.Inv Then
                    '他の端末で削除されている場合は以降の処理は行わず処理を終了する
                    PO_ErrMsg = "他の端末または他の処理により削除されています（伝票データNo= " & DataNo & "）"
                    Exit Try
                ElseIf emErr <> 0 Then
                    PO_ErrMsg = "注文伝票データのロックに失敗しました（伝票データNo= " & DataNo & "）"
                    Exit Try
                End If
                ' Reached only on success. An early Exit leaves the DataSet undisposed.
                rtnDs.Dispose()
                rtnDs = Nothing

                'フラグ更新実行
                SbSql.Length = 0
                ' Each flag update runs inside the open transaction. If a later slip fails,
                ' updates for earlier slips are undone by the rollback in Finally, so either every
                ' selected slip is marked or none is.
                SbSql.AppendLine("UPDATE D65_KAKOU_HD SET SHIJISYO_FL = 1 WHERE DATA_NO = " & DataNo & " AND KAISYA_CD = '" & FK01.gstrKaiCd & "'")
                emErr = gcnnMain.RunSql(SbSql.ToString, 0)
                If emErr <> 0 Then
                    '処理失敗
                    PO_ErrMsg = "加工依頼書発行フラグの更新に失敗しました（伝票データNo= " & DataNo & "）"
                    Exit Try
                End If
            Next
            'コミット
            gcnnMain.Commit()
            ' Cleared only after Commit returns. If Commit throws, the flag stays True and the
            ' return value stays -255, so Finally issues a rollback.
            blnTrans = False

            '処理終了
            Update_SHIJISYO_FL = 0

        Catch ex As Exception
            '例外エラー
            Dim st As StackFrame = New StackTrace().GetFrame(0)       'スタック・フレーム取得
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name
            Exit Try
        Finally
            'ロールバック（トランザクション中にエラーでExitの場合も実行）
            If Update_SHIJISYO_FL <> 0 And blnTrans = True Then
                gcnnMain.RollBack()
                blnTrans = False
            End If
        End Try
    End Function

    '****************************************************************
    '	ID			:	ReadUnyo_Kyoyu
    '	Description	:	運用マスタの共通設定より読込み
    '	Return  	:	
    '	Arguments	:	
    '	History		:	新規
    '	Exceptions	:
    '****************************************************************
    Public Sub ReadUnyo_Kyoyu()
        ' The value returned through the fifth argument is discarded; only strGetChr is used.
        Dim strDummy As String
        strDummy = ""
        Try
            Dim strGetChr As String
            strGetChr = ""
            ' strGetChr is reset before each read, so a key that is not found cannot reuse the
            ' value from the previous key.
            FK01_GetUnyoInfoOne("DL65", "", "SUR_INJI_DEC_ZERO", strGetChr, strDummy, "", "", "")
            Try
                ' CInt throws on empty or non-numeric text, and the inner Catch then leaves the
                ' earlier value in place. A stored "1", for example, becomes Zero.
                m_Joken.SurInjiDecZero = CInt(strGetChr)
            Catch ex As Exception

            End Try

            strGetChr = ""
            FK01_GetUnyoInfoOne("DL65", "", "JUR_INJI_DEC_ZERO", strGetChr, strDummy, "", "", "")
            ' Each setting has its own Try, so one bad value does not stop the remaining settings
            ' from loading.
            Try
                m_Joken.JurInjiDecZero = CInt(strGetChr)
            Catch ex As Exception

            End Try

            strGetChr = ""
            FK01_GetUnyoInfoOne("DL65", "", "TANKA_INJI_DEC_ZERO", strGetChr, strDummy, "", "", "")
            Try
                m_Joken.TankaInjiDecZero = CInt(strGetChr)
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub

    '****************************************************************
    '	ID			:	WriteUnyo_Kyoyu
    '	Description	:	運用マスタの共通設定に書込み
    '	Return  	:	
    '	Arguments	:	
    '	History		:	新規
    '	Exceptions	:
    '****************************************************************
    Public Sub WriteUnyo_Kyoyu()
        Dim udeCnter As String = ""

        Try
            ' Writes each mode as its integer code, for example Space as "2", under the same keys
            ' that ReadUnyo_Kyoyu reads. Any exception is swallowed, so a failed save is not
            ' reported to the caller.
            FK01_WriteUnyoInfo("DL65", "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, udeCnter, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL65", "", "JUR_INJI_DEC_ZERO", CInt(m_Joken.JurInjiDecZero).ToString, udeCnter, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL65", "", "TANKA_INJI_DEC_ZERO", CInt(m_Joken.TankaInjiDecZero).ToString, udeCnter, True, True, "", "", "", "")

        Catch ex As Exception

        End Try
    End Sub


End Module
