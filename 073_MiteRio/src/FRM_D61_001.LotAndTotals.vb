' Looks up lot stock for a detail block of the spd1_Main grid, reads one order-body record,
' computes a required quantity, and recomputes the totals and per-unit figures shown in labels.
' GetLotRenban runs a grouped stock query, then either opens a lot selection box when several rows
' match or copies the single row into m_MeisaiInput_LotNo, form state that is also pushed into the
' lot text editor. Read_D07_JYU_BD fills a typJyuMei structure from joined header and body tables.
' RefreshTotal walks the grid block by block into m_BdTotal; on overflow it clears the given row
' and runs once more without a row. Failures come back as return codes and message text or message
' boxes, not as exceptions.
Option Explicit On
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

#Region "定数 & 変数宣言"
    'COMMENT : ***************************************
    'COMMENT : * 定数        C_MAXSpD_xx ← 複数行のSPD
    'COMMENT : *             C_SpD_***   ← SPDの固定項目
    'COMMENT : ***************************************
    'COMMENT : ･･･ << 定数 >>

    'COMMENT : ***************************************
    'COMMENT : * 変数 m_***********  ← Static      => Form_Load で初期化
    'COMMENT : *      p_***********  ← Static   SPD => SPD用
    'COMMENT : *      w_***********  ← Dynamic        => 動的データ用
    'COMMENT : ***************************************
    'COMMENT : ･･･ << Spd >>

    'COMMENT : ･･･ << ﾌｫｰﾑ情報 >>

#End Region

    '要求ﾘｽﾄより選択された場合は、強制的にここに格納  'ADD 2019/03/07
    '受注明細B登録用構造体

