// Part 104 (main menu): MDL_Main, the menu's start-up module. It holds the entry point (Main, started
// as the programs start: mutex, FK01_Initialize with the four arguments, the form, FK01_Finalize) and the
// members frmSysMenu reads from it: m_exePath__InsKaisya, m_InpManNm, m_VerChkFileNm, m_selfUserId,
// ReadC12_PROGRAM and ReadPgHandle.
using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Windows.Forms;

namespace MiteRio
{
    public static class MDL_Main
    {
        public const string C_MSGBOX_TITLE = "メインメニュー";

        private static Mutex m_mutex;

        /// <summary>Full path of FkHb_C01.exe (会社追加), set by frmSysMenu_Load.</summary>
        public static string m_exePath__InsKaisya = "";
        /// <summary>Name of the staff who started the menu (M29_TANTO.TAN_NM of gstrInpMan).</summary>
        public static string m_InpManNm = "";
        /// <summary>Name of the version-check file in Bin (Ver&lt;version&gt;.txt); its name without .txt is the version shown.</summary>
        public static string m_VerChkFileNm = "";
        /// <summary>User ID of the database connection, shown when the database server is Self.</summary>
        public static string m_selfUserId = "";

        /// <summary>Pattern of the version-check file: the file's name carries the version.</summary>
        public const string C_VERCHK_PATTERN = "Ver*.txt";

        [STAThread]
        public static void Main()
        {
            string msg = "";
            bool owns = false;
            try
            {
                // One menu per install folder, named as the programs name theirs.
                string mutexName = (Path.GetDirectoryName(Application.ExecutablePath) + Path.GetFileNameWithoutExtension(Application.ExecutablePath) + ".exe").Replace("\\", "");
                m_mutex = new Mutex(false, mutexName);
                if (!m_mutex.WaitOne(0, false))
                {
                    MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                owns = true;

                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);

                // The menu has no PG_ID of its own (FK01 logs it as "(PG_IDなし)"); company, staff,
                // terminal id and terminal name come as the four arguments, as for every program.
                if (FK01.FK01_Initialize(true, ref msg) != 0)
                {
                    return;
                }

                m_InpManNm = (FK02.gusrFK02_Tanto.TAN_NM ?? "").Trim();
                m_VerChkFileNm = GetVerChkFileNm(FK01.gstrExeDirNm);
                m_selfUserId = GetSelfUserId();

                FK01.FK01_WriteOpeLog("起動", "");

                frmAutoUpdate.CheckAtStart();

                using (var f = new frmSysMenu())
                {
                    if (f.DialogResult != DialogResult.Abort)
                    {
                        Application.Run(f);
                    }
                }

                FK01.FK01_Finalize();
            }
            catch (Exception ex)
            {
                msg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ToString();
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                if (owns)
                {
                    m_mutex.ReleaseMutex();
                }
            }
        }

