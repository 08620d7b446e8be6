' Builds a stock work table for the current terminal and company, then reads it back for a stock
' report laid out either by dimensions or by lot number. FncMakeWk first deletes this terminal's
' WLZ13_ZAIKO rows, then InsertJituZaiko adds on-hand rows (DATA_FL 0). In the dimension layout
' only, InsertYukoZaiko adds effective-stock rows (DATA_FL 1). Both inserts take their filters
' from the shared m_Joken conditions. GetData or GetDataLotNo then queries the work table one
' warehouse at a time, adding a subtotal per warehouse and, with the last warehouse, a grand
' total. Each public function returns Com01Def.C_OK on success and RTN_ERR otherwise, with the
' reason in PO_ErrMsg.
Option Explicit On
Option Strict Off

Imports CASTCommon
Imports CASTCommon.MessageManager
Imports System.Reflection
Imports System.Text

Module MDL_LZ13_001
    Public m_JokenSql As New StringBuilder

    '------------------------------------------------------------------------------------------------------
    '　機能：画面上の帳票出力条件をクラス変数に設定するために定義するコース種別列挙体
    '------------------------------------------------------------------------------------------------------
    Public Enum TyohyoSyu
        ''' <summary>
        ''' Dimension layout and the default. FncMakeWk adds effective-stock rows only in this mode,
        ''' and InsertJituZaiko fills the lot columns with placeholders and groups movements by item
        ''' and size without lot.
        ''' </summary>
        SunPouJun = 0       '寸法順
        ''' <summary>
        ''' Lot layout. InsertJituZaiko groups movements per lot and joins R33_LOT for the receipt
        ''' date and remark. It keeps only lot-managed items that have a real lot number and serial,
        ''' and FncMakeWk builds no effective-stock rows.
        ''' </summary>
        LotNoJun = 1        'LotNo順
    End Enum

    '------------------------------------------------------------------------------------------------------
    '　機能：実在庫、残数種別列挙体
    '------------------------------------------------------------------------------------------------------
    Public Enum enmDataFl
        ''' <summary>
        ''' Concatenated into DATA_FL by InsertJituZaiko. These rows carry SUR and JUR, with zero in
        ''' the effective-quantity columns.
        ''' </summary>
        JituZaiko = 0           '実在庫 
        ''' <summary>
        ''' Concatenated into DATA_FL by InsertYukoZaiko. These rows carry YUKO_SUR and YUKO_JUR,
        ''' with SUR and JUR set to zero, so summing both kinds per key in GetData yields one
        ''' combined line without double counting.
        ''' </summary>
        YukoZaiko = 1           '有効残数
        ZaikoInfo = 2           '場所
    End Enum

    '------------------------------------------------------------------------------------------------------
    '　機能：画面上の帳票出力条件を保持するためのクラス
    '------------------------------------------------------------------------------------------------------
    Public Structure Joken
        ''' <summary>
        ''' Chooses the work-table layout. FncMakeWk and InsertJituZaiko both branch on this value,
        ''' and the caller then reads back with GetData for dimensions or GetDataLotNo for lots.
        ''' </summary>
        Dim Tyohyo As TyohyoSyu     '帳票種別    0:寸法順  1:LotNo順
        ''' <summary>
        ''' Upper date bound, embedded as a quoted literal. Movements and lot receipts count up to
        ''' and including it, delivery-date windows end at it, and shipments or receipts dated after
        ''' it feed the adjustment parts of InsertYukoZaiko.
        ''' </summary>
        Dim Kikan As String         '期間終端 
        ''' <summary>
        ''' InsertJituZaiko compares this with the texts 端材 and 定尺. Any other value adds no length
        ''' condition, including the empty string set by Initialize.
        ''' </summary>
        Dim HazaiFl As String       '端材FL   0:指定なし   1:端材   2:定尺 
        ''' <summary>
        ''' When this is non-empty, both this value and HinCdTo are appended as an inclusive range,
        ''' so callers fill both ends together.
        ''' </summary>
        Dim HinCdFr As String       '品名CD（開始） 
        ''' <summary>
        ''' Read only when HinCdFr is non-empty, and then used as it stands as the upper bound of
        ''' the item-code range.
        ''' </summary>
        Dim HinCdTo As String       '品名CD（終了） 
        ''' <summary>
        ''' Dimension bounds are strings, so blank means no bound. A non-blank value goes through
        ''' CDec before being embedded as a number. Text that CDec cannot convert throws, and the
        ''' builder's Catch turns that into PO_ErrMsg.
        ''' </summary>
        Dim Sunpou1_Fr As String    '寸法１（開始） 
        Dim Sunpou2_Fr As String    '寸法２（開始） 
        Dim Sunpou3_Fr As String    '寸法３（開始） 
        Dim Sunpou4_Fr As String    '寸法４（開始） 
        ''' <summary>
        ''' Upper bounds are applied independently of lower ones. Setting only Sunpou1_To gives an
        ''' open-ended test such as SUNPOU_1 &lt;= 50.
        ''' </summary>
        Dim Sunpou1_To As String    '寸法１（終了） 
        Dim Sunpou2_To As String    '寸法２（終了） 
        Dim Sunpou3_To As String    '寸法３（終了） 
        Dim Sunpou4_To As String    '寸法４（終了） 

        ''' <summary>
        ''' Blank means all warehouses. InsertYukoZaiko trims it before testing and embedding, while
        ''' InsertJituZaiko tests and embeds it as given.
        ''' </summary>
        Dim SoukoCd As String       '倉庫CD 
        Dim SoukoRm As String       '倉庫名 
        Dim LotFl As String         'LotFL  
        ''' <summary>
        ''' Each category is an equality test on the item master. InsertYukoZaiko also adds an
        ''' M52_HIN join to each sub-query when any of the five is non-blank after trimming.
        ''' </summary>
        Dim HinKbn1 As String       '品区分1
        Dim HinKbn2 As String       '品区分2 
        Dim HinKbn3 As String       '品区分3 
        Dim HinKbn4 As String       '品区分4 
        Dim HinKbn5 As String       '品区分5 
        Dim LotNo As String         'LotNo
        Dim LotRenban As String     'Lot連番
        Dim In_ymd As String        '入荷年月日
        Dim Bikou As String         '備考 

        Dim TeiNagasa As String     '定尺長さ 

        ''' <summary>
        ''' Checked in InsertJituZaiko only when Jogai_All0 is False. It drops groups whose summed
        ''' SUR is 0.
        ''' </summary>
        Dim Jogai_Insu0 As Boolean  '(黒丸ラジオ　数量0を除外する　のチェックON→True ）
        ''' <summary>
        ''' Checked in InsertJituZaiko only when Jogai_All0 is False. It drops groups whose summed
        ''' JUR is 0.
        ''' </summary>
        Dim Jogai_Jur0 As Boolean   '(黒丸ラジオ　重量0を除外する　のチェックON→True ）
        ''' <summary>
        ''' Takes precedence over the two flags above. When True, only rows with both SUR and JUR at
        ''' 0 are dropped, so a row with SUR 0 and JUR 12.5 is kept even if Jogai_Insu0 is also
        ''' True.
        ''' </summary>
        Dim Jogai_All0 As Boolean   '(黒丸ラジオ　数量１か重量が0のレコードを除外する　のチェックON→True）

        ''' <summary>
        ''' Resets every condition to no filter: dimension layout, empty strings and all three
        ''' exclusion flags off. Empty strings matter because each builder skips a condition when
        ''' its field equals "". Nothing would also compare equal to "" in VB, but calls such as
        ''' SoukoCd.Trim in InsertYukoZaiko need a real string instance.
        ''' </summary>
        Public Sub Initialize()
            ' SunPouJun as the default means FncMakeWk builds effective-stock rows unless the
            ' caller switches to LotNoJun before running it.
            Me.Tyohyo = TyohyoSyu.SunPouJun

            Me.Kikan = ""
            Me.HazaiFl = ""
            Me.HinCdFr = ""
            Me.HinCdTo = ""
            Me.Sunpou1_Fr = ""
            Me.Sunpou2_Fr = ""
            Me.Sunpou3_Fr = ""
            Me.Sunpou4_Fr = ""
            Me.Sunpou1_To = ""
            Me.Sunpou2_To = ""
            Me.Sunpou3_To = ""
            Me.Sunpou4_To = ""

            Me.SoukoCd = ""
            Me.SoukoRm = ""
            Me.LotFl = ""
            Me.HinKbn1 = ""
            Me.HinKbn2 = ""
            Me.HinKbn3 = ""
            Me.HinKbn4 = ""
            Me.HinKbn5 = ""
            Me.LotNo = ""
            Me.LotRenban = ""
            Me.In_ymd = ""
            Me.Bikou = ""

            Me.TeiNagasa = ""

            Me.Jogai_Insu0 = False      '数量0を除外
            Me.Jogai_Jur0 = False       '重量0を除外
            Me.Jogai_All0 = False       '数量か重量のどちらかが0を除外
        End Sub
    End Structure
    '/*********************************************************************************
    ' * 機能     : 実在庫・有効在庫データ取得（LOT順）
    ' * 形式     : GetDataLotNo(byRef PO_ds  As DataSet, byref PO_ErrMsg as String) as integer
    ' * 戻り値   : 0:正常終了 0以外:失敗
    ' * 処理説明 : 
    ' *********************************************************************************/
    Public Function GetDataLotNo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder     'SQL文編集バッファ 
        Dim dsSouko As DataSet = Nothing    '対象となる倉庫のデータセット格納用 

        ' The result stays RTN_ERR on every early exit and on any exception. Only the end of the
        ' Try sets C_OK.
        GetDataLotNo = RTN_ERR
        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            ' First lists the distinct warehouses present in this terminal's work rows, ordered by
            ' code. Each one then gets its own query in the loop below, so the warehouse order in
            ' the output follows the code order.
            strSQL.AppendLine("SELECT DISTINCT SOUKO_CD,SOUKO_RM FROM WLZ13_ZAIKO WHERE ")
            strSQL.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND KAISYA_CD ='" & gstrKaiCd & "' ")
            strSQL.AppendLine("ORDER BY SOUKO_CD ")

            dsSouko = New DataSet()

            ' A negative return from ExecuteAdapter is treated as failure, and Exit Try skips the
            ' C_OK assignment.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, dsSouko, "") < 0 Then   'データセット取得有り 
                PO_ErrMsg = "ワークテーブルの取得に失敗しました"
                Exit Try
            End If

            ' One query per warehouse. With no work rows the loop body never runs, no grand total
            ' is produced, and the function still returns C_OK without having touched PO_ds.
            For intIdx As Integer = 0 To dsSouko.Tables(0).Rows.Count - 1
                ' The trimmed code feeds the per-warehouse WHERE through EscSql. The trimmed code
                ' and name together form the third argument passed with this warehouse's result.
                Dim strSoukoCd As String = dsSouko.Tables(0).Rows(intIdx)("SOUKO_CD").ToString.Trim
                Dim strSoukoRM As String = dsSouko.Tables(0).Rows(intIdx)("SOUKO_RM").ToString.Trim
                ' Clearing the builder keeps each warehouse's query separate; without it the text
                ' of earlier passes would pile up in front of the new SELECT.
                strSQL.Length = 0

                strSQL.AppendLine(" SELECT * FROM  ")
                strSQL.AppendLine(" ( ")
                strSQL.AppendLine(" SELECT ")
                ' GROUP_CD and SORT_KEY are literal markers that mark detail rows (0/0), warehouse
                ' subtotals (1/2) and the grand total (2/3). The ORDER BY below relies on them to
                ' place summary rows after the details.
                strSQL.AppendLine(" 0 AS GROUP_CD,  ")
                strSQL.AppendLine(" HIN_CD, ")
                strSQL.AppendLine(" 0 AS SORT_KEY, ")
                strSQL.AppendLine(" SOUKO_CD, ")
                strSQL.AppendLine(" SOUKO_RM, ")
                strSQL.AppendLine(" SUNPOU_1, ")
                strSQL.AppendLine(" SUNPOU_2, ")
                strSQL.AppendLine(" SUNPOU_3, ")
                strSQL.AppendLine(" SUNPOU_4, ")
                strSQL.AppendLine(" TEI_NAGASA,")                           '定尺長さ
                strSQL.AppendLine(" HIN_NM1, ")
                strSQL.AppendLine(" HAZAI_FL, ")
                strSQL.AppendLine(" SUR, ")
                strSQL.AppendLine(" JUR,")
                strSQL.AppendLine(" LOT_FL, ")
                strSQL.AppendLine(" LOT_NO,")
                strSQL.AppendLine(" LOT_RENBAN,")
                strSQL.AppendLine(" LOT_IN_YMD,")                           '20200217
                strSQL.AppendLine(" BIKOU")
                ' Detail rows are the work rows themselves, one per lot line written by
                ' InsertJituZaiko in the lot layout. They are limited to this warehouse, terminal
                ' and company.
                strSQL.AppendLine(" FROM WLZ13_ZAIKO ")
                strSQL.AppendLine(" WHERE ")
                strSQL.AppendLine(" SOUKO_CD = '" & EscSql(strSoukoCd) & "' AND ")
                strSQL.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

                strSQL.AppendLine(" UNION ALL ")                        '合計を表示するSELECT文を追加する 

                ' The subtotal branch lists the same number of columns in the same order as the
                ' detail branch, because UNION ALL matches by position. Literals such as 0 and ' '
                ' fill the slots that have no meaning on a summary row.
                strSQL.AppendLine(" SELECT ")
                strSQL.AppendLine(" 1 AS GROUP_CD,  ")
                strSQL.AppendLine(" ' ' AS HIN_CD, ")
                strSQL.AppendLine(" 2 AS SORT_KEY, ")
                strSQL.AppendLine(" ' ' AS SOUKO_CD, ")
                ' The label is the warehouse name with 計 appended, and SOUKO_CD is left blank on
                ' this summary row.
                strSQL.AppendLine(" SOUKO_RM+'計' AS SOUKO_RM, ")
                strSQL.AppendLine(" 0 AS SUNPOU_1, ")
                strSQL.AppendLine(" 0 AS SUNPOU_2, ")
                strSQL.AppendLine(" 0 AS SUNPOU_3, ")
                strSQL.AppendLine(" 0 AS SUNPOU_4, ")
                strSQL.AppendLine("  0 AS TEI_NAGASA,")                           '定尺長さ
                strSQL.AppendLine(" '' AS HIN_NM1, ")
                strSQL.AppendLine(" '' AS HAZAI_FL, ")
                ' Sums this warehouse's work rows with the same WHERE as the details, so the
                ' subtotal equals the detail total. For example, details with SUR 5 and 7 give a
                ' subtotal SUR of 12.
                strSQL.AppendLine(" SUM(SUR) AS SUR, ")
                strSQL.AppendLine(" SUM(JUR) AS JUR, ")
                strSQL.AppendLine(" ' ' AS LOT_FL, ")
                strSQL.AppendLine(" ' ' AS LOT_NO, ")
                strSQL.AppendLine(" ' ' AS LOT_RENBAN, ")
                strSQL.AppendLine(" ' ' AS LOT_IN_YMD,")                    '20200217
                strSQL.AppendLine(" ' ' AS BIKOU")
                strSQL.AppendLine(" FROM WLZ13_ZAIKO ")
                strSQL.AppendLine(" WHERE ")
                strSQL.AppendLine(" SOUKO_CD = '" & EscSql(strSoukoCd) & "' AND ")
                strSQL.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                ' Grouping by code and name gives one subtotal per warehouse name stored under
                ' this code, since the WHERE already fixes the code.
                strSQL.AppendLine(" GROUP BY SOUKO_CD,SOUKO_RM ")

                ' Only the last warehouse's query gets the grand-total branch. The total therefore
                ' appears once, after the final warehouse's subtotal, instead of being repeated
                ' with every warehouse.
                If intIdx = dsSouko.Tables(0).Rows.Count - 1 Then   '倉庫分繰り返し後（最後の倉庫コードの帳票作成終了後
                    strSQL.AppendLine(" UNION ALL ")                        '合計を表示するSELECT文を追加する 

                    strSQL.AppendLine(" SELECT ")
                    strSQL.AppendLine(" 2 AS GROUP_CD,  ")
                    strSQL.AppendLine(" ' ' AS HIN_CD, ")
                    strSQL.AppendLine(" 3 AS SORT_KEY, ")
                    strSQL.AppendLine(" ' ' AS SOUKO_CD, ")
                    ' The label is the fixed text 合計, and every dimension and text column is a
                    ' placeholder.
                    strSQL.AppendLine(" '合計' AS SOUKO_RM, ")
                    strSQL.AppendLine(" 0 AS SUNPOU_1, ")
                    strSQL.AppendLine(" 0 AS SUNPOU_2, ")
                    strSQL.AppendLine(" 0 AS SUNPOU_3, ")
                    strSQL.AppendLine(" 0 AS SUNPOU_4, ")
                    strSQL.AppendLine(" 0 AS TEI_NAGASA, ")
                    strSQL.AppendLine(" ' ' AS HIN_NM1, ")
                    strSQL.AppendLine(" ' ' AS HAZAI_FL, ")
                    ' This branch has no SOUKO_CD filter, so it sums the terminal's whole work
                    ' table across all warehouses. For example, warehouse subtotals of 12 and 30
                    ' give a grand total of 42.
                    strSQL.AppendLine(" SUM(SUR) AS SUR, ")
                    strSQL.AppendLine(" SUM(JUR) AS JUR, ")
                    strSQL.AppendLine(" ' ' AS LOT_FL, ")
                    strSQL.AppendLine(" ' ' AS LOT_NO, ")
                    strSQL.AppendLine(" ' ' AS LOT_RENBAN, ")
                    strSQL.AppendLine(" ' ' AS LOT_IN_YMD,")                    '20200217
                    strSQL.AppendLine(" ' ' AS BIKOU")
                    strSQL.AppendLine(" FROM WLZ13_ZAIKO ")
                    strSQL.AppendLine(" WHERE ")
                    strSQL.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
                    strSQL.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

                End If

                ' The union is wrapped as a derived table so a single ORDER BY can sort all
                ' branches together.
                strSQL.AppendLine(" ) AS ZAIKO_TBL ")

                strSQL.AppendLine(" ORDER BY  ")
                ' SORT_KEY leads, so details (0) come before the subtotal (2) and the grand total
                ' (3). Within the details the order is item code, dimensions 1 to 4, then lot
                ' number and lot serial.
                strSQL.AppendLine("SORT_KEY,GROUP_CD,HIN_CD,SUNPOU_1,SUNPOU_2,SUNPOU_3,SUNPOU_4,LOT_NO,LOT_RENBAN ASC")

                ' The same PO_ds is passed on every pass, together with the warehouse code joined
                ' to its name as the third argument. A failure on any warehouse stops the loop
                ' with RTN_ERR.
                If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, strSoukoCd & strSoukoRM) < 0 Then   'データセット取得有り 
                    PO_ErrMsg = "データの読み込みに失敗しました"
                    Exit Try
                End If
            Next

            GetDataLotNo = Com01Def.C_OK
        Catch ex As Exception

            ' GetFrame(0) is the frame of this method, so the message holds the exception text, a
            ' blank line, then the declaring type and method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ReflectedType.ToString() & ControlChars.CrLf & st.GetMethod.Name
        Finally
        End Try

    End Function
    '/*********************************************************************************
    ' * 機能     : 実在庫・有効在庫データ取得
    ' * 形式     : GetData(byRef PO_ds  As DataSet, byref PO_ErrMsg as String) as integer
    ' * 戻り値   : 0:正常終了 0以外:失敗
    ' * 処理説明 : 画面上での帳票出力条件を元に実在庫・有効在庫データを取得する
    ' *********************************************************************************/
    Public Function GetData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder     'SQL文編集バッファ 
        Dim dsSouko As DataSet = Nothing    '対象となる倉庫のデータセット格納用 

        ' As in GetDataLotNo, only reaching the end of the Try turns the result into C_OK.
        GetData = RTN_ERR
        Try
            PO_ErrMsg = ""
            strSQL.Length = 0
            ' Same warehouse pass as GetDataLotNo. Here, though, the detail branch groups work
            ' rows so the on-hand and effective rows for one item and size merge into a single
            ' report line.
            strSQL.AppendLine("SELECT DISTINCT SOUKO_CD,SOUKO_RM FROM WLZ13_ZAIKO WHERE ")
            strSQL.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND KAISYA_CD ='" & gstrKaiCd & "' ")
            strSQL.AppendLine("ORDER BY SOUKO_CD ")

            dsSouko = New DataSet()

            ' A failure here leaves no warehouse queried and PO_ds unchanged.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, dsSouko, "") < 0 Then   'データセット取得有り 
                PO_ErrMsg = "倉庫コード取得に失敗しました"
                Exit Try
            End If

            ' With no work rows the loop never runs and C_OK is returned with no rows and no grand
            ' total.
            For intIdx As Integer = 0 To dsSouko.Tables(0).Rows.Count - 1
                Dim strSoukoCd As String = dsSouko.Tables(0).Rows(intIdx)("SOUKO_CD").ToString.Trim
                Dim strSoukoRM As String = dsSouko.Tables(0).Rows(intIdx)("SOUKO_RM").ToString.Trim
                ' The builder is reset for each warehouse so each query stands alone.
                strSQL.Length = 0

                strSQL.AppendLine(" SELECT * FROM  ")
                strSQL.AppendLine(" ( ")
                strSQL.AppendLine(" SELECT ")
                ' Detail rows are marked 0/0, warehouse subtotals 1/2 and the grand total 2/3, and
                ' the final ORDER BY sorts on these markers first.
                strSQL.AppendLine(" 0 AS GROUP_CD,  ")
                strSQL.AppendLine(" WK.HIN_CD, ")
                strSQL.AppendLine(" 0 AS SORT_KEY, ")
                strSQL.AppendLine(" WK.SUNPOU_1, ")
                strSQL.AppendLine(" WK.SUNPOU_2, ")
                strSQL.AppendLine(" WK.SUNPOU_3, ")
                strSQL.AppendLine(" WK.SUNPOU_4, ")
                strSQL.AppendLine(" HIN_NM1, ")
                strSQL.AppendLine(" HAZAI_FL, ")
                strSQL.AppendLine(" WK.SOUKO_CD, ")
                strSQL.AppendLine(" SOUKO_RM, ")
                ' Summing SUR, JUR, YUKO_SUR and YUKO_JUR in one group merges the two row kinds,
                ' because on-hand rows hold zeros in the YUKO columns and effective rows hold
                ' zeros in SUR and JUR. For example, an on-hand row with SUR 10 and an effective
                ' row with YUKO_SUR -3 for the same key give one line with SUR 10 and YUKO_SUR -3.
                strSQL.AppendLine(" SUM(SUR) AS SUR, ")
                strSQL.AppendLine(" SUM(JUR) AS JUR, ")

                strSQL.AppendLine(" SUM(YUKO_SUR) AS YUKO_SUR, ")
                strSQL.AppendLine(" SUM(YUKO_JUR) AS YUKO_JUR, ")
                ' The stock-level master is matched on warehouse, item and all four dimensions.
                ' ISNULL turns a missing master row into 0, and MAX picks one value for the group
                ' because these columns are not in the GROUP BY.
                strSQL.AppendLine(" MAX(ISNULL(M53.SAITEI_ZAI_SUR,0))  AS SAITEI_ZAI_SUR, ")
                strSQL.AppendLine(" MAX(ISNULL(M53.SAIDAI_ZAI_SUR,0))  AS SAIDAI_ZAI_SUR ")
                strSQL.AppendLine(" FROM WLZ13_ZAIKO AS WK ")
                strSQL.AppendLine(" LEFT JOIN M53_SOUKO_HIN AS M53 ON  ")
                strSQL.AppendLine(" M53.SOUKO_CD = WK.SOUKO_CD AND ")
                strSQL.AppendLine(" M53.HIN_CD = WK.HIN_CD AND ")
                strSQL.AppendLine(" M53.SUNPOU_1 = WK.SUNPOU_1 AND ")
                strSQL.AppendLine(" M53.SUNPOU_2 = WK.SUNPOU_2 AND ")
                strSQL.AppendLine(" M53.SUNPOU_3 = WK.SUNPOU_3 AND ")
                strSQL.AppendLine(" M53.SUNPOU_4 = WK.SUNPOU_4 AND ")
                ' The company test sits in the ON clause, so a master row of another company
                ' simply does not match and the work row is still kept with zero levels.
                strSQL.AppendLine(" M53.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
                strSQL.AppendLine(" WHERE ")
                strSQL.AppendLine(" WK.SOUKO_CD　= '" & EscSql(strSoukoCd) & "' AND  ")
                strSQL.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
                ' Restricts the group to this warehouse and to rows written for this terminal and
                ' company.
                strSQL.AppendLine(" WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                strSQL.AppendLine(" GROUP BY ")
                ' The group keys include HIN_NM1 and HAZAI_FL. Both inserts derive these from the
                ' same item master with the same length rule.
                strSQL.AppendLine(" WK.HIN_CD, WK.SUNPOU_1, WK.SUNPOU_2, WK.SUNPOU_3, WK.SUNPOU_4, HIN_NM1, HAZAI_FL, WK.SOUKO_CD, SOUKO_RM ")
                ''品名、在庫場所ごとにグループバイ
                strSQL.AppendLine(" UNION ALL ")                        '合計を表示するSELECT文を追加する 
                ' UNION ALL takes column names from the first branch. The INSU and YUKO_INSU
                ' aliases here therefore come out as SUR and YUKO_SUR, and the second JUR alias
                ' lands in the YUKO_JUR position.
                strSQL.AppendLine(" SELECT ")
                strSQL.AppendLine(" 1 AS GROUP_CD,  ")
                strSQL.AppendLine(" '' AS HIN_CD, ")
                strSQL.AppendLine(" 2 AS SORT_KEY, ")
                strSQL.AppendLine(" 0 AS SUNPOU_1, ")
                strSQL.AppendLine(" 0 AS SUNPOU_2, ")
                strSQL.AppendLine(" 0 AS SUNPOU_3, ")
                strSQL.AppendLine(" 0 AS SUNPOU_4, ")
                strSQL.AppendLine(" '' AS HIN_NM1, ")
                strSQL.AppendLine(" '' AS HAZAI_FL, ")
                strSQL.AppendLine(" '' AS SOUKO_CD, ")
                ' Subtotal label is the warehouse name followed by 計. Codes and dimensions are
                ' blank or 0 so the row carries only the totals.
                strSQL.AppendLine(" SOUKO_RM+'計' AS SOUKO_RM, ")
                strSQL.AppendLine(" SUM(SUR) AS INSU, ")
                strSQL.AppendLine(" SUM(JUR) AS JUR, ")
                strSQL.AppendLine(" SUM(YUKO_SUR) AS YUKO_INSU, ")
                strSQL.AppendLine(" SUM(YUKO_JUR) AS JUR, ")
                ' Stock levels are 0 on summary rows, since minimum and maximum levels belong to a
                ' single item and size and are not added up.
                strSQL.AppendLine(" 0 AS SAITEI_ZAI_SUR, ")
                strSQL.AppendLine(" 0 AS SAIDAI_ZAI_SUR ")
                strSQL.AppendLine(" FROM WLZ13_ZAIKO ")
                strSQL.AppendLine(" WHERE ")
                strSQL.AppendLine(" SOUKO_CD　= '" & EscSql(strSoukoCd) & "' AND  ")
                strSQL.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                strSQL.AppendLine(" GROUP BY SOUKO_CD,SOUKO_RM ")

                ' Only the last warehouse's query appends the grand total. That branch has no
                ' SOUKO_CD filter and so covers every warehouse in this terminal's work table.
                If intIdx = dsSouko.Tables(0).Rows.Count - 1 Then
                    strSQL.AppendLine(" UNION ALL ")
                    strSQL.AppendLine(" SELECT ")
                    strSQL.AppendLine(" 2 AS GROUP_CD,  ")
                    strSQL.AppendLine(" '' AS HIN_CD, ")
                    strSQL.AppendLine(" 3 AS SORT_KEY, ")
                    strSQL.AppendLine(" 0 AS SUNPOU_1, ")
                    strSQL.AppendLine(" 0 AS SUNPOU_2, ")
                    strSQL.AppendLine(" 0 AS SUNPOU_3, ")
                    strSQL.AppendLine(" 0 AS SUNPOU_4, ")
                    strSQL.AppendLine(" '' AS HIN_NM1, ")
                    strSQL.AppendLine(" '' AS HAZAI_FL, ")
                    strSQL.AppendLine(" '' AS SOUKO_CD, ")
                    strSQL.AppendLine(" '合計' AS SOUKO_RM, ")
                    strSQL.AppendLine(" SUM(SUR) AS INSU, ")
                    strSQL.AppendLine(" SUM(JUR) AS JUR, ")
                    strSQL.AppendLine(" SUM(YUKO_SUR) AS YUKO_INSU, ")
                    strSQL.AppendLine(" SUM(YUKO_JUR) AS YUKO_JUR, ")
                    strSQL.AppendLine(" 0 AS SAITEI_ZAI_SUR, ")
                    strSQL.AppendLine(" 0 AS SAIDAI_ZAI_SUR ")
                    strSQL.AppendLine(" FROM WLZ13_ZAIKO ")
                    strSQL.AppendLine(" WHERE ")
                    strSQL.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
                    strSQL.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                End If
                ' The derived table lets one ORDER BY sort the details and the summary rows
                ' together.
                strSQL.AppendLine(" ) AS ZAIKO_TBL ")

                strSQL.AppendLine(" ORDER BY  ")
                ' No lot keys in the ordering, because the dimension layout leaves lot columns as
                ' placeholders.
                strSQL.AppendLine(" SORT_KEY,GROUP_CD,HIN_CD,SUNPOU_1,SUNPOU_2,SUNPOU_3,SUNPOU_4 ")

                ' Passes the shared PO_ds with the warehouse code joined to its name; a negative
                ' return stops the loop and leaves RTN_ERR.
                If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, strSoukoCd & strSoukoRM) < 0 Then   'データセット取得有り 
                    PO_ErrMsg = "データの読み込みに失敗しました"
                    Exit Try
                End If
            Next

            GetData = Com01Def.C_OK

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ReflectedType.ToString() & ControlChars.CrLf & st.GetMethod.Name
        Finally
            ' Finally disposes the warehouse list whether the loop finished, exited early or
            ' threw. The inner Try swallows any disposal error so it cannot replace the result
            ' already set.
            If dsSouko IsNot Nothing Then
                Try
                    dsSouko.Dispose()
                    dsSouko = Nothing
                Catch ex As Exception

                End Try
            End If
        End Try
    End Function
    '/*********************************************************************************
    ' * 機能     : 作業データ一覧作成
    ' * 形式     : FncMakeWk(byref PO_ErrMsg as string) as integer
    ' * 戻り値   : 成功0、失敗0以外
    ' * 処理説明 : マスターの各テーブルから条件に該当するレコードを取得し、
    ' *          : 作業テーブル（WLZ13_ZAIKO	）に出力する
    ' *********************************************************************************/
    Public Function FncMakeWk(ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder     'SQL 編集用
        Dim intRet As Integer               '関数戻り値格納用
        ' Left as RTN_ERR unless the delete and every required insert succeed.
        FncMakeWk = RTN_ERR

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0
            ' Removes only this terminal's and company's work rows, so other terminals sharing
            ' WLZ13_ZAIKO keep their data. Running this before the inserts stops rows from an
            ' earlier run being counted again by GetData or GetDataLotNo.
            strSQL.Append("DELETE FROM WLZ13_ZAIKO WHERE TANID = '" & FK01.gstrTanmatu & "' AND KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            ' Only a negative RunSql result counts as failure for the delete, so clearing zero
            ' rows is fine.
            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then    '戻り値０:更新成功
                PO_ErrMsg = "ワークテーブルのクリアに失敗しました"
                Exit Try
            End If

            '実在庫作成
            If InsertJituZaiko(PO_ErrMsg) <> Com01Def.C_OK Then Exit Try
            ' Effective-stock rows are added only in the dimension layout; in lot order the work
            ' table holds on-hand rows alone. If either insert fails, its message stays in
            ' PO_ErrMsg and this function returns RTN_ERR without running later steps.
            If m_Joken.Tyohyo = TyohyoSyu.SunPouJun Then    'LOT順の場合は残数を含まない
                If InsertYukoZaiko(PO_ErrMsg) <> Com01Def.C_OK Then Exit Try
            End If

            ' Reached only after the delete and the inserts required by the current layout have
            ' all succeeded.
            FncMakeWk = Com01Def.C_OK

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ReflectedType.ToString() & ControlChars.CrLf & st.GetMethod.Name
        Finally
        End Try
    End Function

    '/*********************************************************************************
    ' * 機能     : 実在庫情報をワークテーブルにセット
    ' * 形式     : InsertJituZaiko(byref PO_ErrMsg as string) as integer
    ' * 戻り値   : 成功0、失敗0以外
    ' * 処理説明 : 
    ' *********************************************************************************/
    Public Function InsertJituZaiko(ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder         'SQL 編集用
        InsertJituZaiko = RTN_ERR
        Try
            PO_ErrMsg = ""
            strSQL.Length = 0
            ' Inserts one work row per aggregated movement group. The column list is positional,
            ' so the SELECT below keeps exactly these 28 columns in this order, and
            ' InsertYukoZaiko uses the same list.
            strSQL.AppendLine(" INSERT INTO WLZ13_ZAIKO")
            strSQL.AppendLine(" (DATA_FL")
            strSQL.AppendLine(" ,TANID")
            strSQL.AppendLine(" ,KAISYA_CD")
            strSQL.AppendLine(" ,SOUKO_CD")
            strSQL.AppendLine(" ,JIGYOU_CD")
            strSQL.AppendLine(" ,SOUKO_RM")
            strSQL.AppendLine(" ,HIN_CD")
            strSQL.AppendLine(" ,HIN_NM1")
            strSQL.AppendLine(" ,SUNPOU_1")
            strSQL.AppendLine(" ,SUNPOU_2")
            strSQL.AppendLine(" ,SUNPOU_3")
            strSQL.AppendLine(" ,SUNPOU_4")
            strSQL.AppendLine(" ,TEI_NAGASA")
            strSQL.AppendLine(" ,HAZAI_FL")
            strSQL.AppendLine(" ,HIN_KBN1")
            strSQL.AppendLine(" ,HIN_KBN2")
            strSQL.AppendLine(" ,HIN_KBN3")
            strSQL.AppendLine(" ,HIN_KBN4")
            strSQL.AppendLine(" ,HIN_KBN5")
            strSQL.AppendLine(" ,SUR")
            strSQL.AppendLine(" ,JUR")
            strSQL.AppendLine(" ,YUKO_SUR")
            strSQL.AppendLine(" ,YUKO_JUR")
            strSQL.AppendLine(" ,LOT_FL")
            strSQL.AppendLine(" ,LOT_NO")
            strSQL.AppendLine(" ,LOT_RENBAN")
            strSQL.AppendLine(" ,LOT_IN_YMD")                   '20200217
            strSQL.AppendLine(" ,BIKOU")                        '20200219
            strSQL.AppendLine(")")
            strSQL.AppendLine(" SELECT")
            ' The enum value is concatenated as its number, so DATA_FL is 0 on these rows.
            strSQL.AppendLine(" " & enmDataFl.JituZaiko & " AS DATA_FL,")
            ' Terminal and company are written into each row. FncMakeWk's delete and both readers
            ' pick out this run's rows by them.
            strSQL.AppendLine(" '" & FK01.gstrTanmatu & "' AS TANID, ")
            strSQL.AppendLine(" '" & FK01.gstrKaiCd & "' AS KAISYA_CD,")
            strSQL.AppendLine(" AA.SOUKO_CD,")
            strSQL.AppendLine(" SO.JIGYOU_CD,")
            strSQL.AppendLine(" SO.SOUKO_RM,")
            strSQL.AppendLine(" AA.HIN_CD,")

            ' HN.HIN_NM lands in HIN_NM1 by position.
            strSQL.AppendLine(" HN.HIN_NM,")
            strSQL.AppendLine(" AA.SUNPOU_1,")
            strSQL.AppendLine(" AA.SUNPOU_2,")
            strSQL.AppendLine(" AA.SUNPOU_3,")
            strSQL.AppendLine(" AA.SUNPOU_4,")
            ' The item master's SUNPOU_4 fills TEI_NAGASA by position, and the same value drives
            ' the length classification that follows.
            strSQL.AppendLine(" HN.SUNPOU_4,")
            ' If the master length is 0 the row is marked 指定なし. Otherwise it is 定尺 when the row's
            ' SUNPOU_4 equals the master's and 端材 when it differs. For example, master 4000 with a
            ' row at 4000 gives 定尺, and a row at 2500 gives 端材.
            strSQL.AppendLine(" CASE WHEN HN.SUNPOU_4=0 THEN '指定なし' ELSE") '20200616指定なしに変更 
            strSQL.AppendLine("      (CASE WHEN AA.SUNPOU_4=HN.SUNPOU_4 THEN '定尺' WHEN AA.SUNPOU_4<>HN.SUNPOU_4 THEN '端材' END) ")
            strSQL.AppendLine("  END  AS HAZAI_FL, ")
            strSQL.AppendLine(" HN.HIN_KBN1,")
            strSQL.AppendLine(" HN.HIN_KBN2,")
            strSQL.AppendLine(" HN.HIN_KBN3,")
            strSQL.AppendLine(" HN.HIN_KBN4,")
            strSQL.AppendLine(" HN.HIN_KBN5,")
            strSQL.AppendLine(" AA.SUR ,")
            strSQL.AppendLine(" AA.JUR, ")
            ' Effective quantities are 0 on on-hand rows, so GetData can add both row kinds per
            ' key without double counting.
            strSQL.AppendLine(" 0 AS YUKO_SUR ,")
            strSQL.AppendLine(" 0 AS YUKO_JUR ,")
            strSQL.AppendLine(" HN.LOT_FL,")
            strSQL.AppendLine(" AA.LOT_NO,")
            strSQL.AppendLine(" AA.LOT_RENBAN,")
            strSQL.AppendLine(" AA.LOT_IN_YMD,")
            strSQL.AppendLine(" AA.BIKOU")
            ' AA aggregates the company's warehouse movements from R31_SOUKO_HIN within the date
            ' window. The outer query then attaches item and warehouse master data and applies the
            ' screen filters.
            strSQL.AppendLine(" FROM( ")
            strSQL.AppendLine(" SELECT")
            strSQL.AppendLine(" KAISYA_CD,")
            strSQL.AppendLine(" SOUKO_CD,")
            strSQL.AppendLine(" HIN_CD,")
            ' Each movement is rounded to the configured number of decimals before summing, so the
            ' total matches the sum of rounded figures. With 2 digits, 0.333 and 0.333 sum to
            ' 0.66, whereas summing first and rounding would give 0.67.
            strSQL.AppendLine(" SUM(ROUND(SUR," & gKetaSUR_SYOSU_CALC & ")) AS SUR,")    '20200408 手入力数量端数区分0の時に発生した誤差、対策
            strSQL.AppendLine(" SUM(ROUND(JUR," & gKetaJUR_SYOSU_CALC & ")) AS JUR,")    '20200408 手入力数量端数区分0の時に発生した誤差、対策
            strSQL.AppendLine(" SUNPOU_1, ")
            strSQL.AppendLine(" SUNPOU_2, ")
            strSQL.AppendLine(" SUNPOU_3, ")
            ' SUNPOU_4 is qualified with SH. The other bare columns also resolve to SH, because
            ' the R33 subquery exposes no dimension, quantity or key columns besides the lot ones.
            strSQL.AppendLine(" SH.SUNPOU_4 AS SUNPOU_4,")

            ' Both branches yield the same thirteen AA columns (keys, quantities, four dimensions
            ' and four lot columns), because the outer SELECT reads them by name from AA.
            If m_Joken.Tyohyo = TyohyoSyu.LotNoJun Then '20200304 ('寸法順：0の場合は下のelse)

                ' Lot number and serial are selected and grouped, so each lot of an item and size
                ' becomes its own work row.
                strSQL.AppendLine(" SH.LOT_NO, ")
                strSQL.AppendLine(" SH.LOT_RENBAN,")
                strSQL.AppendLine(" R33.LOT_IN_YMD, ")
                strSQL.AppendLine(" R33.BIKOU ")
                strSQL.AppendLine(" FROM ")
                strSQL.AppendLine(" R31_SOUKO_HIN AS SH")
                strSQL.AppendLine(" LEFT JOIN  ")
                strSQL.AppendLine("  ( ")
                strSQL.AppendLine("  SELECT  ")
                strSQL.AppendLine("  LOT_RENBAN, ")
                strSQL.AppendLine("  LOT_IN_YMD, ")
                strSQL.AppendLine("  BIKOU, ")
                strSQL.AppendLine("  LOT_SUR_GENTANKA, ")
                strSQL.AppendLine("  LOT_JUR_GENTANKA ")
                strSQL.AppendLine("  FROM R33_LOT ")
                strSQL.AppendLine("  WHERE  ")
                strSQL.AppendLine("  KAISYA_CD ='" & gstrKaiCd & "' ")
                ' The lot table is pre-filtered by company and joined on LOT_RENBAN only.
                strSQL.AppendLine("  ) AS R33 ON R33.LOT_RENBAN = SH.LOT_RENBAN ")

                strSQL.AppendLine(" WHERE ")

                ' The movement window runs from the configured stock start date up to and
                ' including Kikan.
                strSQL.AppendLine(" SH.INOUT_YMD >='" & gunyZAIKO_KAISI_YMD & "' AND")
                ' The R33.LOT_IN_YMD test sits in WHERE, so a movement whose lot has no R33_LOT
                ' row (NULL receipt date) drops out. So does a lot received after Kikan.
                strSQL.AppendLine(" SH.INOUT_YMD <= '" & EscSql(m_Joken.Kikan) & "' AND R33.LOT_IN_YMD<='" & EscSql(m_Joken.Kikan) & "' AND ")
                strSQL.AppendLine(" SH.KAISYA_CD='" & gstrKaiCd & "'")
                strSQL.AppendLine(" GROUP BY ")
                strSQL.AppendLine("  KAISYA_CD,SOUKO_CD,HIN_CD,SH.SUNPOU_1,")
                strSQL.AppendLine("SH.SUNPOU_2,SH.SUNPOU_3,SH.SUNPOU_4,")
                strSQL.AppendLine("R33.BIKOU,R33.LOT_IN_YMD,")
                strSQL.AppendLine("SH.LOT_NO,SH.LOT_RENBAN ")

            Else                 '20200304
                ' Placeholders give AA the same shape as in the lot branch. Movements are grouped
                ' by item and size alone, so all lots of one size collapse into one row.
                strSQL.AppendLine(" '' AS LOT_NO,")
                strSQL.AppendLine(" 0 AS LOT_RENBAN,")
                strSQL.AppendLine(" '' AS LOT_IN_YMD,")
                strSQL.AppendLine(" '' AS BIKOU ")
                strSQL.AppendLine("FROM ")
                strSQL.AppendLine("  R31_SOUKO_HIN AS SH")
                strSQL.AppendLine(" WHERE ")
                ' Same inclusive window as the lot branch, without the lot receipt-date test.
                strSQL.AppendLine(" SH.INOUT_YMD >='" & gunyZAIKO_KAISI_YMD & "' AND")
                strSQL.AppendLine(" SH.INOUT_YMD <= '" & EscSql(m_Joken.Kikan) & "' AND ")
                strSQL.AppendLine(" SH.KAISYA_CD='" & gstrKaiCd & "'")
                strSQL.AppendLine(" GROUP BY ")
                strSQL.AppendLine("  KAISYA_CD,SOUKO_CD,HIN_CD,SH.SUNPOU_1,")
                strSQL.AppendLine("SH.SUNPOU_2,SH.SUNPOU_3,SH.SUNPOU_4")
            End If
            strSQL.AppendLine(" ) AS AA")
            ' These LEFT JOINs keep AA rows even without master rows. The later HN.ZAIKO_YOUHI
            ' test in WHERE still removes any row whose item has no master match, since NULL fails
            ' that comparison.
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.KAISYA_CD=AA.KAISYA_CD AND HN.HIN_CD=AA.HIN_CD")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON SO.KAISYA_CD=AA.KAISYA_CD AND SO.SOUKO_CD=AA.SOUKO_CD")
            strSQL.AppendLine(" WHERE")
            ' Adds a length condition only for the exact texts 端材 and 定尺. Any other value,
            ' including '' and 指定なし, leaves length unfiltered.
            Select Case m_Joken.HazaiFl
                Case "端材"
                    strSQL.AppendLine(" AA.SUNPOU_4<>HN.SUNPOU_4 AND") '20200616端材の抽出条件を修正
                Case "定尺"
                    strSQL.AppendLine(" AA.SUNPOU_4=HN.SUNPOU_4 AND")
                Case Else

            End Select
            ' Every optional condition ends in AND, and the two fixed conditions after End With
            ' close the clause, so the WHERE stays valid whatever combination of filters is set. A
            ' new filter must follow the same pattern and be placed before them.
            With m_Joken
                If .Tyohyo = TyohyoSyu.LotNoJun Then
                    ' Used only in lot order. The dimension branch writes '' and 0 as lot number
                    ' and serial, which this test would reject.
                    strSQL.AppendLine(" LOT_FL=" & genmON & " AND LOT_NO<>'' AND LOT_RENBAN<>0 AND ")
                End If

                ' Compared and embedded without trimming here.
                If .SoukoCd <> "" Then                  '倉庫CD 
                    strSQL.AppendLine(" AA.SOUKO_CD = '" & EscSql(.SoukoCd) & "' AND")
                End If
                If .HinCdFr <> "" Then                  '品コード（開始） 
                    ' Inclusive item-code range on the master code, which equals AA.HIN_CD for
                    ' every row that survives the join.
                    strSQL.AppendLine(" HN.HIN_CD >= '" & EscSql(.HinCdFr) & "' AND")
                    strSQL.AppendLine(" HN.HIN_CD <= '" & EscSql(.HinCdTo) & "' AND")
                End If
                If .HinKbn1 <> "" Then                  '品区分１
                    ' Each category is an equality test on the item master and is skipped when
                    ' blank.
                    strSQL.AppendLine(" HN.HIN_KBN1 = '" & EscSql(.HinKbn1) & "' AND")
                End If
                If .HinKbn2 <> "" Then                  '品区分２ 
                    strSQL.AppendLine(" HN.HIN_KBN2 = '" & EscSql(.HinKbn2) & "' AND")
                End If
                If .HinKbn3 <> "" Then                  '品区分3 
                    strSQL.AppendLine(" HN.HIN_KBN3 = '" & EscSql(.HinKbn3) & "' AND")
                End If
                If .HinKbn4 <> "" Then                  '品区分4 
                    strSQL.AppendLine(" HN.HIN_KBN4 = '" & EscSql(.HinKbn4) & "' AND")
                End If
                If .HinKbn5 <> "" Then                  '品区分5 
                    strSQL.AppendLine(" HN.HIN_KBN5 = '" & EscSql(.HinKbn5) & "' AND")
                End If

                If .Sunpou1_Fr <> "" Then               '寸法１（開始）
                    ' CDec turns the text into a Decimal, which is embedded unquoted as a number.
                    ' For example, '12.5' becomes AA.SUNPOU_1 >= 12.5.
                    strSQL.AppendLine(" AA.SUNPOU_1 >= " & CDec(.Sunpou1_Fr) & " AND")
                End If
                If .Sunpou2_Fr <> "" Then               '寸法２（開始）
                    strSQL.AppendLine(" AA.SUNPOU_2 >= " & CDec(.Sunpou2_Fr) & " AND")
                End If
                If .Sunpou3_Fr <> "" Then               '寸法３（開始）
                    strSQL.AppendLine(" AA.SUNPOU_3 >= " & CDec(.Sunpou3_Fr) & " AND")
                End If
                If .Sunpou4_Fr <> "" Then               '寸法４（開始）
                    strSQL.AppendLine(" AA.SUNPOU_4 >= " & CDec(.Sunpou4_Fr) & " AND")
                End If

                If .Sunpou1_To <> "" Then               '寸法１（終了）
                    ' Upper bounds mirror the lower ones, and either end can be set alone.
                    strSQL.AppendLine(" AA.SUNPOU_1 <= " & CDec(.Sunpou1_To) & " AND")
                End If
                If .Sunpou2_To <> "" Then               '寸法２（終了）
                    strSQL.AppendLine(" AA.SUNPOU_2 <= " & CDec(.Sunpou2_To) & " AND")
                End If
                If .Sunpou3_To <> "" Then               '寸法３（終了）
                    strSQL.AppendLine(" AA.SUNPOU_3 <= " & CDec(.Sunpou3_To) & " AND")
                End If
                If .Sunpou4_To <> "" Then               '寸法４（終了）
                    strSQL.AppendLine(" AA.SUNPOU_4 <= " & CDec(.Sunpou4_To) & " AND")
                End If

                '数量0を除外　
                If .Jogai_All0 = True Then
                    ' Drops a group only when both totals are 0. SUR 0 with JUR 0 is removed,
                    ' while SUR 0 with JUR 3 is kept.
                    strSQL.AppendLine(" NOT (AA.SUR = 0 AND AA.JUR = 0) AND")
                Else
                    ' Without Jogai_All0 each flag applies on its own. With both on, any row with
                    ' either total at 0 is dropped.
                    If .Jogai_Insu0 Then
                        strSQL.AppendLine(" AA.SUR <> 0 AND")
                    End If
                    If .Jogai_Jur0 Then
                        strSQL.AppendLine(" AA.JUR <> 0 AND")
                    End If
                End If

            End With

            ' Keeps only items the master flags as stock-managed. Together with the company test
            ' it closes the WHERE, so these two lines stay last.
            strSQL.AppendLine("HN.ZAIKO_YOUHI=" & genmON & " AND")                  '20200324　在庫あるものだけ抽出条件追加
            strSQL.AppendLine("AA.KAISYA_CD='" & gstrKaiCd & "'")

            ' The sort follows the layout: warehouse and dimensions for SunPouJun, item and lot
            ' for LotNoJun. GetData and GetDataLotNo apply their own ORDER BY when reading back.
            If m_Joken.Tyohyo = TyohyoSyu.SunPouJun Then    'LOT順の場合は残数を含まない

                strSQL.AppendLine("ORDER BY AA.KAISYA_CD,AA.SOUKO_CD,SUNPOU_1,SUNPOU_2,SUNPOU_3,AA.SUNPOU_4")

            Else

                strSQL.AppendLine("ORDER BY AA.KAISYA_CD,AA.SOUKO_CD,AA.HIN_CD,AA.LOT_NO,AA.LOT_RENBAN")
            End If
            ' The insert counts as success only when RunSql returns exactly C_OK, unlike the
            ' delete in FncMakeWk, which fails only on a negative result.
            If gcnnMain.RunSql(strSQL.ToString, 0) <> Com01Def.C_OK Then    '戻り値０:更新成功
                PO_ErrMsg = "ワークテーブルの作成に失敗しました（実在庫ﾃﾞｰﾀ）"
                Exit Try
            End If

            InsertJituZaiko = Com01Def.C_OK

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message ends with this method's declaring type and name, taken from the current
            ' stack frame.
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ReflectedType.ToString() & ControlChars.CrLf & st.GetMethod.Name
        Finally
        End Try
    End Function
    '/*********************************************************************************
    ' * 機能     : 有効残数情報をワークテーブルにセット
    ' * 形式     : InsertYukoZaiko(byref PO_ErrMsg as string) as integer
    ' * 戻り値   : 成功0、失敗0以外
    ' * 処理説明 : 
    ' *********************************************************************************/
    Public Function InsertYukoZaiko(ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder         'SQL 編集用
        Dim YukoYMD As String                   '有効年月日　　
        ' Left as RTN_ERR unless the final insert succeeds.
        InsertYukoZaiko = RTN_ERR
        Try
            PO_ErrMsg = ""

            ' The server time, as returned by GetSvrTime(True), is the lower bound of the
            ' delivery-date windows below. Scheduled lines due before it are not counted in those
            ' windows.
            YukoYMD = gcnnMain.GetSvrTime(True)

            strSQL.Length = 0
            ' Same positional 28-column list as InsertJituZaiko, so both row kinds share one
            ' layout in WLZ13_ZAIKO.
            strSQL.AppendLine(" INSERT INTO WLZ13_ZAIKO")
            strSQL.AppendLine(" (DATA_FL")
            strSQL.AppendLine(" ,TANID")
            strSQL.AppendLine(" ,KAISYA_CD")
            strSQL.AppendLine(" ,SOUKO_CD")
            strSQL.AppendLine(" ,JIGYOU_CD")
            strSQL.AppendLine(" ,SOUKO_RM")
            strSQL.AppendLine(" ,HIN_CD")
            strSQL.AppendLine(" ,HIN_NM1")
            strSQL.AppendLine(" ,SUNPOU_1")
            strSQL.AppendLine(" ,SUNPOU_2")
            strSQL.AppendLine(" ,SUNPOU_3")
            strSQL.AppendLine(" ,SUNPOU_4")
            strSQL.AppendLine(" ,TEI_NAGASA")
            strSQL.AppendLine(" ,HAZAI_FL")
            strSQL.AppendLine(" ,HIN_KBN1")
            strSQL.AppendLine(" ,HIN_KBN2")
            strSQL.AppendLine(" ,HIN_KBN3")
            strSQL.AppendLine(" ,HIN_KBN4")
            strSQL.AppendLine(" ,HIN_KBN5")
            strSQL.AppendLine(" ,SUR")
            strSQL.AppendLine(" ,JUR")
            strSQL.AppendLine(" ,YUKO_SUR")
            strSQL.AppendLine(" ,YUKO_JUR")
            strSQL.AppendLine(" ,LOT_FL")
            strSQL.AppendLine(" ,LOT_NO")
            strSQL.AppendLine(" ,LOT_RENBAN")
            strSQL.AppendLine(" ,LOT_IN_YMD")
            strSQL.AppendLine(" ,BIKOU")
            strSQL.AppendLine(" )")
            strSQL.AppendLine(" SELECT   ")
            ' DATA_FL is 1 on these rows.
            strSQL.AppendLine(" " & enmDataFl.YukoZaiko & " AS DATA_FL, ")
            strSQL.AppendLine(" '" & FK01.gstrTanmatu & "' AS TANID, ")
            ' Company comes from the aggregated rows, all of which pass the company tests inside
            ' A.
            strSQL.AppendLine(" A.KAISYA_CD, ")
            strSQL.AppendLine(" A.SOUKO_CD, ")
            ' ISNULL supplies blanks and 0 when the warehouse or item master is missing. Aliases
            ' such as SOUKO_JIGYOU_CD do not matter, because INSERT maps columns by position.
            strSQL.AppendLine(" ISNULL(M50.JIGYOU_CD,'') AS SOUKO_JIGYOU_CD, ")
            strSQL.AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            strSQL.AppendLine(" A.HIN_CD, ")
            strSQL.AppendLine(" ISNULL(M52.HIN_NM,'') AS HIN_NM, ")
            strSQL.AppendLine(" A.SUNPOU_1, ")
            strSQL.AppendLine(" A.SUNPOU_2, ")
            strSQL.AppendLine(" A.SUNPOU_3, ")
            strSQL.AppendLine(" A.SUNPOU_4, ")
            ' The master's SUNPOU_4 fills TEI_NAGASA, with 0 when the item master is missing.
            strSQL.AppendLine(" ISNULL(M52.SUNPOU_4,0) AS TEI_NAGASA, ")

            ' Same length classification as the on-hand rows, so GetData's HAZAI_FL group key
            ' agrees for both row kinds. For example, master 4000 with a size at 3000 gives 端材.
            strSQL.AppendLine(" CASE WHEN M52.SUNPOU_4=0 THEN '指定なし' ELSE") '20200616指定なしに変更 
            strSQL.AppendLine("      (CASE WHEN A.SUNPOU_4=M52.SUNPOU_4 THEN '定尺' WHEN A.SUNPOU_4<>M52.SUNPOU_4 THEN '端材' END) ")
            strSQL.AppendLine(" END  AS HAZAI_FL, ")

            strSQL.AppendLine(" ISNULL(M52.HIN_KBN1,'') AS HIN_KBN1, ")
            strSQL.AppendLine(" ISNULL(M52.HIN_KBN2,'') AS HIN_KBN2, ")
            strSQL.AppendLine(" ISNULL(M52.HIN_KBN3,'') AS HIN_KBN3, ")
            strSQL.AppendLine(" ISNULL(M52.HIN_KBN4,'') AS HIN_KBN4, ")
            strSQL.AppendLine(" ISNULL(M52.HIN_KBN5,'') AS HIN_KBN5, ")
            ' On-hand quantities are 0 here, mirroring the zero effective columns written by
            ' InsertJituZaiko.
            strSQL.AppendLine(" 0 AS SUR, ")
            strSQL.AppendLine(" 0 AS JUR, ")
            ' The effective quantity adds three signed pairs gathered in A: scheduled lines from
            ' R32_YUKO_SOUKO_HIN (YUKO), order-shipment adjustments (SYUKKA) and, when enabled,
            ' purchase-receipt adjustments (NYUUKA). For example, YUKO 20, SYUKKA -4 and NYUUKA -6
            ' give 10.
            strSQL.AppendLine(" SUM(A.NYUUKA_INSU)+SUM(A.SYUKKA_INSU)+SUM(A.YUKO_INSU) AS YUKO_INSU, ")
            strSQL.AppendLine(" SUM(A.NYUUKA_JUR)+SUM(A.SYUKKA_JUR)+SUM(A.YUKO_JUR) AS YUKO_JUR, ")
            ' LOT_FL comes from the master (0 when missing), while the lot columns stay as
            ' placeholders.
            strSQL.AppendLine(" ISNULL(M52.LOT_FL,0) AS LOT_FL, ")
            strSQL.AppendLine(" '' AS LOT_NO, ")                                    '20200219
            strSQL.AppendLine(" 0 AS LOT_RENBAN, ")
            strSQL.AppendLine(" '' AS LOT_IN_YMD, ")
            strSQL.AppendLine(" '' AS BIKOU ")                                       '20200219

            strSQL.AppendLine(" FROM ")
            ' A is a union of parenthesised parts. Each part selects the same fifteen columns in
            ' the same order (seven keys, then the JITU, SYUKKA, NYUUKA and YUKO pairs), so UNION
            ' ALL lines them up by position.
            strSQL.AppendLine(" (( ")
            'LOT順にする場合は実在庫を算出しない
            strSQL.AppendLine(" --有効在庫庫データ取得------------------------------------------------------------↓ ")
            ' Y gathers scheduled quantities from R32_YUKO_SOUKO_HIN in three or four branches,
            ' then sums them per company, warehouse, item and size.
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" Y.KAISYA_CD, ")
            strSQL.AppendLine(" Y.SOUKO_CD, ")
            strSQL.AppendLine(" Y.HIN_CD, ")
            strSQL.AppendLine(" Y.SUNPOU_1, ")
            strSQL.AppendLine(" Y.SUNPOU_2, ")
            strSQL.AppendLine(" Y.SUNPOU_3, ")
            strSQL.AppendLine(" Y.SUNPOU_4, ")
            strSQL.AppendLine(" 0 AS JITU_INSU, ")
            strSQL.AppendLine(" 0 AS JITU_JUR, ")
            strSQL.AppendLine(" 0 AS SYUKKA_INSU, ")
            strSQL.AppendLine(" 0 AS SYUKKA_JUR, ")
            strSQL.AppendLine(" 0 AS NYUUKA_INSU, ")
            strSQL.AppendLine(" 0 AS NYUUKA_JUR, ")
            strSQL.AppendLine(" SUM(Y.YUKO_INSU) AS YUKO_INSU, ")
            strSQL.AppendLine(" SUM(Y.YUKO_JUR) AS YUKO_JUR ")
            strSQL.AppendLine(" ")
            strSQL.AppendLine(" FROM( ")
            ' The -- markers are SQL line comments. They end where AppendLine breaks the line, so
            ' building any of these pieces with Append instead would comment out the SQL that
            ' follows.
            strSQL.AppendLine(" --受注出荷予定取得--------------------------------------------↓ ")
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" R32.KAISYA_CD, ")
            strSQL.AppendLine(" R32.SOUKO_CD, ")
            strSQL.AppendLine(" R32.HIN_CD, ")
            strSQL.AppendLine(" R32.SUNPOU_1, ")
            strSQL.AppendLine(" R32.SUNPOU_2, ")
            strSQL.AppendLine(" R32.SUNPOU_3, ")
            strSQL.AppendLine(" R32.SUNPOU_4, ")
            strSQL.AppendLine(" 0 AS JITU_INSU, ")
            strSQL.AppendLine(" 0 AS JITU_JUR, ")
            strSQL.AppendLine(" 0 AS SYUKKA_INSU, ")
            strSQL.AppendLine(" 0 AS SYUKKA_JUR, ")
            strSQL.AppendLine(" 0 AS NYUUKA_INSU, ")
            strSQL.AppendLine(" 0 AS NYUUKA_JUR, ")
            ' ISNULL turns a NULL sum into 0, so later additions in the outer SELECT stay numeric.
            strSQL.AppendLine(" ISNULL(SUM(SUR),0) AS YUKO_INSU, ")
            strSQL.AppendLine(" ISNULL(SUM(JUR),0) AS YUKO_JUR ")
            strSQL.AppendLine(" FROM R32_YUKO_SOUKO_HIN AS R32 ")                '有効在庫テーブルから取得                   
            With m_Joken
                ' The M52_HIN join is added only when a category is set. The HN.HIN_KBN conditions
                ' in this branch are its only references to HN, so the join and those conditions
                ' must stay in step.
                If Trim(.HinKbn1) <> "" OrElse Trim(.HinKbn2) <> "" OrElse Trim(.HinKbn3) <> "" OrElse Trim(.HinKbn4) <> "" OrElse Trim(.HinKbn5) <> "" Then
                    strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                    strSQL.AppendLine(" HN.HIN_CD =R32.HIN_CD AND ")                 '商品マスターの伝票番号と有効在庫の品コードで結合　
                    strSQL.AppendLine(" HN.KAISYA_CD ='" & gstrKaiCd & "'  ")          '会社コード
                End If
            End With
            strSQL.AppendLine(" WHERE  ")

            ' First branch: active R32 lines with slip type '4', with no delivery-date window.
            strSQL.AppendLine(" DEN_BNR_CD = '4' AND  ")                     '伝票番号が受注出荷予定（4） 
        With m_Joken
            ' A warehouse code that is blank after trimming means all warehouses. Calling .Trim
            ' needs SoukoCd to be a string, which Initialize provides.
            If .SoukoCd.Trim <> "" Then                                      '倉庫CD  
                strSQL.AppendLine(" R32.SOUKO_CD ='" & EscSql(.SoukoCd.Trim) & "' AND ")
            End If
            If .HinCdFr <> "" Then                                       '品コード（開始） 
                ' The item-code range is applied to the R32 code, with both ends embedded whenever
                ' the start is set.
                strSQL.AppendLine(" R32.HIN_CD >= '" & EscSql(.HinCdFr) & "' AND")
                strSQL.AppendLine(" R32.HIN_CD <= '" & EscSql(.HinCdTo) & "' AND")
            End If
                If .Sunpou1_Fr <> "" Then               '寸法１（開始）
                    strSQL.AppendLine(" R32.SUNPOU_1 >= " & CDec(.Sunpou1_Fr) & " AND")
                End If
                If .Sunpou2_Fr <> "" Then               '寸法２（開始）
                    strSQL.AppendLine(" R32.SUNPOU_2 >= " & CDec(.Sunpou2_Fr) & " AND")
                End If
                If .Sunpou3_Fr <> "" Then               '寸法３（開始）
                    strSQL.AppendLine(" R32.SUNPOU_3 >= " & CDec(.Sunpou3_Fr) & " AND")
                End If
                If .Sunpou4_Fr <> "" Then               '寸法４（開始）
                    strSQL.AppendLine(" R32.SUNPOU_4 >= " & CDec(.Sunpou4_Fr) & " AND")
                End If

                If .Sunpou1_To <> "" Then               '寸法１（終了）
                    strSQL.AppendLine(" R32.SUNPOU_1 <= " & CDec(.Sunpou1_To) & " AND")
                End If
                If .Sunpou2_To <> "" Then               '寸法２（終了）
                    strSQL.AppendLine(" R32.SUNPOU_2 <= " & CDec(.Sunpou2_To) & " AND")
                End If
                If .Sunpou3_To <> "" Then               '寸法３（終了）
                    strSQL.AppendLine(" R32.SUNPOU_3 <= " & CDec(.Sunpou3_To) & " AND")
                End If
                If .Sunpou4_To <> "" Then               '寸法４（終了）
                    strSQL.AppendLine(" R32.SUNPOU_4 <= " & CDec(.Sunpou4_To) & " AND")
                End If

                If .HinKbn1 <> "" Then                  '品区分１
                    strSQL.AppendLine(" HN.HIN_KBN1 = '" & EscSql(.HinKbn1) & "' AND")
                End If
                If .HinKbn2 <> "" Then                  '品区分２ 
                    strSQL.AppendLine(" HN.HIN_KBN2 = '" & EscSql(.HinKbn2) & "' AND")
                End If
                If .HinKbn3 <> "" Then                  '品区分3 
                    strSQL.AppendLine(" HN.HIN_KBN3 = '" & EscSql(.HinKbn3) & "' AND")
                End If
                If .HinKbn4 <> "" Then                  '品区分4 
                    strSQL.AppendLine(" HN.HIN_KBN4 = '" & EscSql(.HinKbn4) & "' AND")
                End If
                If .HinKbn5 <> "" Then                  '品区分5 
                    strSQL.AppendLine(" HN.HIN_KBN5 = '" & EscSql(.HinKbn5) & "' AND")
                End If

            End With
            ' Fixed closing conditions. Every optional filter above ends in AND, and these two
            ' finish the clause.
            strSQL.AppendLine(" R32.YUKO_FL = 1 AND ")              '有効FL ON 
            strSQL.AppendLine(" R32.KAISYA_CD ='" & gstrKaiCd & "' ")
            strSQL.AppendLine(" GROUP BY  ")
            ' Grouped by full key so each branch returns one row per warehouse, item and size.
            strSQL.AppendLine(" R32.KAISYA_CD,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
            strSQL.AppendLine(" --受注出荷予定取得--------------------------------------------↑ ")
            strSQL.AppendLine(" --生産完成品取得--------------------------------------------↓ ")
            strSQL.AppendLine(" UNION ALL  ")
            ' Second branch, same column shape as the first.
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" R32.KAISYA_CD, ")
            strSQL.AppendLine(" R32.SOUKO_CD, ")
            strSQL.AppendLine(" R32.HIN_CD, ")
            strSQL.AppendLine(" R32.SUNPOU_1, ")
            strSQL.AppendLine(" R32.SUNPOU_2, ")
            strSQL.AppendLine(" R32.SUNPOU_3, ")
            strSQL.AppendLine(" R32.SUNPOU_4, ")
            strSQL.AppendLine(" 0 AS JITU_INSU, ")
            strSQL.AppendLine(" 0 AS JITU_JUR, ")
            strSQL.AppendLine(" 0 AS SYUKKA_INSU, ")
            strSQL.AppendLine(" 0 AS SYUKKA_JUR, ")
            strSQL.AppendLine(" 0 AS NYUUKA_INSU, ")
            strSQL.AppendLine(" 0 AS NYUUKA_JUR, ")
            strSQL.AppendLine(" ISNULL(SUM(SUR),0) AS YUKO_INSU, ")
            strSQL.AppendLine(" ISNULL(SUM(JUR),0) AS YUKO_JUR ")
            strSQL.AppendLine(" FROM R32_YUKO_SOUKO_HIN AS R32 ")                '有効在庫テーブルから取得                   
            With m_Joken
                If Trim(.HinKbn1) <> "" OrElse Trim(.HinKbn2) <> "" OrElse Trim(.HinKbn3) <> "" OrElse Trim(.HinKbn4) <> "" OrElse Trim(.HinKbn5) <> "" Then
                    strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                    strSQL.AppendLine(" HN.HIN_CD =R32.HIN_CD AND ")                 '商品マスターの伝票番号と有効在庫の品コードで結合　
                    strSQL.AppendLine(" HN.KAISYA_CD ='" & gstrKaiCd & "'  ")          '会社コード
                End If
            End With
            strSQL.AppendLine(" WHERE  ")
            ' Slip type 'A' lines with MEI_SEQ 0 only. They are limited below to delivery dates
            ' from the server time through Kikan.
            strSQL.AppendLine(" R32.DEN_BNR_CD = 'A' AND  ")                     '伝票番号が生産（A）
            strSQL.AppendLine(" MEI_SEQ = 0 AND  ")                              '明細SEQ=0
            'LOT順の場合も含める
            '-----------------------------------------------------
            With m_Joken
                If .SoukoCd.Trim <> "" Then                                      '倉庫CD  
                    strSQL.AppendLine(" R32.SOUKO_CD ='" & EscSql(.SoukoCd.Trim) & "' AND ")
                End If
                If .HinCdFr <> "" Then                                       '品コード（開始） 
                    strSQL.AppendLine(" R32.HIN_CD >= '" & EscSql(.HinCdFr) & "' AND")
                    strSQL.AppendLine(" R32.HIN_CD <= '" & EscSql(.HinCdTo) & "' AND")
                End If
                If .Sunpou1_Fr <> "" Then               '寸法１（開始）
                    strSQL.AppendLine(" R32.SUNPOU_1 >= " & CDec(.Sunpou1_Fr) & " AND")
                End If
                If .Sunpou2_Fr <> "" Then               '寸法２（開始）
                    strSQL.AppendLine(" R32.SUNPOU_2 >= " & CDec(.Sunpou2_Fr) & " AND")
                End If
                If .Sunpou3_Fr <> "" Then               '寸法３（開始）
                    strSQL.AppendLine(" R32.SUNPOU_3 >= " & CDec(.Sunpou3_Fr) & " AND")
                End If
                If .Sunpou4_Fr <> "" Then               '寸法４（開始）
                    strSQL.AppendLine(" R32.SUNPOU_4 >= " & CDec(.Sunpou4_Fr) & " AND")
                End If

                If .Sunpou1_To <> "" Then               '寸法１（終了）
                    strSQL.AppendLine(" R32.SUNPOU_1 <= " & CDec(.Sunpou1_To) & " AND")
                End If
                If .Sunpou2_To <> "" Then               '寸法２（終了）
                    strSQL.AppendLine(" R32.SUNPOU_2 <= " & CDec(.Sunpou2_To) & " AND")
                End If
                If .Sunpou3_To <> "" Then               '寸法３（終了）
                    strSQL.AppendLine(" R32.SUNPOU_3 <= " & CDec(.Sunpou3_To) & " AND")
                End If
                If .Sunpou4_To <> "" Then               '寸法４（終了）
                    strSQL.AppendLine(" R32.SUNPOU_4 <= " & CDec(.Sunpou4_To) & " AND")
                End If

                If .HinKbn1 <> "" Then                  '品区分１
                    strSQL.AppendLine(" HN.HIN_KBN1 = '" & EscSql(.HinKbn1) & "' AND")
                End If
                If .HinKbn2 <> "" Then                  '品区分２ 
                    strSQL.AppendLine(" HN.HIN_KBN2 = '" & EscSql(.HinKbn2) & "' AND")
                End If
                If .HinKbn3 <> "" Then                  '品区分3 
                    strSQL.AppendLine(" HN.HIN_KBN3 = '" & EscSql(.HinKbn3) & "' AND")
                End If
                If .HinKbn4 <> "" Then                  '品区分4 
                    strSQL.AppendLine(" HN.HIN_KBN4 = '" & EscSql(.HinKbn4) & "' AND")
                End If
                If .HinKbn5 <> "" Then                  '品区分5 
                    strSQL.AppendLine(" HN.HIN_KBN5 = '" & EscSql(.HinKbn5) & "' AND")
                End If

            End With

            strSQL.AppendLine(" R32.YUKO_FL = 1 AND ")              '有効FL ON 
            ' Inclusive at both ends. If Kikan is earlier than the server time, nothing from this
            ' branch qualifies.
            strSQL.AppendLine(" R32.HTU_NOUKI_YMD >= '" & YukoYMD & "' AND R32.HTU_NOUKI_YMD <= '" & EscSql(m_Joken.Kikan) & "' AND ")
            strSQL.AppendLine(" R32.KAISYA_CD ='" & gstrKaiCd & "' ")
            strSQL.AppendLine(" GROUP BY  ")
            strSQL.AppendLine(" R32.KAISYA_CD,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
            strSQL.AppendLine(" --生産完成品取得--------------------------------------------↑ ")
            strSQL.AppendLine(" --生産材料取得--------------------------------------------↓ ")
            strSQL.AppendLine(" UNION ALL  ")
            ' Third branch, same column shape.
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" R32.KAISYA_CD, ")
            strSQL.AppendLine(" R32.SOUKO_CD, ")
            strSQL.AppendLine(" R32.HIN_CD, ")
            strSQL.AppendLine(" R32.SUNPOU_1, ")
            strSQL.AppendLine(" R32.SUNPOU_2, ")
            strSQL.AppendLine(" R32.SUNPOU_3, ")
            strSQL.AppendLine(" R32.SUNPOU_4, ")
            strSQL.AppendLine(" 0 AS JITU_INSU, ")
            strSQL.AppendLine(" 0 AS JITU_JUR, ")
            strSQL.AppendLine(" 0 AS SYUKKA_INSU, ")
            strSQL.AppendLine(" 0 AS SYUKKA_JUR, ")
            strSQL.AppendLine(" 0 AS NYUUKA_INSU, ")
            strSQL.AppendLine(" 0 AS NYUUKA_JUR, ")
            strSQL.AppendLine(" ISNULL(SUM(SUR),0) AS YUKO_INSU, ")
            strSQL.AppendLine(" ISNULL(SUM(JUR),0) AS YUKO_JUR ")
            strSQL.AppendLine(" FROM R32_YUKO_SOUKO_HIN AS R32 ")                '有効在庫テーブルから取得                   
            With m_Joken
                If Trim(.HinKbn1) <> "" OrElse Trim(.HinKbn2) <> "" OrElse Trim(.HinKbn3) <> "" OrElse Trim(.HinKbn4) <> "" OrElse Trim(.HinKbn5) <> "" Then
                    strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                    strSQL.AppendLine(" HN.HIN_CD =R32.HIN_CD AND ")                 '商品マスターの伝票番号と有効在庫の品コードで結合　
                    strSQL.AppendLine(" HN.KAISYA_CD ='" & gstrKaiCd & "'  ")          '会社コード
                End If
            End With
            strSQL.AppendLine(" WHERE  ")
            ' Slip type 'A' lines with MEI_SEQ other than 0. Unlike the second branch there is no
            ' delivery-date window, so every active line of this kind counts.
            strSQL.AppendLine(" R32.DEN_BNR_CD = 'A' AND  ")                     '伝票番号が生産（A）
            strSQL.AppendLine(" MEI_SEQ <> 0 AND  ")                              '明細SEQ=0以外
            'LOT順の場合も含める（実在庫に含まれる）
            '-----------------------------------------------------
            With m_Joken
                If .SoukoCd.Trim <> "" Then                                      '倉庫CD  
                    strSQL.AppendLine(" R32.SOUKO_CD ='" & EscSql(.SoukoCd.Trim) & "' AND ")
                End If
                If .HinCdFr <> "" Then                                       '品コード（開始） 
                    strSQL.AppendLine(" R32.HIN_CD >= '" & EscSql(.HinCdFr) & "' AND")
                    strSQL.AppendLine(" R32.HIN_CD <= '" & EscSql(.HinCdTo) & "' AND")
                End If
                If .Sunpou1_Fr <> "" Then               '寸法１（開始）
                    strSQL.AppendLine(" R32.SUNPOU_1 >= " & CDec(.Sunpou1_Fr) & " AND")
                End If
                If .Sunpou2_Fr <> "" Then               '寸法２（開始）
                    strSQL.AppendLine(" R32.SUNPOU_2 >= " & CDec(.Sunpou2_Fr) & " AND")
                End If
                If .Sunpou3_Fr <> "" Then               '寸法３（開始）
                    strSQL.AppendLine(" R32.SUNPOU_3 >= " & CDec(.Sunpou3_Fr) & " AND")
                End If
                If .Sunpou4_Fr <> "" Then               '寸法４（開始）
                    strSQL.AppendLine(" R32.SUNPOU_4 >= " & CDec(.Sunpou4_Fr) & " AND")
                End If

                If .Sunpou1_To <> "" Then               '寸法１（終了）
                    strSQL.AppendLine(" R32.SUNPOU_1 <= " & CDec(.Sunpou1_To) & " AND")
                End If
                If .Sunpou2_To <> "" Then               '寸法２（終了）
                    strSQL.AppendLine(" R32.SUNPOU_2 <= " & CDec(.Sunpou2_To) & " AND")
                End If
                If .Sunpou3_To <> "" Then               '寸法３（終了）
                    strSQL.AppendLine(" R32.SUNPOU_3 <= " & CDec(.Sunpou3_To) & " AND")
                End If
                If .Sunpou4_To <> "" Then               '寸法４（終了）
                    strSQL.AppendLine(" R32.SUNPOU_4 <= " & CDec(.Sunpou4_To) & " AND")
                End If

                If .HinKbn1 <> "" Then                  '品区分１
                    strSQL.AppendLine(" HN.HIN_KBN1 = '" & EscSql(.HinKbn1) & "' AND")
                End If
                If .HinKbn2 <> "" Then                  '品区分２ 
                    strSQL.AppendLine(" HN.HIN_KBN2 = '" & EscSql(.HinKbn2) & "' AND")
                End If
                If .HinKbn3 <> "" Then                  '品区分3 
                    strSQL.AppendLine(" HN.HIN_KBN3 = '" & EscSql(.HinKbn3) & "' AND")
                End If
                If .HinKbn4 <> "" Then                  '品区分4 
                    strSQL.AppendLine(" HN.HIN_KBN4 = '" & EscSql(.HinKbn4) & "' AND")
                End If
                If .HinKbn5 <> "" Then                  '品区分5 
                    strSQL.AppendLine(" HN.HIN_KBN5 = '" & EscSql(.HinKbn5) & "' AND")
                End If

            End With

            strSQL.AppendLine(" R32.YUKO_FL = 1 AND ")              '有効FL ON 
            strSQL.AppendLine(" R32.KAISYA_CD ='" & gstrKaiCd & "' ")
            strSQL.AppendLine(" GROUP BY  ")
            ' Grouped by the full key, like the other Y branches.
            strSQL.AppendLine(" R32.KAISYA_CD,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
            strSQL.AppendLine(" --生産材料取得--------------------------------------------↑ ")

            '発注入荷予定を取得 ※-1年前の有効在庫＋発注入荷がプラスになる
            If gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                ' Fourth branch, added only when the effective-stock setting equals
                ' FKDef.genmYukoZaikoKbn.Yes. It opens with its own UNION ALL so Y stays valid
                ' when it is left out.
                strSQL.AppendLine(" UNION ALL  ")
                strSQL.AppendLine(" --発注入荷予定取得--------------------------------------------↓ ")
                strSQL.AppendLine(" SELECT  ")
                strSQL.AppendLine(" R32.KAISYA_CD, ")
                strSQL.AppendLine(" R32.SOUKO_CD, ")
                strSQL.AppendLine(" R32.HIN_CD, ")
                strSQL.AppendLine(" R32.SUNPOU_1, ")
                strSQL.AppendLine(" R32.SUNPOU_2, ")
                strSQL.AppendLine(" R32.SUNPOU_3, ")
                strSQL.AppendLine(" R32.SUNPOU_4, ")
                strSQL.AppendLine(" 0 AS JITU_INSU, ")
                strSQL.AppendLine(" 0 AS JITU_JUR, ")
                strSQL.AppendLine(" 0 AS SYUKKA_INSU, ")
                strSQL.AppendLine(" 0 AS SYUKKA_JUR, ")
                strSQL.AppendLine(" 0 AS NYUUKA_INSU, ")
                strSQL.AppendLine(" 0 AS NYUUKA_JUR, ")
                strSQL.AppendLine(" ISNULL(SUM(SUR),0) AS YUKO_INSU, ")
                strSQL.AppendLine(" ISNULL(SUM(JUR),0) AS YUKO_JUR ")
                strSQL.AppendLine(" FROM R32_YUKO_SOUKO_HIN AS R32 ")                '有効在庫テーブルから取得                   
                With m_Joken
                    If Trim(.HinKbn1) <> "" OrElse Trim(.HinKbn2) <> "" OrElse Trim(.HinKbn3) <> "" OrElse Trim(.HinKbn4) <> "" OrElse Trim(.HinKbn5) <> "" Then
                        strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                        strSQL.AppendLine(" HN.HIN_CD =R32.HIN_CD AND ")                 '商品マスターの伝票番号と有効在庫の品コードで結合　
                        strSQL.AppendLine(" HN.KAISYA_CD ='" & gstrKaiCd & "'  ")          '会社コード
                    End If
                End With
                strSQL.AppendLine(" WHERE  ")
                ' Slip type '0' lines, with the same delivery-date window as the second branch.
                strSQL.AppendLine(" DEN_BNR_CD = '0' AND  ")                     '伝票番号が発注（0）
                'LOT順の場合も含める（実在庫に含まれる）
                '-----------------------------------------------------
                With m_Joken
                    If .SoukoCd.Trim <> "" Then                                      '倉庫CD  
                        strSQL.AppendLine(" R32.SOUKO_CD ='" & EscSql(.SoukoCd.Trim) & "' AND ")
                    End If
                    If .HinCdFr <> "" Then                                       '品コード（開始） 
                        strSQL.AppendLine(" R32.HIN_CD >= '" & EscSql(.HinCdFr) & "' AND")
                        strSQL.AppendLine(" R32.HIN_CD <= '" & EscSql(.HinCdTo) & "' AND")
                    End If
                    If .Sunpou1_Fr <> "" Then               '寸法１（開始）
                        strSQL.AppendLine(" R32.SUNPOU_1 >= " & CDec(.Sunpou1_Fr) & " AND")
                    End If
                    If .Sunpou2_Fr <> "" Then               '寸法２（開始）
                        strSQL.AppendLine(" R32.SUNPOU_2 >= " & CDec(.Sunpou2_Fr) & " AND")
                    End If
                    If .Sunpou3_Fr <> "" Then               '寸法３（開始）
                        strSQL.AppendLine(" R32.SUNPOU_3 >= " & CDec(.Sunpou3_Fr) & " AND")
                    End If
                    If .Sunpou4_Fr <> "" Then               '寸法４（開始）
                        strSQL.AppendLine(" R32.SUNPOU_4 >= " & CDec(.Sunpou4_Fr) & " AND")
                    End If

                    If .Sunpou1_To <> "" Then               '寸法１（終了）
                        strSQL.AppendLine(" R32.SUNPOU_1 <= " & CDec(.Sunpou1_To) & " AND")
                    End If
                    If .Sunpou2_To <> "" Then               '寸法２（終了）
                        strSQL.AppendLine(" R32.SUNPOU_2 <= " & CDec(.Sunpou2_To) & " AND")
                    End If
                    If .Sunpou3_To <> "" Then               '寸法３（終了）
                        strSQL.AppendLine(" R32.SUNPOU_3 <= " & CDec(.Sunpou3_To) & " AND")
                    End If
                    If .Sunpou4_To <> "" Then               '寸法４（終了）
                        strSQL.AppendLine(" R32.SUNPOU_4 <= " & CDec(.Sunpou4_To) & " AND")
                    End If

                    If .HinKbn1 <> "" Then                  '品区分１
                        strSQL.AppendLine(" HN.HIN_KBN1 = '" & EscSql(.HinKbn1) & "' AND")
                    End If
                    If .HinKbn2 <> "" Then                  '品区分２ 
                        strSQL.AppendLine(" HN.HIN_KBN2 = '" & EscSql(.HinKbn2) & "' AND")
                    End If
                    If .HinKbn3 <> "" Then                  '品区分3 
                        strSQL.AppendLine(" HN.HIN_KBN3 = '" & EscSql(.HinKbn3) & "' AND")
                    End If
                    If .HinKbn4 <> "" Then                  '品区分4 
                        strSQL.AppendLine(" HN.HIN_KBN4 = '" & EscSql(.HinKbn4) & "' AND")
                    End If
                    If .HinKbn5 <> "" Then                  '品区分5 
                        strSQL.AppendLine(" HN.HIN_KBN5 = '" & EscSql(.HinKbn5) & "' AND")
                    End If

                End With

                strSQL.AppendLine(" R32.YUKO_FL = 1 AND ")              '有効FL ON 
                ' Inclusive window from the server time through Kikan on HTU_NOUKI_YMD.
                strSQL.AppendLine(" R32.HTU_NOUKI_YMD >= '" & YukoYMD & "' AND R32.HTU_NOUKI_YMD <= '" & EscSql(m_Joken.Kikan) & "' AND ")
                strSQL.AppendLine(" R32.KAISYA_CD ='" & gstrKaiCd & "' ")
                strSQL.AppendLine(" GROUP BY  ")
                strSQL.AppendLine(" R32.KAISYA_CD,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
                strSQL.AppendLine(" --発注入荷予定取得--------------------------------------------↑ ")

            End If
            ' Y is grouped again so the branches collapse into one row per company, warehouse,
            ' item and size. For example, 8 from the first branch and 5 from the second give
            ' YUKO_INSU 13.
            strSQL.AppendLine(" ) AS Y ")
            strSQL.AppendLine(" GROUP BY  ")
            strSQL.AppendLine(" Y.KAISYA_CD, ")
            strSQL.AppendLine(" Y.SOUKO_CD, ")
            strSQL.AppendLine(" Y.HIN_CD, ")
            strSQL.AppendLine(" Y.SUNPOU_1, ")
            strSQL.AppendLine(" Y.SUNPOU_2, ")
            strSQL.AppendLine(" Y.SUNPOU_3, ")
            strSQL.AppendLine(" Y.SUNPOU_4 ")

            strSQL.AppendLine(" --有効在庫庫データ取得--------------------------------------------------------------↑")
            ' Closes Y's parenthesis and opens the next part of A. The parentheses stay balanced
            ' across the optional purchase parts, because each supplies its own ')UNION ALL('
            ' marker.
            strSQL.AppendLine(" )UNION ALL( ")

            strSQL.AppendLine(" --受注残データ取得------------------------------------------------------------↓")
            ' Open orders: sales lines (D07_JYU_BD) not flagged as shipped. Their shipments up to
            ' Kikan are summed into SYUKKA with a positive sign.
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" JB.KAISYA_CD, ")
            strSQL.AppendLine(" JB.SOUKO_CD, ")
            strSQL.AppendLine(" JB.HIN_CD, ")
            strSQL.AppendLine(" JB.SUNPOU_1, ")
            strSQL.AppendLine(" JB.SUNPOU_2, ")
            strSQL.AppendLine(" JB.SUNPOU_3, ")
            strSQL.AppendLine(" JB.SUNPOU_4, ")
            strSQL.AppendLine(" 0 AS JITU_INSU,  ")         '有効FL　OFF
            strSQL.AppendLine(" 0 AS JITU_JUR,  ")          '有効FL　OFF
            strSQL.AppendLine(" SUM(JS.URI_INSU) AS SYUKKA_INSU, ")
            strSQL.AppendLine(" SUM(JS.URI_JUR) AS SYUKKA_JUR, ")
            strSQL.AppendLine(" 0 AS NYUUKA_INSU, ")
            strSQL.AppendLine(" 0 AS NYUUKA_JUR, ")
            strSQL.AppendLine(" 0 AS YUKO_INSU,  ")
            strSQL.AppendLine(" 0 AS YUKO_JUR ")
            strSQL.AppendLine(" FROM ")
            strSQL.AppendLine(" ( ")
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" D08.JDATA_NO, ")
            strSQL.AppendLine(" D08.JMEI_SEQ, ")
            ' Shipments are first summed per order number and line, so the join to D07_JYU_BD
            ' meets one JS row per order line.
            strSQL.AppendLine(" SUM(D08.URI_INSU) AS URI_INSU, ")
            strSQL.AppendLine(" SUM(D08.URI_JUR) AS URI_JUR ")
            strSQL.AppendLine(" FROM D08_JYU_SYUKKA D08 ")
            strSQL.AppendLine(" WHERE  ")
            '伝票日付が期間時点より前＋期間当日
            strSQL.AppendLine(" D08.INOUT_YMD <= '" & EscSql(m_Joken.Kikan) & "' AND  ")
            strSQL.AppendLine(" D08.KAISYA_CD ='" & gstrKaiCd & "'  ")          '会社コード
            strSQL.AppendLine(" GROUP BY  ")
            strSQL.AppendLine(" D08.JDATA_NO ,D08.JMEI_SEQ ")
            strSQL.AppendLine(" ) AS JS ")
            ' A LEFT JOIN, but the JB tests in WHERE (non-blank warehouse, shipped flag) drop JS
            ' rows without a matching order line, since NULL fails them.
            strSQL.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")                    '受注出荷テーブルと受注暴点テーブルをデータＮＯと明細SEQで結合　
            strSQL.AppendLine(" JB.JDATA_NO = JS.JDATA_NO AND ")
            strSQL.AppendLine(" JB.JMEI_SEQ = JS.JMEI_SEQ AND ")
            strSQL.AppendLine(" JB.KAISYA_CD = '" & gstrKaiCd & "'  ")          '会社コード
            With m_Joken
                If Trim(.HinKbn1) <> "" OrElse Trim(.HinKbn2) <> "" OrElse Trim(.HinKbn3) <> "" OrElse Trim(.HinKbn4) <> "" OrElse Trim(.HinKbn5) <> "" Then
                    strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                    strSQL.AppendLine(" HN.HIN_CD =JB.HIN_CD AND ")                 '商品マスターの品コードと期間時点側ージーの品コードで結合　
                    strSQL.AppendLine(" HN.KAISYA_CD ='" & gstrKaiCd & "'  ")          '会社コード

                End If
            End With
            strSQL.AppendLine(" WHERE ")
            ' Order lines with a blank warehouse are skipped.
            strSQL.AppendLine(" JB.SOUKO_CD <>'' AND ")
            With m_Joken
                If .SoukoCd.Trim <> "" Then                                      '倉庫CD  
                    strSQL.AppendLine(" JB.SOUKO_CD ='" & EscSql(.SoukoCd.Trim) & "' AND ")
                End If
                If .HinCdFr <> "" Then                                       '品コード（開始） 
                    strSQL.AppendLine(" JB.HIN_CD >= '" & EscSql(.HinCdFr) & "' AND")
                    strSQL.AppendLine(" JB.HIN_CD <= '" & EscSql(.HinCdTo) & "' AND")
                End If
                If .Sunpou1_Fr <> "" Then               '寸法１（開始）
                    strSQL.AppendLine(" JB.SUNPOU_1 >= " & CDec(.Sunpou1_Fr) & " AND")
                End If
                If .Sunpou2_Fr <> "" Then               '寸法２（開始）
                    strSQL.AppendLine(" JB.SUNPOU_2 >= " & CDec(.Sunpou2_Fr) & " AND")
                End If
                If .Sunpou3_Fr <> "" Then               '寸法３（開始）
                    strSQL.AppendLine(" JB.SUNPOU_3 >= " & CDec(.Sunpou3_Fr) & " AND")
                End If
                If .Sunpou4_Fr <> "" Then               '寸法４（開始）
                    strSQL.AppendLine(" JB.SUNPOU_4 >= " & CDec(.Sunpou4_Fr) & " AND")
                End If

                If .Sunpou1_To <> "" Then               '寸法１（終了）
                    strSQL.AppendLine(" JB.SUNPOU_1 <= " & CDec(.Sunpou1_To) & " AND")
                End If
                If .Sunpou2_To <> "" Then               '寸法２（終了）
                    strSQL.AppendLine(" JB.SUNPOU_2 <= " & CDec(.Sunpou2_To) & " AND")
                End If
                If .Sunpou3_To <> "" Then               '寸法３（終了）
                    strSQL.AppendLine(" JB.SUNPOU_3 <= " & CDec(.Sunpou3_To) & " AND")
                End If
                If .Sunpou4_To <> "" Then               '寸法４（終了）
                    strSQL.AppendLine(" JB.SUNPOU_4 <= " & CDec(.Sunpou4_To) & " AND")
                End If

                If .HinKbn1 <> "" Then                  '品区分１
                    strSQL.AppendLine(" HN.HIN_KBN1 = '" & EscSql(.HinKbn1) & "' AND")
                End If
                If .HinKbn2 <> "" Then                  '品区分２ 
                    strSQL.AppendLine(" HN.HIN_KBN2 = '" & EscSql(.HinKbn2) & "' AND")
                End If
                If .HinKbn3 <> "" Then                  '品区分3 
                    strSQL.AppendLine(" HN.HIN_KBN3 = '" & EscSql(.HinKbn3) & "' AND")
                End If
                If .HinKbn4 <> "" Then                  '品区分4 
                    strSQL.AppendLine(" HN.HIN_KBN4 = '" & EscSql(.HinKbn4) & "' AND")
                End If
                If .HinKbn5 <> "" Then                  '品区分5 
                    strSQL.AppendLine(" HN.HIN_KBN5 = '" & EscSql(.HinKbn5) & "' AND")
                End If

            End With

            ' No trailing AND: this test closes the WHERE after the optional filters.
            strSQL.AppendLine(" JB.SYUKKA_FL<>" & genmON & " ")
           
            strSQL.AppendLine(" GROUP BY  ")
            strSQL.AppendLine(" JB.KAISYA_CD,JB.SOUKO_CD,JB.HIN_CD,JB.SUNPOU_1,JB.SUNPOU_2,JB.SUNPOU_3,JB.SUNPOU_4 ")
            strSQL.AppendLine(" --受注残データ取得------------------------------------------------------------↑")

            strSQL.AppendLine(" )UNION ALL( ")

            strSQL.AppendLine(" --受注出荷履歴データ取得（完納のみ）------------------------------------------------------------↓")
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" JB.KAISYA_CD, ")
            strSQL.AppendLine(" JB.SOUKO_CD, ")
            strSQL.AppendLine(" JB.HIN_CD, ")
            strSQL.AppendLine(" JB.SUNPOU_1, ")
            strSQL.AppendLine(" JB.SUNPOU_2, ")
            strSQL.AppendLine(" JB.SUNPOU_3, ")
            strSQL.AppendLine(" JB.SUNPOU_4, ")
            strSQL.AppendLine(" 0 AS JITU_INSU,  ")         '有効FL　OFF
            strSQL.AppendLine(" 0 AS JITU_JUR,  ")          '有効FL　OFF
            ' Completed orders: lines flagged as shipped, counting only shipments dated after
            ' Kikan, with the sign flipped. For example, a completed line with 3 shipped after
            ' Kikan contributes SYUKKA_INSU -3.
            strSQL.AppendLine(" SUM(JS.URI_INSU)*-1 AS SYUKKA_INSU, ")
            strSQL.AppendLine(" SUM(JS.URI_JUR)*-1 AS SYUKKA_JUR, ")
            strSQL.AppendLine(" 0 AS NYUUKA_INSU, ")
            strSQL.AppendLine(" 0 AS NYUUKA_JUR, ")
            strSQL.AppendLine(" 0 AS YUKO_INSU,  ")
            strSQL.AppendLine(" 0 AS YUKO_JUR ")
            strSQL.AppendLine(" FROM ")
            strSQL.AppendLine(" ( ")
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" D08.JDATA_NO, ")
            strSQL.AppendLine(" D08.JMEI_SEQ, ")
            strSQL.AppendLine(" SUM(D08.URI_INSU) AS URI_INSU, ")
            strSQL.AppendLine(" SUM(D08.URI_JUR) AS URI_JUR ")
            strSQL.AppendLine(" FROM D08_JYU_SYUKKA D08 ")
            strSQL.AppendLine(" WHERE ")
            ' Strictly after Kikan. This subquery has no company test of its own, and rows from
            ' other companies fail the JB match and the WHERE that follows.
            strSQL.AppendLine(" D08.INOUT_YMD > '" & EscSql(m_Joken.Kikan) & "' ")        '伝票日付が期間時点より後
            strSQL.AppendLine(" GROUP BY  ")
            strSQL.AppendLine(" D08.JDATA_NO ,D08.JMEI_SEQ ")
            strSQL.AppendLine(" ) AS JS ")
            strSQL.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")                    '受注出荷テーブルと受注暴点テーブルをデータＮＯと明細SEQで結合　
            strSQL.AppendLine(" JB.JDATA_NO = JS.JDATA_NO AND ")
            strSQL.AppendLine(" JB.JMEI_SEQ = JS.JMEI_SEQ AND ")
            strSQL.AppendLine(" JB.KAISYA_CD = '" & gstrKaiCd & "'  ")          '会社コード
            With m_Joken
                If Trim(.HinKbn1) <> "" OrElse Trim(.HinKbn2) <> "" OrElse Trim(.HinKbn3) <> "" OrElse Trim(.HinKbn4) <> "" OrElse Trim(.HinKbn5) <> "" Then
                    strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                    strSQL.AppendLine(" HN.HIN_CD =JB.HIN_CD AND ")                 '商品マスターの品コードと期間時点側ージーの品コードで結合　
                    strSQL.AppendLine(" HN.KAISYA_CD ='" & gstrKaiCd & "'  ")          '会社コード

                End If
            End With
                ' As in the open-order part, unmatched JS rows drop out on the JB tests.
                strSQL.AppendLine(" WHERE ")
                strSQL.AppendLine(" JB.SOUKO_CD <>'' AND ")
                With m_Joken
                    If .SoukoCd.Trim <> "" Then                                      '倉庫CD  
                        strSQL.AppendLine(" JB.SOUKO_CD ='" & EscSql(.SoukoCd.Trim) & "' AND ")
                    End If
                    If .HinCdFr <> "" Then                                       '品コード（開始） 
                        strSQL.AppendLine(" JB.HIN_CD >= '" & EscSql(.HinCdFr) & "' AND")
                        strSQL.AppendLine(" JB.HIN_CD <= '" & EscSql(.HinCdTo) & "' AND")
                    End If
                If .Sunpou1_Fr <> "" Then               '寸法１（開始）
                    strSQL.AppendLine(" JB.SUNPOU_1 >= " & CDec(.Sunpou1_Fr) & " AND")
                End If
                If .Sunpou2_Fr <> "" Then               '寸法２（開始）
                    strSQL.AppendLine(" JB.SUNPOU_2 >= " & CDec(.Sunpou2_Fr) & " AND")
                End If
                If .Sunpou3_Fr <> "" Then               '寸法３（開始）
                    strSQL.AppendLine(" JB.SUNPOU_3 >= " & CDec(.Sunpou3_Fr) & " AND")
                End If
                If .Sunpou4_Fr <> "" Then               '寸法４（開始）
                    strSQL.AppendLine(" JB.SUNPOU_4 >= " & CDec(.Sunpou4_Fr) & " AND")
                End If

                If .Sunpou1_To <> "" Then               '寸法１（終了）
                    strSQL.AppendLine(" JB.SUNPOU_1 <= " & CDec(.Sunpou1_To) & " AND")
                End If
                If .Sunpou2_To <> "" Then               '寸法２（終了）
                    strSQL.AppendLine(" JB.SUNPOU_2 <= " & CDec(.Sunpou2_To) & " AND")
                End If
                If .Sunpou3_To <> "" Then               '寸法３（終了）
                    strSQL.AppendLine(" JB.SUNPOU_3 <= " & CDec(.Sunpou3_To) & " AND")
                End If
                If .Sunpou4_To <> "" Then               '寸法４（終了）
                    strSQL.AppendLine(" JB.SUNPOU_4 <= " & CDec(.Sunpou4_To) & " AND")
                End If

                If .HinKbn1 <> "" Then                  '品区分１
                    strSQL.AppendLine(" HN.HIN_KBN1 = '" & EscSql(.HinKbn1) & "' AND")
                End If
                If .HinKbn2 <> "" Then                  '品区分２ 
                    strSQL.AppendLine(" HN.HIN_KBN2 = '" & EscSql(.HinKbn2) & "' AND")
                End If
                If .HinKbn3 <> "" Then                  '品区分3 
                    strSQL.AppendLine(" HN.HIN_KBN3 = '" & EscSql(.HinKbn3) & "' AND")
                End If
                If .HinKbn4 <> "" Then                  '品区分4 
                    strSQL.AppendLine(" HN.HIN_KBN4 = '" & EscSql(.HinKbn4) & "' AND")
                End If
                If .HinKbn5 <> "" Then                  '品区分5 
                    strSQL.AppendLine(" HN.HIN_KBN5 = '" & EscSql(.HinKbn5) & "' AND")
                End If

            End With

            ' Shipped flag on. A line with the flag set lands here, while any other non-null value
            ' goes to the open-order part.
            strSQL.AppendLine(" JB.SYUKKA_FL=" & genmON & " ")

            strSQL.AppendLine(" GROUP BY  ")
            strSQL.AppendLine(" JB.KAISYA_CD,JB.SOUKO_CD,JB.HIN_CD,JB.SUNPOU_1,JB.SUNPOU_2,JB.SUNPOU_3,JB.SUNPOU_4 ")
            strSQL.AppendLine(" --受注出荷履歴データ取得（完納のみ）------------------------------------------------------------↑")

            '発注残データを取得する　※-1年前の有効在庫＋発注入荷がプラスになる
            If gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                ' Open purchase part, present only with the same setting as the fourth Y branch.
                ' It opens its own union marker so A stays balanced.
                strSQL.AppendLine(" )UNION ALL( ")
                strSQL.AppendLine(" --発注残データ取得------------------------------------------------------------↓")
                strSQL.AppendLine(" SELECT  ")
                strSQL.AppendLine(" HB.KAISYA_CD, ")
                strSQL.AppendLine(" HB.SOUKO_CD, ")
                strSQL.AppendLine(" HB.HIN_CD, ")
                strSQL.AppendLine(" HB.SUNPOU_1, ")
                strSQL.AppendLine(" HB.SUNPOU_2, ")
                strSQL.AppendLine(" HB.SUNPOU_3, ")
                strSQL.AppendLine(" HB.SUNPOU_4, ")
                strSQL.AppendLine(" 0 AS JITU_INSU,  ")         '有効FL　OFF
                strSQL.AppendLine(" 0 AS JITU_JUR,  ")          '有効FL　OFF
                strSQL.AppendLine(" 0 AS SYUKKA_INSU, ")
                strSQL.AppendLine(" 0 AS SYUKKA_JUR, ")
                ' Receipts recorded up to Kikan, summed per purchase line and entered with a
                ' negative sign.
                strSQL.AppendLine(" SUM(HS.SIR_INSU)*-1 AS NYUUKA_INSU, ")
                strSQL.AppendLine(" SUM(HS.SIR_JUR)*-1 AS NYUUKA_JUR, ")
                strSQL.AppendLine(" 0 AS YUKO_INSU,  ")
                strSQL.AppendLine(" 0 AS YUKO_JUR ")
                strSQL.AppendLine(" FROM ")
                strSQL.AppendLine(" ( ")
                strSQL.AppendLine(" SELECT  ")
                strSQL.AppendLine(" D23.HDATA_NO, ")
                strSQL.AppendLine(" D23.HMEI_SEQ, ")
                strSQL.AppendLine(" SUM(D23.SIR_INSU) AS SIR_INSU, ")
                strSQL.AppendLine(" SUM(D23.SIR_JUR) AS SIR_JUR ")
                strSQL.AppendLine(" FROM D23_HTU_NYUUKA D23 ")
                strSQL.AppendLine(" WHERE  ")
                strSQL.AppendLine(" D23.INOUT_YMD <= '" & EscSql(m_Joken.Kikan) & "' AND  ")
                strSQL.AppendLine(" D23.KAISYA_CD ='" & gstrKaiCd & "'  ")          '会社コード
                strSQL.AppendLine(" GROUP BY  ")
                strSQL.AppendLine(" D23.HDATA_NO ,D23.HMEI_SEQ ")
                strSQL.AppendLine(" ) AS HS ")
                ' Matched per purchase number and line; the company test sits in the join.
                strSQL.AppendLine(" LEFT JOIN D22_HTU_BD AS HB ON ")                    '受注出荷テーブルと受注暴点テーブルをデータＮＯと明細SEQで結合　
                strSQL.AppendLine(" HB.HDATA_NO = HS.HDATA_NO AND ")
                strSQL.AppendLine(" HB.HMEI_SEQ = HS.HMEI_SEQ AND ")
                strSQL.AppendLine(" HB.KAISYA_CD = '" & gstrKaiCd & "'  ")          '会社コード
                With m_Joken
                    If Trim(.HinKbn1) <> "" OrElse Trim(.HinKbn2) <> "" OrElse Trim(.HinKbn3) <> "" OrElse Trim(.HinKbn4) <> "" OrElse Trim(.HinKbn5) <> "" Then
                        strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                        strSQL.AppendLine(" HN.HIN_CD =HB.HIN_CD AND ")                 '商品マスターの品コードと期間時点側ージーの品コードで結合　
                        strSQL.AppendLine(" HN.KAISYA_CD ='" & gstrKaiCd & "'  ")          '会社コード

                    End If
                End With
                strSQL.AppendLine(" WHERE ")
                ' Only purchase lines due from the server time through Kikan, not flagged by
                ' KAKOU_FL or NYUUKA_FL, and with a warehouse.
                strSQL.AppendLine(" HB.NOUKI_YMD >= '" & YukoYMD & "' AND HB.NOUKI_YMD <='" & EscSql(m_Joken.Kikan) & "' AND ")
                strSQL.AppendLine(" HB.KAKOU_FL <> " & genmON & " AND ")      '加工完了していないもの
                strSQL.AppendLine(" HB.SOUKO_CD <>'' AND ")
                With m_Joken
                    If .SoukoCd.Trim <> "" Then                                      '倉庫CD  
                        strSQL.AppendLine(" HB.SOUKO_CD ='" & EscSql(.SoukoCd.Trim) & "' AND ")
                    End If
                    If .HinCdFr <> "" Then                                       '品コード（開始） 
                        strSQL.AppendLine(" HB.HIN_CD >= '" & EscSql(.HinCdFr) & "' AND")
                        strSQL.AppendLine(" HB.HIN_CD <= '" & EscSql(.HinCdTo) & "' AND")
                    End If

                    If .Sunpou1_Fr <> "" Then               '寸法１（開始）
                        strSQL.AppendLine(" HB.SUNPOU_1 >= " & CDec(.Sunpou1_Fr) & " AND")
                    End If
                    If .Sunpou2_Fr <> "" Then               '寸法２（開始）
                        strSQL.AppendLine(" HB.SUNPOU_2 >= " & CDec(.Sunpou2_Fr) & " AND")
                    End If
                    If .Sunpou3_Fr <> "" Then               '寸法３（開始）
                        strSQL.AppendLine(" HB.SUNPOU_3 >= " & CDec(.Sunpou3_Fr) & " AND")
                    End If
                    If .Sunpou4_Fr <> "" Then               '寸法４（開始）
                        strSQL.AppendLine(" HB.SUNPOU_4 >= " & CDec(.Sunpou4_Fr) & " AND")
                    End If

                    If .Sunpou1_To <> "" Then               '寸法１（終了）
                        strSQL.AppendLine(" HB.SUNPOU_1 <= " & CDec(.Sunpou1_To) & " AND")
                    End If
                    If .Sunpou2_To <> "" Then               '寸法２（終了）
                        strSQL.AppendLine(" HB.SUNPOU_2 <= " & CDec(.Sunpou2_To) & " AND")
                    End If
                    If .Sunpou3_To <> "" Then               '寸法３（終了）
                        strSQL.AppendLine(" HB.SUNPOU_3 <= " & CDec(.Sunpou3_To) & " AND")
                    End If
                    If .Sunpou4_To <> "" Then               '寸法４（終了）
                        strSQL.AppendLine(" HB.SUNPOU_4 <= " & CDec(.Sunpou4_To) & " AND")
                    End If

                    If .HinKbn1 <> "" Then                  '品区分１
                        strSQL.AppendLine(" HN.HIN_KBN1 = '" & EscSql(.HinKbn1) & "' AND")
                    End If
                    If .HinKbn2 <> "" Then                  '品区分２ 
                        strSQL.AppendLine(" HN.HIN_KBN2 = '" & EscSql(.HinKbn2) & "' AND")
                    End If
                    If .HinKbn3 <> "" Then                  '品区分3 
                        strSQL.AppendLine(" HN.HIN_KBN3 = '" & EscSql(.HinKbn3) & "' AND")
                    End If
                    If .HinKbn4 <> "" Then                  '品区分4 
                        strSQL.AppendLine(" HN.HIN_KBN4 = '" & EscSql(.HinKbn4) & "' AND")
                    End If
                    If .HinKbn5 <> "" Then                  '品区分5 
                        strSQL.AppendLine(" HN.HIN_KBN5 = '" & EscSql(.HinKbn5) & "' AND")
                    End If

                End With
                ' Closes the WHERE after the optional filters.
                strSQL.AppendLine(" HB.NYUUKA_FL<>" & genmON & " ")

                strSQL.AppendLine(" GROUP BY  ")
                strSQL.AppendLine(" HB.KAISYA_CD,HB.SOUKO_CD,HB.HIN_CD,HB.SUNPOU_1,HB.SUNPOU_2,HB.SUNPOU_3,HB.SUNPOU_4 ")
                strSQL.AppendLine(" --発注残データ取得------------------------------------------------------------↑")

                ' Completed purchase part, following the open-purchase part inside the same
                ' setting check.
                strSQL.AppendLine(" )UNION ALL( ")
                strSQL.AppendLine(" --発注出荷履歴データ取得（完納のみ）------------------------------------------------------------↓")

                strSQL.AppendLine(" SELECT  ")
                strSQL.AppendLine(" HB.KAISYA_CD, ")
                strSQL.AppendLine(" HB.SOUKO_CD, ")
                strSQL.AppendLine(" HB.HIN_CD, ")
                strSQL.AppendLine(" HB.SUNPOU_1, ")
                strSQL.AppendLine(" HB.SUNPOU_2, ")
                strSQL.AppendLine(" HB.SUNPOU_3, ")
                strSQL.AppendLine(" HB.SUNPOU_4, ")
                strSQL.AppendLine(" 0 AS JITU_INSU,  ")         '有効FL　OFF
                strSQL.AppendLine(" 0 AS JITU_JUR,  ")          '有効FL　OFF
                strSQL.AppendLine(" 0 AS SYUKKA_INSU, ")
                strSQL.AppendLine(" 0 AS SYUKKA_JUR, ")
                ' Completed purchase lines, counting receipts dated after Kikan, with a negative
                ' sign like the open part.
                strSQL.AppendLine(" SUM(HS.SIR_INSU)*-1 AS NYUUKA_INSU, ")
                strSQL.AppendLine(" SUM(HS.SIR_JUR)*-1 AS NYUUKA_JUR, ")
                strSQL.AppendLine(" 0 AS YUKO_INSU,  ")
                strSQL.AppendLine(" 0 AS YUKO_JUR ")
                strSQL.AppendLine(" FROM ")
                strSQL.AppendLine(" ( ")
                strSQL.AppendLine(" SELECT  ")
                strSQL.AppendLine(" D23.HDATA_NO, ")
                strSQL.AppendLine(" D23.HMEI_SEQ, ")
                strSQL.AppendLine(" SUM(D23.SIR_INSU) AS SIR_INSU, ")
                strSQL.AppendLine(" SUM(D23.SIR_JUR) AS SIR_JUR ")
                strSQL.AppendLine(" FROM D23_HTU_NYUUKA D23 ")
                strSQL.AppendLine(" WHERE ")
                ' Strictly after Kikan, with no company test in the subquery itself.
                strSQL.AppendLine(" D23.INOUT_YMD > '" & EscSql(m_Joken.Kikan) & "' ")
                strSQL.AppendLine(" GROUP BY  ")
                strSQL.AppendLine(" D23.HDATA_NO ,D23.HMEI_SEQ ")
                strSQL.AppendLine(" ) AS HS ")
                strSQL.AppendLine(" LEFT JOIN D22_HTU_BD AS HB ON ")                    '受注出荷テーブルと受注暴点テーブルをデータＮＯと明細SEQで結合　
                strSQL.AppendLine(" HB.HDATA_NO = HS.HDATA_NO AND ")
                strSQL.AppendLine(" HB.HMEI_SEQ = HS.HMEI_SEQ AND ")
                strSQL.AppendLine(" HB.KAISYA_CD = '" & gstrKaiCd & "'  ")          '会社コード
                ' R32 is joined back on slip type '0', data number and line. Through R32.YUKO_FL =
                ' 1 in the WHERE, only purchase lines with an active R32 row count. Here HN is
                ' reached through R32.HIN_CD.
                strSQL.AppendLine("　LEFT JOIN R32_YUKO_SOUKO_HIN AS R32 ON ")
                strSQL.AppendLine("　 R32.DEN_BNR_CD ='0' AND  ")                 '伝票番号が有効在庫の伝票日付
                strSQL.AppendLine("　 R32.DATA_NO = HB.HDATA_NO AND  ")   '伝票日付が発注データNO、有効在庫と発注の明細SEQが一致の場合
                strSQL.AppendLine("　 R32.MEI_SEQ = HB.HMEI_SEQ AND  ")   '伝票日付が発注データNO、有効在庫と発注の明細SEQが一致の場合
                strSQL.AppendLine("　 R32.KAISYA_CD ='" & gstrKaiCd & "' ")                 '会社コード
                With m_Joken


                    If Trim(.HinKbn1) <> "" OrElse Trim(.HinKbn2) <> "" OrElse Trim(.HinKbn3) <> "" OrElse Trim(.HinKbn4) <> "" OrElse Trim(.HinKbn5) <> "" Then
                        strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                        strSQL.AppendLine(" HN.HIN_CD =R32.HIN_CD AND ")                 '商品マスターの品コードと期間時点側ージーの品コードで結合　
                        strSQL.AppendLine(" HN.KAISYA_CD ='" & gstrKaiCd & "'  ")          '会社コード

                    End If
                End With

                strSQL.AppendLine(" WHERE ")
                ' Same delivery window and processed-flag test as the open purchase part.
                strSQL.AppendLine(" HB.NOUKI_YMD >= '" & YukoYMD & "' AND HB.NOUKI_YMD <='" & EscSql(m_Joken.Kikan) & "' AND ")
                strSQL.AppendLine(" HB.KAKOU_FL <> " & genmON & " AND ")      '加工完了していないもの
                strSQL.AppendLine(" HB.SOUKO_CD <>'' AND ")
                With m_Joken
                    If .SoukoCd.Trim <> "" Then                                      '倉庫CD  
                        strSQL.AppendLine(" HB.SOUKO_CD ='" & EscSql(.SoukoCd.Trim) & "' AND ")
                    End If
                    If .HinCdFr <> "" Then                                       '品コード（開始） 
                        strSQL.AppendLine(" HB.HIN_CD >= '" & EscSql(.HinCdFr) & "' AND")
                        strSQL.AppendLine(" HB.HIN_CD <= '" & EscSql(.HinCdTo) & "' AND")
                    End If

                    If .Sunpou1_Fr <> "" Then               '寸法１（開始）
                        strSQL.AppendLine(" HB.SUNPOU_1 >= " & CDec(.Sunpou1_Fr) & " AND")
                    End If
                    If .Sunpou2_Fr <> "" Then               '寸法２（開始）
                        strSQL.AppendLine(" HB.SUNPOU_2 >= " & CDec(.Sunpou2_Fr) & " AND")
                    End If
                    If .Sunpou3_Fr <> "" Then               '寸法３（開始）
                        strSQL.AppendLine(" HB.SUNPOU_3 >= " & CDec(.Sunpou3_Fr) & " AND")
                    End If
                    If .Sunpou4_Fr <> "" Then               '寸法４（開始）
                        strSQL.AppendLine(" HB.SUNPOU_4 >= " & CDec(.Sunpou4_Fr) & " AND")
                    End If

                    If .Sunpou1_To <> "" Then               '寸法１（終了）
                        strSQL.AppendLine(" HB.SUNPOU_1 <= " & CDec(.Sunpou1_To) & " AND")
                    End If
                    If .Sunpou2_To <> "" Then               '寸法２（終了）
                        strSQL.AppendLine(" HB.SUNPOU_2 <= " & CDec(.Sunpou2_To) & " AND")
                    End If
                    If .Sunpou3_To <> "" Then               '寸法３（終了）
                        strSQL.AppendLine(" HB.SUNPOU_3 <= " & CDec(.Sunpou3_To) & " AND")
                    End If
                    If .Sunpou4_To <> "" Then               '寸法４（終了）
                        strSQL.AppendLine(" HB.SUNPOU_4 <= " & CDec(.Sunpou4_To) & " AND")
                    End If

                    If .HinKbn1 <> "" Then                  '品区分１
                        strSQL.AppendLine(" HN.HIN_KBN1 = '" & EscSql(.HinKbn1) & "' AND")
                    End If
                    If .HinKbn2 <> "" Then                  '品区分２ 
                        strSQL.AppendLine(" HN.HIN_KBN2 = '" & EscSql(.HinKbn2) & "' AND")
                    End If
                    If .HinKbn3 <> "" Then                  '品区分3 
                        strSQL.AppendLine(" HN.HIN_KBN3 = '" & EscSql(.HinKbn3) & "' AND")
                    End If
                    If .HinKbn4 <> "" Then                  '品区分4 
                        strSQL.AppendLine(" HN.HIN_KBN4 = '" & EscSql(.HinKbn4) & "' AND")
                    End If
                    If .HinKbn5 <> "" Then                  '品区分5 
                        strSQL.AppendLine(" HN.HIN_KBN5 = '" & EscSql(.HinKbn5) & "' AND")
                    End If

                End With
                ' Received flag on, the counterpart of the <> test in the open purchase part.
                strSQL.AppendLine(" HB.NYUUKA_FL=" & genmON & " AND ")
                ' Closes the WHERE. A purchase line with no R32 match has NULL YUKO_FL and is
                ' excluded.
                strSQL.AppendLine(" R32.YUKO_FL =1 ")

                strSQL.AppendLine(" GROUP BY  ")
                strSQL.AppendLine(" HB.KAISYA_CD,HB.SOUKO_CD,HB.HIN_CD,HB.SUNPOU_1,HB.SUNPOU_2,HB.SUNPOU_3,HB.SUNPOU_4 ")
                strSQL.AppendLine(" --発注出荷履歴データ取得（完納のみ）------------------------------------------------------------↑")

            End If

            ' Closes the last part and the outer parenthesis opened after FROM, naming the whole
            ' union A.
            strSQL.AppendLine(" ) ) AS A ")
            ' Warehouse and item masters are joined once on the union. The ZAIKO_YOUHI test below
            ' drops rows whose item has no master row or is not stock-managed.
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON M50.SOUKO_CD = A.SOUKO_CD AND M50.KAISYA_CD ='" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON M52.HIN_CD = A.HIN_CD AND M52.KAISYA_CD ='" & gstrKaiCd & "' ")
            strSQL.AppendLine(" WHERE ")
            strSQL.AppendLine(" A.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine(" AND M52.ZAIKO_YOUHI = " & genmON & " ")
            strSQL.AppendLine(" GROUP BY  ")
            ' Grouping on the full key plus every master column sums all parts into one effective
            ' row per warehouse, item and size.
            strSQL.AppendLine(" A.KAISYA_CD,A.SOUKO_CD,M50.SOUKO_RM, M50.JIGYOU_CD,A.HIN_CD,M52.HIN_NM, A.SUNPOU_1, A.SUNPOU_2, A.SUNPOU_3, A.SUNPOU_4, ")
            strSQL.AppendLine(" M52.SUNPOU_4,M52.HIN_KBN1,M52.HIN_KBN2,M52.HIN_KBN3,M52.HIN_KBN4,M52.HIN_KBN5,M52.LOT_FL ")

            ' The insert counts as success only when RunSql returns exactly C_OK.
            If gcnnMain.RunSql(strSQL.ToString, 0) <> Com01Def.C_OK Then    '戻り値０:更新成功
                PO_ErrMsg = "ワークテーブルの作成に失敗しました(有効在庫)"
                Exit Try
            End If

            InsertYukoZaiko = Com01Def.C_OK

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Same message shape as the other functions: exception text, then this method's type
            ' and name.
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ReflectedType.ToString() & ControlChars.CrLf & st.GetMethod.Name
        Finally
        End Try
    End Function
    '/*********************************************************************************
    ' * 機能     : LOTNoより伝票を取得する
    ' * 形式     : GetLotInDenpyo(byval PI_LotRenban as integer,byref PO_DenBnrCD as string , byref PO_Datano as integer, byref PO_ErrMsg as string) as integer
    ' * 戻り値   : 成功0、失敗0以外
    ' * 処理説明 :
    ' *********************************************************************************/
    Public Function GetLotInDenpyo(ByVal PI_LotRenban As Integer, ByRef PO_DenBnrCd As String, ByRef PO_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder     'SQL文編集バッファ 
        Dim dts As DataSet = Nothing
        ' Stays RTN_ERR unless both output values are read.
        GetLotInDenpyo = RTN_ERR

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0
            ' PI_LotRenban is an Integer and is embedded unquoted; the company narrows the lookup.
            strSQL.AppendLine("SELECT DEN_BNR_CD, DATA_NO FROM R33_LOT WHERE LOT_RENBAN = " & PI_LotRenban & " AND KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            dts = New DataSet()

            ' A negative return sets the not-found message. An empty result does not take this
            ' path.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, dts, "") < 0 Then   'データセット取得有り 
                PO_ErrMsg = "対象のLOTが作成された伝票が見つかりません"
                Exit Try
            End If

            ' Reads the first row only. If no row comes back, Rows(0) throws, the Catch fills
            ' PO_ErrMsg and the result stays RTN_ERR. A DBNull in either column makes CStr or CInt
            ' throw the same way.
            PO_DenBnrCd = CStr(dts.Tables(0).Rows(0)("DEN_BNR_CD")).Trim()
            ' CInt also throws on a value outside the Integer range, again ending in the Catch.
            PO_DataNo = CInt(dts.Tables(0).Rows(0)("DATA_NO"))
            GetLotInDenpyo = Com01Def.C_OK
        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ReflectedType.ToString() & ControlChars.CrLf & st.GetMethod.Name
        Finally
            ' Disposes the lookup DataSet on every path; any disposal error is swallowed so it
            ' cannot change the result.
            If dts IsNot Nothing Then
                Try
                    dts.Dispose()
                    dts = Nothing
                Catch ex As Exception

                End Try
            End If
        End Try
    End Function

    '/*********************************************************************************
    ' * 機能     : SQL文字列リテラル用に単一引用符をエスケープする
    ' *********************************************************************************/
    Private Function EscSql(ByVal PI_Value As String) As String
        ' Nothing is handed back unchanged. Concatenated into the SQL, it gives an empty literal,
        ' as "" would.
        If PI_Value Is Nothing Then Return PI_Value
        ' Doubling each quote keeps the value inside its literal: AB'C becomes AB''C, which the
        ' database reads back as AB'C.
        Return PI_Value.Replace("'", "''")
    End Function

End Module