#Region "部品作り変え Spd1"
#Region " Lot検索関連 "
    ''' <summary>
    ''' Returns 0 on success, 15 when the connection reports Inv, 100 when the selection box does
    ''' not end in a pick, and keeps -255 when the query fails or an exception is caught; in the
    ''' last two cases PO_ErrMsg holds the text. The lot found is written to m_MeisaiInput_LotNo;
    ''' PO_LotInfo is only read for its LOT_RENBAN and then reset.
    ''' </summary>
    Private Function GetLotRenban(ByVal PI_FirstRow As Integer,
                                   ByVal PI_LOT_NO As String,
                                   ByVal PI_SUNPOU_1 As Decimal,
                                   ByVal PI_SUNPOU_2 As Decimal,
                                   ByVal PI_SUNPOU_3 As Decimal,
                                   ByVal PI_SUNPOU_4 As Decimal,
                                   ByRef PO_LotInfo As FK13Lot.gtypFK13SelLot,
                                   ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 on any path that neither sets a code nor reaches the success assignment.
        Dim Ret As Integer = -255
        Dim ComErr As Com01Def.Com01Err

        Dim ds As DataSet = Nothing
        Dim wiOutCnt As Integer
        Dim wblnLotMasterEdit As Boolean = False
        Dim wSQL As New System.Text.StringBuilder()

        'ADD 2019/06/03
        Dim wrwKeisiki As FKDef.genmJurKeiFl
        Dim wdecTani_Jur As Decimal

        Dim ds1 As DataSet = Nothing

        ' Saved before PO_LotInfo.Initialize clears it, because the WHERE clause below branches on
        ' this serial number.
        Dim wintNowRenban As Integer = PO_LotInfo.LOT_RENBAN 'ADD 2022/02/03

        Try
            PO_ErrMsg = ""
            ' The trimmed lot number is used both in the query and as the search value passed to
            ' the selection box.
            PI_LOT_NO = PI_LOT_NO.Trim()
            PO_LotInfo.Initialize()


            'レコードが複数存在する場合は、表示---------------------------------------------

            '出庫倉庫   'ADD 2022/04/06
            Dim strInSoCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.Z_SOUKO_CD).Dan, m_SpdInfo.Fld(fldId.Z_SOUKO_CD).Retu)
            '品番
            Dim strINhinCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu)

            '検索条件
            Dim decSUNPOU_1 As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.Z_SUNPOU_1).Dan, m_SpdInfo.Fld(fldId.Z_SUNPOU_1).Retu)
            Dim decSUNPOU_2 As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.Z_SUNPOU_2).Dan, m_SpdInfo.Fld(fldId.Z_SUNPOU_2).Retu)
            Dim decSUNPOU_3 As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.Z_SUNPOU_3).Dan, m_SpdInfo.Fld(fldId.Z_SUNPOU_3).Retu)
            Dim decSUNPOU_4 As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.Z_SUNPOU_4).Dan, m_SpdInfo.Fld(fldId.Z_SUNPOU_4).Retu)

            '単位重量系 'ADD 2019/06/03
            wrwKeisiki = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.Kei_JUR_KEI_FL).Dan, m_SpdInfo.Fld(fldId.Kei_JUR_KEI_FL).Retu), FKDef.genmJurKeiFl)    ' 重量計算ﾌﾗｸﾞ
            ' Grid unit weight is the fallback: non-coil rows copy it unchanged into TANI_JUR,
            ' while coil rows may replace it with a value derived from the lot.
            wdecTani_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.Z_TANI_JUR).Dan, m_SpdInfo.Fld(fldId.Z_TANI_JUR).Retu)


            wSQL.Length = 0
            wSQL.AppendLine(" SELECT  ")
            wSQL.AppendLine(" R31.SOUKO_CD, ")
            wSQL.AppendLine(" R31.HIN_CD, ")
            wSQL.AppendLine(" R31.SUNPOU_1, ")
            wSQL.AppendLine(" R31.SUNPOU_2, ")
            wSQL.AppendLine(" R31.SUNPOU_3, ")
            wSQL.AppendLine(" R31.SUNPOU_4, ")
            wSQL.AppendLine(" R31.LOT_NO, ")
            wSQL.AppendLine(" R31.LOT_RENBAN, ")
            wSQL.AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM,  ")
            wSQL.AppendLine(" ISNULL(R33.LOT_JUR,0) AS LOT_JUR,  ")
            wSQL.AppendLine(" ISNULL(R33.LOT_INSU,0) AS LOT_INSU,  ")
            wSQL.AppendLine(" ISNULL(R33.KIKAKU,'') AS KIKAKU,  ")
            wSQL.AppendLine(" ISNULL(R33.MILL_NO,'') AS MILL_NO,  ")
            wSQL.AppendLine(" ISNULL(R33.BIKOU,'') AS BIKOU,  ")
            wSQL.AppendLine(" ISNULL(R33.LOT_IN_YMD,'') AS LOT_IN_YMD,  ")
            wSQL.AppendLine(" ISNULL(R33.LOT_SUR_GENTANKA,0) AS LOT_SUR_GENTANKA,  ")
            wSQL.AppendLine(" ISNULL(R33.LOT_JUR_GENTANKA,0) AS LOT_JUR_GENTANKA,  ")
            ' Quantities and weights are summed per warehouse, item, four dimensions and lot, so
            ' one lot number stored in two warehouses yields two rows and leads to the selection
            ' box.
            wSQL.AppendLine(" SUM(SUR) AS INSU, ")
            wSQL.AppendLine(" SUM(JUR) AS JUR ")
            wSQL.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
            wSQL.AppendLine(" LEFT JOIN R33_LOT AS R33 ON  ")
            wSQL.AppendLine(" R33.LOT_RENBAN = R31.LOT_RENBAN AND ")
            ' Quotes in the company code are doubled so they cannot close the SQL literal; the
            ' same escaping is used for the lot number.
            wSQL.AppendLine(" R33.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")

            wSQL.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            wSQL.AppendLine(" M50.SOUKO_CD = R31.SOUKO_CD AND  ")
            wSQL.AppendLine(" M50.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")

            wSQL.AppendLine(" WHERE  ")
            ' With a known serial number the search is keyed by it and all four dimensions must
            ' match exactly, zeros included; otherwise it is keyed by lot number and only nonzero
            ' dimensions filter. Example: no serial, PI_SUNPOU_1 = 1.6 and the rest 0 gives only
            ' "R31.SUNPOU_1=1.6 AND" besides the lot and company conditions.
            If wintNowRenban <> 0 Then  'UPD 2022/02/03 PO_LotInfo.LOT_RENBAN ←wintNowRenban 入庫後にエラーメッセージが出たため LOT_RENBAN の値が 0 になる。
                wSQL.AppendLine(" R31.LOT_RENBAN =" & wintNowRenban & " AND   ")  'UPD 2022/02/03 PO_LotInfo.LOT_RENBAN ←wintNowRenban 入庫後にエラーメッセージが出たため LOT_RENBAN の値が 0 になる。
            Else
                wSQL.AppendLine(" R31.LOT_NO ='" & Replace(PI_LOT_NO, "'", "''") & "' AND   ")
            End If
            If wintNowRenban <> 0 Then  'ADD 2022/02/03
                'ADD 2019/06/03
                wSQL.AppendLine(" R31.SUNPOU_1=" & PI_SUNPOU_1 & " AND ")
                ' Decimals are concatenated directly into the SQL text, so their string form must
                ' be readable by the database as a number.
                wSQL.AppendLine(" R31.SUNPOU_2=" & PI_SUNPOU_2 & " AND ")
                wSQL.AppendLine(" R31.SUNPOU_3=" & PI_SUNPOU_3 & " AND ")
                wSQL.AppendLine(" R31.SUNPOU_4=" & PI_SUNPOU_4 & " AND ")
            Else        'ADD 2019/06/17
                '寸法１～４未入力時でも不正に絞り込まれるため不要な寸法項目は 0 と比較する  'ADD 2019/06/17
                If PI_SUNPOU_1 <> 0 Then
                    wSQL.AppendLine(" R31.SUNPOU_1=" & PI_SUNPOU_1 & " AND ")
                End If
                If PI_SUNPOU_2 <> 0 Then
                    wSQL.AppendLine(" R31.SUNPOU_2=" & PI_SUNPOU_2 & " AND ")
                End If
                If PI_SUNPOU_3 <> 0 Then
                    wSQL.AppendLine(" R31.SUNPOU_3=" & PI_SUNPOU_3 & " AND ")
                End If
                If PI_SUNPOU_4 <> 0 Then
                    wSQL.AppendLine(" R31.SUNPOU_4=" & PI_SUNPOU_4 & " AND ")
                End If
            End If

            ' The company condition ends the WHERE without a trailing AND, which is why every
            ' optional condition above ends with AND.
            wSQL.AppendLine(" R31.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'  ")

            ' Every non-aggregated column of the SELECT, including the joined R33 and M50 columns,
            ' must be listed here or the query is rejected.
            wSQL.AppendLine(" GROUP BY  ")
            wSQL.AppendLine(" R31.SOUKO_CD, ")
            wSQL.AppendLine(" R31.HIN_CD, ")
            wSQL.AppendLine(" R31.SUNPOU_1, ")
            wSQL.AppendLine(" R31.SUNPOU_2, ")
            wSQL.AppendLine(" R31.SUNPOU_3, ")
            wSQL.AppendLine(" R31.SUNPOU_4, ")
            wSQL.AppendLine(" R31.LOT_NO, ")
            wSQL.AppendLine(" R31.LOT_RENBAN, ")
            wSQL.AppendLine(" M50.SOUKO_RM, ")
            wSQL.AppendLine(" R33.LOT_JUR, ")
            wSQL.AppendLine(" R33.LOT_INSU, ")
            wSQL.AppendLine(" R33.KIKAKU, ")
            wSQL.AppendLine(" R33.MILL_NO, ")
            wSQL.AppendLine(" R33.BIKOU, ")
            wSQL.AppendLine(" R33.LOT_IN_YMD, ")
            wSQL.AppendLine(" R33.LOT_SUR_GENTANKA, ")
            wSQL.AppendLine(" R33.LOT_JUR_GENTANKA ")
            wSQL.AppendLine(" HAVING ")
            ' Drops groups whose quantities net to zero, so only lots with stock left are
            ' returned.
            wSQL.AppendLine(" SUM(R31.SUR)<>0 ")

            ds = New DataSet

            ComErr = gcnnMain.ExecuteAdapter(wSQL.ToString, ds, "")
            If ComErr = Com01Def.Com01Err.Inv Then
                Ret = 15
                Exit Try
            ElseIf ComErr <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                Exit Try
            End If

            ' Several rows hand the choice to the user. With zero rows the Else branch reads
            ' Rows(0), which raises an exception that the Catch turns into -255 with a message.
            If ds.Tables(0).Rows.Count > 1 Then
                Dim wSelInfo As New FK13Lot.gtypFK13SelLot() '返却情報

                ' Whether the grid cell in the column held by txtEditorStr_Cd.Tag is editable
                ' decides if the box lets the user pick a lot.
                wblnLotMasterEdit = SpdComm.GetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(txtEditorStr_Cd.Tag).Dan, m_SpdInfo.Fld(txtEditorStr_Cd.Tag).Retu)
                ' ShowLotZaikoBox fills wSelInfo; only an editable cell together with a result of
                ' 0 is treated as a completed pick.
                wiOutCnt = ShowLotZaikoBox(PI_FirstRow, wblnLotMasterEdit, wSelInfo, False, PI_LOT_NO)
                If (wblnLotMasterEdit = True AndAlso wiOutCnt = 0) Then
                    Me.m_MeisaiInput_LotNo = wSelInfo
                    ' Copies the picked lot number into the lot editor so the displayed text
                    ' matches m_MeisaiInput_LotNo.
                    Me.txtEditorStr_Cd.Text = Me.m_MeisaiInput_LotNo.LOT_NO                 ' 2019/06/03 ADD

                    '★ツーカラーのTEXTをフォーカスクリックで値を確定させる
                    Me.txtEditorStr_Cd.Modified = True
                    Me.txtEditorStr_Nm.Modified = False  'ModifiedをTrueにすると中文字の色が消える
                Else
                    ' Any other outcome, such as a read-only cell or a nonzero box result, leaves
                    ' m_MeisaiInput_LotNo untouched.
                    Ret = 100
                    Exit Try
                End If

            Else
                ' Single-row case copies the row straight into m_MeisaiInput_LotNo; fields not
                ' assigned here keep whatever value they already had.
                m_MeisaiInput_LotNo.SOUKO_CD = CType(ds.Tables(0).Rows(0).Item("SOUKO_CD"), String).Trim()     'ADD 2022/04/08
                m_MeisaiInput_LotNo.SOUKO_RM = CType(ds.Tables(0).Rows(0).Item("SOUKO_RM"), String).Trim()     'ADD 2022/04/08
                m_MeisaiInput_LotNo.HIN_CD = CType(ds.Tables(0).Rows(0).Item("HIN_CD"), String).Trim()

                m_MeisaiInput_LotNo.LOT_RENBAN = CType(ds.Tables(0).Rows(0).Item("LOT_RENBAN"), Integer)    'ADD 2022/04/08

                m_MeisaiInput_LotNo.LOT_SUR_GENTANKA = CType(ds.Tables(0).Rows(0).Item("LOT_SUR_GENTANKA"), Decimal)   ' 2019/06/03 ADD
                m_MeisaiInput_LotNo.LOT_JUR_GENTANKA = CType(ds.Tables(0).Rows(0).Item("LOT_JUR_GENTANKA"), Decimal)   ' 2019/06/03 ADD

                m_MeisaiInput_LotNo.SUNPOU_1 = CType(ds.Tables(0).Rows(0).Item("SUNPOU_1"), Decimal)                   ' 2019/06/03 ADD
                m_MeisaiInput_LotNo.SUNPOU_2 = CType(ds.Tables(0).Rows(0).Item("SUNPOU_2"), Decimal)                   ' 2019/06/03 ADD
                m_MeisaiInput_LotNo.SUNPOU_3 = CType(ds.Tables(0).Rows(0).Item("SUNPOU_3"), Decimal)                   ' 2019/06/03 ADD
                m_MeisaiInput_LotNo.SUNPOU_4 = CType(ds.Tables(0).Rows(0).Item("SUNPOU_4"), Decimal)                   ' 2019/06/03 ADD

                'ADD 2019/06/03
                If wrwKeisiki = FKDef.genmJurKeiFl.Coil Then   ' コイル以外以外は、更新しない。  ※　入庫、出庫で振り返している関係で
                    '-----------------------------------------------------------------------------
                    '単位重量の算出
                    If CType(ds.Tables(0).Rows(0).Item("LOT_INSU"), Decimal) <> 0 Then
                        ' Unit weight is the lot weight divided by the lot count. Example: LOT_JUR
                        ' 1200 and LOT_INSU 3 give 400. When LOT_INSU is 0 the division is skipped
                        ' and TANI_JUR keeps its previous value.
                        wdecTani_Jur = CType(ds.Tables(0).Rows(0).Item("LOT_JUR"), Decimal) / CType(ds.Tables(0).Rows(0).Item("LOT_INSU"), Decimal)

                        'ADD 2019/06/04
                        '単位重量は個別に設定した物に置き換え
                        m_MeisaiInput_LotNo.TANI_JUR = wdecTani_Jur
                    End If
                Else
                    'ADD 2019/06/04
                    '全てを単位ではる対象では無いので
                    '単位重量を持っているものは更新
                    m_MeisaiInput_LotNo.TANI_JUR = wdecTani_Jur
                End If

            End If
            ' Also reached after a successful pick in the selection box, so 0 covers both the
            ' single-row and the chosen-row case.
            Ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' GetFrame(0) is this method's own frame, so the message ends with the declaring class
            ' and method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' Disposal errors are swallowed so cleanup never replaces the return code or message
            ' already set.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try

            Try
                If Not ds1 Is Nothing Then
                    ds1.Dispose()
                    ds1 = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return Ret
    End Function

