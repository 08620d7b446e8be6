// Part 063 (D01 見積入力): the program's start-up module. It starts the program as the VB programs
// start theirs: one instance per install folder (mutex), FK01_Initialize with the four arguments
// (company, staff, terminal id, terminal name), the main form FRM_D01_001, FK01_Finalize.
// MDL_Main holds the copy settings (g_CopySetting) and the totals by tax rate (g_TotalByZeirit) the form uses.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Windows.Forms;

namespace MiteRio
{
    public static class MDL_D01_Main
    {
        public const string C_MSGBOX_TITLE = "見積入力";
        public const string C_PG_ID = "D01";

        /// <summary>
        /// Held in a static field for the whole run, so the named mutex stays with this process
        /// until the finally block releases it.
        /// </summary>
        private static Mutex m_mutex;

        [STAThread]
        public static void Main()
        {
            string msg = "";
            bool owns = false;
            try
            {
                // The name joins the install folder and the exe name, then drops every backslash:
                // folder C:\App and exe MiteRio give "C:AppMiteRio.exe", so copies in different
                // folders get different names and can run side by side.
                string mutexName = (Path.GetDirectoryName(Application.ExecutablePath) + Path.GetFileNameWithoutExtension(Application.ExecutablePath) + ".exe").Replace("\\", "");
                m_mutex = new Mutex(false, mutexName);
                // A zero timeout tests ownership without waiting; false means another process
                // started from the same folder holds it.
                if (!m_mutex.WaitOne(0, false))
                {
                    MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                // Set only after the mutex is taken, so the finally block releases it only when
                // this process owns it.
                owns = true;

                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);

                FK01.gstrPgID = C_PG_ID;
                // On a nonzero result the method returns at once, without FK01_Finalize; any text
                // Initialize put in msg is shown by the finally block.
                if (FK01.FK01_Initialize(true, ref msg) != 0)
                {
                    return;
                }

                FK01.FK01_WriteOpeLog("起動", "");

                using (var f = new FRM_D01_001())
                {
                    // A form whose DialogResult is already Abort after construction is disposed
                    // without being run.
                    if (f.DialogResult != DialogResult.Abort)
                    {
                        Application.Run(f);
                    }
                }

                FK01.FK01_Finalize();
            }
            catch (Exception ex)
            {
                // Frame 0 is Main itself, so the text names Main and not the method that threw.
                msg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ToString();
            }
            finally
            {
                // An empty msg means success; both initialization failures and caught exceptions
                // reach the user through this one box.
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
    }

    /// <summary>見積入力の共通変数（複写登録の設定、税率別合計）</summary>
    public static class MDL_Main
    {
        public struct typCopySetting
        {
            public string Old_TOKSK_CD;
            public string Old_SEQSK_CD;
            public FKDef.genmTaxProcFl Old_TAX_PROC_FL;
            public string New_TOKSK_CD;
            public string New_TOKSK_NM1;
            public string New_TOKSK_NM2;
            public FKDef.genmTaxProcFl New_TAX_PROC_FL;
        }

        public struct typTotalByZeirit
        {
            public decimal ZEIRIT;
            public string KAZEI_CD;
            public string KAZEI_RM;
            public decimal KIN;
            public decimal ZEIOFF;
            public decimal ZEI;
            public decimal IKKATUZEI;
            public decimal HasuuZei;
        }

        public static typCopySetting g_CopySetting;
        public static List<typTotalByZeirit> g_TotalByZeirit = new List<typTotalByZeirit>();
    }
}
