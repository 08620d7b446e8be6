' Rebuilds the form's detail list m_SirNew.Bd from the rows of the spd1_Main grid, one record per
' block of m_SpdInfo.DanSuu rows. Each block's MEI_SEQ cell decides where the record starts. A
' nonzero value starts from the matching entry in m_SirOld.Bd, and zero starts from a freshly
' initialized record. The cell values then overwrite the record's fields, tax-excluded unit prices
' are derived, and an update instruction (Add, Upd, Del or Skip) is chosen from MEI_SEQ and the
' delete check. m_SirOld.Bd must already hold every nonzero MEI_SEQ shown in the grid, or the read
' stops with an error. The function returns 0 on success, and -255 with a message in PO_ErrMsg on
' any failure.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports System.Reflection
Imports GrapeCity.Win.Editors.Design
Imports FarPoint.Win.Spread

'*** 変数名規約 ***
'
'　　　プレフィックス＝使用目的・内容
'  
'      PA_  シェアードの引数（参照元） ※Output時は必須
'      PO_  シェアードの引数（参照渡し）
'      p_   通常の引数（←渡し）                         ※原則Byval
'      m_   モジュール内変数（プロパティ含む）           ※外に漏らすものはプロパティにする
'      str  内部的な変数  ※バイト数がはっきりしている場合
'           →→strD(日付型）,strS(数値型）,strM(金額型）YYYY/MM/DD HH24：MI：SS
'      lng  内部的な変数（Long型）
'      int  内部的な変数（Integer型）
'      wk   内部的な変数 ※バイト数がよめない時
'      obj  オブジェクト
'      col  コレクション
'      ds   DataSet
'      dt   DataTable
'      dr   DataRow
'      gstr グローバル定数、外に漏らすローカル定数
'      gtyp グローバルTYPE
'      typ  内部的なTYPE
'      enm  内部的なStruct
'
'      関数・Sub名   ==> 大文字・小文字にてシステムID付与 ＋ 意味のある名称
'                        但し、イベントプロシージャ上記以外の場合は自由 

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "Spread関連"

#End Region

#Region "変数"

#End Region