#End Region

#Region " D07_JYU_BD "
    ''' <summary>
    ''' Reads one body row of an order together with its header, joined on company and data number,
    ''' and returns 0 on success, 15 when the connection reports Inv, and -255 with PO_ErrMsg on
    ''' query failure or exception.
    ''' </summary>
    Private Function Read_D07_JYU_BD(ByVal PI_JDataNo As Integer,
                                     ByVal PI_JMeiSeq As Integer,
                                     ByRef PO_Struct As typJyuMei,
                                     ByRef PO_ErrMsg As String) As Integer
        'COMMENT : *** 処理の流れ ***
        '       :   D07_JYU_BDを読込

        Dim Ret As Integer = -255
        Dim ComErr As Com01Def.Com01Err
        Dim wSQL As New System.Text.StringBuilder()
        Dim WhereSql As String
        Dim ds As DataSet = Nothing

        Try
            '初期設定
            PO_Struct.Initialize()

            PO_ErrMsg = ""

            'COMMENT : ********************
            'COMMENT : * WhereSql設定
            '---------------------
            wSQL.Length = 0
            ' Integer keys are concatenated without quotes; the WHERE text is built first and
            ' appended after the SELECT.
            wSQL.AppendLine(" D06.JDATA_NO = " & PI_JDataNo & " AND ")
            wSQL.AppendLine(" D07.JMEI_SEQ = " & PI_JMeiSeq & " AND ")
            wSQL.AppendLine(" D06.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            WhereSql = wSQL.ToString

            '-------------------------------------------------------------------------------
            '   SQL文生成
            '-------------------------------------------------------------------------------
            wSQL.Length = 0
            wSQL.AppendLine("SELECT ")
            wSQL.AppendLine(" D06.JDATA_NO AS Hd_JDATA_NO, ")
            wSQL.AppendLine(" D06.JYU_NO AS Hd_JYU_NO, ")
            wSQL.AppendLine(" D06.CNTER AS Hd_CNTER, ")
            wSQL.AppendLine(" D07.JMEI_SEQ, ")
            wSQL.AppendLine(" D07.LINE_NO, ")
            wSQL.AppendLine(" D07.DENKU_CD, ")
            wSQL.AppendLine(" D07.SOUKO_CD, ")
            wSQL.AppendLine(" D07.HIN_CD, ")
            wSQL.AppendLine(" D07.HIN_NM1, ")
            wSQL.AppendLine(" D07.KIKAKU, ")
            wSQL.AppendLine(" D07.SUNPOU_1, ")
            wSQL.AppendLine(" D07.SUNPOU_2, ")
            wSQL.AppendLine(" D07.SUNPOU_3, ")
            wSQL.AppendLine(" D07.SUNPOU_4, ")
            wSQL.AppendLine(" D07.TANI_JUR, ")
            wSQL.AppendLine(" D07.INSU, ")
            wSQL.AppendLine(" D07.NOUKI_YMD AS Bd_NOUKI_YMD, ")
            wSQL.AppendLine(" D07.SUR_TANI_NM, ")
            wSQL.AppendLine(" D07.JUR, ")
            wSQL.AppendLine(" D07.TANKA, ")
            wSQL.AppendLine(" D07.KIN, ")
            ' ISNULL keeps item names as empty strings when the item master has no row, so the
            ' Trim calls below cannot meet DBNull.
            wSQL.AppendLine(" ISNULL(M52.HIN_NM, '') AS Hin_HIN_NM_1, ")
            wSQL.AppendLine(" ISNULL(M52.HIN_NM2, '') AS Hin_HIN_NM_2 ")
            wSQL.AppendLine("FROM ")
            wSQL.AppendLine(" D06_JYU_HD AS D06 ")
            wSQL.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            wSQL.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            wSQL.AppendLine("   D06.JDATA_NO = D07.JDATA_NO) ")
            wSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            wSQL.AppendLine("  (D07.KAISYA_CD = M52.KAISYA_CD AND ")
            wSQL.AppendLine("   D07.HIN_CD = M52.HIN_CD) ")
            wSQL.AppendLine("WHERE ")
            wSQL.AppendLine(WhereSql)

            ds = New DataSet
            ComErr = gcnnMain.ExecuteAdapter(wSQL.ToString, ds, "")
            If ComErr = Com01Def.Com01Err.Inv Then
                Ret = 15
                Exit Try
            ElseIf ComErr <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "受注データボディの読み込みに失敗しました。"
                Exit Try
            End If

            ' Only the first row is used. No match makes Rows(0) throw, and a NULL in a body
            ' column fails its CType; both end in the Catch with -255.
            With ds.Tables(0).Rows(0)
                PO_Struct.Hd_JDATA_NO = CType(.Item("Hd_JDATA_NO"), Integer)
                PO_Struct.Hd_JYU_NO = CType(.Item("Hd_JYU_NO"), String)
                PO_Struct.Hd_CNTER = CType(.Item("Hd_CNTER"), Integer)

                PO_Struct.JMEI_SEQ = CType(.Item("JMEI_SEQ"), Integer)
                PO_Struct.LINE_NO = CType(.Item("LINE_NO"), Integer)
                PO_Struct.DENKU_CD = CType(.Item("DENKU_CD"), String).Trim()
                PO_Struct.SOUKO_CD = CType(.Item("SOUKO_CD"), String).Trim()
                PO_Struct.HIN_CD = CType(.Item("HIN_CD"), String).Trim()
                ' Item name and spec are copied untrimmed, unlike the codes and dates, so any
                ' padding stored in them is kept.
                PO_Struct.HIN_NM1 = CType(.Item("HIN_NM1"), String)
                PO_Struct.KIKAKU = CType(.Item("KIKAKU"), String)
                PO_Struct.SUNPOU_1 = CType(.Item("SUNPOU_1"), Decimal)
                PO_Struct.SUNPOU_2 = CType(.Item("SUNPOU_2"), Decimal)
                PO_Struct.SUNPOU_3 = CType(.Item("SUNPOU_3"), Decimal)
                PO_Struct.SUNPOU_4 = CType(.Item("SUNPOU_4"), Decimal)
                PO_Struct.TANI_JUR = CType(.Item("TANI_JUR"), Decimal)
                PO_Struct.INSU = CType(.Item("INSU"), Decimal)
                PO_Struct.TANI_NM = CType(.Item("SUR_TANI_NM"), String)
                PO_Struct.JUR = CType(.Item("JUR"), Decimal)
                PO_Struct.TANKA = CType(.Item("TANKA"), Decimal)
                PO_Struct.KIN = CType(.Item("KIN"), Decimal)
                PO_Struct.NOUKI_YMD = CType(.Item("Bd_NOUKI_YMD"), String).Trim()
                PO_Struct.Hin_HIN_NM_1 = CType(.Item("Hin_HIN_NM_1"), String).Trim()
                PO_Struct.Hin_HIN_NM_2 = CType(.Item("Hin_HIN_NM_2"), String).Trim()

            End With
            Ret = 0
            Exit Try

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return Ret
    End Function
#End Region
#End Region

#Region " 汎用 "
    ''' <summary>
    ''' Required quantity is production quantity times component quantity, rounded by
    ''' COM07_RoundDecimal to gKetaSUR_SYOSU_CALC decimals with the UpDown kind. Example: 12.5 × 3
    ''' gives 37.5. PO_Sur is assigned on every path, including 0 after an overflow.
    ''' </summary>
    Private Sub AutoCalc_Insu(ByVal PI_PrdSur As Decimal, ByVal PI_KouseiSur As Decimal, ByRef PO_Sur As Decimal)
        Dim wErrMsg As String = ""
        Dim wblnOverFlow As Boolean = False   'False:オーバフローしていない / True:オーバーフローした
        Dim wSur As Decimal = 0

        Try
            '所要数量を計算
            wSur = Com07.COM07_RoundDecimal(PI_PrdSur * PI_KouseiSur, gKetaSUR_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)

            ' Results outside ±9999999 are treated as overflow, as is a Decimal multiplication
            ' that throws.
            If -9999999 <= wSur AndAlso wSur <= 9999999 Then
                'スルー
            Else
                wblnOverFlow = True
            End If
            'COMMENT : *只今所要数表示あり(OK)
            Exit Try
        Catch ex As OverflowException
            'COMMENT : *只今所要数表示あり(OverflowException)
            wblnOverFlow = True
            Exit Try
        Catch ex As Exception
            'COMMENT : *ｴﾗｰ発生時処理(動的SPD項目自動計算-⇒「所要数」)
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' On other errors wSur keeps its last value (0 if the multiplication itself failed),
            ' and the message is shown in Finally.
            wErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
            Exit Try
        Finally
            ' Overflow forces the result to 0 and replaces any other message, so at most one box
            ' is shown per call.
            If wblnOverFlow Then
                wSur = 0
                wErrMsg = "所要数量の自動計算でオーバーフローしました。" & vbCrLf & _
                          "生産数量、構成数量を再入力して下さい。"
            End If
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        'COMMENT : *到達No1
        PO_Sur = wSur   '所要数量

    End Sub
    ''' <summary>
    ''' Rebuilds m_BdTotal from every filled block in spd1_Main, then shows the total and two
    ''' per-unit values in labels. Returns 0, -100 on overflow, or -255 after another exception.
    ''' When a first row is given and overflow occurs, that row is zero-cleared and the totals are
    ''' rebuilt.
    ''' </summary>
    Private Function RefreshTotal(Optional ByVal PI_FirstRow As Integer = -1) As Integer
        'COMMENT : *** 処理の流れ ***
        '        ･･･ <計算項目>
        '        ･･･ <数値項目(設定)>
        Dim Ret As Integer = -255
        Dim ErrMsg As String = ""

        Try
            'データなしで初期化
            m_BdTotal.Initialize()

            'COMMENT : ********************
            'COMMENT : * 数値項目設定
            '---------------------
            '明細情報

            Dim wiFLine As Integer = 0
            Dim wiLastDan As Integer = 0
            Dim wLineCnt As Integer
            Dim wlngCalcKin As Decimal
            Dim wdecSUR As Decimal
            Dim wdecJYURYO As Decimal

            ' Last row index; when adding rows is allowed, the trailing block of DanSuu rows used
            ' for new input is left out of the totals.
            wiLastDan = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then

                wiLastDan = wiLastDan - m_SpdInfo.DanSuu
            End If


            With (m_SpdInfo)
                ' wDanCnt is the first row of each block. Example: RowCount 12, DanSuu 3 and
                ' RowAdd on give wiLastDan 8, so the loop visits rows 0, 3 and 6.
                For wDanCnt As Integer = 0 To wiLastDan - .DanSuu + 1 Step .DanSuu


                    'データが無い時は処理を飛ばす
                    If SpdComm.GetCellValue_Boolean(spd1_Main, wDanCnt + .Fld(0).Dan, .Fld(0).Retu) Then Continue For

                    'COMMENT : *値の取得

                    '数量
                    wdecSUR = SpdComm.GetCellValue_Decimal(spd1_Main, wDanCnt + .Fld(29).Dan, .Fld(29).Retu)         '数量
                    wdecJYURYO = SpdComm.GetCellValue_Decimal(spd1_Main, wDanCnt + .Fld(17).Dan, .Fld(17).Retu)     '重量

                    ' Weight is counted only when quantity is exactly 0; a block with both values
                    ' at 0 still adds 1 to LineCnt.
                    If wdecSUR = 0 Then
                        wlngCalcKin = wdecJYURYO  '数量が0なら重量を加算
                    Else
                        wlngCalcKin = wdecSUR    '数量があれば数量を加算
                    End If

                    '金額を加算する
                    m_BdTotal.LineCnt += 1
                    ' The running total sums the chosen quantity or weight of each block.
                    m_BdTotal.KIN += wlngCalcKin

                Next
                'COMMENT : * 数値項目設定
                '---------------------
                Dim wdecTanka_Insu As Decimal       '単価入数
                Dim wdecTanka_Jur As Decimal        '単価重量

                '単価計算 (入数)
                If txtInsu.Value Is Nothing Then
                    wdecTanka_Insu = 0
                ElseIf txtInsu.Value = 0 Then
                    wdecTanka_Insu = 0
                Else
                    ' Per-unit value is the total divided by the entered count, rounded to
                    ' gKetaTANKA_SYOSU_CALC decimals. Example: total 1000 and count 8 give 125. An
                    ' empty or zero count shows 0 instead of dividing.
                    wdecTanka_Insu = Com07.COM07_RoundDecimal(m_BdTotal.KIN / (CType(txtInsu.Value, Decimal)), gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)
                End If

                '単価計算 (重量)
                If txtJur.Value Is Nothing Then
                    wdecTanka_Jur = 0
                ElseIf txtJur.Value = 0 Then
                    wdecTanka_Jur = 0
                Else
                    ' Same rule against the entered weight; an empty or zero weight gives 0.
                    wdecTanka_Jur = Com07.COM07_RoundDecimal(m_BdTotal.KIN / (CType(txtJur.Value, Decimal)), gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)
                End If

                '表示
                'ﾗﾍﾞﾙ
                'ADD 2022/04/14 ↓
                SetNumericLabelText(Me.lblUkeireKin, m_BdTotal.KIN, "")
                'ADD 2022/04/14 ↑

                SetNumericLabelText(Me.lblUkeireTanka_Insu, wdecTanka_Insu, "")
                ' Labels are filled before the range check, so an out-of-range total is still
                ' displayed before the message appears.
                SetNumericLabelText(Me.lblUkeireTanka_Jur, wdecTanka_Jur, "")


                'COMMENT : *オーバフローチェック
                Dim wblnOverFlow As Boolean = True
                With m_BdTotal
                    ' Accepted total range is -999999999 to 9999999999; anything outside it jumps
                    ' to the OverFlow label.
                    If -999999999 <= .KIN AndAlso .KIN <= 9999999999D Then
                        wblnOverFlow = False
                    End If
                    ' The GoTo target sits inside the same Try, so Ret becomes -100 and Finally
                    ' then handles the overflow.
                    If wblnOverFlow Then GoTo OverFlow
                End With
            End With

            '結果
            Ret = 0
            Exit Try
            '---------------------------------------
OverFlow:   'COMMENT : *オーバフロー発生時の処理
            '---------------------------------------
            Ret = -100
            Exit Try
        Catch ex As OverflowException
            Ret = -100
            Exit Try
            '---------------------------------------
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
            Exit Try
            '---------------------------------------
        Finally

            ' After overflow with a row given, that row is zero-cleared and totals are rebuilt by
            ' a call without a row. The nested call cannot clear again, so recursion stops at one
            ' level, although it may show its own message.
            If Ret = -100 Then
                ErrMsg = "入力した数値が大きすぎます。"
                '2019/02/14 追加
                If PI_FirstRow > -1 Then
                    ZeroClearWhenOverFlow(PI_FirstRow)
                    RefreshTotal()
                End If

            End If
            ' A message box appears only when text was set, either by the overflow rule or by the
            ' general Catch.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return Ret
    End Function
#End Region

End Class
