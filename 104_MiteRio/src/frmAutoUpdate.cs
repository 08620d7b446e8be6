// Part 104 (main menu): frmAutoUpdate, 自動更新設定 (menu その他 > 自動更新設定). Keeps this terminal's
// update settings in its FkHanbai.ini, section [AutoUpdate]: AutoUpdate (1 = check at menu start) and
// UpdateDir (the folder where a new version of Bin is put). A version is told by the version-check file
// Ver<version>.txt of a Bin folder (MDL_Main.m_VerChkFileNm for this one). The dialog shows both
// versions; CheckAtStart, called when the menu starts, tells the user when the update folder holds
// another version.
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace MiteRio
{
    /// <summary>
    /// Dialog over the [AutoUpdate] section of FK01.gstrMyIniFullPath. The static ReadSetting and
    /// CheckAtStart work without opening the form, and the form itself reads and writes the same
    /// two keys through them and btnSave_Click.
    /// </summary>
    public class frmAutoUpdate : Form
    {
        private const string C_MSGBOX_TITLE = "自動更新設定";
        public const string C_INI_SECTION = "AutoUpdate";
        public const string C_INI_KEY_AUTO = "AutoUpdate";
        public const string C_INI_KEY_DIR = "UpdateDir";

        private CheckBox chkAutoUpdate;
        private Label lblDir;
        private TextBox txtUpdateDir;
        private Button btnBrowse;
        private Label lblVerNow;
        private Label lblVerNew;
        private Button btnSave;
        private Button btnClose;

        public frmAutoUpdate()
        {
            InitializeComponent();
            Load += frmAutoUpdate_Load;
        }

        private void InitializeComponent()
        {
            chkAutoUpdate = new CheckBox();
            lblDir = new Label();
            txtUpdateDir = new TextBox();
            btnBrowse = new Button();
            lblVerNow = new Label();
            lblVerNew = new Label();
            btnSave = new Button();
            btnClose = new Button();
            SuspendLayout();

            chkAutoUpdate.Name = "chkAutoUpdate";
            chkAutoUpdate.Text = "メインメニュー起動時に新しいバージョンを確認する";
            chkAutoUpdate.Location = new Point(12, 12);
            chkAutoUpdate.Size = new Size(416, 24);

            lblDir.Name = "lblDir";
            lblDir.Text = "更新フォルダ";
            lblDir.Location = new Point(12, 46);
            lblDir.Size = new Size(100, 20);

            txtUpdateDir.Name = "txtUpdateDir";
            txtUpdateDir.Location = new Point(12, 68);
            txtUpdateDir.Size = new Size(336, 22);
            txtUpdateDir.Leave += (s, e) => ShowVersions();

            btnBrowse.Name = "btnBrowse";
            btnBrowse.Text = "参照...";
            btnBrowse.Location = new Point(354, 66);
            btnBrowse.Size = new Size(74, 26);
            btnBrowse.Click += btnBrowse_Click;

            lblVerNow.Name = "lblVerNow";
            lblVerNow.Location = new Point(12, 104);
            lblVerNow.Size = new Size(416, 20);

            lblVerNew.Name = "lblVerNew";
            lblVerNew.Location = new Point(12, 128);
            lblVerNew.Size = new Size(416, 20);

            btnSave.Name = "btnSave";
            btnSave.Text = "登録";
            btnSave.Location = new Point(218, 164);
            btnSave.Size = new Size(100, 28);
            btnSave.Click += btnSave_Click;

            btnClose.Name = "btnClose";
            btnClose.Text = "閉じる";
            btnClose.Location = new Point(328, 164);
            btnClose.Size = new Size(100, 28);
            btnClose.DialogResult = DialogResult.Cancel;

            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(440, 204);
            Controls.Add(chkAutoUpdate);
            Controls.Add(lblDir);
            Controls.Add(txtUpdateDir);
            Controls.Add(btnBrowse);
            Controls.Add(lblVerNow);
            Controls.Add(lblVerNew);
            Controls.Add(btnSave);
            Controls.Add(btnClose);
            CancelButton = btnClose;
            Font = new Font("ＭＳ ゴシック", 9f);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Name = "frmAutoUpdate";
            Text = C_MSGBOX_TITLE;
            ResumeLayout(false);
        }

        private void frmAutoUpdate_Load(object sender, EventArgs e)
        {
            bool auto;
            string dir;
            // ReadSetting is the same reader CheckAtStart uses, so the dialog shows exactly the
            // values the start-up check acts on.
            ReadSetting(out auto, out dir);
            chkAutoUpdate.Checked = auto;
            txtUpdateDir.Text = dir;
            ShowVersions();
        }

        /// <summary>
        /// Rebuilds both version lines from the text box as it stands. It runs on Load, when the
        /// folder box loses focus, after browsing and after saving. A blank folder leaves the
        /// second line with no version at all, not (なし).
        /// </summary>
        private void ShowVersions()
        {
            lblVerNow.Text = "現在のバージョン　 : " + VersionOf(MDL_Main.m_VerChkFileNm);
            string dir = txtUpdateDir.Text.Trim();
            lblVerNew.Text = "更新フォルダの版　 : " + (dir == "" ? "" : VersionOf(MDL_Main.GetVerChkFileNm(dir)));
        }

        private static string VersionOf(string verChkFileNm)
        {
            // Turns a version-check file name into its version text by removing ".txt", so
            // Ver1.2.txt shows as Ver1.2. A null or empty name shows (なし).
            return string.IsNullOrEmpty(verChkFileNm) ? "(なし)" : verChkFileNm.Replace(".txt", "");
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            using (var dlg = new FolderBrowserDialog())
            {
                dlg.Description = "更新フォルダを選択してください。";
                // The typed folder is preselected only when it exists; otherwise the folder dialog
                // opens at its own default place.
                if (Directory.Exists(txtUpdateDir.Text.Trim()))
                {
                    dlg.SelectedPath = txtUpdateDir.Text.Trim();
                }
                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    txtUpdateDir.Text = dlg.SelectedPath;
                    ShowVersions();
                }
            }
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            string strMsg = "";
            try
            {
                string dir = txtUpdateDir.Text.Trim();
                // Checks run in this order. With the check on, a folder is required. Any folder
                // given must exist, even with the check off. Unchecked with a blank folder is
                // accepted and saves an empty UpdateDir.
                if (chkAutoUpdate.Checked && dir == "")
                {
                    strMsg = "更新フォルダを入力してください。";
                    txtUpdateDir.Focus();
                    // Returning inside try still runs finally, which shows strMsg; every failure
                    // below is reported the same way.
                    return;
                }
                if (dir != "" && !Directory.Exists(dir))
                {
                    strMsg = "更新フォルダが見つかりません。";
                    txtUpdateDir.Focus();
                    return;
                }
                // The || stops at the first nonzero result, so if AutoUpdate cannot be written,
                // UpdateDir is not attempted. AutoUpdate is stored as "1" or "0" to match the "1"
                // test in ReadSetting.
                if (Com05.Com05_IniSet(FK01.gstrMyIniFullPath, C_INI_SECTION, C_INI_KEY_AUTO, chkAutoUpdate.Checked ? "1" : "0") != 0
                    || Com05.Com05_IniSet(FK01.gstrMyIniFullPath, C_INI_SECTION, C_INI_KEY_DIR, dir) != 0)
                {
                    strMsg = "設定の保存に失敗しました。";
                    return;
                }
                FK01.FK01_WriteOpeLog("設定", "自動更新設定 " + (chkAutoUpdate.Checked ? "確認する" : "確認しない") + ", 更新フォルダ: " + dir);
                ShowVersions();
                MessageBox.Show("設定を保存しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                // Frame 0 of a new StackTrace is this method, so the message ends with this class
                // and btnSave_Click.
                strMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
                if (strMsg != "")
                {
                    MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>The terminal's update settings from FkHanbai.ini.</summary>
        public static void ReadSetting(out bool PO_Auto, out string PO_Dir)
        {
            string val = "";
            // Only a successful read whose trimmed value is exactly "1" turns the check on. A
            // failed read, a blank, "0" or any other text means off.
            PO_Auto = Com05.Com05_IniGet(FK01.gstrMyIniFullPath, C_INI_SECTION, C_INI_KEY_AUTO, ref val) == 0 && val.Trim() == "1";
            // val is cleared so that the AutoUpdate value cannot be taken for UpdateDir. The
            // second read's result is not checked, and null becomes an empty string.
            val = "";
            Com05.Com05_IniGet(FK01.gstrMyIniFullPath, C_INI_SECTION, C_INI_KEY_DIR, ref val);
            PO_Dir = (val ?? "").Trim();
        }

        /// <summary>
        /// At menu start: when the check is on and the update folder's version-check file differs from
        /// this Bin's, tells the user that another version is there.
        /// </summary>
        public static void CheckAtStart()
        {
            bool auto;
            string dir;
            ReadSetting(out auto, out dir);
            // Start-up stays silent when the check is off, no folder is set or the folder is
            // missing.
            if (!auto || dir == "" || !Directory.Exists(dir))
            {
                return;
            }
            string newVer = MDL_Main.GetVerChkFileNm(dir);
            // A message appears only when the folder has a version-check file whose name differs
            // from this Bin's. Case is ignored, so Ver2.txt and VER2.TXT count as the same.
            if (newVer != "" && !string.Equals(newVer, MDL_Main.m_VerChkFileNm, StringComparison.OrdinalIgnoreCase))
            {
                MessageBox.Show("更新フォルダに新しいバージョン（" + VersionOf(newVer) + "）があります。" + "\r\n"
                    + "現在のバージョン : " + VersionOf(MDL_Main.m_VerChkFileNm) + "\r\n" + "更新フォルダ : " + dir,
                    MDL_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }
    }
}
