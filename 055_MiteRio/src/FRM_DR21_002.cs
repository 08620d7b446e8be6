// Part 055 (DR21 発注更新履歴照会): FRM_DR21_002, the memo dialog opened by the main form's メモ button.
// It shows the memo of the history entry on screen (MDL_DR21_Main.g_sMemo) and closes with its button or Esc.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    public class FRM_DR21_002 : Form
    {
        internal Label lblMemo;
        internal Button btnCancel;

        public FRM_DR21_002()
        {
            InitializeComponent();
            // The memo is read on Load, so g_sMemo has to be set before the dialog is shown. A
            // null memo shows as an empty label.
            this.Load += (s, e) => lblMemo.Text = MDL_DR21_Main.g_sMemo ?? "";
            // Esc runs this same handler, because CancelButton is set to this button, so both ways
            // close with DialogResult.Cancel.
            btnCancel.Click += (s, e) => { this.DialogResult = DialogResult.Cancel; this.Close(); };
        }

        private void InitializeComponent()
        {
            this.lblMemo = new Label();
            this.btnCancel = new Button();
            this.SuspendLayout();
            this.lblMemo.BorderStyle = BorderStyle.FixedSingle;
            this.lblMemo.BackColor = Color.White;
            this.lblMemo.Location = new Point(5, 5);
            this.lblMemo.Name = "lblMemo";
            this.lblMemo.Size = new Size(360, 84);
            this.lblMemo.TabIndex = 0;
            this.btnCancel.Location = new Point(248, 96);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(117, 27);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "閉じる(Esc)";
            this.AutoScaleDimensions = new SizeF(7f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new Size(369, 130);
            this.Controls.Add(this.lblMemo);
            this.Controls.Add(this.btnCancel);
            this.Font = new Font("ＭＳ ゴシック", 9.75f, FontStyle.Regular, GraphicsUnit.Point, 128);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FRM_DR21_002";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "発注更新履歴照会－メモ";
            this.ResumeLayout(false);
        }
    }
}
