/*
 * Works out outstanding order amounts for one warehouse and item from the records already entered
 * in the main spread sheet, and reads an item's name and business-office data from the item
 * master. Both quantity methods walk the sheet one record at a time. They select records by the
 * same rules: deletion flag, NYUUKA_FL, warehouse, item, due date and line type. Each selected
 * record's HMEI_SEQ is then looked up in m_NyuukaByHMeiSeq to collect its SIR_SUR and SIR_JUR
 * totals. GetMeisaiHtuZanSur returns per-record amounts grouped by warehouse, item and the four
 * SUNPOU values, while GetMeisaiHtuZanSur2 returns one total of ordered minus SIR amounts. All
 * three methods return 0 on success and -255 on failure with text in PO_ErrMsg; Read_M52_HIN can
 * also return 15.
 */
using static MiteRio.FKDef;
using GrapeCity.Win.Editors;
using GrapeCity.Win.Editors.Fields;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D21_001 : FRM_COM01_001
    {
        /// <summary>
        /// Fills PO_dt with one row per distinct warehouse, item and SUNPOU_1..4 combination among
        /// the selected sheet records, with SUM_ columns totalled over the matching records and
        /// CHECK_FL set to 0. PI_KJnYmd is an inclusive upper bound on the record due date; when it
        /// is blank, no upper bound applies and every SIR entry counts. On any exception it returns
        /// -255 and leaves PO_dt as passed in, because PO_dt is assigned only after every group is
        /// summed.
        /// </summary>
        private int GetMeisaiHtuZanSur(string PI_SoukoCd, string PI_HinCd, string PI_KJnYmd, ref DataTable PO_dt, ref string PO_ErrMsg)
        {
            // -255 stays the result unless the try block runs to its end, so every exception path
            // returns it.
            var functionReturnValue = -255;
            int Row;
            int RowMax;
            string GYO_SHBT;
            FKDef.genmNyuukaFl NYUUKA_FL;
            string SOUKO_CD;
            string HIN_CD;
            string NOUKI_YMD;
            int HMEI_SEQ;
            string SvrTime;
            decimal SUNPOU_1;
            decimal SUNPOU_2;
            decimal SUNPOU_3;
            decimal SUNPOU_4;
            decimal INSU;
            decimal JUR;
            decimal sumINSU = 0.0m;
            decimal sumJUR = 0.0m;
            decimal wSIR_SUR = 0.0m;
            decimal wSIR_JUR = 0.0m;
            try
            {
                PO_ErrMsg = "";
                // The inputs are trimmed, but the SOUKO_CD and HIN_CD values read from the sheet
                // are compared as read, so they must equal the trimmed inputs exactly.
                PI_SoukoCd = Strings.Trim(PI_SoukoCd);
                PI_HinCd = Strings.Trim(PI_HinCd);
                PI_KJnYmd = Strings.Trim(PI_KJnYmd);
                // The server time is the lower bound for due dates. The comparison is a string
                // comparison, so GetSvrTime(true) and the due-date values must share a format
                // whose text order matches date order.
                SvrTime = FK01.gcnnMain.GetSvrTime(true);
                // RowMax is the last sheet row index; for example, RowCount 9 gives RowMax 8.
                RowMax = spd1_Main.RowCount - 1;
                // 行追加モードでは入力途中なので最終行
                if (m_GamenKyoka.RowAdd)
                {
                    // In row-add mode the last DanSuu rows hold the record still being typed and
                    // are left out. Example: RowCount 9 and DanSuu 3 give RowMax 8 - 3 = 5.
                    RowMax -= m_SpdInfo.DanSuu;
                }

                // Holds one row per selected record and serves only as the source for the grouping
                // and Compute calls further down.
                var ds = new DataSet();
                DataTable dt = ds.Tables.Add("ZaikoCalc");
                dt.Columns.Add(new DataColumn("SOUKO_CD", Type.GetType("System.String")));
                dt.Columns.Add(new DataColumn("HIN_CD", Type.GetType("System.String")));
                dt.Columns.Add(new DataColumn("MEI_SEQ", Type.GetType("System.Int32")));
                dt.Columns.Add(new DataColumn("SUNPOU_1", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("SUNPOU_2", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("SUNPOU_3", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("SUNPOU_4", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("INSU", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("JYU_INSU", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("JYU_JUR", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("URI_INSU", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("URI_JUR", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("HTU_INSU", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("HTU_JUR", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("SOU_HTU_INSU", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("SOU_HTU_JUR", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("SIR_INSU", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("SIR_JUR", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("JYU_URI_INSU", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("JYU_URI_JUR", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("HTU_SIR_INSU", Type.GetType("System.Decimal")));
                dt.Columns.Add(new DataColumn("HTU_SIR_JUR", Type.GetType("System.Decimal")));
                // 入力済行編集
                ref var argInfo = ref m_SpdInfo;
                // loopTo is the first row of the last complete record. Example: RowMax 8 and
                // DanSuu 3 give loopTo 6, so Row visits 0, 3 and 6; with RowMax 5 from row-add
                // mode, loopTo is 3 and Row visits 0 and 3.
                var loopTo = RowMax - argInfo.DanSuu + 1;
                // Each record spans DanSuu sheet rows starting at Row, and every field's cell is
                // found at Row + Fld[n].Dan in column Fld[n].Retu.
                for (Row = 0; argInfo.DanSuu >= 0 ? Row <= loopTo : Row >= loopTo; Row += argInfo.DanSuu)
                {
                    ref var argInfo1 = ref argInfo.Fld[0];
                    // The SpdComm helpers take the sheet by ref, so it is passed through argsv and
                    // assigned back to spd1_Main after each call; the same pattern repeats for
                    // every cell read below.
                    FarPoint.Win.Spread.SheetView argsv = spd1_Main;
                    // Fld[0] holds the record's deletion flag; records with it set are skipped by
                    // the selection below.
                    bool LineDel = SpdComm.GetCellValue_Boolean(ref argsv, Row + argInfo1.Dan, argInfo1.Retu);
                    spd1_Main = argsv;
                    ref var argInfo3 = ref argInfo.Fld[38];
                    argsv = spd1_Main;
                    // Fld[38] holds the line type that is checked against 012, 022 and 090 in the
                    // selection below.
                    string argstrVal = SpdComm.GetCellValue_String(ref argsv, Row + argInfo3.Dan, argInfo3.Retu);
                    spd1_Main = argsv;
                    GYO_SHBT = argstrVal;
                    ref var argInfo4 = ref argInfo.Fld[45];
                    argsv = spd1_Main;
                    int argintVal = SpdComm.GetCellValue_Integer(ref argsv, Row + argInfo4.Dan, argInfo4.Retu);
                    spd1_Main = argsv;
                    // The integer cell is cast straight to genmNyuukaFl with no range check.
                    NYUUKA_FL = (FKDef.genmNyuukaFl)argintVal;
                    // 入出荷フラグ
                    ref var argInfo5 = ref argInfo.Fld[21];
                    argsv = spd1_Main;
                    string argstrVal1 = SpdComm.GetCellValue_String(ref argsv, Row + argInfo5.Dan, argInfo5.Retu);
                    spd1_Main = argsv;
                    // The warehouse comes from Fld[21] and the item from Fld[3].
                    SOUKO_CD = argstrVal1;
                    ref var argInfo6 = ref argInfo.Fld[3];
                    argsv = spd1_Main;
                    string argstrVal2 = SpdComm.GetCellValue_String(ref argsv, Row + argInfo6.Dan, argInfo6.Retu);
                    spd1_Main = argsv;
                    HIN_CD = argstrVal2;
                    // 消化納品の場合、納品明細の納期、それ以外は、指定納期で計算する
                    if (FK01.gkinoHTU_USE_NOUKIMEISAI)
                    {
                        ref var argInfo7 = ref argInfo.Fld[23];
                        argsv = spd1_Main;
                        // A blank date falls back to m_KjnDate.ZaikoKjnYmd just below, so every
                        // record ends up with a date to compare.
                        string argstrVal3 = SpdComm.GetCellValue_Date(ref argsv, Row + argInfo7.Dan, argInfo7.Retu);
                        spd1_Main = argsv;
                        NOUKI_YMD = argstrVal3;
                        if (Operators.CompareString(Strings.Trim(NOUKI_YMD), "", false) == 0)
                        {
                            NOUKI_YMD = m_KjnDate.ZaikoKjnYmd;
                        }
                    }
                    // 上記以外は、指定納期で計算する
                    else
                    {
                        // Without the gkinoHTU_USE_NOUKIMEISAI setting every record shares
                        // ZaikoKjnYmd, so the date conditions pass or fail for all records alike.
                        NOUKI_YMD = m_KjnDate.ZaikoKjnYmd;
                    }

                    // SUNPOU_1..4 come from Fld 6, 9, 12 and 15. Together with warehouse and item,
                    // they later form the grouping key.
                    ref var argInfo8 = ref argInfo.Fld[6];
                    argsv = spd1_Main;
                    decimal argdecVal = SpdComm.GetCellValue_Decimal(ref argsv, Row + argInfo8.Dan, argInfo8.Retu);
                    spd1_Main = argsv;
                    SUNPOU_1 = argdecVal;
                    ref var argInfo9 = ref argInfo.Fld[9];
                    argsv = spd1_Main;
                    decimal argdecVal1 = SpdComm.GetCellValue_Decimal(ref argsv, Row + argInfo9.Dan, argInfo9.Retu);
                    spd1_Main = argsv;
                    SUNPOU_2 = argdecVal1;
                    ref var argInfo10 = ref argInfo.Fld[12];
                    argsv = spd1_Main;
                    decimal argdecVal2 = SpdComm.GetCellValue_Decimal(ref argsv, Row + argInfo10.Dan, argInfo10.Retu);
                    spd1_Main = argsv;
                    SUNPOU_3 = argdecVal2;
                    ref var argInfo11 = ref argInfo.Fld[15];
                    argsv = spd1_Main;
                    decimal argdecVal3 = SpdComm.GetCellValue_Decimal(ref argsv, Row + argInfo11.Dan, argInfo11.Retu);
                    spd1_Main = argsv;
                    SUNPOU_4 = argdecVal3;
                    ref var argInfo12 = ref argInfo.Fld[19];
                    argsv = spd1_Main;
                    decimal argdecVal4 = SpdComm.GetCellValue_Decimal(ref argsv, Row + argInfo12.Dan, argInfo12.Retu);
                    spd1_Main = argsv;
                    // INSU and JUR, from Fld 19 and 20, become the record's HTU_INSU and HTU_JUR
                    // unless the target is Kakou.
                    INSU = argdecVal4;
                    ref var argInfo13 = ref argInfo.Fld[20];
                    argsv = spd1_Main;
                    decimal argdecVal5 = SpdComm.GetCellValue_Decimal(ref argsv, Row + argInfo13.Dan, argInfo13.Retu);
                    spd1_Main = argsv;
                    JUR = argdecVal5;
                    // A record is selected only if all of these hold: it is not deleted, its
                    // NYUUKA_FL is not All, its warehouse and item equal the trimmed inputs, and
                    // its due date is not earlier than the server time. All of these use binary
                    // string comparison.
                    if (!LineDel && NYUUKA_FL != FKDef.genmNyuukaFl.All && Operators.CompareString(SOUKO_CD, PI_SoukoCd, false) == 0 && Operators.CompareString(HIN_CD, PI_HinCd, false) == 0 && Operators.CompareString(NOUKI_YMD, SvrTime, false) >= 0)
                    {
                        // A blank PI_KJnYmd removes the upper bound; otherwise a record due on
                        // PI_KJnYmd itself is still included.
                        if (Operators.CompareString(PI_KJnYmd, "", false) == 0 || Operators.CompareString(NOUKI_YMD, PI_KJnYmd, false) <= 0)
                        {
                            // 除外納品でなければ
                            if (Operators.CompareString(GYO_SHBT, "012", false) != 0 && Operators.CompareString(GYO_SHBT, "022", false) != 0 && Operators.CompareString(GYO_SHBT, "090", false) != 0)
                            {
                                // 納品数量、重量、品番等
                                ref var argInfo14 = ref argInfo.Fld[19];
                                decimal tmpIN = sumINSU;
                                argsv = spd1_Main;
                                decimal argdecVal6 = SpdComm.GetCellValue_Decimal(ref argsv, Row + argInfo14.Dan, argInfo14.Retu);
                                spd1_Main = argsv;
                                sumINSU = decimal.Add(tmpIN, argdecVal6);
                                ref var argInfo15 = ref argInfo.Fld[20];
                                decimal tmpJYU = sumJUR;
                                argsv = spd1_Main;
                                decimal argdecVal7 = SpdComm.GetCellValue_Decimal(ref argsv, Row + argInfo15.Dan, argInfo15.Retu);
                                spd1_Main = argsv;
                                sumJUR = decimal.Add(tmpJYU, argdecVal7);
                                // 受注残数量取得
                                ref var argInfo16 = ref argInfo.Fld[35];
                                argsv = spd1_Main;
                                int argintVal1 = SpdComm.GetCellValue_Integer(ref argsv, Row + argInfo16.Dan, argInfo16.Retu);
                                spd1_Main = argsv;
                                // Fld[35] gives the HMEI_SEQ that links the record to its entry in
                                // m_NyuukaByHMeiSeq.
                                HMEI_SEQ = argintVal1;
                                // Reset for each record, so each row's HTU_SIR values hold only
                                // that record's SIR totals.
                                wSIR_SUR = 0.0m;
                                wSIR_JUR = 0.0m;
                                if (m_NyuukaByHMeiSeq.Count > 0)
                                {
                                    // Linear search; the break after the first match means only
                                    // the first entry with this HMEI_SEQ is used. A record with no
                                    // matching entry keeps SIR totals of 0.
                                    for (int idx = 0, loopTo1 = m_NyuukaByHMeiSeq.Count - 1; idx <= loopTo1; idx += 1)
                                    {
                                        if (m_NyuukaByHMeiSeq[idx].HMEI_SEQ == HMEI_SEQ)
                                        {
                                            var nyuukaByHMeiSeq = m_NyuukaByHMeiSeq[idx];
                                            if (nyuukaByHMeiSeq.Nyuuka.Count > 0)
                                            {
                                                // With a blank cutoff, every SIR entry for the
                                                // record counts, whatever its SIR_YMD.
                                                if (Operators.CompareString(PI_KJnYmd, "", false) == 0)
                                                {
                                                    foreach (var nyuukaBySirYmd in nyuukaByHMeiSeq.Nyuuka)
                                                    {
                                                        wSIR_SUR = decimal.Add(wSIR_SUR, nyuukaBySirYmd.SIR_SUR);
                                                        wSIR_JUR = decimal.Add(wSIR_JUR, nyuukaBySirYmd.SIR_JUR); 
                                                    }
                                                }
                                                else
                                                {
                                                    foreach (var nyuukaBySirYmd in nyuukaByHMeiSeq.Nyuuka)
                                                    {
                                                        // The loop stops at the first entry dated after
                                                        // PI_KJnYmd, so only the leading run of entries is
                                                        // summed; this matches a date filter only when
                                                        // Nyuuka is in ascending SIR_YMD order. Example:
                                                        // SIR_SUR values 4, 3 and 5, where only the third is
                                                        // after the cutoff, sum to 7.
                                                        if (Operators.CompareString(nyuukaBySirYmd.SIR_YMD, PI_KJnYmd, false) > 0)
                                                        {
                                                            break;
                                                        }

                                                        wSIR_SUR = decimal.Add(wSIR_SUR, nyuukaBySirYmd.SIR_SUR);
                                                        wSIR_JUR = decimal.Add(wSIR_JUR, nyuukaBySirYmd.SIR_JUR);
                                                    }
                                                }
                                            }

                                            break;
                                        }
                                    }
                                }

                                // One row per selected record. The JYU, URI, SOU_HTU, SIR and
                                // JYU_URI columns are always set to 0 here, so their SUM_ columns
                                // come out as zero totals.
                                DataRow dr = dt.NewRow();
                                dr["SOUKO_CD"] = SOUKO_CD;
                                dr["HIN_CD"] = HIN_CD;
                                dr["MEI_SEQ"] = HMEI_SEQ;
                                dr["SUNPOU_1"] = SUNPOU_1;
                                dr["SUNPOU_2"] = SUNPOU_2;
                                dr["SUNPOU_3"] = SUNPOU_3;
                                dr["SUNPOU_4"] = SUNPOU_4;
                                dr["JYU_INSU"] = 0;             // 受注引当数量
                                dr["JYU_JUR"] = 0;              // 受注引当重量
                                dr["URI_INSU"] = 0;             // 売上引当数量
                                dr["URI_JUR"] = 0;              // 売上引当重量
                                // 受注と売上の引当は加工全体ではわからないので、0で計算する
                                if (m_Target.KAKOU_FL != FKDef.genmKakouFl.Kakou)
                                {
                                    // For any target other than Kakou, the record's INSU and JUR
                                    // are stored as its outstanding amounts; for Kakou they are 0,
                                    // as are the HTU_SIR values below.
                                    dr["HTU_INSU"] = INSU;      // 発注残数量
                                    dr["HTU_JUR"] = JUR;        // 発注残重量
                                }
                                else
                                {
                                    dr["HTU_INSU"] = 0;         // 発注残数量
                                    dr["HTU_JUR"] = 0;          // 発注残重量
                                }

                                dr["SOU_HTU_INSU"] = 0;         // 総発注残数量
                                dr["SOU_HTU_JUR"] = 0;          // 総発注残重量
                                dr["SOU_HTU_INSU"] = 0;         // 総発注残数量
                                dr["SOU_HTU_JUR"] = 0;          // 総発注残重量
                                dr["SIR_INSU"] = 0;             // 6/8 仕入残数量
                                dr["SIR_JUR"] = 0;              // 6/8 仕入残重量
                                dr["JYU_URI_INSU"] = 0;         // 受注発注残数量
                                dr["JYU_URI_JUR"] = 0;          // 受注発注残重量
                                if (m_Target.KAKOU_FL != FKDef.genmKakouFl.Kakou)
                                {
                                    // The SIR totals from the lookup are stored beside HTU_INSU
                                    // and HTU_JUR; this method does not subtract one from the
                                    // other.
                                    dr["HTU_SIR_INSU"] = wSIR_SUR; // 発注仕入残数量
                                    dr["HTU_SIR_JUR"] = wSIR_JUR; // 発注仕入残重量
                                }
                                else
                                {
                                    dr["HTU_SIR_INSU"] = 0;     // 発注仕入残数量
                                    dr["HTU_SIR_JUR"] = 0;      // 発注仕入残重量
                                }

                                dt.Rows.Add(dr);
                            }
                        }
                    }
                }

                INSU = 0.0m;
                JUR = 0.0m;
                wSIR_SUR = 0.0m;
                wSIR_JUR = 0.0m;
                // The view over dt is used only to pull out the distinct key combinations.
                var dv = new DataView(dt);
                bool distinct = true;
                string[] groupby = new[] { "SOUKO_CD", "HIN_CD", "SUNPOU_1", "SUNPOU_2", "SUNPOU_3", "SUNPOU_4" };
                // ToTable with distinct true returns one row per unique combination of the six key
                // columns, holding only those columns. Example: three records, two of which share
                // warehouse, item and all four SUNPOU values, give two rows.
                DataTable dt1 = (DataTable)dv.ToTable(distinct, groupby);
                // These SUM_ columns and CHECK_FL start empty and are filled for every group row
                // in the loop below.
                dt1.Columns.Add("SUM_JYU_INSU", typeof(decimal));
                dt1.Columns.Add("SUM_JYU_JUR", typeof(decimal));
                dt1.Columns.Add("SUM_URI_INSU", typeof(decimal));
                dt1.Columns.Add("SUM_URI_JUR", typeof(decimal));
                dt1.Columns.Add("SUM_HTU_INSU", typeof(decimal));
                dt1.Columns.Add("SUM_HTU_JUR", typeof(decimal));
                dt1.Columns.Add("SUM_SOU_HTU_INSU", typeof(decimal));
                dt1.Columns.Add("SUM_SOU_HTU_JUR", typeof(decimal));
                dt1.Columns.Add("SUM_SIR_INSU", typeof(decimal));
                dt1.Columns.Add("SUM_SIR_JUR", typeof(decimal));
                dt1.Columns.Add("SUM_JYU_URI_INSU", typeof(decimal));
                dt1.Columns.Add("SUM_JYU_URI_JUR", typeof(decimal));
                dt1.Columns.Add("SUM_HTU_SIR_INSU", typeof(decimal));
                dt1.Columns.Add("SUM_HTU_SIR_JUR", typeof(decimal));
                dt1.Columns.Add("CHECK_FL", typeof(int));

                foreach (DataRow dtr in dt1.Rows)
                {

                    // The filter picks every detail row with this group's six key values. The
                    // SUNPOU values are written as quoted text and compared with the decimal
                    // columns by the DataTable expression engine.
                    string filter = string.Format("SOUKO_CD = '{0}' AND HIN_CD = '{1}' AND SUNPOU_1 = '{2}' AND SUNPOU_2 = '{3}' AND SUNPOU_3 = '{4}' AND SUNPOU_4 = '{5}'", dtr["SOUKO_CD"], dtr["HIN_CD"], dtr["SUNPOU_1"], dtr["SUNPOU_2"], dtr["SUNPOU_3"], dtr["SUNPOU_4"]);
                    // Example: two records in one group with HTU_INSU 10 and 5 and HTU_SIR_INSU 4
                    // and 0 give SUM_HTU_INSU 15 and SUM_HTU_SIR_INSU 4.
                    dtr["SUM_JYU_INSU"] = dt.Compute("SUM(JYU_INSU)", filter);
                    dtr["SUM_JYU_JUR"] = dt.Compute("SUM(JYU_JUR)", filter);
                    dtr["SUM_URI_INSU"] = dt.Compute("SUM(URI_INSU)", filter);
                    dtr["SUM_URI_JUR"] = dt.Compute("SUM(URI_JUR)", filter);
                    dtr["SUM_HTU_INSU"] = dt.Compute("SUM(HTU_INSU)", filter);
                    dtr["SUM_HTU_JUR"] = dt.Compute("SUM(HTU_JUR)", filter);
                    dtr["SUM_SOU_HTU_INSU"] = dt.Compute("SUM(SOU_HTU_INSU)", filter);
                    dtr["SUM_SOU_HTU_JUR"] = dt.Compute("SUM(SOU_HTU_JUR)", filter);
                    dtr["SUM_SIR_INSU"] = dt.Compute("SUM(SIR_INSU)", filter);
                    dtr["SUM_SIR_JUR"] = dt.Compute("SUM(SIR_JUR)", filter);
                    dtr["SUM_JYU_URI_INSU"] = dt.Compute("SUM(JYU_URI_INSU)", filter);
                    dtr["SUM_JYU_URI_JUR"] = dt.Compute("SUM(JYU_URI_JUR)", filter);
                    dtr["SUM_HTU_SIR_INSU"] = dt.Compute("SUM(HTU_SIR_INSU)", filter);
                    dtr["SUM_HTU_SIR_JUR"] = dt.Compute("SUM(HTU_SIR_JUR)", filter);
                    // CHECK_FL starts at 0 for every group row.
                    dtr["CHECK_FL"] = 0;
                }

                // PO_dt is replaced only here, after every group has been summed.
                PO_dt = dt1;
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var err = ex;
                // Frame 0 of a new StackTrace is the current method, so the message adds this
                // class and method name after the exception text.
                StackFrame CallStack = new StackTrace().GetFrame(0);
                PO_ErrMsg = err.Message + "\r\n\r\n" + CallStack.GetMethod().ReflectedType.ToString() + "\r\n" + CallStack.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Puts into PO_HtuZanSur and PO_HtuZanJur the total INSU and JUR of the selected records
        /// minus the SIR totals found for them. It uses the same selection rules as
        /// GetMeisaiHtuZanSur, but without grouping and without the Kakou check. Returns 0 on
        /// success and -255 with PO_ErrMsg on any exception.
        /// </summary>
        private int GetMeisaiHtuZanSur2(string PI_SoukoCd, string PI_HinCd, string PI_KJnYmd, ref decimal PO_HtuZanSur, ref decimal PO_HtuZanJur, ref string PO_ErrMsg)
        {
            var functionReturnValue = -255;
            int Row;
            int RowMax;
            string GYO_SHBT;
            FKDef.genmNyuukaFl NYUUKA_FL;
            string SOUKO_CD;
            string HIN_CD;
            string NOUKI_YMD;
            int HMEI_SEQ;
            string SvrTime;
            decimal sumINSU = 0.0m;
            decimal sumJUR = 0.0m;
            decimal wSIR_SUR = 0.0m;
            decimal wSIR_JUR = 0.0m;
            try
            {
                PO_ErrMsg = "";
                // Cleared before anything else, so a failure leaves both outputs at 0 rather than
                // at the caller's values.
                PO_HtuZanSur = 0m;
                PO_HtuZanJur = 0m;
                PI_SoukoCd = Strings.Trim(PI_SoukoCd);
                PI_HinCd = Strings.Trim(PI_HinCd);
                PI_KJnYmd = Strings.Trim(PI_KJnYmd);
                SvrTime = FK01.gcnnMain.GetSvrTime(true);
                RowMax = spd1_Main.RowCount - 1;
                // 行追加モードでは入力途中なので最終行
                if (m_GamenKyoka.RowAdd)
                {
                    // Same row-add rule as above: the record still being typed in the last DanSuu
                    // rows is left out.
                    RowMax -= m_SpdInfo.DanSuu;
                }

                // 入力済行編集
                ref var argInfo = ref m_SpdInfo;
                // Same record stepping as in GetMeisaiHtuZanSur: loopTo is the first row of the
                // last complete record.
                var loopTo = RowMax - argInfo.DanSuu + 1;
                for (Row = 0; argInfo.DanSuu >= 0 ? Row <= loopTo : Row >= loopTo; Row += argInfo.DanSuu)
                {
                    ref var argInfo1 = ref argInfo.Fld[0];
                    FarPoint.Win.Spread.SheetView argsv = spd1_Main;
                    bool LineDel = SpdComm.GetCellValue_Boolean(ref argsv, Row + argInfo1.Dan, argInfo1.Retu);
                    spd1_Main = argsv;
                    ref var argInfo3 = ref argInfo.Fld[38];
                    argsv = spd1_Main;
                    string argstrVal = SpdComm.GetCellValue_String(ref argsv, Row + argInfo3.Dan, argInfo3.Retu);
                    spd1_Main = argsv;
                    GYO_SHBT = argstrVal;
                    ref var argInfo4 = ref argInfo.Fld[45];
                    argsv = spd1_Main;
                    int argintVal = SpdComm.GetCellValue_Integer(ref argsv, Row + argInfo4.Dan, argInfo4.Retu);
                    spd1_Main = argsv;
                    NYUUKA_FL = (FKDef.genmNyuukaFl)argintVal;
                    // 入出荷フラグ
                    ref var argInfo5 = ref argInfo.Fld[21];
                    argsv = spd1_Main;
                    string argstrVal1 = SpdComm.GetCellValue_String(ref argsv, Row + argInfo5.Dan, argInfo5.Retu);
                    spd1_Main = argsv;
                    SOUKO_CD = argstrVal1;
                    ref var argInfo6 = ref argInfo.Fld[3];
                    argsv = spd1_Main;
                    string argstrVal2 = SpdComm.GetCellValue_String(ref argsv, Row + argInfo6.Dan, argInfo6.Retu);
                    spd1_Main = argsv;
                    HIN_CD = argstrVal2;
                    // 消化納品の場合、納品明細の納期、それ以外は、指定納期で計算する
                    if (FK01.gkinoHTU_USE_NOUKIMEISAI)
                    {
                        ref var argInfo7 = ref argInfo.Fld[23];
                        argsv = spd1_Main;
                        string argstrVal3 = SpdComm.GetCellValue_Date(ref argsv, Row + argInfo7.Dan, argInfo7.Retu);
                        spd1_Main = argsv;
                        NOUKI_YMD = argstrVal3;
                        // A blank due date falls back to ZaikoKjnYmd, as in GetMeisaiHtuZanSur.
                        if (Operators.CompareString(Strings.Trim(NOUKI_YMD), "", false) == 0)
                        {
                            NOUKI_YMD = m_KjnDate.ZaikoKjnYmd;
                        }
                    }
                    // 上記以外は、指定納期で計算する
                    else
                    {
                        NOUKI_YMD = m_KjnDate.ZaikoKjnYmd;
                    }

                    // Same selection as in GetMeisaiHtuZanSur: not deleted, NYUUKA_FL not All,
                    // matching trimmed warehouse and item, and due date not before the server
                    // time.
                    if (!LineDel && NYUUKA_FL != FKDef.genmNyuukaFl.All && Operators.CompareString(SOUKO_CD, PI_SoukoCd, false) == 0 && Operators.CompareString(HIN_CD, PI_HinCd, false) == 0 && Operators.CompareString(NOUKI_YMD, SvrTime, false) >= 0)
                    {
                        if (Operators.CompareString(PI_KJnYmd, "", false) == 0 || Operators.CompareString(NOUKI_YMD, PI_KJnYmd, false) <= 0)
                        {
                            // 納品オプションからの発注時は除外納品のみ対象外。
                            if (Operators.CompareString(GYO_SHBT, "012", false) != 0 && Operators.CompareString(GYO_SHBT, "022", false) != 0 && Operators.CompareString(GYO_SHBT, "090", false) != 0)
                            {
                                // 納品数量、重量、品番等
                                ref var argInfo11 = ref argInfo.Fld[19];
                                // Fld 19 and 20 are added to totals over all selected records.
                                decimal tmpIN = sumINSU;
                                argsv = spd1_Main;
                                decimal argdecVal2 = SpdComm.GetCellValue_Decimal(ref argsv, Row + argInfo11.Dan, argInfo11.Retu);
                                spd1_Main = argsv;
                                sumINSU = decimal.Add(tmpIN, argdecVal2);
                                ref var argInfo12 = ref argInfo.Fld[20];
                                decimal tmpJYU = sumJUR;
                                argsv = spd1_Main;
                                decimal argdecVal3 = SpdComm.GetCellValue_Decimal(ref argsv, Row + argInfo12.Dan, argInfo12.Retu);
                                spd1_Main = argsv;
                                sumJUR = decimal.Add(tmpJYU, argdecVal3);
                                // 受注残数量取得
                                ref var argInfo13 = ref argInfo.Fld[35];
                                argsv = spd1_Main;
                                int argintVal1 = SpdComm.GetCellValue_Integer(ref argsv, Row + argInfo13.Dan, argInfo13.Retu);
                                spd1_Main = argsv;
                                HMEI_SEQ = argintVal1;
                                // wSIR_SUR and wSIR_JUR are not reset per record here, so they
                                // gather the SIR totals of every selected record that has a
                                // matching HMEI_SEQ.
                                if (m_NyuukaByHMeiSeq.Count > 0)
                                {
                                    for (int idx = 0, loopTo1 = m_NyuukaByHMeiSeq.Count - 1; idx <= loopTo1; idx += 1)
                                    {
                                        if (m_NyuukaByHMeiSeq[idx].HMEI_SEQ == HMEI_SEQ)
                                        {
                                            var nyuukaByHMeiSeq = m_NyuukaByHMeiSeq[idx];
                                            if (nyuukaByHMeiSeq.Nyuuka.Count > 0)
                                            {
                                                if (Operators.CompareString(PI_KJnYmd, "", false) == 0)
                                                {
                                                    foreach (var nyuukaBySirYmd in nyuukaByHMeiSeq.Nyuuka)
                                                    {
                                                        wSIR_SUR = decimal.Add(wSIR_SUR, nyuukaBySirYmd.SIR_SUR);
                                                        wSIR_JUR = decimal.Add(wSIR_JUR, nyuukaBySirYmd.SIR_JUR); 
                                                    }
                                                }
                                                else
                                                {
                                                    foreach (var nyuukaBySirYmd in nyuukaByHMeiSeq.Nyuuka)
                                                    {
                                                        // Same early stop as in GetMeisaiHtuZanSur: summing
                                                        // ends at the first entry dated after PI_KJnYmd.
                                                        if (Operators.CompareString(nyuukaBySirYmd.SIR_YMD, PI_KJnYmd, false) > 0)
                                                        {
                                                            break;
                                                        }

                                                        wSIR_SUR = decimal.Add(wSIR_SUR, nyuukaBySirYmd.SIR_SUR);
                                                        wSIR_JUR = decimal.Add(wSIR_JUR, nyuukaBySirYmd.SIR_JUR);
                                                    }
                                                }
                                            }

                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

                // No lower bound is applied, so the result is negative when the SIR totals exceed
                // the ordered totals. Example: records with INSU 10 and 5 and SIR totals of 4 give
                // 15 - 4 = 11.
                PO_HtuZanSur = decimal.Subtract(sumINSU, wSIR_SUR);
                PO_HtuZanJur = decimal.Subtract(sumJUR, wSIR_JUR);
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var err = ex;
                StackFrame CallStack = new StackTrace().GetFrame(0);
                // Same error text as the other methods: the exception message, then this class and
                // method name.
                PO_ErrMsg = err.Message + "\r\n\r\n" + CallStack.GetMethod().ReflectedType.ToString() + "\r\n" + CallStack.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Reads the item name, JIGYOU_CD and JIGYOU_RM for PI_HinCd within company FK01.gstrKaiCd,
        /// from M52_HIN left-joined to M20_JIGYOUSYO. Returns 0 on success, 15 when the query
        /// reports Inv, and -255 otherwise. The outputs are cleared first, so they hold "" on every
        /// non-zero result.
        /// </summary>
        private int Read_M52_HIN(string PI_HinCd, ref string PO_HinNm1, ref string PO_JigyouCd, ref string PO_JigyouRm, ref string PO_ErrMsg)
        {
            var functionReturnValue = -255;
            Com01Def.Com01Err ret;
            string SQLStr;
            DataSet UPd_Ds = null;
            try
            {
                PO_ErrMsg = "";
                PO_HinNm1 = "";
                PO_JigyouCd = "";
                PO_JigyouRm = "";
                PI_HinCd = Strings.Trim(PI_HinCd);
                SQLStr = "";
                SQLStr += "SELECT ";
                SQLStr += "  M52.HIN_NM, M52.JIGYOU_CD, ";
                // The left join keeps the item row when no matching M20 row exists, and ISNULL
                // turns the missing JIGYOU_RM into an empty string.
                SQLStr += "  ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM ";
                SQLStr += "FROM ";
                SQLStr += "  " + "M52_HIN" + " AS M52 ";
                SQLStr += "  " + "LEFT JOIN M20_JIGYOUSYO" + " AS M20 ON ";
                SQLStr += "   " + "(M52.KAISYA_CD = M20.KAISYA_CD AND ";
                SQLStr += "    " + "M52.JIGYOU_CD = M20.JIGYOU_CD) ";
                SQLStr += "WHERE ";
                // Single quotes in the item code are doubled so the value stays one SQL string
                // literal.
                SQLStr += "  " + "M52.HIN_CD = '" + PI_HinCd.Replace("'", "''") + "' AND ";
                SQLStr += "  " + "M52.KAISYA_CD = '" + FK01.gstrKaiCd + "' ";
                UPd_Ds = new DataSet();
                // ExecuteAdapter fills UPd_Ds, and its result code decides the return value before
                // any row is read.
                ret = FK01.gcnnMain.ExecuteAdapter(SQLStr, ref UPd_Ds, "");
                if (ret != Com01Def.Com01Err.Ok)
                {
                    // Inv returns 15 with no message; any other non-Ok result returns -255 with a
                    // message.
                    if (ret == Com01Def.Com01Err.Inv)
                    {
                        functionReturnValue = 15;
                        return functionReturnValue;
                    }
                    PO_ErrMsg = "商品マスタ、事業所マスタの読み込みに失敗しました。";
                    return functionReturnValue;
                }

                // Only the first row is read. If the table has no rows, Rows[0] throws, and the
                // catch returns -255 with the exception text.
                DataRow dr = UPd_Ds.Tables[0].Rows[0];
                // Values are trimmed before they are returned.
                PO_HinNm1 = Conversions.ToString(dr["HIN_NM"]).Trim();
                PO_JigyouCd = Conversions.ToString(dr["JIGYOU_CD"]).Trim();
                PO_JigyouRm = Conversions.ToString(dr["JIGYOU_RM"]).Trim();
                dr = null;
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var err = ex;
                StackFrame CallStack = new StackTrace().GetFrame(0);
                PO_ErrMsg = err.Message + "\r\n\r\n" + CallStack.GetMethod().ReflectedType.ToString() + "\r\n" + CallStack.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // Errors during disposal are caught and cleared, so they cannot replace the
                // method's return value.
                try
                {
                    if (UPd_Ds != null)
                    {
                        UPd_Ds.Dispose();
                        UPd_Ds = null;
                    }
                }
                catch (Exception excp)
                {
                    ProjectData.SetProjectError(excp);
                    ProjectData.ClearProjectError();
                }
            }

            return functionReturnValue;
        }
    }
}
