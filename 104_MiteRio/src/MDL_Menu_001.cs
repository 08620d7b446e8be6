// Part 104 (main menu): MDL_Menu_001, the menu's shared data and helpers that frmSysMenu calls:
// m_dsPg (the programs and rights read by MDL_Main.ReadC12_PROGRAM), SetTitleColor_FromIni (title
// label colours from the terminal's FkHanbai.ini), OpeLog_Delete (removal of the old operation-log files
// when the menu closes), and the SQL helpers of the menu's dialogs.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    public static class MDL_Menu_001
    {
        /// <summary>Programs of the company with rights: Tables[0] has PG_ID (primary key), PG_NM, KYOKA_KBN, KYOKA_KBN_Login.</summary>
        public static DataSet m_dsPg = new DataSet();

        /// <summary>Section of FkHanbai.ini that holds the menu's settings.</summary>
        public const string C_INI_SECTION = "Menu";
        public const string C_INI_KEY_TITLE_BACK = "TitleBackColor";
        public const string C_INI_KEY_TITLE_FORE = "TitleForeColor";

        /// <summary>
        /// Sets a title label's colours from the terminal's FkHanbai.ini, section [Menu], keys
        /// TitleBackColor / TitleForeColor ("R,G,B", "#RRGGBB" or a colour name). A key that is
        /// missing or unreadable leaves the label's colour as designed.
        /// </summary>
        public static void SetTitleColor_FromIni(ref Label PI_Label)
        {
            if (PI_Label == null || string.IsNullOrEmpty(FK01.gstrMyIniFullPath))
            {
                return;
            }
            Color c;
            if (TryReadColor(C_INI_KEY_TITLE_BACK, out c))
            {
                PI_Label.BackColor = c;
            }
            if (TryReadColor(C_INI_KEY_TITLE_FORE, out c))
            {
                PI_Label.ForeColor = c;
            }
        }

        private static bool TryReadColor(string key, out Color color)
        {
            color = Color.Empty;
            string val = "";
            if (Com05.Com05_IniGet(FK01.gstrMyIniFullPath, C_INI_SECTION, key, ref val) != 0)
            {
                return false;
            }
            return TryParseColor(val, out color);
        }

        /// <summary>"R,G,B", "#RRGGBB" or a known colour name.</summary>
        public static bool TryParseColor(string PI_Val, out Color PO_Color)
        {
            PO_Color = Color.Empty;
            string val = (PI_Val ?? "").Trim();
            if (val == "")
            {
                return false;
            }
            string[] parts = val.Split(',');
            if (parts.Length == 3)
            {
                int r, g, b;
                if (int.TryParse(parts[0].Trim(), out r) && int.TryParse(parts[1].Trim(), out g) && int.TryParse(parts[2].Trim(), out b)
                    && r >= 0 && r <= 255 && g >= 0 && g <= 255 && b >= 0 && b <= 255)
                {
                    PO_Color = Color.FromArgb(r, g, b);
                    return true;
                }
                return false;
            }
            try
            {
                Color c = ColorTranslator.FromHtml(val);
                if (c.IsEmpty || (c.A == 0 && !c.IsKnownColor))
                {
                    return false;
                }
                PO_Color = c;
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Removes the old files of the user's operation log (FK01_WriteOpeLog writes them as
        /// Ope_yyyyMM.log in the terminal's log folder), as FK01_Finalize removes the old error and run
        /// logs. Called when the menu closes.
        /// </summary>
        public static void OpeLog_Delete()
        {
            FK01.FK01_KillOldLog(FK01.GC_PREFIX_OPE_LOG);
        }

        /// <summary>A string parameter for Com01's SQL (@name).</summary>
        public static SqlParameter SqlPrm(string PI_Name, string PI_Value)
        {
            return new SqlParameter(PI_Name, SqlDbType.VarChar) { Value = PI_Value ?? "" };
        }

        /// <summary>
        /// Names of the tables that carry the company code (a KAISYA_CD column), read from the catalog
        /// as the company copy (C01) reads it. PI_Prefixes, when given, keeps the names starting with
        /// one of them.
        /// </summary>
        /// <returns>0 = OK, &lt;0 = error (PO_ErrMsg set)</returns>
        public static int GetKaisyaTables(string[] PI_Prefixes, List<string> PO_Tables, ref string PO_ErrMsg)
        {
            int rtn = -255;
            DataSet ds = null;
            try
            {
                PO_ErrMsg = "";
                PO_Tables.Clear();
                string sql = ""
                    + "SELECT * FROM ( "
                    + "SELECT "
                    + "  t.name as table_name "
                    + " ,c.name as column_name "
                    + "FROM sys.tables as t "
                    + "INNER JOIN sys.columns as c "
                    + "  ON c.object_id = t.object_id "
                    + ") AS A "
                    + "WHERE A.column_name = @COLUMN_NAME "
                    + "ORDER BY A.table_name ";
                ds = new DataSet();
                Com01Def.Com01Err err = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "", new[] { SqlPrm("@COLUMN_NAME", "KAISYA_CD") });
                if (err != Com01Def.Com01Err.Ok && err != Com01Def.Com01Err.Inv)
                {
                    PO_ErrMsg = "テーブル一覧の取得に失敗しました。";
                    return rtn;
                }
                if (ds.Tables.Count > 0)
                {
                    foreach (DataRow dr in ds.Tables[0].Rows)
                    {
                        string name = Convert.ToString(dr["table_name"]).Trim();
                        if (name == "" || PO_Tables.Exists(x => string.Equals(x, name, StringComparison.OrdinalIgnoreCase)))
                        {
                            continue;
                        }
                        if (PI_Prefixes == null || Array.Exists(PI_Prefixes, p => name.StartsWith(p, StringComparison.OrdinalIgnoreCase)))
                        {
                            PO_Tables.Add(name);
                        }
                    }
                }
                rtn = 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
                if (ds != null)
                {
                    ds.Dispose();
                }
            }
            return rtn;
        }

        /// <summary>Number of programs registered as running (C14_ACTIVE_PG) for a company, -1 on error.</summary>
        public static int CountActivePg(string PI_KaisyaCd)
        {
            DataSet ds = new DataSet();
            try
            {
                Com01Def.Com01Err err = FK01.gcnnMain.ExecuteAdapter(
                    "SELECT COUNT(*) AS CNT FROM C14_ACTIVE_PG WHERE KAISYA_CD = @KAISYA_CD", ref ds, "",
                    new[] { SqlPrm("@KAISYA_CD", PI_KaisyaCd) });
                if (err == Com01Def.Com01Err.Inv)
                {
                    return 0;
                }
                if (err != Com01Def.Com01Err.Ok)
                {
                    return -1;
                }
                return Convert.ToInt32(ds.Tables[0].Rows[0]["CNT"]);
            }
            finally
            {
                ds.Dispose();
            }
        }

        /// <summary>
        /// Deletes the rows of company PI_KaisyaCd from every table of PI_Tables in one transaction.
        /// </summary>
        /// <returns>0 = OK, &lt;0 = error (PO_ErrMsg set, nothing deleted)</returns>
        public static int DeleteKaisyaRows(List<string> PI_Tables, string PI_KaisyaCd, ref string PO_ErrMsg)
        {
            int rtn = -255;
            bool inTrans = false;
            try
            {
                PO_ErrMsg = "";
                if (string.IsNullOrEmpty((PI_KaisyaCd ?? "").Trim()))
                {
                    PO_ErrMsg = "会社コードが指定されていません。";
                    return rtn;
                }
                if (FK01.gcnnMain.BeginTrans() != Com01Def.Com01Err.Ok)
                {
                    PO_ErrMsg = "トランザクションの開始に失敗しました。";
                    return rtn;
                }
                inTrans = true;
                foreach (string table in PI_Tables)
                {
                    int cnt = 0;
                    // The table name comes from the catalog (GetKaisyaTables), the value is a parameter.
                    Com01Def.Com01Err err = FK01.gcnnMain.RunSql("DELETE FROM " + table + " WHERE KAISYA_CD = @KAISYA_CD", ref cnt,
                        new[] { SqlPrm("@KAISYA_CD", PI_KaisyaCd) });
                    if (err != Com01Def.Com01Err.Ok)
                    {
                        PO_ErrMsg = (err == Com01Def.Com01Err.LockErr ? "他の端末で使用中のため、" : "") + table + " の削除に失敗しました。";
                        return rtn;
                    }
                }
                if (FK01.gcnnMain.Commit() != Com01Def.Com01Err.Ok)
                {
                    inTrans = false;
                    PO_ErrMsg = "削除の確定に失敗しました。";
                    return rtn;
                }
                inTrans = false;
                rtn = 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
                if (inTrans)
                {
                    FK01.gcnnMain.RollBack();
                }
                FK01.gcnnMain.Close();
            }
            return rtn;
        }
    }
}
