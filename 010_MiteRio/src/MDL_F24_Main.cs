// Part 010 (F24 大臣 仕訳設定): the program's start-up module. It starts the program as the
// VB programs start theirs: one instance per install folder (mutex), FK01_Initialize with the four
// arguments (company, staff, terminal id, terminal name), the main form FRM_F24_001, FK01_Finalize.
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Windows.Forms;

namespace MiteRio
{
    public static class MDL_F24_Main
    {
        public const string C_MSGBOX_TITLE = "大臣仕訳設定";
        public const string C_PG_ID = "F24";

        private static Mutex m_mutex;

        [STAThread]
        public static void Main()
        {
            string msg = "";
            bool owns = false;
            try
            {
                // Example: an executable X.exe in folder D:\Apps gives "D:\Apps" + "X" + ".exe"
                // with the backslashes removed, "D:AppsX.exe", so copies in different folders can
                // run side by side. Backslashes are removed because Windows reads a backslash in a
                // mutex name as a namespace separator.
                string mutexName = (Path.GetDirectoryName(Application.ExecutablePath) + Path.GetFileNameWithoutExtension(Application.ExecutablePath) + ".exe").Replace("\\", "");
                m_mutex = new Mutex(false, mutexName);
                // WaitOne with timeout 0 only tests the mutex; when another instance holds it, the
                // message is shown and Main returns.
                if (!m_mutex.WaitOne(0, false))
                {
                    MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                // Set only after the wait succeeds, so finally releases only a mutex this thread
                // owns.
                owns = true;

                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);

                FK01.gstrPgID = C_PG_ID;
                // On failure Main returns through finally, which shows any message FK01_Initialize
                // put in msg and releases the mutex; FK01_Finalize is not called.
                if (FK01.FK01_Initialize(true, ref msg) != 0)
                {
                    return;
                }

                FK01.FK01_WriteOpeLog("起動", "");

                using (var f = new FRM_F24_001())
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
                // Frame 0 of a trace taken here is Main itself, so the message ends with Main's
                // signature.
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