        /// <summary>
        /// Reads the programs of the company (C12_PROGRAM, SIYO_KBN = 1) with the staff's rights into
        /// MDL_Menu_001.m_dsPg.Tables[0] (primary key PG_ID): KYOKA_KBN is the default right (M30_KENGEN
        /// row with TAN_CD = '', 0 when there is none), KYOKA_KBN_Login the logged-in staff's own right
        /// (-1 when the staff has no row of their own).
        /// </summary>
        /// <returns>0 = OK, &lt;0 = error (PO_ErrMsg set)</returns>
        public static int ReadC12_PROGRAM(ref string PO_ErrMsg)
        {
            int rtn = -255;
            DataSet ds = null;
            try
            {
                PO_ErrMsg = "";

                string sql = ""
                    + "SELECT "
                    + " C12.PG_ID, "
                    + " C12.PG_NM, "
                    + " ISNULL(M30D.KYOKA_KBN, 0) AS KYOKA_KBN, "
                    + " ISNULL(M30L.KYOKA_KBN, -1) AS KYOKA_KBN_Login "
                    + "FROM C12_PROGRAM AS C12 "
                    + " LEFT JOIN M30_KENGEN AS M30D ON "
                    + "  M30D.KAISYA_CD = C12.KAISYA_CD AND M30D.PG_ID = C12.PG_ID AND M30D.TAN_CD = '' "
                    + " LEFT JOIN M30_KENGEN AS M30L ON "
                    + "  M30L.KAISYA_CD = C12.KAISYA_CD AND M30L.PG_ID = C12.PG_ID AND M30L.TAN_CD = @TAN_CD "
                    + "WHERE "
                    + " C12.KAISYA_CD = @KAISYA_CD AND "
                    + " C12.SIYO_KBN = 1 "
                    + "ORDER BY C12.PG_ID";

                ds = new DataSet();
                Com01Def.Com01Err err = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "C12_PROGRAM", new[] {
                    MDL_Menu_001.SqlPrm("@TAN_CD", FK01.gstrInpMan),
                    MDL_Menu_001.SqlPrm("@KAISYA_CD", FK01.gstrKaiCd) });
                if (err != Com01Def.Com01Err.Ok && err != Com01Def.Com01Err.Inv)
                {
                    PO_ErrMsg = "プログラムテーブルの読み込みに失敗しました。";
                    return rtn;
                }

                DataTable dt = ds.Tables.Count > 0 ? ds.Tables[0] : ds.Tables.Add("C12_PROGRAM");
                foreach (string col in new[] { "PG_ID", "PG_NM", "KYOKA_KBN", "KYOKA_KBN_Login" })
                {
                    if (!dt.Columns.Contains(col))
                    {
                        dt.Columns.Add(col, col.StartsWith("KYOKA") ? typeof(int) : typeof(string));
                    }
                }
                // PG_ID may come back padded (CHAR column): Rows.Find compares exactly.
                foreach (DataRow dr in dt.Rows)
                {
                    dr["PG_ID"] = Convert.ToString(dr["PG_ID"]).Trim();
                }
                dt.PrimaryKey = new[] { dt.Columns["PG_ID"] };

                MDL_Menu_001.m_dsPg = ds;
                ds = null;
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

        /// <summary>
        /// Whether the program PI_PgId started from this terminal has registered its window handle in
        /// C14_ACTIVE_PG (FK01_UpdateActivePG, called by the program's main form).
        /// </summary>
        /// <returns>0 = registered (HWND &lt;&gt; 0), 15 = not yet, &lt;0 = error (PO_ErrMsg set)</returns>
        public static int ReadPgHandle(string PI_PgId, ref string PO_ErrMsg)
        {
            int rtn = -255;
            DataSet ds = null;
            try
            {
                PO_ErrMsg = "";
                PI_PgId = (PI_PgId ?? "").Trim();
                if (PI_PgId == "")
                {
                    PO_ErrMsg = "プログラムIDが指定されていません。";
                    return rtn;
                }

                string sql = ""
                    + "SELECT HWND FROM C14_ACTIVE_PG "
                    + " WHERE"
                    + "   HWND <> 0 AND "
                    + "   PG_ID = @PG_ID AND "
                    + "   TANID = @TANID AND "
                    + "   KAISYA_CD = @KAISYA_CD ";

                ds = new DataSet();
                Com01Def.Com01Err err = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "", new[] {
                    MDL_Menu_001.SqlPrm("@PG_ID", PI_PgId),
                    MDL_Menu_001.SqlPrm("@TANID", FK01.gstrTanmatu),
                    MDL_Menu_001.SqlPrm("@KAISYA_CD", FK01.gstrKaiCd) });
                if (err == Com01Def.Com01Err.Inv)
                {
                    rtn = 15;
                }
                else if (err != Com01Def.Com01Err.Ok)
                {
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。";
                }
                else
                {
                    rtn = (ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0) ? 0 : 15;
                }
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

        /// <summary>
        /// The version-check file of a Bin folder: the last (by name) file Ver*.txt in it, "" when none.
        /// </summary>
        public static string GetVerChkFileNm(string PI_DirNm)
        {
            try
            {
                if (string.IsNullOrEmpty(PI_DirNm) || !Directory.Exists(PI_DirNm))
                {
                    return "";
                }
                string[] files = Directory.GetFiles(PI_DirNm, C_VERCHK_PATTERN);
                if (files.Length == 0)
                {
                    return "";
                }
                Array.Sort(files, StringComparer.Ordinal);
                return Path.GetFileName(files[files.Length - 1]);
            }
            catch (IOException)
            {
                return "";
            }
            catch (UnauthorizedAccessException)
            {
                return "";
            }
        }

        /// <summary>
        /// The user id of the database connection ("User ID" of Reg\MainDB.udl), used on a Self server.
        /// </summary>
        private static string GetSelfUserId()
        {
            if (FK01.gcnnMain == null || FK01.gcnnMain.m_DBServerFl != Com01Def.genmDBServerFl.Self)
            {
                return "";
            }
            string udl = Path.Combine(FK01.gstrRegDirNm ?? "", FK01.GC_MAIN_UDL_FILENM);
            if (!File.Exists(udl))
            {
                return "";
            }
            // A data-link file is Unicode text; its connection line is "Provider=...;User ID=...;...".
            foreach (string line in File.ReadAllLines(udl))
            {
                foreach (string part in line.Split(';'))
                {
                    int eq = part.IndexOf('=');
                    if (eq > 0)
                    {
                        string key = part.Substring(0, eq).Trim();
                        if (string.Equals(key, "User ID", StringComparison.OrdinalIgnoreCase) || string.Equals(key, "UID", StringComparison.OrdinalIgnoreCase))
                        {
                            return part.Substring(eq + 1).Trim();
                        }
                    }
                }
            }
            return "";
        }
    }
}
