' Gives the production-slip form two helpers. The first shows a pick list of production slip
' headers and returns the index of the chosen row. The second loads the component rows of a
' finished product from the masters and precomputes each row's unit weight, quantity, weight, unit
' price and amount. The pick list copies each header into a seven-field grid row in input order,
' so the returned index maps straight back to the caller's list. The component loader runs one
' joined query, then builds each body row in a fixed order: dimensions, warehouse, master
' attributes, unit weight, quantity, weight, unit price, amount. The previous-process (Z) columns
' are computed for every row, while the process (K) and input (N) columns depend on the global
' flags gkinoPRD_INPUT_KOU_ROW and gkinoPRD_INPUT_NYU_ROW.
Imports FarPoint.Win.Spread

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

    '-----------------------------------------------------------------------
    ' 定数宣言
    '   機能：定数を宣言する
    '-----------------------------------------------------------------------

#Region "取込み生産伝票選択'"
    '-----------------------------------------------------------------------
    ' 参照画面表示処理 
    '   機能：参照画面を表示する
    '   引数：PI_DataLst  : 一覧データ
    '         PO_SelIdx   : 選択行Idx
    '   戻値：0:正常　-255：異常
    '-----------------------------------------------------------------------
    Private Function ShowSansyoForDenNo(ByVal PI_DataLst As List(Of CLS_D61_Prd.gtypPrdHd), ByRef PO_SelIdx As Integer) As Integer

        ' Stays -255 unless ShowSansyo returns 0, so an exception and a cancelled selection both
        ' return -255 to the caller.
        Dim lngRtn As Integer = -255     '-- 関数戻り値
        ' Only the Catch block fills this. A non-empty value is what triggers the message box in
        ' Finally, so a cancel shows no message.
        Dim strEMsg As String = ""
        ' Initialize is called on a variable that is set to Nothing, which works only because the
        ' type is a structure. The same holds for utypData below.
        Dim utypColStyles As FK05.gtypFK05ColStyles = Nothing
        Dim lstData As List(Of FK05.gtypFK05Data) = New List(Of FK05.gtypFK05Data)
        Dim utypData As FK05.gtypFK05Data = Nothing
        Dim i As Integer

        Try
            ' Reset before anything can fail, so an exception thrown before the reference screen
            ' opens leaves 0 here.
            PO_SelIdx = 0

            '------------------------------------------------------------
            ' 列情報の設定
            '------------------------------------------------------------
            utypColStyles.Initialize()              '-- 構造体初期化

            '-- 凍結
            utypColStyles.FrozenColCnt = 3          '-- 凍結列数：見た目がおかしくなる為

            '-- 列タイトル、配置、幅、表示・非表示設定
            '                                                 Col   Title       HAlign                    Width Visible
            With utypColStyles.Col_0 : .Title = "データNo" : .HAlign = CellHorizontalAlignment.Right : .Width = 0 : .Visible = True : End With
            ' Col_0 above has width 0, so the data number travels with each grid row without
            ' taking screen width. Columns 1 to 6 carry the visible slip fields.
            With utypColStyles.Col_1 : .Title = "伝票No" : .HAlign = CellHorizontalAlignment.Right : .Width = 70 : .Visible = True : End With
            With utypColStyles.Col_2 : .Title = "生産日" : .HAlign = CellHorizontalAlignment.Center : .Width = 80 : .Visible = True : End With
            With utypColStyles.Col_3 : .Title = "受注No" : .HAlign = CellHorizontalAlignment.Right : .Width = 70 : .Visible = True : End With
            With utypColStyles.Col_4 : .Title = "完成品名１" : .HAlign = CellHorizontalAlignment.Left : .Width = 120 : .Visible = True : End With
            With utypColStyles.Col_5 : .Title = "完成品名２" : .HAlign = CellHorizontalAlignment.Left : .Width = 120 : .Visible = True : End With
            With utypColStyles.Col_6 : .Title = "担当者略名" : .HAlign = CellHorizontalAlignment.Left : .Width = 80 : .Visible = True : End With

            '------------------------------------------------------------
            ' データの設定
            '------------------------------------------------------------
            With lstData
                ' The list is new and still empty at this point, so clearing only guards the
                ' loop's starting state.
                .Clear()                            '-- クリア
                ' One grid row is made per header, in the same order, so the index chosen on the
                ' reference screen is also an index into PI_DataLst. An empty input list gives an
                ' empty grid.
                For i = 0 To PI_DataLst.Count - 1
                    ' Reinitialising on each pass stops values from the previous header from
                    ' leaking into this one. Add stores a copy of the structure, so reusing the
                    ' variable leaves rows already added unchanged.
                    utypData.Initialize()           '-- 構造体初期化
                    utypData.Fld_0 = CStr(PI_DataLst(i).DATA_NO)        '-- データNo
                    utypData.Fld_1 = CStr(PI_DataLst(i).DEN_NO)         '-- 伝票No
                    utypData.Fld_2 = PI_DataLst(i).DEN_YMD              '-- 生産日
                    ' Only an 8-character stored date is reformatted with the slash year-month-day
                    ' format. Any other length, including an empty string, is shown as stored.
                    If utypData.Fld_2.Length = 8 Then utypData.Fld_2 = Com06.ToYMDFormat(utypData.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    utypData.Fld_3 = PI_DataLst(i).JYU_NO               '-- 受注No
                    utypData.Fld_4 = PI_DataLst(i).KANSEIHIN_NM1        '-- 完成品名１
                    utypData.Fld_5 = PI_DataLst(i).KANSEIHIN_NM2        '-- 完成品名２
                    utypData.Fld_6 = PI_DataLst(i).TAN_RM               '-- 担当者略名
                    .Add(utypData)                          '-- データ追加
                Next i
            End With

            '------------------------------------------------------------
            ' 参照表示
            '------------------------------------------------------------
            '-- キャンセル
            If FK05.ShowSansyo(Me, "伝票No", utypColStyles, lstData, PO_SelIdx, False) <> 0 Then Exit Try

            ' Reached only when ShowSansyo returns 0. A non-zero result, the cancel case, jumps
            ' past this and keeps -255.
            lngRtn = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message names the class and
            ' method where the exception was caught, below the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strEMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            '-- エラー時メッセージ表示
            If strEMsg <> "" Then MessageBox.Show(strEMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        '-- 関数戻り値
        Return lngRtn
    End Function

#End Region

#Region "コードマスタ読込み"
    '-----------------------------------------------------------------------
    ' M52_HIN・・・材料帳票読込み処理
    '   機能：構成帳票を読込む
    '   引数：PI_KanseihinCd : 完成品コード
    '         PI_JDataNo     : 受注データNo
    '         PI_JyuNo       : 受注No
    '         PI_JMeiSeq     : 受注明細SEQ
    '         PI_PrdSur      : 生産数量
    '         PO_BdLst       : 構成表部データ
    '         PO_ErrMsg      : エラーメッセージ
    '   戻値：0:正常　15：データなし　-255：異常
    '-----------------------------------------------------------------------
    Private Function Read_M52_HIN_Buzai(ByVal PI_KanseihinCd As String,
                                        ByVal PI_JDataNo As Integer,
                                        ByVal PI_JyuNo As String,
                                        ByVal PI_JMeiSeq As Integer,
                                        ByVal PI_PrdSur As Decimal,
                                        ByRef PO_BdLst As List(Of CLS_D61_Prd.gtypPrdBd),
                                        ByRef PO_ErrMsg As String) As Integer

        ' Result codes: 0 when loaded, 15 when the query reports no master data, and -255
        ' otherwise. The -255 case also covers an exception and a failed staff lookup.
        Dim lngRtn As Integer = -255                                    '-- 関数戻り値
        Dim udtERR As Com01Def.Com01Err                                 '-- アクセス結果
        Dim strSQL As New System.Text.StringBuilder()               '-- SQLコマンド
        Dim ds As DataSet = Nothing                            '-- 取得結果
        Dim udtPrdBd As CLS_D61_Prd.gtypPrdBd = Nothing                 '-- 構成表部ロード用
        Dim i As Integer                                                '-- カウンタ
        Dim idxDt As Integer                                            '-- index
        ' Counts the rows read so far. It gives each row a 1-based LINE_NO that does not depend on
        ' the line numbers stored in the master.
        Dim lngMeiCnt As Integer = 0

        Try
            ' The output list and message are cleared first. On any early exit the caller sees
            ' only the rows added before that exit.
            PO_BdLst.Clear()                                            '-- クリア
            PO_ErrMsg = ""                                              '-- エラーメッセージクリア
            strSQL.Length = 0                                       '-- SQL初期化

            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" M66B.HIN_CD AS M66B_HIN_CD, ")
            strSQL.AppendLine(" M66B.SUNPOU_1 AS M66B_SUNPOU_1, ")
            strSQL.AppendLine(" M66B.SUNPOU_2 AS M66B_SUNPOU_2, ")
            strSQL.AppendLine(" M66B.SUNPOU_3 AS M66B_SUNPOU_3, ")
            strSQL.AppendLine(" M66B.SUNPOU_4 AS M66B_SUNPOU_4, ")
            strSQL.AppendLine(" M66B.INSU AS M66B_INSU, ")
            ' M52.* brings in the item master columns that are read by name further down, such as
            ' HIN_NM, HIN_NM2, SUR_TANI_NM, LOT_FL, GENKA_HOU, TANI_JUR and the cost fields.
            strSQL.AppendLine(" M52.*, ")
            ' ISNULL turns missing optional master rows into empty names and zero specific gravity
            ' and basis weight. The later CStr and CDec calls therefore never receive DBNull for
            ' these columns.
            strSQL.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            strSQL.AppendLine(" ISNULL(M62.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")
            strSQL.AppendLine(" ISNULL(M11.HIJYU, 0) AS HIJYU, ")
            strSQL.AppendLine(" ISNULL(M67.METUKE, 0) AS METUKE, ")
            ' When there is no M12 row, the flag becomes NotNeed. That value falls to the Case
            ' Else branch below, so the unit weight is calculated from the dimensions.
            strSQL.AppendLine(" ISNULL(M12.JUR_KEI_FL, " & CStr(FKDef.genmJurKeiFl.NotNeed) & ") AS JUR_KEI_FL, ")
            strSQL.AppendLine(" ISNULL(M42.SIRSK_RM, '') AS SIRSK_RM ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" M66_KOUSEI_BD AS M66B ")
            ' This is an INNER JOIN, so a component whose item code has no item master row for the
            ' same company drops out of the result. The other masters are LEFT JOINs and never
            ' remove a row.
            strSQL.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            strSQL.AppendLine("  M66B.HIN_CD = M52.HIN_CD AND  ")
            strSQL.AppendLine("  M66B.KAISYA_CD = M52.KAISYA_CD ")
            strSQL.AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON ")
            strSQL.AppendLine("  M11.KOUSYU_CD = M52.KOUSYU_CD AND ")
            strSQL.AppendLine("  M11.KAISYA_CD = M52.KAISYA_CD  ")
            strSQL.AppendLine(" LEFT JOIN M67_HYOMEN AS M67 ON ")
            strSQL.AppendLine("  M67.HYOMEN_CD = M52.HYOMEN_CD AND ")
            strSQL.AppendLine("  M67.KAISYA_CD = M52.KAISYA_CD  ")
            strSQL.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            strSQL.AppendLine("  M12.KEIJOU_CD = M52.KEIJOU_CD AND ")
            strSQL.AppendLine("  M12.KAISYA_CD = M52.KAISYA_CD  ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            strSQL.AppendLine("  M52.HIN_SYU_CD_PRD = M62.HIN_SYU_CD AND ")
            strSQL.AppendLine("  M52.KAISYA_CD = M62.KAISYA_CD ")
            strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
            strSQL.AppendLine("  M52.SIRSK_CD = M42.SIRSK_CD AND ")
            strSQL.AppendLine("  M52.KAISYA_CD = M42.KAISYA_CD ")
            strSQL.AppendLine("WHERE ")
            ' Quotes are doubled before the value is embedded. Rows are limited to the given
            ' finished product and the current company gstrKaiCd.
            strSQL.AppendLine(" M66B.KANSEIHIN_CD = '" & Replace(PI_KanseihinCd, "'", "''") & "' AND ")
            strSQL.AppendLine(" M66B.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine("ORDER BY ")
            ' Ordering by the component line number fixes the order in which LINE_NO 1, 2, 3 and
            ' so on is handed out below.
            strSQL.AppendLine(" M66B.LINE_NO ")

            '---------------------------------------------
            ' Select実行
            '---------------------------------------------
            ds = New DataSet
            ' ExecuteAdapter fills ds. Its status decides between the no-data code 15, a failure
            ' message, or going on to load rows.
            udtERR = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")

            If udtERR <> Com01Def.Com01Err.Ok Then
                ' Inv means no master data: the method returns 15 with an empty message. Any other
                ' non-Ok status returns -255 with a read-failure message.
                If udtERR = Com01Def.Com01Err.Inv Then
                    '-- マスタなし
                    lngRtn = 15 : Exit Try
                Else
                    '-- MSG "構成品マスタ、商品マスタの読み込みに失敗しました。"
                    PO_ErrMsg = "構成品マスタ、商品マスタの読み込みに失敗しました。" : Exit Try
                End If
            End If

            '---------------------------------------------
            ' データ取込
            '---------------------------------------------
            '-- 構成品（品目）
            For i = 0 To ds.Tables(0).Rows.Count - 1
                ' If the query succeeds but returns no rows, the loop is skipped. Totals are still
                ' refreshed and 0 is returned with an empty list.
                With ds.Tables(0).Rows(i)

                    lngMeiCnt += 1

                    ' One structure is reused for every row. Initialize clears the previous row's
                    ' values, and Add copies the finished row at the end.
                    udtPrdBd.Initialize()                                                                       '-- クリア
                    udtPrdBd.MEI_SEQ = 0                                                                        '-- 明細SEQ
                    udtPrdBd.LINE_NO = lngMeiCnt                                                                '-- 行NO
                    udtPrdBd.HIN_CD = CStr(.Item("M66B_HIN_CD")).Trim
                    ' The master dimensions seed the previous-process columns and, when the
                    ' process row is enabled, the process columns as well. The input-column
                    ' dimensions are not set here.
                    udtPrdBd.Z_SUNPOU_1 = CDec(.Item("M66B_SUNPOU_1"))                                          '-- 寸法１[前工程]
                    udtPrdBd.Z_SUNPOU_2 = CDec(.Item("M66B_SUNPOU_2"))                                          '-- 寸法２[前工程]
                    udtPrdBd.Z_SUNPOU_3 = CDec(.Item("M66B_SUNPOU_3"))                                          '-- 寸法３[前工程]
                    udtPrdBd.Z_SUNPOU_4 = CDec(.Item("M66B_SUNPOU_4"))                                          '-- 寸法４[前工程]
                    If gkinoPRD_INPUT_KOU_ROW Then
                        udtPrdBd.K_SUNPOU_1 = CDec(.Item("M66B_SUNPOU_1"))                                      '-- 寸法１[工程]
                        udtPrdBd.K_SUNPOU_2 = CDec(.Item("M66B_SUNPOU_2"))                                      '-- 寸法２[工程]
                        udtPrdBd.K_SUNPOU_3 = CDec(.Item("M66B_SUNPOU_3"))                                      '-- 寸法３[工程]
                        udtPrdBd.K_SUNPOU_4 = CDec(.Item("M66B_SUNPOU_4"))                                      '-- 寸法４[工程]
                    End If
                    If gkinoPRD_INPUT_NYU_ROW Then
                    End If
                    udtPrdBd.LOT_RENBAN = 0                                                                     '-- LOT連番
                    udtPrdBd.LOT_NO = ""                                                                        '-- LOT番号
                    udtPrdBd.HIN_NM1 = CStr(.Item("HIN_NM")).Trim                                               '-- 品目名・品目名形状
                    udtPrdBd.KIKAKU = CStr(.Item("HIN_NM2")).Trim                                               '-- 品目名・品目名材質
                    ' The component count per finished unit, later passed together with the
                    ' production quantity to AutoCalc_Insu.
                    udtPrdBd.K_KOUSEI_INSU = CDec(.Item("M66B_INSU"))                                           '-- 構成数
                    udtPrdBd.TANI_NM = CStr(.Item("SUR_TANI_NM")).Trim                                          '-- 単位名称
                    udtPrdBd.BIKOU = ""                                                                         '-- 備考
                    udtPrdBd.SIRSK_CD = CStr(.Item("SIRSK_CD")).Trim                                            '-- 仕入先コード
                    udtPrdBd.CHECK_MK = 0                                                                       '-- チェック欄
                    udtPrdBd.HIN_SYU_CD = CStr(.Item("HIN_SYU_CD_PRD")).Trim                                    '-- 品種コード
                    ' G_TANKA_KBN later decides whether the unit price and amount use the
                    ' weight-based ("K") or quantity-based figures. It is copied into each enabled
                    ' column set.
                    udtPrdBd.Z_G_TANKA_KBN = CStr(.Item("G_TANKA_KBN")).Trim                                    '-- 加工単価区分[前工程]
                    If gkinoPRD_INPUT_KOU_ROW Then
                        udtPrdBd.K_G_TANKA_KBN = CStr(.Item("G_TANKA_KBN")).Trim                                '-- 加工単価区分[工程]
                    End If
                    If gkinoPRD_INPUT_NYU_ROW Then
                        udtPrdBd.N_G_TANKA_KBN = CStr(.Item("G_TANKA_KBN")).Trim                                '-- 加工単価区分[入力]
                    End If
                    udtPrdBd.TRK_YMD = ""                                                                       '-- 登録日時
                    udtPrdBd.MNT_YMD = ""                                                                       '-- 更新日時
                    udtPrdBd.CHG_YMD = ""                                                                       '-- 変更日時
                    udtPrdBd.INPMAN = ""                                                                        '-- 登録者
                    udtPrdBd.CNTER = 0
                    udtPrdBd.RelayHtuMeiCnt = 0

                    '-- 倉庫情報
                    idxDt = FK02.FK02_Search_Tanto(gstrInpMan, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                    ' The staff lookup above runs on every row with the same login user and fills
                    ' the shared gusrFK02_Tanto, whose warehouse seeds each row. If no staff row
                    ' is found, the method leaves with -255 and an empty PO_ErrMsg, keeping the
                    ' rows already added.
                    If idxDt < 0 Then Exit Try
                    udtPrdBd.Z_SOUKO_CD = gusrFK02_Tanto.SOUKO_CD                                               '-- 前工程倉庫コード
                    udtPrdBd.Z_SOUKO_RM = gusrFK02_Tanto.SOUKO_RM                                               '-- 前工程倉庫名略名
                    If gkinoPRD_INPUT_KOU_ROW Then
                        udtPrdBd.K_SOUKO_CD = gusrFK02_Tanto.SOUKO_CD                                           '-- 工程倉庫コード
                        udtPrdBd.K_SOUKO_RM = gusrFK02_Tanto.SOUKO_RM                                           '-- 工程倉庫名略名
                    End If
                    If gkinoPRD_INPUT_NYU_ROW Then
                    End If

                    '-- 品種情報
                    udtPrdBd.HIN_SYU_RM = CStr(.Item("HIN_SYU_RM")).Trim                                        '-- 品種名略名
                    ' CType over CInt maps the stored number onto the enum. A number with no named
                    ' member is kept as it is rather than rejected.
                    udtPrdBd.HIN_SYU_BNR = CType(CInt(.Item("HIN_SYU_BNR")), FKDef.genmHinSyuBnr)                '-- 品種分類

                    '-- 仕入先情報
                    udtPrdBd.SIRSK_RM = CStr(.Item("SIRSK_RM")).Trim                                            '-- 仕入先名略名

                    '-- 品目情報
                    udtPrdBd.Hin_LOT_FL = CType(CInt(.Item("LOT_FL")), FKDef.genmLotFl)                         '-- ロットフラグ
                    ' These item-master flags and cost figures are copied once per row. The
                    ' unit-price selection and the weight and amount calculations below read them
                    ' from the structure.
                    udtPrdBd.Hin_JUR_HSU_FL = CType(CInt(.Item("JUR_HSU_FL")), FKDef.genmJurHsuFl)               '-- 重量少数フラグ
                    udtPrdBd.Hin_SUR_HGEN_TNK_NUKI = CDec(.Item("SUR_HGEN_TNK_NUKI"))                           '-- 数量・標準原単価(抜)
                    udtPrdBd.Hin_JUR_HGEN_TNK_NUKI = CDec(.Item("JUR_HGEN_TNK_NUKI"))                           '-- 重量・標準原単価(抜)
                    udtPrdBd.Hin_SUR_ZAI_TNK = CDec(.Item("SUR_ZAI_TNK"))                                       '-- 数量・在庫単価
                    udtPrdBd.Hin_JUR_ZAI_TNK = CDec(.Item("JUR_ZAI_TNK"))                                       '-- 重量・在庫単価
                    udtPrdBd.Hin_ZAIKO_YOUHI = CType(CInt(.Item("ZAIKO_YOUHI")), FKDef.genmZaikoYouhi) '-- 在庫の有無
                    udtPrdBd.Hin_GENKA_HOU = CType(CInt(.Item("GENKA_HOU")), FKDef.genmGenkaHou)                '-- 原価方法
                    udtPrdBd.Hin_SUR_KANRI_KBN = CType(CInt(.Item("SUR_KANRI_KBN")), FKDef.genmSurKanriKbn)     '-- 数量管理区分
                    udtPrdBd.Hin_KNG_HSU_FL = CType(CInt(.Item("KNG_HSU_FL")), FKDef.genmKngHsuFl)               '-- 個数少数フラグ

                    '-- 工程情報
                    udtPrdBd.Hin_KOUSYU_CD = CStr(.Item("KOUSYU_CD")).Trim                                      '-- 工種コード
                    udtPrdBd.Hin_KEIJOU_CD = CStr(.Item("KEIJOU_CD")).Trim                                      '-- 形状コード

                    '-- 計量情報
                    udtPrdBd.Kei_JUR_KEI_FL = CType(CInt(.Item("JUR_KEI_FL")), FKDef.genmJurKeiFl)              '-- 重量計量フラグ

                    '-- 工種単位重量
                    udtPrdBd.Kou_HIJYU = CDec(.Item("HIJYU"))                                                   '-- 比重[工種マスタ]

                    '-- 表面単位重量
                    udtPrdBd.Hyo_METUKE = CDec(.Item("METUKE"))                                                 '-- 目付量[表面マスタ]

                    '-- 重量計量
                    Select Case udtPrdBd.Kei_JUR_KEI_FL
                        ' For these two flags the stored unit weight is used as it is. Every other
                        ' flag, including NotNeed, calculates it from the four dimensions.
                        Case FKDef.genmJurKeiFl.JurSur, FKDef.genmJurKeiFl.JurNagasaSur
                            '-- 単位重量
                            udtPrdBd.Z_TANI_JUR = CDec(.Item("TANI_JUR"))                                       '-- 単位重量[Z-前工程]
                            ' The item master's stored unit weight is copied to each enabled
                            ' column set. This is the only place the input set receives a unit
                            ' weight, because it is never calculated from dimensions.
                            If gkinoPRD_INPUT_KOU_ROW = True Then udtPrdBd.K_TANI_JUR = CDec(.Item("TANI_JUR")) '-- 単位重量[K-工程]
                            If gkinoPRD_INPUT_NYU_ROW = True Then udtPrdBd.N_TANI_JUR = CDec(.Item("TANI_JUR")) '-- 単位重量[N-入力項目]
                        ' Zero is passed for the surface area. The result goes to Z_TANI_JUR,
                        ' which AutoCalc_Jur reads below, so this step must stay before it.
                        ' Specific gravity and basis weight are 0 when their master row was
                        ' missing.
                        Case Else
                            '-- 寸法から単位重量を計算(Z-前工程)
                            AutoCalc_TaniJur(udtPrdBd.Z_SUNPOU_1,
                                         udtPrdBd.Z_SUNPOU_2,
                                         udtPrdBd.Z_SUNPOU_3,
                                         udtPrdBd.Z_SUNPOU_4,
                                         udtPrdBd.Kou_HIJYU,
                                         udtPrdBd.Hyo_METUKE,
                                         0, ' 工程表示の表面積の０固定
                                         udtPrdBd.Kei_JUR_KEI_FL,
                                         udtPrdBd.Hin_LOT_FL,
                                         udtPrdBd.Z_TANI_JUR, 0, 0, 0)
                            ' The process set is calculated from its own dimensions, which still
                            ' equal the master values at this point.
                            If gkinoPRD_INPUT_KOU_ROW = True Then
                                '-- 寸法から単位重量を計算(K-工程)
                                AutoCalc_TaniJur(udtPrdBd.K_SUNPOU_1,
                                         udtPrdBd.K_SUNPOU_2,
                                         udtPrdBd.K_SUNPOU_3,
                                         udtPrdBd.K_SUNPOU_4,
                                         udtPrdBd.Kou_HIJYU,
                                         udtPrdBd.Hyo_METUKE,
                                         0, ' 工程表示の表面積の０固定
                                         udtPrdBd.Kei_JUR_KEI_FL,
                                         udtPrdBd.Hin_LOT_FL,
                                         udtPrdBd.K_TANI_JUR, 0, 0, 0)
                            End If
                            If gkinoPRD_INPUT_NYU_ROW = True Then
                                '-- 入力では 寸法から単位重量は計算しない(N-入力項目)
                            End If
                    End Select
                    ' Z_INSU is derived from the production quantity and the component count. It
                    ' then feeds AutoCalc_Jur and AutoCalc_Kin, so the order unit weight,
                    ' quantity, weight, amount must be kept.
                    AutoCalc_Insu(PI_PrdSur,
                                  udtPrdBd.K_KOUSEI_INSU,
                                  udtPrdBd.Z_INSU) '-- 数量(Z-前工程)
                    If gkinoPRD_INPUT_KOU_ROW = True Then
                        AutoCalc_Insu(PI_PrdSur,
                                  udtPrdBd.K_KOUSEI_INSU,
                                  udtPrdBd.K_INSU) '-- 数量(K-工程)
                    End If
                    If gkinoPRD_INPUT_NYU_ROW = True Then
                        ' 2017-08-24 入力では 数量 は自動計算しない(N-入力項目)
                    End If
                    ' Weight is derived from the flag, the unit weight, the fourth dimension and
                    ' the quantity computed just above, with the item's weight-decimal flag.
                    AutoCalc_Jur(udtPrdBd.Kei_JUR_KEI_FL,
                                 udtPrdBd.Z_TANI_JUR,
                                 udtPrdBd.Z_SUNPOU_4,
                                 udtPrdBd.Z_INSU,
                                 udtPrdBd.Hin_JUR_HSU_FL,
                                 udtPrdBd.Z_JUR) '----------重量(Z-前工程)
                    If gkinoPRD_INPUT_KOU_ROW = True Then
                        AutoCalc_Jur(udtPrdBd.Kei_JUR_KEI_FL,
                                 udtPrdBd.K_TANI_JUR,
                                 udtPrdBd.K_SUNPOU_4,
                                 udtPrdBd.K_INSU,
                                 udtPrdBd.Hin_JUR_HSU_FL,
                                 udtPrdBd.K_JUR) '----------重量(K-工程)
                    End If
                    If gkinoPRD_INPUT_NYU_ROW = True Then
                        ' 入力では重量は計算しない(N-入力項目)
                    End If
                    '-- 単価（比例費または標準原単価)
                    Select Case udtPrdBd.Hin_GENKA_HOU
                        ' Under the standard-cost method, a tanka kbn of exactly "K" takes the
                        ' weight standard cost and any other value takes the quantity standard
                        ' cost. For example, kbn "K" with weight cost 120 and quantity cost 800
                        ' gives Z_TANKA 120, while an empty kbn gives 800.
                        Case FKDef.genmGenkaHou.StandardCost         '原価方法＝標準原単価
                            '数量管理区分に従った標準原単価[現在出している]
                            If udtPrdBd.Z_G_TANKA_KBN = "K" Then
                                udtPrdBd.Z_TANKA = udtPrdBd.Hin_JUR_HGEN_TNK_NUKI                           '-- 単価[Z-前工程]
                            Else
                                udtPrdBd.Z_TANKA = udtPrdBd.Hin_SUR_HGEN_TNK_NUKI                           '-- 単価[Z-前工程]
                            End If
                            If gkinoPRD_INPUT_KOU_ROW = True Then
                                If udtPrdBd.K_G_TANKA_KBN = "K" Then
                                    udtPrdBd.K_TANKA = udtPrdBd.Hin_JUR_HGEN_TNK_NUKI                       '-- 単価[K-工程]
                                Else
                                    udtPrdBd.K_TANKA = udtPrdBd.Hin_SUR_HGEN_TNK_NUKI                       '-- 単価[K-工程]
                                End If
                            End If
                            If gkinoPRD_INPUT_NYU_ROW = True Then
                                If udtPrdBd.N_G_TANKA_KBN = "K" Then
                                    udtPrdBd.N_TANKA = udtPrdBd.Hin_JUR_HGEN_TNK_NUKI                       '-- 単価[N-入力]
                                Else
                                    udtPrdBd.N_TANKA = udtPrdBd.Hin_SUR_HGEN_TNK_NUKI                       '-- 単価[N-入力]
                                End If
                            End If
                        ' Every other costing method uses the item's stock unit prices:
                        ' weight-based for "K" and quantity-based otherwise. The comparison is
                        ' case-sensitive, so a lower-case "k" falls to the quantity price.
                        Case Else
                            If udtPrdBd.Z_G_TANKA_KBN = "K" Then
                                udtPrdBd.Z_TANKA = udtPrdBd.Hin_JUR_ZAI_TNK                                 '-- 単価[Z-前工程]
                            Else
                                udtPrdBd.Z_TANKA = udtPrdBd.Hin_SUR_ZAI_TNK                                 '-- 単価[Z-前工程]
                            End If
                            If gkinoPRD_INPUT_KOU_ROW = True Then
                                If udtPrdBd.K_G_TANKA_KBN = "K" Then
                                    udtPrdBd.K_TANKA = udtPrdBd.Hin_JUR_ZAI_TNK                             '-- 単価[K-工程]
                                Else
                                    udtPrdBd.K_TANKA = udtPrdBd.Hin_SUR_ZAI_TNK                             '-- 単価[K-工程]
                                End If
                            End If
                            If gkinoPRD_INPUT_NYU_ROW = True Then
                                If udtPrdBd.N_G_TANKA_KBN = "K" Then
                                    udtPrdBd.N_TANKA = udtPrdBd.Hin_JUR_ZAI_TNK                             '-- 単価[N-入力]
                                Else
                                    udtPrdBd.N_TANKA = udtPrdBd.Hin_SUR_ZAI_TNK                             '-- 単価[N-入力]
                                End If
                            End If
                    End Select
                    ' The amount is derived from the tanka kbn, quantity, weight and unit price
                    ' set just above. It must come last because it reads all four.
                    AutoCalc_Kin(udtPrdBd.Z_G_TANKA_KBN,
                                 udtPrdBd.Z_INSU,
                                 udtPrdBd.Z_JUR,
                                 udtPrdBd.Z_TANKA,
                                 udtPrdBd.Z_KIN)
                    If gkinoPRD_INPUT_KOU_ROW = True Then
                        AutoCalc_Kin(udtPrdBd.K_G_TANKA_KBN,
                                     udtPrdBd.K_INSU,
                                     udtPrdBd.K_JUR,
                                     udtPrdBd.K_TANKA,
                                     udtPrdBd.K_KIN)
                    End If
                    If gkinoPRD_INPUT_NYU_ROW = True Then
                        ' 入力では 金額 は自動計算しない(N-入力項目)
                    End If
                    ' This clearing runs after every calculation, so a disabled process row ends
                    ' with zero values and an empty warehouse whatever was computed. K_G_TANKA_KBN
                    ' keeps its Initialize value.
                    If gkinoPRD_INPUT_KOU_ROW <> True Then
                        udtPrdBd.K_SUNPOU_1 = Decimal.Zero          '-- 寸法１[工程]
                        udtPrdBd.K_SUNPOU_2 = Decimal.Zero          '-- 寸法２[工程]
                        udtPrdBd.K_SUNPOU_3 = Decimal.Zero          '-- 寸法３[工程]
                        udtPrdBd.K_SUNPOU_4 = Decimal.Zero          '-- 寸法４[工程]
                        udtPrdBd.K_SOUKO_CD = ""                    '-- 工程倉庫コード
                        udtPrdBd.K_SOUKO_RM = ""                    '-- 工程倉庫名略名
                        udtPrdBd.K_TANI_JUR = Decimal.Zero          '-- 単位重量[K-工程]
                        udtPrdBd.K_INSU = Decimal.Zero              '-- 数量[K-工程]
                        udtPrdBd.K_JUR = Decimal.Zero               '-- 重量[K-工程]
                        udtPrdBd.K_TANKA = Decimal.Zero             '-- 単価[K-工程]
                        udtPrdBd.K_KIN = Decimal.Zero               '-- 金額[K-工程]
                    End If
                    ' With the input row disabled, its columns are zeroed, including any unit
                    ' price or stored unit weight set above. N_G_TANKA_KBN is not cleared here.
                    If gkinoPRD_INPUT_NYU_ROW <> True Then
                        udtPrdBd.N_SUNPOU_1 = Decimal.Zero          '-- 寸法１[入力項目]
                        udtPrdBd.N_SUNPOU_2 = Decimal.Zero          '-- 寸法２[入力項目]
                        udtPrdBd.N_SUNPOU_3 = Decimal.Zero          '-- 寸法３[入力項目]
                        udtPrdBd.N_SUNPOU_4 = Decimal.Zero          '-- 寸法４[入力項目]
                        udtPrdBd.N_SOUKO_CD = ""                    '-- 入力倉庫コード
                        udtPrdBd.N_SOUKO_RM = ""                    '-- 入力倉庫名略名
                        udtPrdBd.N_TANI_JUR = Decimal.Zero          '-- 単位重量[N-入力項目]
                        udtPrdBd.N_INSU = Decimal.Zero              '-- 数量[N-入力項目]
                        udtPrdBd.N_JUR = Decimal.Zero               '-- 重量[N-入力項目]
                        udtPrdBd.N_TANKA = Decimal.Zero             '-- 単価[N-入力項目]
                        udtPrdBd.N_KIN = Decimal.Zero               '-- 金額[N-入力項目]
                    End If
                    ' For an item whose stock is not needed, the previous-process and input
                    ' columns and the process warehouse are blanked after calculation. The process
                    ' dimensions, quantity, weight, price and amount are kept. The raw column is
                    ' compared, and it holds the same value as Hin_ZAIKO_YOUHI.
                    If CInt(.Item("ZAIKO_YOUHI")) = FKDef.genmZaikoYouhi.NotNeed Then
                        udtPrdBd.K_SOUKO_CD = ""                    '-- 工程倉庫コード
                        udtPrdBd.K_SOUKO_RM = ""                    '-- 工程倉庫名略名

                        udtPrdBd.Z_SUNPOU_1 = Decimal.Zero          '-- 寸法１[前工程]
                        udtPrdBd.Z_SUNPOU_2 = Decimal.Zero          '-- 寸法２[前工程]
                        udtPrdBd.Z_SUNPOU_3 = Decimal.Zero          '-- 寸法３[前工程]
                        udtPrdBd.Z_SUNPOU_4 = Decimal.Zero          '-- 寸法４[前工程]
                        udtPrdBd.Z_SOUKO_CD = ""
                        udtPrdBd.Z_SOUKO_RM = ""
                        udtPrdBd.Z_TANI_JUR = Decimal.Zero          '-- 単位重量[Z-前工程]
                        udtPrdBd.Z_INSU = Decimal.Zero
                        udtPrdBd.Z_G_TANKA_KBN = ""                 '-- 加工単価区分[Z-前工程]
                        udtPrdBd.Z_JUR = Decimal.Zero               '-- 重量[Z-前工程]
                        udtPrdBd.Z_TANKA = Decimal.Zero             '-- 単価[Z-前工程]
                        udtPrdBd.Z_KIN = Decimal.Zero               '-- 金額[Z-前工程]

                        udtPrdBd.N_SUNPOU_1 = Decimal.Zero          '-- 寸法１[入力項目]
                        udtPrdBd.N_SUNPOU_2 = Decimal.Zero          '-- 寸法２[入力項目]
                        udtPrdBd.N_SUNPOU_3 = Decimal.Zero          '-- 寸法３[入力項目]
                        udtPrdBd.N_SUNPOU_4 = Decimal.Zero          '-- 寸法４[入力項目]
                        udtPrdBd.N_SOUKO_CD = ""                    '-- 入力倉庫コード
                        udtPrdBd.N_SOUKO_RM = ""                    '-- 入力倉庫名略名
                        udtPrdBd.N_TANI_JUR = Decimal.Zero          '-- 単位重量[N-入力項目]
                        udtPrdBd.N_INSU = Decimal.Zero              '-- 数量[N-入力項目]
                        udtPrdBd.N_G_TANKA_KBN = ""                 '-- 加工単価区分[N-入力項目]
                        udtPrdBd.N_JUR = Decimal.Zero               '-- 重量[N-入力項目]
                        udtPrdBd.N_TANKA = Decimal.Zero             '-- 単価[N-入力項目]
                        udtPrdBd.N_KIN = Decimal.Zero               '-- 金額[N-入力項目]
                    End If
                    ' Add stores a copy of the finished structure, so the next Initialize does not
                    ' touch it.
                    PO_BdLst.Add(udtPrdBd)
                End With  '' ds.Tables(0).Rows(i)
            Next

            '-- 合計値更新
            RefreshTotal(-1)
            ' RefreshTotal above runs once for the whole list, and only when every row was read.
            ' Any early Exit Try skips both it and this success code.
            lngRtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ' Unlike the reference screen helper, the message is handed back through PO_ErrMsg and
            ' not shown here. The caller decides how to report it.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' Disposal errors are swallowed so they cannot replace the result code or message
            ' already set.
            Try
                If Not ds Is Nothing Then ds.Dispose() : ds = Nothing
            Catch ex As Exception
            End Try
        End Try
        ' ds has already been released in Finally, so only the code and the ByRef outputs carry
        ' the result.
        Return lngRtn
    End Function

#End Region


End Class