#Region "読込時の処理"
    '********************************************************************
    '・機能　：画面全データリスト　＜　画面上のsparade内容取得
    '・引数　：PO_ErrMsg   エラー内容
    '・戻り値：0  = > 登録実行、-255 => エラー
    '********************************************************************
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer
        ' Preset to the error code so every early Exit Function and the Catch path return -255;
        ' only the Return after the loop reports success.
        ReadSpdToList = -255
        Dim Thread_Index As Integer
        ' One working record serves every block: before any cell is read it is either reset with
        ' Initialize or reassigned from m_SirOld.Bd, and it is added to m_SirNew.Bd at the end of
        ' each pass.
        Dim SirBd_Old As New CLS_D31_Sir.gtypSirBd

        With Me
            Try

                ' Cleared up front so a successful run hands back an empty message. m_SirNew.Bd is
                ' emptied next, so after a failure it holds only the records added before the
                ' failing block.
                PO_ErrMsg = ""

                '■送り状画面情報クリア
                m_SirNew.Bd.Clear()

                '===データを読み込む===
                Dim iFind As Integer
                ' spdListInfo and m_SpdInfo are the same layout object. Fld(id).Dan gives a
                ' field's row offset inside a block and Fld(id).Retu its column, so every read
                ' below targets row (Thread_Index + Dan), column Retu.
                Dim spdListInfo = m_SpdInfo

                ' Worked example: with RowCount 10, DanSuu 2 and RowAdd on, iLastRetu becomes 9 -
                ' 2 = 7. The loop then runs Thread_Index 0, 2, 4, 6, reading rows 0-7 as four
                ' records and leaving rows 8-9 out. With RowAdd off the upper bound is 8, giving
                ' five records.
                Dim iLastRetu As Integer = spd1_Main.RowCount - 1

                '入力枠　表示モード以外は入力枠をカウントアウトする
                If m_GamenKyoka.RowAdd = True Then
                    ' When rows may be added, the last DanSuu rows form the entry block rather
                    ' than a saved record, so they are removed from the range.
                    iLastRetu -= m_SpdInfo.DanSuu
                End If

                '枠数分繰り返し
                For Thread_Index = 0 To iLastRetu - spdListInfo.DanSuu + 1 Step spdListInfo.DanSuu

                    '開始ポイントチェック
                    '■明細SEQ
                    Dim iMeiSeq As Integer = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.MEI_SEQ).Dan), spdListInfo.Fld(fldId.MEI_SEQ).Retu)

                    '送り状画面情報の現在ポイント(index)をsparadeの明細SEQを元に取得
                    '※明細SEQ = 明細ID
                    If iMeiSeq = 0 Then
                        'sparadeの明細SEQが空の場合、画面情報をクリア
                        SirBd_Old.Initialize()
                    Else
                        ' Linear search of m_SirOld.Bd for the first entry with the same MEI_SEQ;
                        ' iFind stays -1 when none matches.
                        iFind = -1
                        For i As Integer = 0 To m_SirOld.Bd.Count - 1
                            If m_SirOld.Bd(i).MEI_SEQ = iMeiSeq Then
                                iFind = i
                                Exit For
                            End If
                        Next
                        ' A nonzero MEI_SEQ with no loaded entry means grid and list disagree; the
                        ' message names the sequence and the function leaves with -255.
                        If iFind = -1 Then
                            PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & ControlChars.CrLf &
                                    "明細SEQ＝" & iMeiSeq & "のデータが読み込み時のリスト内に見つかりません。"
                            Exit Function
                        End If
                        '画面情報をコピー
                        SirBd_Old = m_SirOld.Bd(iFind)
                    End If


                    ' The delete check is read first because it decides the update instruction at
                    ' the end of the pass.
                    SirBd_Old.DelChk = GetCellValue_Boolean(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.DelChk).Dan), spdListInfo.Fld(fldId.DelChk).Retu)
                    ' The line number comes from the row header of the block's first row, not from
                    ' a data cell; a non-numeric header value gives 0.
                    Dim pCell As Cell = spd1_Main.RowHeader.Cells(Thread_Index, 0)
                    If IsNumeric(pCell.Value) Then
                        SirBd_Old.LINE_NO = CType(pCell.Value, Integer)
                    Else
                        SirBd_Old.LINE_NO = 0
                    End If

                    pCell = Nothing
                    '-------------------------------
                    SirBd_Old.HDATA_NO = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HDATA_NO).Dan), spdListInfo.Fld(fldId.HDATA_NO).Retu)
                    SirBd_Old.HTU_NO = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HTU_NO).Dan), spdListInfo.Fld(fldId.HTU_NO).Retu)
                    SirBd_Old.CNTER_Htu = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HCNTER).Dan), spdListInfo.Fld(fldId.HCNTER).Retu)
                    SirBd_Old.HMEI_SEQ = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HMEI_SEQ).Dan), spdListInfo.Fld(fldId.HMEI_SEQ).Retu)
                    SirBd_Old.HLINE_NO = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HLINE_NO).Dan), spdListInfo.Fld(fldId.HLINE_NO).Retu)
                    SirBd_Old.DENKU_CD = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.DENKU_CD).Dan), spdListInfo.Fld(fldId.DENKU_CD).Retu)
                    SirBd_Old.DENKU_RM = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.DENKU_RM).Dan), spdListInfo.Fld(fldId.DENKU_RM).Retu)
                    ' iFind is reused for the division table. The index FK07.FK07_GetDenkuIdx
                    ' returns for the grid's DENKU_CD picks the m_DenkuSir entry, and that entry's
                    ' TANKA_UPD_FL is copied, so the flag follows the code on screen.
                    iFind = FK07.FK07_GetDenkuIdx(m_DenkuSir, SirBd_Old.DENKU_CD)
                    SirBd_Old.TANKA_UPD_FL = m_DenkuSir(iFind).TANKA_UPD_FL
                    ' CType from Integer to an enum does not check that the number is a defined
                    ' member, so any value the cell holds is stored as is; the same applies to the
                    ' other enum fields below.
                    SirBd_Old.NYUUKA_FL = CType(GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.NYUUKA_FL).Dan), spdListInfo.Fld(fldId.NYUUKA_FL).Retu), FKDef.genmNyuukaFl)
                    SirBd_Old.HIN_CD = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HIN_CD).Dan), spdListInfo.Fld(fldId.HIN_CD).Retu)
                    SirBd_Old.SUNPOU_1 = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.SUNPOU_1).Dan), spdListInfo.Fld(fldId.SUNPOU_1).Retu)
                    SirBd_Old.SUNPOU_2 = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.SUNPOU_2).Dan), spdListInfo.Fld(fldId.SUNPOU_2).Retu)
                    SirBd_Old.SUNPOU_3 = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.SUNPOU_3).Dan), spdListInfo.Fld(fldId.SUNPOU_3).Retu)
                    SirBd_Old.SUNPOU_4 = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.SUNPOU_4).Dan), spdListInfo.Fld(fldId.SUNPOU_4).Retu)
                    SirBd_Old.KOUSA_1_P = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.KOUSA_1_P).Dan), spdListInfo.Fld(fldId.KOUSA_1_P).Retu)
                    SirBd_Old.KOUSA_1_N = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.KOUSA_1_N).Dan), spdListInfo.Fld(fldId.KOUSA_1_N).Retu)
                    SirBd_Old.KOUSA_2_P = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.KOUSA_2_P).Dan), spdListInfo.Fld(fldId.KOUSA_2_P).Retu)
                    SirBd_Old.KOUSA_2_N = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.KOUSA_2_N).Dan), spdListInfo.Fld(fldId.KOUSA_2_N).Retu)
                    SirBd_Old.KOUSA_3_P = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.KOUSA_3_P).Dan), spdListInfo.Fld(fldId.KOUSA_3_P).Retu)
                    SirBd_Old.KOUSA_3_N = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.KOUSA_3_N).Dan), spdListInfo.Fld(fldId.KOUSA_3_N).Retu)
                    SirBd_Old.KOUSA_4_P = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.KOUSA_4_P).Dan), spdListInfo.Fld(fldId.KOUSA_4_P).Retu)
                    SirBd_Old.KOUSA_4_N = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.KOUSA_4_N).Dan), spdListInfo.Fld(fldId.KOUSA_4_N).Retu)
                    SirBd_Old.HIN_NM1 = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HIN_NM1).Dan), spdListInfo.Fld(fldId.HIN_NM1).Retu)
                    SirBd_Old.KIKAKU = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.KIKAKU).Dan), spdListInfo.Fld(fldId.KIKAKU).Retu)
                    ' Warehouse code and name are read only when gunyUSE_SOUKO is Ari. Otherwise
                    ' they keep the values of the loaded entry, or of the initialized record for a
                    ' new row.
                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        SirBd_Old.SOUKO_CD = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.SOUKO_CD).Dan), spdListInfo.Fld(fldId.SOUKO_CD).Retu)
                        SirBd_Old.SOUKO_RM = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.SOUKO_RM).Dan), spdListInfo.Fld(fldId.SOUKO_RM).Retu)
                    End If
                    SirBd_Old.LOT_NO = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.LOT_NO).Dan), spdListInfo.Fld(fldId.LOT_NO).Retu)
                    ' The lot serial is read as text and converted only when IsNumeric accepts it;
                    ' blank or non-numeric text gives 0.
                    Dim wkLotRenban As String = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.LOT_RENBAN).Dan), spdListInfo.Fld(fldId.LOT_RENBAN).Retu)
                    If IsNumeric(wkLotRenban) Then
                        SirBd_Old.LOT_RENBAN = CType(wkLotRenban, Integer)
                    Else
                        SirBd_Old.LOT_RENBAN = 0
                    End If
                    SirBd_Old.INSU = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.INSU).Dan), spdListInfo.Fld(fldId.INSU).Retu)
                    SirBd_Old.SUR_TANI_NM = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.SUR_TANI_NM).Dan), spdListInfo.Fld(fldId.SUR_TANI_NM).Retu)
                    SirBd_Old.JUR = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.JUR).Dan), spdListInfo.Fld(fldId.JUR).Retu)
                    SirBd_Old.SIR_NAGASA = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.SIR_NAGASA).Dan), spdListInfo.Fld(fldId.SIR_NAGASA).Retu)
                    SirBd_Old.SUR = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.SUR).Dan), spdListInfo.Fld(fldId.SUR).Retu)
                    SirBd_Old.G_TANKA_KBN = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.G_TANKA_KBN).Dan), spdListInfo.Fld(fldId.G_TANKA_KBN).Retu)
                    SirBd_Old.TANKA = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.TANKA).Dan), spdListInfo.Fld(fldId.TANKA).Retu)
                    SirBd_Old.KIN = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.KIN).Dan), spdListInfo.Fld(fldId.KIN).Retu)
                    SirBd_Old.BIKOU = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.BIKOU).Dan), spdListInfo.Fld(fldId.BIKOU).Retu)
                    SirBd_Old.MILL_NO = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.MILL_NO).Dan), spdListInfo.Fld(fldId.MILL_NO).Retu)
                    SirBd_Old.JDATA_NO = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.JDATA_NO).Dan), spdListInfo.Fld(fldId.JDATA_NO).Retu)
                    SirBd_Old.JYU_NO = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.JYU_NO).Dan), spdListInfo.Fld(fldId.JYU_NO).Retu)
                    SirBd_Old.JMEI_SEQ = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.JMEI_SEQ).Dan), spdListInfo.Fld(fldId.JMEI_SEQ).Retu)
                    SirBd_Old.JLINE_NO = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.JLINE_NO).Dan), spdListInfo.Fld(fldId.JLINE_NO).Retu)
                    ' Checkbox states are stored as 1 or 0 rather than as Booleans, here and for
                    ' CHOKUSO_FL.
                    If GetCellValue_Boolean(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.CHECK_MK).Dan), spdListInfo.Fld(fldId.CHECK_MK).Retu) = True Then
                        SirBd_Old.CHECK_MK = 1
                    Else
                        SirBd_Old.CHECK_MK = 0
                    End If
                    If GetCellValue_Boolean(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.CHOKUSO_FL).Dan), spdListInfo.Fld(fldId.CHOKUSO_FL).Retu) = True Then
                        SirBd_Old.CHOKUSO_FL = 1
                    Else
                        SirBd_Old.CHOKUSO_FL = 0
                    End If
                    SirBd_Old.HIN_SYU_CD = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HIN_SYU_CD).Dan), spdListInfo.Fld(fldId.HIN_SYU_CD).Retu)
                    SirBd_Old.HIN_SYU_RM = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HIN_SYU_RM).Dan), spdListInfo.Fld(fldId.HIN_SYU_RM).Retu)
                    SirBd_Old.HIN_SYU_BNR = CType(GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HIN_SYU_BNR).Dan), spdListInfo.Fld(fldId.HIN_SYU_BNR).Retu), FKDef.genmHinSyuBnr)
                    SirBd_Old.TANI_JUR = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.TANI_JUR).Dan), spdListInfo.Fld(fldId.TANI_JUR).Retu)
                    ' Reads the same cell as iMeiSeq, so a new row keeps MEI_SEQ 0 in the rebuilt
                    ' list.
                    SirBd_Old.MEI_SEQ = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.MEI_SEQ).Dan), spdListInfo.Fld(fldId.MEI_SEQ).Retu)
                    SirBd_Old.UDATA_NO = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.UDATA_NO).Dan), spdListInfo.Fld(fldId.UDATA_NO).Retu)
                    SirBd_Old.UMEI_SEQ = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.UMEI_SEQ).Dan), spdListInfo.Fld(fldId.UMEI_SEQ).Retu)
                    SirBd_Old.KAZEI_CD = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.KAZEI_CD).Dan), spdListInfo.Fld(fldId.KAZEI_CD).Retu)
                    SirBd_Old.KAZEI_RM = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.KAZEI_RM).Dan), spdListInfo.Fld(fldId.KAZEI_RM).Retu)
                    SirBd_Old.ZEIRIT = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.ZEIRIT).Dan), spdListInfo.Fld(fldId.ZEIRIT).Retu)
                    SirBd_Old.ZEIOFF = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.ZEIOFF).Dan), spdListInfo.Fld(fldId.ZEIOFF).Retu)
                    SirBd_Old.ZEI = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.ZEI).Dan), spdListInfo.Fld(fldId.ZEI).Retu)
                    ' Reset to 0 on every record, whatever the loaded entry held.
                    SirBd_Old.IKKATUZEI = 0
                    SirBd_Old.NyuukaCnt_Other = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.NyuukaCnt_Other).Dan), spdListInfo.Fld(fldId.NyuukaCnt_Other).Retu)
                    SirBd_Old.NyuukaInsu_Other = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.NyuukaInsu_Other).Dan), spdListInfo.Fld(fldId.NyuukaInsu_Other).Retu)
                    SirBd_Old.NyuukaJur_Other = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.NyuukaJur_Other).Dan), spdListInfo.Fld(fldId.NyuukaJur_Other).Retu)
                    SirBd_Old.NyuukaNagasa_Other = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.NyuukaNagasa_Other).Dan), spdListInfo.Fld(fldId.NyuukaNagasa_Other).Retu)
                    SirBd_Old.NyuukaKin_Other = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.NyuukaKin_Other).Dan), spdListInfo.Fld(fldId.NyuukaKin_Other).Retu)
                    SirBd_Old.HMeiNoukiYmd = GetCellValue_Date(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HMeiNoukiYmd).Dan), spdListInfo.Fld(fldId.HMeiNoukiYmd).Retu)
                    SirBd_Old.HtuInsu = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HtuInsu).Dan), spdListInfo.Fld(fldId.HtuInsu).Retu)
                    SirBd_Old.HtuJur = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HtuJur).Dan), spdListInfo.Fld(fldId.HtuJur).Retu)
                    SirBd_Old.HtuNagasa = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HtuNagasa).Dan), spdListInfo.Fld(fldId.HtuNagasa).Retu)
                    SirBd_Old.HtuKin = GetCellValue_Decimal(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.HtuKin).Dan), spdListInfo.Fld(fldId.HtuKin).Retu)
                    SirBd_Old.Hin_JIGYOU_CD = GetCellValue_String(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.Hin_JIGYOU_CD).Dan), spdListInfo.Fld(fldId.Hin_JIGYOU_CD).Retu)
                    SirBd_Old.Hin_SYOKEIHI_FL = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.Hin_SYOKEIHI_FL).Dan), spdListInfo.Fld(fldId.Hin_SYOKEIHI_FL).Retu)
                    SirBd_Old.Hin_LOT_FL = CType(GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.Hin_LOT_FL).Dan), spdListInfo.Fld(fldId.Hin_LOT_FL).Retu), FKDef.genmLotFl)
                    SirBd_Old.Hin_ZAIKO_YOUHI = CType(GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.Hin_ZAIKO_YOUHI).Dan), spdListInfo.Fld(fldId.Hin_ZAIKO_YOUHI).Retu), FKDef.genmZaikoYouhi)
                    SirBd_Old.Hin_SUR_KANRI_KBN = CType(GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.Hin_SUR_KANRI_KBN).Dan), spdListInfo.Fld(fldId.Hin_SUR_KANRI_KBN).Retu), FKDef.genmSurKanriKbn)
                    SirBd_Old.LotUriCnt = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.LotUriCnt).Dan), spdListInfo.Fld(fldId.LotUriCnt).Retu)
                    SirBd_Old.LotPrdCnt = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.LotPrdCnt).Dan), spdListInfo.Fld(fldId.LotPrdCnt).Retu)
                    SirBd_Old.LotMacCnt = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.LotMacCnt).Dan), spdListInfo.Fld(fldId.LotMacCnt).Retu)
                    SirBd_Old.LotNskCnt = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.LotNskCnt).Dan), spdListInfo.Fld(fldId.LotNskCnt).Retu)
                    SirBd_Old.LotCutCnt = GetCellValue_Integer(spd1_Main, (Thread_Index + spdListInfo.Fld(fldId.LotCutCnt).Dan), spdListInfo.Fld(fldId.LotCutCnt).Retu)

                    ' Derives two tax-excluded unit prices: SUR_TANKA_ZEIOFF per INSU and
                    ' JUR_TANKA_ZEIOFF per JUR. Each is rounded to 8 decimals through
                    ' COM07_RoundDecimal with Com07_RoundKbn.UpDown. When G_TANKA_KBN is "K",
                    ' TANKA drives the per-JUR price and the per-INSU price always comes from
                    ' ZEIOFF / INSU; in every other case the two roles swap.
                    If SirBd_Old.G_TANKA_KBN = "K" Then
                        If SirBd_Old.INSU = 0 Then
                            SirBd_Old.SUR_TANKA_ZEIOFF = 0
                        Else
                            ' Example: ZEIOFF 5000 with INSU 4 gives 1250. INSU 0 is handled just
                            ' above and yields 0, so no division by zero occurs.
                            SirBd_Old.SUR_TANKA_ZEIOFF = SirBd_Old.ZEIOFF / SirBd_Old.INSU
                        End If
                        SirBd_Old.SUR_TANKA_ZEIOFF =
                                    COM07_RoundDecimal(SirBd_Old.SUR_TANKA_ZEIOFF, 8, Com07_RoundKbn.UpDown, False)

                        ' With no unit price entered (TANKA 0), the per-JUR price falls back to
                        ' ZEIOFF / JUR, or to 0 when JUR is 0.
                        If SirBd_Old.TANKA = 0 Then
                            If SirBd_Old.JUR <> 0 Then
                                SirBd_Old.JUR_TANKA_ZEIOFF = SirBd_Old.ZEIOFF / SirBd_Old.JUR
                                SirBd_Old.JUR_TANKA_ZEIOFF =
                                            COM07_RoundDecimal(SirBd_Old.JUR_TANKA_ZEIOFF, 8, Com07_RoundKbn.UpDown, False)
                            Else
                                SirBd_Old.JUR_TANKA_ZEIOFF = 0
                            End If
                        ElseIf m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then   '単価税抜き          2017.1.11
                            ' When TAX_PROC_FL is DenUti, TANKA is treated as tax-included and the
                            ' tax is backed out. Example: TANKA 1100 with ZEIRIT 10 gives 1100 *
                            ' 100 / 110 = 1000. In any other mode TANKA is taken unchanged.
                            SirBd_Old.JUR_TANKA_ZEIOFF = SirBd_Old.TANKA * 100 / (100 + SirBd_Old.ZEIRIT)
                            SirBd_Old.JUR_TANKA_ZEIOFF =
                                        COM07_RoundDecimal(SirBd_Old.JUR_TANKA_ZEIOFF, 8, Com07_RoundKbn.UpDown, False)
                        Else
                            SirBd_Old.JUR_TANKA_ZEIOFF = SirBd_Old.TANKA
                        End If
                    Else
                        ' The same three-way choice as in the "K" branch, applied here to the
                        ' per-INSU price: ZEIOFF / INSU when TANKA is 0, the back-out for DenUti,
                        ' else TANKA itself.
                        If SirBd_Old.TANKA = 0 Then
                            If SirBd_Old.INSU <> 0 Then
                                SirBd_Old.SUR_TANKA_ZEIOFF = SirBd_Old.ZEIOFF / SirBd_Old.INSU
                                SirBd_Old.SUR_TANKA_ZEIOFF =
                                            COM07_RoundDecimal(SirBd_Old.SUR_TANKA_ZEIOFF, 8, Com07_RoundKbn.UpDown, False)
                            Else
                                SirBd_Old.SUR_TANKA_ZEIOFF = 0
                            End If
                        ElseIf m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then   '単価税抜き          2017.1.11
                            ' The same back-out as above; for example, TANKA 1080 with ZEIRIT 8
                            ' gives 108000 / 108 = 1000.
                            SirBd_Old.SUR_TANKA_ZEIOFF = SirBd_Old.TANKA * 100 / (100 + SirBd_Old.ZEIRIT)
                            SirBd_Old.SUR_TANKA_ZEIOFF =
                                        COM07_RoundDecimal(SirBd_Old.SUR_TANKA_ZEIOFF, 8, Com07_RoundKbn.UpDown, False)
                        Else
                            SirBd_Old.SUR_TANKA_ZEIOFF = SirBd_Old.TANKA
                        End If
                        ' In this branch the per-JUR price always comes from ZEIOFF / JUR, with 0
                        ' when JUR is 0; the rounding below runs in both cases.
                        If SirBd_Old.JUR = 0 Then
                            SirBd_Old.JUR_TANKA_ZEIOFF = 0
                        Else
                            SirBd_Old.JUR_TANKA_ZEIOFF = SirBd_Old.ZEIOFF / SirBd_Old.JUR
                        End If
                        SirBd_Old.JUR_TANKA_ZEIOFF =
                                    COM07_RoundDecimal(SirBd_Old.JUR_TANKA_ZEIOFF, 8, Com07_RoundKbn.UpDown, False)
                    End If

                    ' Every rebuilt record is stamped with the current input user from gstrInpMan,
                    ' replacing the loaded value.
                    SirBd_Old.INPMAN = gstrInpMan

                    ' CNTER is set to -1 on every record, overriding whatever the loaded entry
                    ' carried.
                    SirBd_Old.CNTER = -1

                    ' The update instruction combines origin and delete check. MEI_SEQ 0 with the
                    ' box checked gives Skip, a row added and deleted before saving. MEI_SEQ 0
                    ' unchecked gives Add, nonzero checked gives Del, and nonzero unchecked gives
                    ' Upd.
                    If iMeiSeq = 0 Then
                        '新規か既存データから読み込まれてきたのかの判断
                        If SirBd_Old.DelChk = True Then
                            SirBd_Old.KousinSiji = CLS_D31_Sir.enmKouSiji.Skip
                        Else
                            SirBd_Old.KousinSiji = CLS_D31_Sir.enmKouSiji.Add
                        End If
                    Else
                        If SirBd_Old.DelChk = True Then
                            SirBd_Old.KousinSiji = CLS_D31_Sir.enmKouSiji.Del
                        Else
                            SirBd_Old.KousinSiji = CLS_D31_Sir.enmKouSiji.Upd
                        End If
                    End If
                    ' Records are appended in grid order, one per block, so m_SirNew.Bd index
                    ' matches block position.
                    m_SirNew.Bd.Add(SirBd_Old)
                Next Thread_Index

                ' A grid too short to hold one full record block never enters the loop and ends
                ' here with an empty list and 0.
                Return 0


            Catch ex As Exception
                ' Frame 0 of a StackTrace built inside this method is this method itself, so the
                ' message ends with the declaring type's name and ReadSpdToList, while the return
                ' value stays -255.
                Dim st As StackFrame = New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ReflectedType.ToString & ControlChars.CrLf & st.GetMethod.Name
            End Try
        End With

    End Function

#End Region

End Class
