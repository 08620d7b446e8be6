' Fills the order detail grid from a list of detail records and a list of stock allocations, then
' places the cursor for editing. Each record gets its own block of rows, and its values are
' written through the SetCellValue_* helpers at positions taken from the m_SpdInfo field layout.
' Allocations are grouped by detail sequence number into per-detail entries that are appended to
' m_ZaikoHikiateInfo_Denpyo. Each row stores the index of its entry so it can be linked back to
' it. Screen permissions in m_GamenKyoka, together with each record's shipment counts and delete
' flag, decide which cells stay editable. Failures are reported through the return code and an
' error message rather than thrown.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports CL01
Imports System.Data.SqlClient
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001


    ''' <summary>
    ''' 受注明細部表示処理
    ''' </summary>
    ''' <param name="PI_Bd">D06 明細部</param>
    ''' <param name="PI_HikiateZaiko">D06 在庫引当</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    Private Function SetSpdFromList(ByVal PI_Bd As List(Of CLS_D06_Jyu.gtypJyuBd), _
                                    ByVal PI_HikiateZaiko As List(Of CLS_D06_Jyu.gtypYukoZaiko), _
                                    ByRef PO_ErrMsg As String) As Integer
        ' Stays at -255 unless every step completes, because the catch block leaves it unchanged;
        ' callers see 0 only on full success.
        Dim RtnInt As Integer = -255
        ' Index into PI_Bd for the detail record being written.
        Dim intR As Integer
        ' First sheet row of the current record's block of rows.
        Dim intdan As Integer

        ' A single per-detail allocation group, reused for every record and reset with Initialize
        ' before each record's scan.
        Dim tZaikoHikiateInfo_Meisai As New typZaikoHikiateInfo_Meisai
        ' Holds one matching allocation at a time; it is reset with Initialize before each match
        ' is copied in and added to the group.
        Dim tZaikoHikiateInfo_OneZaiko As New typZaikoHikiateInfo_OneZaiko

        Try
            ' Cleared up front so that a successful call returns an empty message.
            PO_ErrMsg = ""
            ' Removes all existing rows, so the grid ends up holding only the records passed in,
            ' plus the optional blank entry row added after the loop.
            Me.spd1_Main.RowCount = 0
            ' m_SpdInfo supplies the layout used throughout: DanSuu rows per record, Fld(n).Dan as
            ' the row offset and Fld(n).Retu as the column of each field, and ColCnt_Dsp displayed
            ' columns.
            With m_SpdInfo

                'SpreadへのSET
                '****************
                For intR = 0 To PI_Bd.Count - 1
                    ' Appends a new record block at the current end of the sheet; the offset on
                    ' the next line assumes each earlier block spans DanSuu rows, which holds
                    ' because the grid was emptied first.
                    SpdAddNewRow(Me.spd1_Main.RowCount)
                    ' Each field is addressed as this base row plus the field's Dan offset, at
                    ' column Retu. For example, with DanSuu = 2 the record at intR = 3 starts at
                    ' row 6, and a field with Dan = 1 lands on row 7.
                    intdan = intR * .DanSuu

                    ''ラインNO
                    If PI_Bd.Item(intR).LINE_NO > 0 Then
                        ' Line numbers of zero or less are shown as blank text instead of a
                        ' number.
                        Me.spd1_Main.RowHeader.Cells(intdan, 0).Value = PI_Bd.Item(intR).LINE_NO
                    Else
                        Me.spd1_Main.RowHeader.Cells(intdan, 0).Value = ""
                    End If
                    ''削除チェック
                    Call SetCellValue_Boolean(Me.spd1_Main, intdan + .Fld(0).Dan, .Fld(0).Retu, PI_Bd(intR).DelChk, False)
                    '伝区コード
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(47).Dan, .Fld(47).Retu, PI_Bd.Item(intR).DENKU_CD, False)
                    ''伝区略称
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(2).Dan, .Fld(2).Retu, PI_Bd.Item(intR).DENKU_RM, False)
                    ''出荷フラグ
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(58).Dan, .Fld(58).Retu, PI_Bd.Item(intR).SYUKKA_FL, False)
                    ''出荷フラグ
                    Dim str1 As String = ""
                    ' The raw flag has already gone to field 58; this picks the label for field 3.
                    ' Any value other than All or Itibu, including unexpected ones, is shown as
                    ' 未納.
                    Select Case PI_Bd.Item(intR).SYUKKA_FL
                        Case genmSyukkaFl.All
                            str1 = "完納"
                        Case genmSyukkaFl.Itibu
                            str1 = "一部"
                        Case Else
                            str1 = "未納"
                    End Select
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(3).Dan, .Fld(3).Retu, str1, False)

                    ''品番
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(4).Dan, .Fld(4).Retu, PI_Bd.Item(intR).HIN_CD, False)
                    ''品名
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(5).Dan, .Fld(5).Retu, PI_Bd.Item(intR).HIN_NM1, False)
                    ''規格
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(6).Dan, .Fld(6).Retu, PI_Bd.Item(intR).KIKAKU, False)
                    ''倉庫コード
                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        ' Warehouse code and short name are written only when warehouse use is
                        ' enabled; otherwise these cells keep whatever SpdAddNewRow put there.
                        Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(22).Dan, .Fld(22).Retu, PI_Bd.Item(intR).SOUKO_CD, False)
                        ''倉庫略称
                        Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(23).Dan, .Fld(23).Retu, PI_Bd.Item(intR).SOUKO_RM, False)
                    End If

                    ''納期
                    If gkinoJYU_USE_NOUKIMEISAI = True Then
                        ' The per-line delivery date is written only when that feature is switched
                        ' on; otherwise the cell is left as created.
                        Call SetCellValue_Date(Me.spd1_Main, intdan + .Fld(24).Dan, .Fld(24).Retu, PI_Bd.Item(intR).NOUKI_YMD, False)
                    End If

                    ''員数
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(20).Dan, .Fld(20).Retu, PI_Bd.Item(intR).INSU, False)

                    ''数量単位
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(28).Dan, .Fld(28).Retu, PI_Bd.Item(intR).SUR_TANI_NM, False)
                    ''重量
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(21).Dan, .Fld(21).Retu, PI_Bd.Item(intR).JUR, False)
                    ''受注長さ
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(30).Dan, .Fld(30).Retu, PI_Bd.Item(intR).JYU_NAGASA, False)
                    ''数量
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(31).Dan, .Fld(31).Retu, PI_Bd.Item(intR).SUR, False)
                    ''原価単価区分
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(26).Dan, .Fld(26).Retu, PI_Bd.Item(intR).G_TANKA_KBN, False)
                    ''原価単価
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(32).Dan, .Fld(32).Retu, PI_Bd.Item(intR).GENTANKA, False)
                    ''原価金額
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(33).Dan, .Fld(33).Retu, PI_Bd.Item(intR).GENKA, False)
                    ''単価区分
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(27).Dan, .Fld(27).Retu, PI_Bd.Item(intR).TANKA_KBN, False)
                    ''単価
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(34).Dan, .Fld(34).Retu, PI_Bd.Item(intR).TANKA, False)
                    ''金額
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(35).Dan, .Fld(35).Retu, PI_Bd.Item(intR).KIN, False)
                    ''備考
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(36).Dan, .Fld(36).Retu, PI_Bd.Item(intR).BIKOU, False)
                    ''仕入先コード
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(56).Dan, .Fld(56).Retu, PI_Bd.Item(intR).SIRSK_CD, False)
                    ''仕入先略称
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(37).Dan, .Fld(37).Retu, PI_Bd.Item(intR).SIRSK_RM, False)

                    ''履歴NO
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(57).Dan, .Fld(57).Retu, PI_Bd.Item(intR).HDATA_NO, False)

                    ''チェックFl
                    Call SetCellValue_Boolean(Me.spd1_Main, intdan + .Fld(38).Dan, .Fld(38).Retu, PI_Bd.Item(intR).CHECK_MK <> 0, False)

                    ''直送Fl
                    Call SetCellValue_Boolean(Me.spd1_Main, intdan + .Fld(29).Dan, .Fld(29).Retu, PI_Bd.Item(intR).CHOKUSO_FL <> 0, False)
                    '品種コード
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(54).Dan, .Fld(54).Retu, PI_Bd.Item(intR).HIN_SYU_CD, False)
                    '品種名称
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(39).Dan, .Fld(39).Retu, PI_Bd.Item(intR).HIN_SYU_RM, False)
                    '品種区分
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(55).Dan, .Fld(55).Retu, PI_Bd.Item(intR).HIN_SYU_BNR, False)
                    ''切断単価区分
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(1).Dan, .Fld(1).Retu, PI_Bd.Item(intR).CUT_KBN, False)
                    ''単位重量
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(19).Dan, .Fld(19).Retu, PI_Bd.Item(intR).TANI_JUR, False)
                    '寸法1
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(7).Dan, .Fld(7).Retu, PI_Bd.Item(intR).SUNPOU_1, False)
                    '寸法2
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(10).Dan, .Fld(10).Retu, PI_Bd.Item(intR).SUNPOU_2, False)
                    '寸法3
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(13).Dan, .Fld(13).Retu, PI_Bd.Item(intR).SUNPOU_3, False)
                    '寸法4
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(16).Dan, .Fld(16).Retu, PI_Bd.Item(intR).SUNPOU_4, False)
                    '公差1％
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(8).Dan, .Fld(8).Retu, PI_Bd.Item(intR).KOUSA_1_P, False)
                    '公差1数量
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(9).Dan, .Fld(9).Retu, PI_Bd.Item(intR).KOUSA_1_N, False)
                    '公差2％
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(11).Dan, .Fld(11).Retu, PI_Bd.Item(intR).KOUSA_2_P, False)
                    '公差2数量
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(12).Dan, .Fld(12).Retu, PI_Bd.Item(intR).KOUSA_2_N, False)
                    '公差3％
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(14).Dan, .Fld(14).Retu, PI_Bd.Item(intR).KOUSA_3_P, False)
                    '公差3数量
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(15).Dan, .Fld(15).Retu, PI_Bd.Item(intR).KOUSA_3_N, False)
                    '公差4％
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(17).Dan, .Fld(17).Retu, PI_Bd.Item(intR).KOUSA_4_P, False)
                    '公差4数量
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(18).Dan, .Fld(18).Retu, PI_Bd.Item(intR).KOUSA_4_N, False)

                    ''控除その他(非重量)
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(75).Dan, .Fld(75).Retu, PI_Bd.Item(intR).Kou_HIJYU, False)
                    ''表面加工(見付)
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(76).Dan, .Fld(76).Retu, PI_Bd.Item(intR).Hyo_METUKE, False)

                    '受注明細SEQ
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(41).Dan, .Fld(41).Retu, PI_Bd.Item(intR).JMEI_SEQ, False)
                    'データNO
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(42).Dan, .Fld(42).Retu, PI_Bd.Item(intR).MDATA_NO, False)
                    '見積書番号(注文№)
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(43).Dan, .Fld(43).Retu, PI_Bd.Item(intR).MIT_NO, False)
                    '明細SEQ(for 受注済フラグ更新)
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(44).Dan, .Fld(44).Retu, PI_Bd.Item(intR).MMEI_SEQ_for_JyuSumiFlUpd, False)
                    ''課税区分
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(48).Dan, .Fld(48).Retu, PI_Bd.Item(intR).KAZEI_CD, False)
                    ''課税名称
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(40).Dan, .Fld(40).Retu, PI_Bd.Item(intR).KAZEI_RM, False)
                    ''税率
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(49).Dan, .Fld(49).Retu, PI_Bd.Item(intR).ZEIRIT, False)
                    ''税抜金額
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(50).Dan, .Fld(50).Retu, PI_Bd.Item(intR).ZEIOFF, False)
                    ''税額
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(51).Dan, .Fld(51).Retu, PI_Bd.Item(intR).ZEI, False)
                    ''原価差異税抜金額
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(52).Dan, .Fld(52).Retu, PI_Bd.Item(intR).GEN_ZEIOFF, False)
                    ''原価差異税額
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(53).Dan, .Fld(53).Retu, PI_Bd.Item(intR).GEN_ZEI, False)
                    ''出荷数(検品予定数)
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(59).Dan, .Fld(59).Retu, PI_Bd.Item(intR).SyukkaCnt, False)
                    ''中間出荷件数
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(45).Dan, .Fld(45).Retu, PI_Bd.Item(intR).RelayCutMeiCnt, False)
                    ''中間生産件数
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(46).Dan, .Fld(46).Retu, PI_Bd.Item(intR).RelayPrdMeiCnt, False)
                    '品事業所コード
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(60).Dan, .Fld(60).Retu, PI_Bd.Item(intR).Hin_JIGYOU_CD, False)
                    ''品重量計上方法
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(70).Dan, .Fld(70).Retu, PI_Bd.Item(intR).Hin_JUR_HSU_FL, False)
                    ''品ロット管理区分
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(69).Dan, .Fld(69).Retu, PI_Bd.Item(intR).Hin_LOT_FL, False)
                    ''品在庫用否区分
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(61).Dan, .Fld(61).Retu, PI_Bd.Item(intR).Hin_ZAIKO_YOUHI, False)
                    '品原価計算方法
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(62).Dan, .Fld(62).Retu, PI_Bd.Item(intR).Hin_GENKA_HOU, False)
                    '品数量管理区分
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(63).Dan, .Fld(63).Retu, PI_Bd.Item(intR).Hin_SUR_KANRI_KBN, False)
                    '品金額丸め方コード
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(64).Dan, .Fld(64).Retu, PI_Bd.Item(intR).Hin_KNG_HSU_FL, False)
                    ''品工種コード
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(72).Dan, .Fld(72).Retu, PI_Bd.Item(intR).Hin_KOUSYU_CD, False)
                    ''品形状コード
                    Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(73).Dan, .Fld(73).Retu, PI_Bd.Item(intR).Hin_KEIJOU_CD, False)
                    ''契約重量計上方法
                    Call SetCellValue_Integer(Me.spd1_Main, intdan + .Fld(74).Dan, .Fld(74).Retu, PI_Bd.Item(intR).Kei_JUR_KEI_FL, False)

                    ''sur原価単価(標準)
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(65).Dan, .Fld(65).Retu, PI_Bd.Item(intR).SurGenTnk_Standard, False)
                    ''jur原価単価(標準)
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(66).Dan, .Fld(66).Retu, PI_Bd.Item(intR).JurGenTnk_Standard, False)
                    ''sur在庫単価
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(67).Dan, .Fld(67).Retu, PI_Bd.Item(intR).SurZaikoTnk, False)
                    ''jur在庫単価
                    Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(68).Dan, .Fld(68).Retu, PI_Bd.Item(intR).JurZaikoTnk, False)


                    '在庫引当
                    tZaikoHikiateInfo_Meisai.Initialize()

                    ' The whole allocation list is scanned for each record, so the work grows with
                    ' detail count times allocation count. Allocations whose MEI_SEQ matches no
                    ' record are never placed anywhere.
                    For i As Integer = 0 To PI_HikiateZaiko.Count - 1
                        ' Matches on the detail sequence number, so one record may collect several
                        ' allocations.
                        If PI_Bd.Item(intR).JMEI_SEQ = PI_HikiateZaiko.Item(i).MEI_SEQ Then

                            tZaikoHikiateInfo_OneZaiko.Initialize()

                            tZaikoHikiateInfo_OneZaiko.SOUKO_CD = PI_HikiateZaiko.Item(i).SOUKO_CD
                            tZaikoHikiateInfo_OneZaiko.SOUKO_RM = PI_HikiateZaiko.Item(i).SOUKO_RM
                            tZaikoHikiateInfo_OneZaiko.HIN_CD = PI_HikiateZaiko.Item(i).HIN_CD
                            tZaikoHikiateInfo_OneZaiko.SUNPOU_1 = PI_HikiateZaiko.Item(i).SUNPOU_1
                            tZaikoHikiateInfo_OneZaiko.SUNPOU_2 = PI_HikiateZaiko.Item(i).SUNPOU_2
                            tZaikoHikiateInfo_OneZaiko.SUNPOU_3 = PI_HikiateZaiko.Item(i).SUNPOU_3
                            tZaikoHikiateInfo_OneZaiko.SUNPOU_4 = PI_HikiateZaiko.Item(i).SUNPOU_4

                            ' Allocated and used quantities and weights are stored with their sign
                            ' reversed; for example, an allocation quantity of 5 becomes -5 in the
                            ' entry.
                            tZaikoHikiateInfo_OneZaiko.JYU_HIKIATE_SUR = PI_HikiateZaiko.Item(i).JYU_HIKIATE_SUR * (-1)
                            tZaikoHikiateInfo_OneZaiko.JYU_HIKIATE_JUR = PI_HikiateZaiko.Item(i).JYU_HIKIATE_JUR * (-1)
                            tZaikoHikiateInfo_OneZaiko.SIYO_INSU = PI_HikiateZaiko.Item(i).SUR * (-1)
                            tZaikoHikiateInfo_OneZaiko.SIYO_JUR = PI_HikiateZaiko.Item(i).JUR * (-1)

                            tZaikoHikiateInfo_OneZaiko.SETUDAN_FL = PI_HikiateZaiko.Item(i).SETUDAN_FL
                            tZaikoHikiateInfo_OneZaiko.YUKO_FL = PI_HikiateZaiko.Item(i).YUKO_FL
                            tZaikoHikiateInfo_OneZaiko.CNTER = PI_HikiateZaiko.Item(i).CNTER

                            ' MEI_SEQ and JYU_HIKIATE_FL are rewritten on each match, so when
                            ' there are several matches the group keeps the flag of the last one
                            ' in list order.
                            tZaikoHikiateInfo_Meisai.MEI_SEQ = PI_HikiateZaiko.Item(i).MEI_SEQ
                            tZaikoHikiateInfo_Meisai.JYU_HIKIATE_FL = PI_HikiateZaiko.Item(i).JYU_HIKIATE_FL
                            ' Adds the filled allocation to the current record's group.
                            tZaikoHikiateInfo_Meisai.OneMeisaiYukozaikoHikiateInfo.Add(tZaikoHikiateInfo_OneZaiko)

                        End If

                    Next

                    ' Only records with at least one matching allocation get an entry and have
                    ' their index and indicator cells written; records without one keep those
                    ' cells as created.
                    If tZaikoHikiateInfo_Meisai.OneMeisaiYukozaikoHikiateInfo.Count > 0 Then

                        ' m_ZaikoHikiateInfo_Denpyo is not cleared in this method, so entries
                        ' already in it remain and new ones follow them.
                        m_ZaikoHikiateInfo_Denpyo.Add(tZaikoHikiateInfo_Meisai)

                        ' Stores the position of the entry just added (Count - 1) in field 71 so
                        ' the row can be linked back to its entry. With two entries already in the
                        ' list, the new one is stored as 2.
                        Call SetCellValue_Decimal(Me.spd1_Main, intdan + .Fld(71).Dan, .Fld(71).Retu, m_ZaikoHikiateInfo_Denpyo.Count - 1, False)

                        ' Field 25 shows 有 when the group's allocation flag is nonzero and is
                        ' blank otherwise.
                        If tZaikoHikiateInfo_Meisai.JYU_HIKIATE_FL <> 0 Then
                            Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(25).Dan, .Fld(25).Retu, "有", False)
                        Else
                            Call SetCellValue_String(Me.spd1_Main, intdan + .Fld(25).Dan, .Fld(25).Retu, "", False)
                        End If

                    End If


                    '明細削除チェックＯＮ時処理・出荷済なら出荷チェックボックス使用不可
                    SpdInput_On_Syukka(intdan, True)                                        '明細削除及び出荷済の使用可否制御

                    '行削除ＯＫ(Fl='1')、出荷数・中間出荷件数・生産中間件数＝0のとき、削除チェックボックスを使用可
                    If m_GamenKyoka.RowDel AndAlso PI_Bd.Item(intR).SyukkaCnt = 0 And _
                       PI_Bd.Item(intR).RelayCutMeiCnt = 0 And _
                       PI_Bd.Item(intR).RelayPrdMeiCnt = 0 Then
                        ' For example, SyukkaCnt = 1 keeps the checkbox locked even when RowDel is
                        ' on. Both the Spread Locked property and the helper's editable state are
                        ' set, so the cell's lock and its displayed state agree.
                        Me.spd1_Main.Cells(intdan + .Fld(0).Dan, .Fld(0).Retu).Locked = False
                        Call SetCellState_Editable(Me.spd1_Main, intdan + .Fld(0).Dan, .Fld(0).Retu, True, Nothing)
                    Else
                        ' Otherwise the checkbox is locked and marked uneditable, so a line with
                        ' shipments or intermediate entries can't be flagged for deletion here.
                        Me.spd1_Main.Cells(intdan + .Fld(0).Dan, .Fld(0).Retu).Locked = True
                        Call SetCellState_Editable(Me.spd1_Main, intdan + .Fld(0).Dan, .Fld(0).Retu, False, Nothing)
                    End If

                    '削除ＯＮのセルは入力不可
                    If PI_Bd.Item(intR).DelChk Then
                        ' Disables every cell to the right of the delete checkbox column across
                        ' all DanSuu rows of the block; cells at or left of that column are not
                        ' touched here.
                        For i9 As Integer = intdan To intdan + .DanSuu - 1
                            For j9 As Integer = .Fld(0).Retu + 1 To .ColCnt_Dsp - 1
                                ' Only the helper's editable state changes for these cells; the
                                ' Locked property is set separately just for the two checkbox
                                ' fields below.
                                Call SetCellState_Editable(Me.spd1_Main, i9, j9, False, Nothing)
                            Next
                        Next

                        '削除した時、設定不可にする
                        Me.spd1_Main.Cells(intdan + .Fld(38).Dan, .Fld(38).Retu).Locked = True
                        '削除した時、設定不可にする
                        Me.spd1_Main.Cells(intdan + .Fld(29).Dan, .Fld(29).Retu).Locked = True

                        'deathRowに色付け
                        Me.spd1_Main.Cells(intdan, .Fld(0).Retu + 1, intdan + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = spdDeathRowBackColor

                    Else
                        ' Rows not marked for deletion get their normal per-line editable state
                        ' from SpdSetCellState_OneLine.
                        Call SpdSetCellState_OneLine(intdan)
                    End If
                Next

                ' Appends one more blank block for new input when adding rows is permitted; it
                ' comes after the loop, so it plays no part in any record's offset.
                If m_GamenKyoka.RowAdd Then SpdAddNewRow(Me.spd1_Main.RowCount)                  '追加行
                ' Without edit permission, the whole displayed area, including any blank entry
                ' row, is locked and set to be skipped by navigation.
                If Not m_GamenKyoka.EditValue Then
                    With spd1_Main
                        ' Avoids building a cell range that ends at row -1 when there are no
                        ' records and no blank row.
                        If .RowCount > 0 Then
                            .Cells(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                            Call SetCellState(Me.spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, genmCellState.UnEditable_Skip)
                        End If
                    End With
                End If
            End With

            ''最初のセルをアクティブにする
            '***************
            If Me.spd1_Main.RowCount > 0 Then
                ' Cursor placement runs only when the sheet has at least one row.
                With DetailSpread
                    Dim iRow As Integer = 0
                    Dim iCol As Integer = 0
                    With .ActiveSheet
                        ' Starts at the first row and column outside any frozen area; for example,
                        ' with 1 frozen row and 2 frozen columns the start cell is (1, 2).
                        If .FrozenRowCount > 0 Then iRow = .FrozenRowCount
                        If .FrozenColumnCount > 0 Then iCol = .FrozenColumnCount
                        .SetActiveCell(iRow, iCol)
                    End With
                    ' Scrolls this start cell into view at the top left before the search result
                    ' below is applied.
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

                    ' Searches from (0, 0) for the next editable cell, ignoring skip settings; the
                    ' result in m_curRow and m_curCol becomes the active cell.
                    Call SearchNextCell(m_SpdInfo, .ActiveSheet, 0, 0, SearchDirection.NextEditableNoSkip, m_curRow, m_curCol)

                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                End With
                ' Opens the editor on the chosen cell so the user can type right away.
                ShowEditor(m_curRow, m_curCol, False, False)
            End If

            '-------------------------------------------------
            RtnInt = 0
            '-------------------------------------------------
        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace taken here refers to this method, so the message
            ' names this class and method rather than the place where the exception was raised.
            Dim trace As StackFrame = New StackTrace().GetFrame(0)
            ' The message is the exception text, a blank line, then the reflected type name and
            ' the method name on separate lines.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & trace.GetMethod().ReflectedType.ToString & vbCrLf & trace.GetMethod().Name
        End Try
        ' Returns 0 on success and -255 if anything in the Try block threw, in which case the grid
        ' may be only partly filled.
        Return RtnInt
    End Function

End Class
