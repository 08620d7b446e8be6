// Part 055 (DR21 発注更新履歴照会): the program's start-up module. It starts the program as the
// VB programs start theirs: one instance per install folder (mutex), FK01_Initialize with the four
// arguments (company, staff, terminal id, terminal name), the main form FRM_DR21_001, FK01_Finalize.
// g_sMemo is the memo of the history entry shown, read by the memo dialog FRM_DR21_002.
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Windows.Forms;

namespace MiteRio
{
    public static class MDL_DR21_Main
    {
        public const string C_MSGBOX_TITLE = "発注更新履歴照会";
        public const string C_PG_ID = "DR21";

        /// <summary>表示中の履歴のメモ（FRM_DR21_002 が表示する）</summary>
        public static string g_sMemo = "";

        private static Mutex m_mutex;

        [STAThread]
        public static void Main()
        {
            string msg = "";
            bool owns = false;
            try
            {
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

                FK01.gstrPgID = C_PG_ID;
                if (FK01.FK01_Initialize(true, ref msg) != 0)
                {
                    return;
                }

                FK01.FK01_WriteOpeLog("起動", "");

                using (var f = new FRM_DR21_001())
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
    }
}
