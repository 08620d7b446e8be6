// Part 066 (D21 発注入力): stands in for the purchase price history lookup FK18Sir / FRM_FK18_SIR that the
// purchase entry (067, D31) holds as a module of its own program (not in the shared library), and that
// FRM_D21_001's unit price cell calls with F4. It lists the supplier's earlier order lines (D22_HTU_BD) and
// purchase lines (D32_SIR_BD) of the item and sizes, newest first, in a plain dialog; the chosen line's
// unit price and price kind come back. 0: chosen, 100: closed without a choice, -255: error.
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    internal static class FK18Sir
    {
        internal static int ShowSansyo(ref Form PI_OwnerForm, string PI_SirskCd, string PI_HinCd, string PI_GTankaKbn,
                                       decimal PI_Sunpou1, decimal PI_Sunpou2, decimal PI_Sunpou3, decimal PI_Sunpou4,
                                       ref decimal PO_SelTanka, ref string PO_SelGTankaKbn)
        {
            PO_SelTanka = 0m;
            DataTable dt;
            try
            {
                string sql =
                    "SELECT '発注' AS KBN, HH.DEN_YMD, HB.HTU_NO AS DEN_NO, HB.G_TANKA_KBN, HB.TANKA, HB.INSU, HB.JUR" +
                    " FROM D22_HTU_BD AS HB INNER JOIN D21_HTU_HD AS HH ON HH.KAISYA_CD = HB.KAISYA_CD AND HH.HDATA_NO = HB.HDATA_NO" +
                    " WHERE HB.KAISYA_CD = @KAISYA_CD AND HH.SIRSK_CD = @SIRSK_CD AND HB.HIN_CD = @HIN_CD" +
                    " AND HB.SUNPOU_1 = @S1 AND HB.SUNPOU_2 = @S2 AND HB.SUNPOU_3 = @S3 AND HB.SUNPOU_4 = @S4" +
                    " UNION ALL " +
                    "SELECT '仕入' AS KBN, SH.DEN_YMD, CAST(SH.DEN_NO AS varchar(20)) AS DEN_NO, SB.G_TANKA_KBN, SB.TANKA, SB.INSU, SB.JUR" +
                    " FROM D32_SIR_BD AS SB INNER JOIN D31_SIR_HD AS SH ON SH.KAISYA_CD = SB.KAISYA_CD AND SH.DATA_NO = SB.DATA_NO" +
                    " WHERE SB.KAISYA_CD = @KAISYA_CD AND SH.SIRSK_CD = @SIRSK_CD AND SB.HIN_CD = @HIN_CD" +
                    " AND SB.SUNPOU_1 = @S1 AND SB.SUNPOU_2 = @S2 AND SB.SUNPOU_3 = @S3 AND SB.SUNPOU_4 = @S4" +
                    " ORDER BY DEN_YMD DESC";
                var ds = new DataSet();
                var rrtn = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "", new SqlParameter[] {
                    new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd),
                    new SqlParameter("@SIRSK_CD", (PI_SirskCd ?? "").Trim()),
                    new SqlParameter("@HIN_CD", (PI_HinCd ?? "").Trim()),
                    new SqlParameter("@S1", PI_Sunpou1), new SqlParameter("@S2", PI_Sunpou2),
                    new SqlParameter("@S3", PI_Sunpou3), new SqlParameter("@S4", PI_Sunpou4) });
                if (rrtn == Com01Def.Com01Err.Inv)
                {
                    MessageBox.Show("この仕入先・商品の発注／仕入の単価履歴はありません。", "単価履歴", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return 100;
                }
                if (rrtn != Com01Def.Com01Err.Ok)
                {
                    return -255;
                }
                dt = ds.Tables[0];
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "単価履歴", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return -255;
            }

            using (var frm = new Form())
            using (var lst = new ListView())
            {
                frm.Text = "単価履歴（" + (PI_HinCd ?? "").Trim() + "）";
                frm.StartPosition = FormStartPosition.CenterParent;
                frm.Size = new Size(560, 360);
                lst.Dock = DockStyle.Fill;
                lst.View = View.Details;
                lst.FullRowSelect = true;
                lst.MultiSelect = false;
                foreach (var h in new[] { "区分", "伝票日付", "伝票No", "単価区分", "単価", "員数", "重量" })
                {
                    lst.Columns.Add(h, 75);
                }
                foreach (DataRow r in dt.Rows)
                {
                    var it = new ListViewItem(Conversions.ToString(r["KBN"]));
                    it.SubItems.Add(Conversions.ToString(r["DEN_YMD"]));
                    it.SubItems.Add(Conversions.ToString(r["DEN_NO"]).Trim());
                    it.SubItems.Add(Conversions.ToString(r["G_TANKA_KBN"]).Trim());
                    it.SubItems.Add(Conversions.ToDecimal(r["TANKA"]).ToString("#,0.####"));
                    it.SubItems.Add(Conversions.ToDecimal(r["INSU"]).ToString("#,0.####"));
                    it.SubItems.Add(Conversions.ToDecimal(r["JUR"]).ToString("#,0.####"));
                    it.Tag = r;
                    lst.Items.Add(it);
                }
                lst.ItemActivate += (s, e) => frm.DialogResult = DialogResult.OK;
                frm.Controls.Add(lst);
                if (frm.ShowDialog(PI_OwnerForm) != DialogResult.OK || lst.SelectedItems.Count == 0)
                {
                    return 100;
                }
                var sel = (DataRow)lst.SelectedItems[0].Tag;
                PO_SelTanka = Conversions.ToDecimal(sel["TANKA"]);
                PO_SelGTankaKbn = Conversions.ToString(sel["G_TANKA_KBN"]).Trim();
                return 0;
            }
        }
    }
}
