// Part 010 (F24 大臣 仕訳設定): reading and saving the 大臣仕訳マスタ (C84_DAIJIN) rows of one 転記種類,
// for the settings form FRM_F24_001. Same return codes as the rest of MDL_F24_001: 0 正常, -1 入力エラー, -255 エラー.
using System.Data;
using System.Data.SqlClient;
using static MiteRio.Com01Def;
using static MiteRio.FKDef.KzFunction;

namespace MiteRio
{
    internal static partial class MDL_F24_001
    {
        /// <summary>
        /// C84_DAIJINテーブルから転記種類の仕訳科目を読み込む (DENKU_CD, KARI_KMK, KASI_KMK 伝区順)
        /// </summary>
        internal static int Read_C84_DAIJIN(genmTenkiKbn PI_TenkiKbn, ref DataSet PO_ds, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // The outputs are reset first, so callers get an empty message and a non-null DataSet
            // even when the read fails.
            PO_ds = new DataSet();
            string sql = "SELECT DENKU_CD, KARI_KMK, KASI_KMK FROM C84_DAIJIN " +
                         "WHERE KAISYA_CD = @KAISYA_CD AND TENKI_KBN = @TENKI_KBN ORDER BY DENKU_CD";
            Com01Err eRet = FK01.gcnnMain.ExecuteAdapter(sql, ref PO_ds, "C84_DAIJIN", new SqlParameter[] {
                new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), new SqlParameter("@TENKI_KBN", (int)PI_TenkiKbn) });
            // Inv is accepted like Ok; only other results count as a read failure.
            if (eRet != Com01Err.Ok && eRet != Com01Err.Inv)
            {
                PO_ErrMsg = "大臣仕訳マスタの読み込みに失敗しました。";
                return -255;
            }
            return 0;
        }

        /// <summary>
        /// 転記種類の仕訳科目をC84_DAIJINテーブルへ登録する (その転記種類の行を入れ替える)
        /// </summary>
        internal static int Save_C84_DAIJIN(genmTenkiKbn PI_TenkiKbn, DataTable PI_dt, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // All rows are checked before the transaction starts, so an input error returns -1
            // without touching the database. Deleted rows are skipped because their current values
            // cannot be read.
            var seen = new System.Collections.Generic.HashSet<string>();
            foreach (DataRow row in PI_dt.Rows)
            {
                if (row.RowState == DataRowState.Deleted) continue;
                string denku = row["DENKU_CD"].ToString().Trim();
                if (denku == "")
                {
                    PO_ErrMsg = "伝区が入力されていません。";
                    return -1;
                }
                // Duplicates are found after trimming, with the set's ordinal comparison: "10" and
                // " 10 " both become "10", and the second one fails.
                if (!seen.Add(denku))
                {
                    PO_ErrMsg = "伝区(" + denku + ")が重複しています。";
                    return -1;
                }
            }

            int cnt = 0;
            if (FK01.gcnnMain.BeginTrans() != Com01Err.Ok)
            {
                PO_ErrMsg = "大臣仕訳マスタの更新に失敗しました。";
                return -255;
            }
            // Saving replaces the whole set: all rows of this company and 転記種類 are deleted and
            // every row not marked deleted is inserted again, so an empty grid leaves no rows for
            // that kind.
            Com01Err eRet = FK01.gcnnMain.RunSql("DELETE FROM C84_DAIJIN WHERE KAISYA_CD = @KAISYA_CD AND TENKI_KBN = @TENKI_KBN", ref cnt,
                new SqlParameter[] { new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), new SqlParameter("@TENKI_KBN", (int)PI_TenkiKbn) });
            foreach (DataRow row in PI_dt.Rows)
            {
                // Checked at the top of each pass, so the first failed statement, the DELETE
                // included, stops further inserts and its result stays in eRet for the check after
                // the loop.
                if (eRet != Com01Err.Ok && eRet != Com01Err.Inv) break;
                if (row.RowState == DataRowState.Deleted) continue;
                // Empty or DBNull 借方/貸方 cells are written as empty strings, since
                // DBNull.ToString() gives an empty string.
                eRet = FK01.gcnnMain.RunSql("INSERT INTO C84_DAIJIN (KAISYA_CD, DENKU_CD, KARI_KMK, KASI_KMK, TENKI_KBN) " +
                                            "VALUES (@KAISYA_CD, @DENKU_CD, @KARI_KMK, @KASI_KMK, @TENKI_KBN)", ref cnt,
                    new SqlParameter[] {
                        new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd),
                        new SqlParameter("@DENKU_CD", row["DENKU_CD"].ToString().Trim()),
                        new SqlParameter("@KARI_KMK", row["KARI_KMK"].ToString().Trim()),
                        new SqlParameter("@KASI_KMK", row["KASI_KMK"].ToString().Trim()),
                        new SqlParameter("@TENKI_KBN", (int)PI_TenkiKbn) });
            }
            if (eRet != Com01Err.Ok && eRet != Com01Err.Inv)
            {
                // Any failure also rolls back the delete, so the stored rows stay as they were
                // before the save.
                FK01.gcnnMain.RollBack();
                // LockErr gets its own message, telling the user that another terminal is
                // processing the data.
                PO_ErrMsg = eRet == Com01Err.LockErr
                    ? "他端末で処理中のため、更新処理ができませんでした。\r\n(大臣仕訳マスタ)"
                    : "大臣仕訳マスタの更新に失敗しました。";
                return -255;
            }
            FK01.gcnnMain.Commit();
            return 0;
        }
    }
}
