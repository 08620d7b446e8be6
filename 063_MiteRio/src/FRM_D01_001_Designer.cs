/*
 * Builds the form's controls: key fields, header rows, a 56-column detail grid with hidden
 * editors, and totals.
 */
using System;
using System.Diagnostics;
using System.Resources;
using Microsoft.VisualBasic;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        #region Windows フォーム デザイナで生成されたコード 

        /// <summary>
        /// Layout stays suspended and controls stay in init mode until the matching ResumeLayout
        /// and EndInit calls at the end.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            FarPoint.Win.Spread.CellType.CheckBoxCellType checkBoxCellType1 = new FarPoint.Win.Spread.CellType.CheckBoxCellType();
            FarPoint.Win.Spread.CellType.CheckBoxCellType checkBoxCellType2 = new FarPoint.Win.Spread.CellType.CheckBoxCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType1 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType2 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType3 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType4 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType5 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType6 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType7 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.NumberCellType numberCellType1 = new FarPoint.Win.Spread.CellType.NumberCellType();
            FarPoint.Win.Spread.CellType.NumberCellType numberCellType2 = new FarPoint.Win.Spread.CellType.NumberCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType8 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.CheckBoxCellType checkBoxCellType3 = new FarPoint.Win.Spread.CellType.CheckBoxCellType();
            FarPoint.Win.Spread.CellType.CheckBoxCellType checkBoxCellType4 = new FarPoint.Win.Spread.CellType.CheckBoxCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType9 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType10 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType11 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType12 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType13 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType14 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.NumberCellType numberCellType3 = new FarPoint.Win.Spread.CellType.NumberCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType15 = new FarPoint.Win.Spread.CellType.TextCellType();
            FarPoint.Win.Spread.CellType.TextCellType textCellType16 = new FarPoint.Win.Spread.CellType.TextCellType();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(FRM_D01_001));
            this.Ani_ProgressRev1 = new MiteRio.Ani_ProgressRev();
            this.grpKey = new System.Windows.Forms.GroupBox();
            this.pnlKey = new System.Windows.Forms.Panel();
            this.lblJyuRelayFl = new System.Windows.Forms.Label();
            this.txtTokskNm2 = new MiteRio.Ctl_GcColorText(this.components);
            this.txtTokskNm1 = new MiteRio.Ctl_GcColorText(this.components);
            this.txtMitNo = new MiteRio.Ctl_GcColorText(this.components);
            this.DropDownButton2 = new GrapeCity.Win.Editors.DropDownButton();
            this.lblMitNo_Title = new System.Windows.Forms.Label();
            this.txtTokskCd = new MiteRio.Ctl_GcColorText(this.components);
            this.DropDownButton10 = new GrapeCity.Win.Editors.DropDownButton();
            this.lblZeiKbn = new System.Windows.Forms.Label();
            this.lblZeiKbn_Title = new System.Windows.Forms.Label();
            this.lblToksk_Title = new System.Windows.Forms.Label();
            this.grpHd = new System.Windows.Forms.GroupBox();
            this.pnlHd = new System.Windows.Forms.Panel();
            this.pnlHdLine_9 = new System.Windows.Forms.Panel();
            this.pnlHdLine_8 = new System.Windows.Forms.Panel();
            this.lblMemo = new System.Windows.Forms.Label();
            this.lblTekiyou_Title = new System.Windows.Forms.Label();
            this.btnMemo = new System.Windows.Forms.Button();
            this.txtTekiNm1 = new MiteRio.Ctl_GcColorText(this.components);
            this.txtTekiCd = new MiteRio.Ctl_GcColorText(this.components);
            this.DropDownButton5 = new GrapeCity.Win.Editors.DropDownButton();
            this.txtTekiNm2 = new MiteRio.Ctl_GcColorText(this.components);
            this.pnlHdLine_7 = new System.Windows.Forms.Panel();
            this.txtYukoKigenCd = new MiteRio.Ctl_GcColorText(this.components);
            this.DropDownButton11 = new GrapeCity.Win.Editors.DropDownButton();
            this.Label3 = new System.Windows.Forms.Label();
            this.txtYukoKigenNm = new MiteRio.Ctl_GcColorText(this.components);
            this.pnlHdLine_6 = new System.Windows.Forms.Panel();
            this.txtNounyuKigenCd = new MiteRio.Ctl_GcColorText(this.components);
            this.DropDownButton1 = new GrapeCity.Win.Editors.DropDownButton();
            this.txtShihaHouCd = new MiteRio.Ctl_GcColorText(this.components);
            this.DropDownButton13 = new GrapeCity.Win.Editors.DropDownButton();
            this.txtNounyuKigenNm = new MiteRio.Ctl_GcColorText(this.components);
            this.txtShihaHouNm = new MiteRio.Ctl_GcColorText(this.components);
            this.Label2 = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.pnlHdLine_5 = new System.Windows.Forms.Panel();
            this.txtKenmei = new MiteRio.Ctl_GcColorText(this.components);
            this.lblKenmei_Title = new System.Windows.Forms.Label();
            this.lblTikuNm = new System.Windows.Forms.Label();
            this.txtTikuCd = new MiteRio.Ctl_GcCdBox(this.components);
            this.lblTiku_Title = new System.Windows.Forms.Label();
            this.pnlHdLine_4 = new System.Windows.Forms.Panel();
            this.txtTelNo = new MiteRio.Ctl_GcColorText(this.components);
            this.lblTelNo_Title = new System.Windows.Forms.Label();
            this.txtPostNo = new MiteRio.Ctl_GcColorText(this.components);
            this.txtAdr2 = new MiteRio.Ctl_GcColorText(this.components);
            this.txtAdr1 = new MiteRio.Ctl_GcColorText(this.components);
            this.lblAdr_Title = new System.Windows.Forms.Label();
            this.pnlHdLine_3 = new System.Windows.Forms.Panel();
            this.txtNounyuNm2 = new MiteRio.Ctl_GcColorText(this.components);
            this.txtNounyuNm1 = new MiteRio.Ctl_GcColorText(this.components);
            this.txtNounyuCd = new MiteRio.Ctl_GcColorText(this.components);
            this.DropDownButton4 = new GrapeCity.Win.Editors.DropDownButton();
            this.lblNounyu_Title = new System.Windows.Forms.Label();
            this.pnlHdLine_2 = new System.Windows.Forms.Panel();
            this.lblGotantou_Sama = new System.Windows.Forms.Label();
            this.txtGotantou = new MiteRio.Ctl_GcColorText(this.components);
            this.lblGotantou_Title = new System.Windows.Forms.Label();
            this.lblJigyouRm = new System.Windows.Forms.Label();
            this.lblJigyou_Title = new System.Windows.Forms.Label();
            this.txtTanCd = new MiteRio.Ctl_GcColorText(this.components);
            this.DropDownButton3 = new GrapeCity.Win.Editors.DropDownButton();
            this.lblTanRm = new System.Windows.Forms.Label();
            this.lblTanto_Title = new System.Windows.Forms.Label();
            this.pnlHdLine_1 = new System.Windows.Forms.Panel();
            this.txtJyuKakudo = new MiteRio.Ctl_GcColorText(this.components);
            this.lblJyuKakudo_Title = new System.Windows.Forms.Label();
            this.pnlMitState = new System.Windows.Forms.Panel();
            this.radMitState_Kari = new MiteRio.Ctl_ColorRadio();
            this.radMitState_Sit = new MiteRio.Ctl_ColorRadio();
            this.radMitState_Mit = new MiteRio.Ctl_ColorRadio();
            this.lblMitState_Title = new System.Windows.Forms.Label();
            this.txtDenYmd = new MiteRio.Ctl_GcColorDate(this.components);
            this.lblJyuYmd_Title = new System.Windows.Forms.Label();
            this.pnlSetumei = new System.Windows.Forms.Panel();
            this.lblSetumei = new System.Windows.Forms.Label();
            this.grpBd = new System.Windows.Forms.GroupBox();
            this.pnlBd_Spd = new System.Windows.Forms.Panel();
            this.cboEditor_Kazei = new MiteRio.Ctl_GcColorCombo(this.components);
            this.txtEditorStr_Cd = new MiteRio.Ctl_GcColorText(this.components);
            this.DropDownButton6 = new GrapeCity.Win.Editors.DropDownButton();
            this.cboEditor_Tani = new MiteRio.Ctl_GcColorCombo(this.components);
            this.cboEditor_Hinsyu = new MiteRio.Ctl_GcColorCombo(this.components);
            this.cboEditor_Denku = new MiteRio.Ctl_GcColorCombo(this.components);
            this.txtEditorYmd = new MiteRio.Ctl_GcColorDate(this.components);
            this.txtEditorNum = new MiteRio.Ctl_GcColorNum(this.components);
            this.DropDownButton8 = new GrapeCity.Win.Editors.DropDownButton();
            this.txtEditorStr_Nm = new MiteRio.Ctl_GcColorText(this.components);
            this.DropDownButton7 = new GrapeCity.Win.Editors.DropDownButton();
            this.spd1 = new FarPoint.Win.Spread.FpSpread();
            this.spd1_Main = new FarPoint.Win.Spread.SheetView();
            this.pnlBd_Total = new System.Windows.Forms.Panel();
            this.txtZeiSum = new MiteRio.Ctl_GcColorNum(this.components);
            this.DropDownButton9 = new GrapeCity.Win.Editors.DropDownButton();
            this.lblGokeiKin = new System.Windows.Forms.Label();
            this.lblGokeiKin_Title = new System.Windows.Forms.Label();
            this.lblZeiSum_Title = new System.Windows.Forms.Label();
            this.lblInpKinSum = new System.Windows.Forms.Label();
            this.lblInpKinSum_Title = new System.Windows.Forms.Label();
            this.lblArariRitu = new System.Windows.Forms.Label();
            this.lblArariRitu_Title = new System.Windows.Forms.Label();
            this.lblArariGak = new System.Windows.Forms.Label();
            this.lblArariGak_Title = new System.Windows.Forms.Label();
            this.bgwKousin = new System.ComponentModel.BackgroundWorker();
            this.lblMode = new System.Windows.Forms.Label();
            this.mnuSpd = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuRowCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuRowIns = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuRowUp = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuRowDown = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuHint = new System.Windows.Forms.ToolStripMenuItem();
            this.bgwKick = new System.ComponentModel.BackgroundWorker();
            this.GcShortcut1 = new GrapeCity.Win.Editors.GcShortcut(this.components);
            this.pnlSokuden = new System.Windows.Forms.Panel();
            this.chkSokuden_Mit = new MiteRio.Ctl_ColorCheck();
            this.lblDenpyoInfo = new System.Windows.Forms.Label();
            this.pnlFoot.SuspendLayout();
            this.pnlTitle.SuspendLayout();
            this.pnl1.SuspendLayout();
            this.grpKey.SuspendLayout();
            this.pnlKey.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtTokskNm2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTokskNm1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtMitNo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTokskCd)).BeginInit();
            this.grpHd.SuspendLayout();
            this.pnlHd.SuspendLayout();
            this.pnlHdLine_8.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtTekiNm1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTekiCd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTekiNm2)).BeginInit();
            this.pnlHdLine_7.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtYukoKigenCd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtYukoKigenNm)).BeginInit();
            this.pnlHdLine_6.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtNounyuKigenCd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShihaHouCd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNounyuKigenNm)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShihaHouNm)).BeginInit();
            this.pnlHdLine_5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtKenmei)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTikuCd)).BeginInit();
            this.pnlHdLine_4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtTelNo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPostNo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAdr2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAdr1)).BeginInit();
            this.pnlHdLine_3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtNounyuNm2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNounyuNm1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNounyuCd)).BeginInit();
            this.pnlHdLine_2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtGotantou)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTanCd)).BeginInit();
            this.pnlHdLine_1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtJyuKakudo)).BeginInit();
            this.pnlMitState.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtDenYmd)).BeginInit();
            this.pnlSetumei.SuspendLayout();
            this.grpBd.SuspendLayout();
            this.pnlBd_Spd.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cboEditor_Kazei)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorStr_Cd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboEditor_Tani)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboEditor_Hinsyu)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboEditor_Denku)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorYmd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorNum)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorStr_Nm)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.spd1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.spd1_Main)).BeginInit();
            this.pnlBd_Total.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtZeiSum)).BeginInit();
            this.mnuSpd.SuspendLayout();
            this.pnlSokuden.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlFoot
            // 
            this.pnlFoot.Controls.Add(this.lblDenpyoInfo);
            this.pnlFoot.Size = new System.Drawing.Size(1284, 42);
            this.pnlFoot.TabIndex = 3;
            this.pnlFoot.Controls.SetChildIndex(this.lblF6, 0);
            this.pnlFoot.Controls.SetChildIndex(this.lblF7, 0);
            this.pnlFoot.Controls.SetChildIndex(this.lblF8, 0);
            this.pnlFoot.Controls.SetChildIndex(this.lblF9, 0);
            this.pnlFoot.Controls.SetChildIndex(this.lblF10, 0);
            this.pnlFoot.Controls.SetChildIndex(this.lblF11, 0);
            this.pnlFoot.Controls.SetChildIndex(this.lblF12, 0);
            this.pnlFoot.Controls.SetChildIndex(this.lblF5, 0);
            this.pnlFoot.Controls.SetChildIndex(this.btnF9, 0);
            this.pnlFoot.Controls.SetChildIndex(this.btnF10, 0);
            this.pnlFoot.Controls.SetChildIndex(this.btnF8, 0);
            this.pnlFoot.Controls.SetChildIndex(this.btnF11, 0);
            this.pnlFoot.Controls.SetChildIndex(this.btnF7, 0);
            this.pnlFoot.Controls.SetChildIndex(this.btnF12, 0);
            this.pnlFoot.Controls.SetChildIndex(this.btnF6, 0);
            this.pnlFoot.Controls.SetChildIndex(this.btnF5, 0);
            this.pnlFoot.Controls.SetChildIndex(this.lblDenpyoInfo, 0);
            // 
            // btnF5
            // 
            this.btnF5.Text = "更新";
            // 
            // btnF11
            // 
            this.btnF11.Text = "明細拡大";
            // 
            // btnF8
            // 
            this.btnF8.Text = "修正";
            // 
            // btnF10
            // 
            this.btnF10.Text = "複写";
            // 
            // pnlTitle
            // 
            this.pnlTitle.Controls.Add(this.lblMode);
            this.pnlTitle.Controls.Add(this.Ani_ProgressRev1);
            this.pnlTitle.Size = new System.Drawing.Size(1284, 34);
            this.pnlTitle.TabIndex = 0;
            this.pnlTitle.Controls.SetChildIndex(this.Ani_ProgressRev1, 0);
            this.pnlTitle.Controls.SetChildIndex(this.lblFrmTitle, 0);
            this.pnlTitle.Controls.SetChildIndex(this.lblMode, 0);
            // 
            // lblFrmTitle
            // 
            this.lblFrmTitle.TabIndex = 0;
            this.lblFrmTitle.Text = C_GAMEN_NAME;
            // 
            // pnl1
            // 
            this.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnl1.Controls.Add(this.grpBd);
            this.pnl1.Controls.Add(this.grpHd);
            this.pnl1.Controls.Add(this.grpKey);
            this.pnl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnl1.Location = new System.Drawing.Point(0, 34);
            this.pnl1.Size = new System.Drawing.Size(1284, 442);
            this.pnl1.TabIndex = 1;
            // 
            // Ani_ProgressRev1
            // 
            this.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent;
            this.Ani_ProgressRev1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.0F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Ani_ProgressRev1.Location = new System.Drawing.Point(442, 3);
            this.Ani_ProgressRev1.Name = "Ani_ProgressRev1";
            this.Ani_ProgressRev1.Size = new System.Drawing.Size(80, 10);
            this.Ani_ProgressRev1.StepInterval = 100;
            this.Ani_ProgressRev1.TabIndex = 1;
            this.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed;
            this.Ani_ProgressRev1.Visible = false;
            // 
            // grpKey
            // 
            this.grpKey.BackColor = System.Drawing.Color.Transparent;
            this.grpKey.Controls.Add(this.pnlKey);
            this.grpKey.Dock = System.Windows.Forms.DockStyle.Top;
            this.grpKey.Location = new System.Drawing.Point(0, 0);
            this.grpKey.Name = "grpKey";
            this.grpKey.Size = new System.Drawing.Size(1282, 64);
            this.grpKey.TabIndex = 1;
            this.grpKey.TabStop = false;
            this.grpKey.Text = "伝票指定";
            // 
            // pnlKey
            // 
            this.pnlKey.Controls.Add(this.lblJyuRelayFl);
            this.pnlKey.Controls.Add(this.txtTokskNm2);
            this.pnlKey.Controls.Add(this.txtTokskNm1);
            this.pnlKey.Controls.Add(this.txtMitNo);
            this.pnlKey.Controls.Add(this.lblMitNo_Title);
            this.pnlKey.Controls.Add(this.txtTokskCd);
            this.pnlKey.Controls.Add(this.lblZeiKbn);
            this.pnlKey.Controls.Add(this.lblZeiKbn_Title);
            this.pnlKey.Controls.Add(this.lblToksk_Title);
            this.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlKey.Location = new System.Drawing.Point(3, 16);
            this.pnlKey.Name = "pnlKey";
            this.pnlKey.Size = new System.Drawing.Size(1276, 45);
            this.pnlKey.TabIndex = 0;
            // 
            // lblJyuRelayFl
            // 
            this.lblJyuRelayFl.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(102)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.lblJyuRelayFl.ForeColor = System.Drawing.Color.Black;
            this.lblJyuRelayFl.Location = new System.Drawing.Point(227, 1);
            this.lblJyuRelayFl.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblJyuRelayFl.Name = "lblJyuRelayFl";
            this.lblJyuRelayFl.Size = new System.Drawing.Size(90, 19);
            this.lblJyuRelayFl.TabIndex = 11;
            this.lblJyuRelayFl.Text = "受注済み";
            this.lblJyuRelayFl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtTokskNm2
            // 
            this.txtTokskNm2.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtTokskNm2.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtTokskNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtTokskNm2.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtTokskNm2.DisabledForeColor = System.Drawing.Color.Black;
            this.txtTokskNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtTokskNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtTokskNm2.HighlightText = true;
            this.txtTokskNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtTokskNm2.Location = new System.Drawing.Point(523, 22);
            this.txtTokskNm2.MaxLength = 40;
            this.txtTokskNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtTokskNm2.Name = "txtTokskNm2";
            this.txtTokskNm2.Size = new System.Drawing.Size(290, 19);
            this.txtTokskNm2.TabIndex = 10;
            this.txtTokskNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
            // 
            // txtTokskNm1
            // 
            this.txtTokskNm1.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtTokskNm1.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtTokskNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtTokskNm1.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtTokskNm1.DisabledForeColor = System.Drawing.Color.Black;
            this.txtTokskNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtTokskNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtTokskNm1.HighlightText = true;
            this.txtTokskNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtTokskNm1.Location = new System.Drawing.Point(227, 22);
            this.txtTokskNm1.MaxLength = 40;
            this.txtTokskNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtTokskNm1.Name = "txtTokskNm1";
            this.txtTokskNm1.Size = new System.Drawing.Size(295, 19);
            this.txtTokskNm1.TabIndex = 9;
            this.txtTokskNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
            // 
            // txtMitNo
            // 
            this.txtMitNo.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtMitNo.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtMitNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtMitNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.txtMitNo.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtMitNo.DisabledForeColor = System.Drawing.Color.Black;
            this.txtMitNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtMitNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtMitNo.Format = "Aa9";
            this.txtMitNo.HighlightText = true;
            this.txtMitNo.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtMitNo.Location = new System.Drawing.Point(91, 1);
            this.txtMitNo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.txtMitNo.MaxLength = 9;
            this.txtMitNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtMitNo.Name = "txtMitNo";
            this.txtMitNo.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton2 });
            this.txtMitNo.Size = new System.Drawing.Size(101, 19);
            this.txtMitNo.TabIndex = 3;
            this.txtMitNo.Text = "XXXXQXXXX";

            this.DropDownButton2.Name = "DropDownButton2";
            // 
            // lblMitNo_Title
            // 
            this.lblMitNo_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblMitNo_Title.ForeColor = System.Drawing.Color.Black;
            this.lblMitNo_Title.Location = new System.Drawing.Point(0, 1);
            this.lblMitNo_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblMitNo_Title.Name = "lblMitNo_Title";
            this.lblMitNo_Title.Size = new System.Drawing.Size(90, 19);
            this.lblMitNo_Title.TabIndex = 2;
            this.lblMitNo_Title.Text = "見積No";
            this.lblMitNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtTokskCd
            // 
            this.txtTokskCd.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtTokskCd.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtTokskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtTokskCd.BackColor = System.Drawing.Color.White;
            this.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtTokskCd.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtTokskCd.DisabledForeColor = System.Drawing.Color.Black;
            this.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtTokskCd.ForeColor = System.Drawing.Color.Black;
            this.txtTokskCd.Format = "Aa9";
            this.txtTokskCd.HighlightText = true;
            this.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtTokskCd.Location = new System.Drawing.Point(91, 22);
            this.txtTokskCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.txtTokskCd.MaxLength = 14;
            this.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtTokskCd.Name = "txtTokskCd";
            this.txtTokskCd.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton10 });
            this.txtTokskCd.Size = new System.Drawing.Size(136, 19);
            this.txtTokskCd.TabIndex = 5;
            this.txtTokskCd.Text = "XXXXQXXXXQXXXX";

            this.DropDownButton10.Name = "DropDownButton10";
            // 
            // lblZeiKbn
            // 
            this.lblZeiKbn.ForeColor = System.Drawing.Color.Black;
            this.lblZeiKbn.Location = new System.Drawing.Point(613, 1);
            this.lblZeiKbn.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblZeiKbn.Name = "lblZeiKbn";
            this.lblZeiKbn.Size = new System.Drawing.Size(150, 19);
            this.lblZeiKbn.TabIndex = 8;
            this.lblZeiKbn.Text = "ＫＫＫ－ＫＫＫ－ＫＫ";
            this.lblZeiKbn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblZeiKbn_Title
            // 
            this.lblZeiKbn_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblZeiKbn_Title.ForeColor = System.Drawing.Color.Black;
            this.lblZeiKbn_Title.Location = new System.Drawing.Point(523, 1);
            this.lblZeiKbn_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblZeiKbn_Title.Name = "lblZeiKbn_Title";
            this.lblZeiKbn_Title.Size = new System.Drawing.Size(90, 19);
            this.lblZeiKbn_Title.TabIndex = 7;
            this.lblZeiKbn_Title.Text = "税区分等";
            this.lblZeiKbn_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblToksk_Title
            // 
            this.lblToksk_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblToksk_Title.ForeColor = System.Drawing.Color.Black;
            this.lblToksk_Title.Location = new System.Drawing.Point(0, 22);
            this.lblToksk_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblToksk_Title.Name = "lblToksk_Title";
            this.lblToksk_Title.Size = new System.Drawing.Size(90, 19);
            this.lblToksk_Title.TabIndex = 4;
            this.lblToksk_Title.Text = "得意先";
            this.lblToksk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // grpHd
            // 
            this.grpHd.BackColor = System.Drawing.Color.Transparent;
            this.grpHd.Controls.Add(this.pnlHd);
            this.grpHd.Dock = System.Windows.Forms.DockStyle.Top;
            this.grpHd.Location = new System.Drawing.Point(0, 64);
            this.grpHd.Name = "grpHd";
            this.grpHd.Size = new System.Drawing.Size(1282, 218);
            this.grpHd.TabIndex = 2;
            this.grpHd.TabStop = false;
            this.grpHd.Text = "基本情報";
            // 
            // pnlHd
            // 
            this.pnlHd.AutoScroll = true;
            this.pnlHd.Controls.Add(this.pnlHdLine_9);
            this.pnlHd.Controls.Add(this.pnlHdLine_8);
            this.pnlHd.Controls.Add(this.pnlHdLine_7);
            this.pnlHd.Controls.Add(this.pnlHdLine_6);
            this.pnlHd.Controls.Add(this.pnlHdLine_5);
            this.pnlHd.Controls.Add(this.pnlHdLine_4);
            this.pnlHd.Controls.Add(this.pnlHdLine_3);
            this.pnlHd.Controls.Add(this.pnlHdLine_2);
            this.pnlHd.Controls.Add(this.pnlHdLine_1);
            this.pnlHd.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlHd.Location = new System.Drawing.Point(3, 16);
            this.pnlHd.Name = "pnlHd";
            this.pnlHd.Size = new System.Drawing.Size(1276, 199);
            this.pnlHd.TabIndex = 0;
            // 
            // pnlHdLine_9
            // 
            this.pnlHdLine_9.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlHdLine_9.Location = new System.Drawing.Point(0, 168);
            this.pnlHdLine_9.Name = "pnlHdLine_9";
            this.pnlHdLine_9.Size = new System.Drawing.Size(1276, 21);
            this.pnlHdLine_9.TabIndex = 9;
            // 
            // pnlHdLine_8
            // 
            this.pnlHdLine_8.Controls.Add(this.lblMemo);
            this.pnlHdLine_8.Controls.Add(this.lblTekiyou_Title);
            this.pnlHdLine_8.Controls.Add(this.btnMemo);
            this.pnlHdLine_8.Controls.Add(this.txtTekiNm1);
            this.pnlHdLine_8.Controls.Add(this.txtTekiCd);
            this.pnlHdLine_8.Controls.Add(this.txtTekiNm2);
            this.pnlHdLine_8.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlHdLine_8.Location = new System.Drawing.Point(0, 147);
            this.pnlHdLine_8.Name = "pnlHdLine_8";
            this.pnlHdLine_8.Size = new System.Drawing.Size(1276, 21);
            this.pnlHdLine_8.TabIndex = 8;
            // 
            // lblMemo
            // 
            this.lblMemo.AutoSize = true;
            this.lblMemo.ForeColor = System.Drawing.Color.Blue;
            this.lblMemo.Location = new System.Drawing.Point(623, 4);
            this.lblMemo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblMemo.Name = "lblMemo";
            this.lblMemo.Size = new System.Drawing.Size(77, 13);
            this.lblMemo.TabIndex = 15;
            this.lblMemo.Text = "ＫＫＫＫＱ";
            this.lblMemo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblTekiyou_Title
            // 
            this.lblTekiyou_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblTekiyou_Title.ForeColor = System.Drawing.Color.Black;
            this.lblTekiyou_Title.Location = new System.Drawing.Point(0, 1);
            this.lblTekiyou_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblTekiyou_Title.Name = "lblTekiyou_Title";
            this.lblTekiyou_Title.Size = new System.Drawing.Size(90, 19);
            this.lblTekiyou_Title.TabIndex = 0;
            this.lblTekiyou_Title.Text = "摘要";
            this.lblTekiyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnMemo
            // 
            this.btnMemo.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(153)))), ((int)(((byte)(153)))));
            this.btnMemo.ForeColor = System.Drawing.Color.White;
            this.btnMemo.Location = new System.Drawing.Point(526, 0);
            this.btnMemo.Name = "btnMemo";
            this.btnMemo.Size = new System.Drawing.Size(94, 21);
            this.btnMemo.TabIndex = 6;
            this.btnMemo.Text = "メモ 有";
            this.btnMemo.UseVisualStyleBackColor = false;
            // 
            // txtTekiNm1
            // 
            this.txtTekiNm1.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtTekiNm1.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtTekiNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtTekiNm1.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtTekiNm1.DisabledForeColor = System.Drawing.Color.Black;
            this.txtTekiNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtTekiNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtTekiNm1.HighlightText = true;
            this.txtTekiNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtTekiNm1.Location = new System.Drawing.Point(168, 1);
            this.txtTekiNm1.MaxLength = 20;
            this.txtTekiNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtTekiNm1.Name = "txtTekiNm1";
            this.txtTekiNm1.Size = new System.Drawing.Size(183, 19);
            this.txtTekiNm1.TabIndex = 2;
            this.txtTekiNm1.Text = "ＫＫＫＫＱＫＫＫＫＱ";
            // 
            // txtTekiCd
            // 
            this.txtTekiCd.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtTekiCd.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtTekiCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtTekiCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtTekiCd.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtTekiCd.DisabledForeColor = System.Drawing.Color.Black;
            this.txtTekiCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtTekiCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtTekiCd.Format = "Aa9";
            this.txtTekiCd.HighlightText = true;
            this.txtTekiCd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtTekiCd.Location = new System.Drawing.Point(91, 1);
            this.txtTekiCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.txtTekiCd.MaxLength = 7;
            this.txtTekiCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtTekiCd.Name = "txtTekiCd";
            this.txtTekiCd.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton5 });
            this.txtTekiCd.Size = new System.Drawing.Size(75, 19);
            this.txtTekiCd.TabIndex = 1;
            this.txtTekiCd.Text = "XXXXQXX";

            this.DropDownButton5.Name = "DropDownButton5";
            // 
            // txtTekiNm2
            // 
            this.txtTekiNm2.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtTekiNm2.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtTekiNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtTekiNm2.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtTekiNm2.DisabledForeColor = System.Drawing.Color.Black;
            this.txtTekiNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtTekiNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtTekiNm2.HighlightText = true;
            this.txtTekiNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtTekiNm2.Location = new System.Drawing.Point(355, 1);
            this.txtTekiNm2.MaxLength = 20;
            this.txtTekiNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtTekiNm2.Name = "txtTekiNm2";
            this.txtTekiNm2.Size = new System.Drawing.Size(167, 19);
            this.txtTekiNm2.TabIndex = 3;
            this.txtTekiNm2.Text = "ＫＫＫＫＱＫＫＫＫＱ";
            // 
            // pnlHdLine_7
            // 
            this.pnlHdLine_7.Controls.Add(this.txtYukoKigenCd);
            this.pnlHdLine_7.Controls.Add(this.Label3);
            this.pnlHdLine_7.Controls.Add(this.txtYukoKigenNm);
            this.pnlHdLine_7.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlHdLine_7.Location = new System.Drawing.Point(0, 126);
            this.pnlHdLine_7.Name = "pnlHdLine_7";
            this.pnlHdLine_7.Size = new System.Drawing.Size(1276, 21);
            this.pnlHdLine_7.TabIndex = 7;
            // 
            // txtYukoKigenCd
            // 
            this.txtYukoKigenCd.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtYukoKigenCd.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtYukoKigenCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtYukoKigenCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtYukoKigenCd.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtYukoKigenCd.DisabledForeColor = System.Drawing.Color.Black;
            this.txtYukoKigenCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtYukoKigenCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtYukoKigenCd.Format = "Aa9";
            this.txtYukoKigenCd.HighlightText = true;
            this.txtYukoKigenCd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtYukoKigenCd.Location = new System.Drawing.Point(91, 1);
            this.txtYukoKigenCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.txtYukoKigenCd.MaxLength = 3;
            this.txtYukoKigenCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtYukoKigenCd.Name = "txtYukoKigenCd";
            this.txtYukoKigenCd.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton11 });
            this.txtYukoKigenCd.Size = new System.Drawing.Size(75, 19);
            this.txtYukoKigenCd.TabIndex = 6;
            this.txtYukoKigenCd.Text = "XXX";

            this.DropDownButton11.Name = "DropDownButton11";
            // 
            // Label3
            // 
            this.Label3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.Label3.ForeColor = System.Drawing.Color.Black;
            this.Label3.Location = new System.Drawing.Point(0, 1);
            this.Label3.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(90, 19);
            this.Label3.TabIndex = 5;
            this.Label3.Text = "有効期限";
            this.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtYukoKigenNm
            // 
            this.txtYukoKigenNm.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtYukoKigenNm.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtYukoKigenNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtYukoKigenNm.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtYukoKigenNm.DisabledForeColor = System.Drawing.Color.Black;
            this.txtYukoKigenNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtYukoKigenNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtYukoKigenNm.HighlightText = true;
            this.txtYukoKigenNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtYukoKigenNm.Location = new System.Drawing.Point(168, 1);
            this.txtYukoKigenNm.MaxLength = 40;
            this.txtYukoKigenNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtYukoKigenNm.Name = "txtYukoKigenNm";
            this.txtYukoKigenNm.Size = new System.Drawing.Size(305, 19);
            this.txtYukoKigenNm.TabIndex = 7;
            this.txtYukoKigenNm.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ";
            // 
            // pnlHdLine_6
            // 
            this.pnlHdLine_6.Controls.Add(this.txtNounyuKigenCd);
            this.pnlHdLine_6.Controls.Add(this.txtShihaHouCd);
            this.pnlHdLine_6.Controls.Add(this.txtNounyuKigenNm);
            this.pnlHdLine_6.Controls.Add(this.txtShihaHouNm);
            this.pnlHdLine_6.Controls.Add(this.Label2);
            this.pnlHdLine_6.Controls.Add(this.Label1);
            this.pnlHdLine_6.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlHdLine_6.Location = new System.Drawing.Point(0, 105);
            this.pnlHdLine_6.Name = "pnlHdLine_6";
            this.pnlHdLine_6.Size = new System.Drawing.Size(1276, 21);
            this.pnlHdLine_6.TabIndex = 5;
            // 
            // txtNounyuKigenCd
            // 
            this.txtNounyuKigenCd.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtNounyuKigenCd.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtNounyuKigenCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtNounyuKigenCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtNounyuKigenCd.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtNounyuKigenCd.DisabledForeColor = System.Drawing.Color.Black;
            this.txtNounyuKigenCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtNounyuKigenCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtNounyuKigenCd.Format = "Aa9";
            this.txtNounyuKigenCd.HighlightText = true;
            this.txtNounyuKigenCd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtNounyuKigenCd.Location = new System.Drawing.Point(614, 1);
            this.txtNounyuKigenCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.txtNounyuKigenCd.MaxLength = 3;
            this.txtNounyuKigenCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtNounyuKigenCd.Name = "txtNounyuKigenCd";
            this.txtNounyuKigenCd.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton1 });
            this.txtNounyuKigenCd.Size = new System.Drawing.Size(75, 19);
            this.txtNounyuKigenCd.TabIndex = 2;
            this.txtNounyuKigenCd.Text = "XXX";

            this.DropDownButton1.Name = "DropDownButton1";
            // 
            // txtShihaHouCd
            // 
            this.txtShihaHouCd.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtShihaHouCd.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtShihaHouCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtShihaHouCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtShihaHouCd.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtShihaHouCd.DisabledForeColor = System.Drawing.Color.Black;
            this.txtShihaHouCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtShihaHouCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtShihaHouCd.Format = "Aa9";
            this.txtShihaHouCd.HighlightText = true;
            this.txtShihaHouCd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtShihaHouCd.Location = new System.Drawing.Point(91, 1);
            this.txtShihaHouCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.txtShihaHouCd.MaxLength = 3;
            this.txtShihaHouCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtShihaHouCd.Name = "txtShihaHouCd";
            this.txtShihaHouCd.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton13 });
            this.txtShihaHouCd.Size = new System.Drawing.Size(75, 19);
            this.txtShihaHouCd.TabIndex = 0;
            this.txtShihaHouCd.Text = "XXX";

            this.DropDownButton13.Name = "DropDownButton13";
            // 
            // txtNounyuKigenNm
            // 
            this.txtNounyuKigenNm.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtNounyuKigenNm.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtNounyuKigenNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtNounyuKigenNm.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtNounyuKigenNm.DisabledForeColor = System.Drawing.Color.Black;
            this.txtNounyuKigenNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtNounyuKigenNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtNounyuKigenNm.HighlightText = true;
            this.txtNounyuKigenNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtNounyuKigenNm.Location = new System.Drawing.Point(691, 1);
            this.txtNounyuKigenNm.MaxLength = 40;
            this.txtNounyuKigenNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtNounyuKigenNm.Name = "txtNounyuKigenNm";
            this.txtNounyuKigenNm.Size = new System.Drawing.Size(305, 19);
            this.txtNounyuKigenNm.TabIndex = 3;
            this.txtNounyuKigenNm.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ";
            // 
            // txtShihaHouNm
            // 
            this.txtShihaHouNm.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtShihaHouNm.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtShihaHouNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtShihaHouNm.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtShihaHouNm.DisabledForeColor = System.Drawing.Color.Black;
            this.txtShihaHouNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtShihaHouNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtShihaHouNm.HighlightText = true;
            this.txtShihaHouNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtShihaHouNm.Location = new System.Drawing.Point(168, 1);
            this.txtShihaHouNm.MaxLength = 40;
            this.txtShihaHouNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtShihaHouNm.Name = "txtShihaHouNm";
            this.txtShihaHouNm.Size = new System.Drawing.Size(305, 19);
            this.txtShihaHouNm.TabIndex = 1;
            this.txtShihaHouNm.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ";
            // 
            // Label2
            // 
            this.Label2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.Label2.ForeColor = System.Drawing.Color.Black;
            this.Label2.Location = new System.Drawing.Point(523, 1);
            this.Label2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(90, 19);
            this.Label2.TabIndex = 5;
            this.Label2.Text = "納入期限";
            this.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Label1
            // 
            this.Label1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.Label1.ForeColor = System.Drawing.Color.Black;
            this.Label1.Location = new System.Drawing.Point(0, 1);
            this.Label1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(90, 19);
            this.Label1.TabIndex = 1;
            this.Label1.Text = "支払条件";
            this.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlHdLine_5
            // 
            this.pnlHdLine_5.Controls.Add(this.txtKenmei);
            this.pnlHdLine_5.Controls.Add(this.lblKenmei_Title);
            this.pnlHdLine_5.Controls.Add(this.lblTikuNm);
            this.pnlHdLine_5.Controls.Add(this.txtTikuCd);
            this.pnlHdLine_5.Controls.Add(this.lblTiku_Title);
            this.pnlHdLine_5.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlHdLine_5.Location = new System.Drawing.Point(0, 84);
            this.pnlHdLine_5.Name = "pnlHdLine_5";
            this.pnlHdLine_5.Size = new System.Drawing.Size(1276, 21);
            this.pnlHdLine_5.TabIndex = 4;
            // 
            // txtKenmei
            // 
            this.txtKenmei.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtKenmei.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtKenmei.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtKenmei.DisabledForeColor = System.Drawing.Color.Black;
            this.txtKenmei.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtKenmei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtKenmei.HighlightText = true;
            this.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtKenmei.Location = new System.Drawing.Point(91, 1);
            this.txtKenmei.MaxLength = 40;
            this.txtKenmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtKenmei.Name = "txtKenmei";
            this.txtKenmei.Size = new System.Drawing.Size(290, 19);
            this.txtKenmei.TabIndex = 0;
            this.txtKenmei.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
            // 
            // lblKenmei_Title
            // 
            this.lblKenmei_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblKenmei_Title.ForeColor = System.Drawing.Color.Black;
            this.lblKenmei_Title.Location = new System.Drawing.Point(0, 1);
            this.lblKenmei_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblKenmei_Title.Name = "lblKenmei_Title";
            this.lblKenmei_Title.Size = new System.Drawing.Size(90, 19);
            this.lblKenmei_Title.TabIndex = 5;
            this.lblKenmei_Title.Text = "件名";
            this.lblKenmei_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblTikuNm
            // 
            this.lblTikuNm.ForeColor = System.Drawing.Color.Black;
            this.lblTikuNm.Location = new System.Drawing.Point(693, 1);
            this.lblTikuNm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblTikuNm.Name = "lblTikuNm";
            this.lblTikuNm.Size = new System.Drawing.Size(80, 19);
            this.lblTikuNm.TabIndex = 2;
            this.lblTikuNm.Text = "ＫＫＫＫＱ";
            this.lblTikuNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtTikuCd
            // 
            this.txtTikuCd.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtTikuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtTikuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtTikuCd.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtTikuCd.DisabledForeColor = System.Drawing.Color.Black;
            this.txtTikuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtTikuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtTikuCd.Format = "Aa9#";
            this.txtTikuCd.HighlightText = true;
            this.txtTikuCd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtTikuCd.Location = new System.Drawing.Point(613, 1);
            this.txtTikuCd.MaxLength = 4;
            this.txtTikuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtTikuCd.Name = "txtTikuCd";
            this.txtTikuCd.orgInvalidCdClear = true;
            this.txtTikuCd.orgLabelNm1 = null;
            this.txtTikuCd.orgLabelNm2 = null;
            this.txtTikuCd.orgLabelRm = this.lblTikuNm;
            this.txtTikuCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All;
            this.txtTikuCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All;
            this.txtTikuCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All;
            this.txtTikuCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All;
            this.txtTikuCd.orgNeedKeyDownSansyo = true;
            this.txtTikuCd.orgNeedValidCheck = true;
            this.txtTikuCd.orgNeedZaikoYou = false;
            this.txtTikuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn;
            this.txtTikuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tiku;
            this.txtTikuCd.Size = new System.Drawing.Size(75, 19);
            this.txtTikuCd.TabIndex = 1;
            this.txtTikuCd.Text = "XXXX";
            // 
            // lblTiku_Title
            // 
            this.lblTiku_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblTiku_Title.ForeColor = System.Drawing.Color.Black;
            this.lblTiku_Title.Location = new System.Drawing.Point(523, 1);
            this.lblTiku_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblTiku_Title.Name = "lblTiku_Title";
            this.lblTiku_Title.Size = new System.Drawing.Size(90, 19);
            this.lblTiku_Title.TabIndex = 0;
            this.lblTiku_Title.Text = "地区";
            this.lblTiku_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlHdLine_4
            // 
            this.pnlHdLine_4.Controls.Add(this.txtTelNo);
            this.pnlHdLine_4.Controls.Add(this.lblTelNo_Title);
            this.pnlHdLine_4.Controls.Add(this.txtPostNo);
            this.pnlHdLine_4.Controls.Add(this.txtAdr2);
            this.pnlHdLine_4.Controls.Add(this.txtAdr1);
            this.pnlHdLine_4.Controls.Add(this.lblAdr_Title);
            this.pnlHdLine_4.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlHdLine_4.Location = new System.Drawing.Point(0, 63);
            this.pnlHdLine_4.Name = "pnlHdLine_4";
            this.pnlHdLine_4.Size = new System.Drawing.Size(1276, 21);
            this.pnlHdLine_4.TabIndex = 3;
            // 
            // txtTelNo
            // 
            this.txtTelNo.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtTelNo.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtTelNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtTelNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtTelNo.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtTelNo.DisabledForeColor = System.Drawing.Color.Black;
            this.txtTelNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtTelNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtTelNo.HighlightText = true;
            this.txtTelNo.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.txtTelNo.Location = new System.Drawing.Point(880, 1);
            this.txtTelNo.MaxLength = 15;
            this.txtTelNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtTelNo.Name = "txtTelNo";
            this.txtTelNo.Size = new System.Drawing.Size(115, 19);
            this.txtTelNo.TabIndex = 5;
            this.txtTelNo.Text = "XXXXQXXXXQXXXXQ";
            // 
            // lblTelNo_Title
            // 
            this.lblTelNo_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblTelNo_Title.ForeColor = System.Drawing.Color.Black;
            this.lblTelNo_Title.Location = new System.Drawing.Point(789, 1);
            this.lblTelNo_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblTelNo_Title.Name = "lblTelNo_Title";
            this.lblTelNo_Title.Size = new System.Drawing.Size(90, 19);
            this.lblTelNo_Title.TabIndex = 4;
            this.lblTelNo_Title.Text = "TEL";
            this.lblTelNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtPostNo
            // 
            this.txtPostNo.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtPostNo.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtPostNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtPostNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtPostNo.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtPostNo.DisabledForeColor = System.Drawing.Color.Black;
            this.txtPostNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtPostNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtPostNo.HighlightText = true;
            this.txtPostNo.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.txtPostNo.Location = new System.Drawing.Point(91, 1);
            this.txtPostNo.MaxLength = 8;
            this.txtPostNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtPostNo.Name = "txtPostNo";
            this.txtPostNo.Size = new System.Drawing.Size(101, 19);
            this.txtPostNo.TabIndex = 1;
            this.txtPostNo.Text = "XXXXQXXX";
            // 
            // txtAdr2
            // 
            this.txtAdr2.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtAdr2.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtAdr2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtAdr2.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtAdr2.DisabledForeColor = System.Drawing.Color.Black;
            this.txtAdr2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtAdr2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtAdr2.HighlightText = true;
            this.txtAdr2.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtAdr2.Location = new System.Drawing.Point(523, 1);
            this.txtAdr2.MaxLength = 40;
            this.txtAdr2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtAdr2.Name = "txtAdr2";
            this.txtAdr2.Size = new System.Drawing.Size(265, 19);
            this.txtAdr2.TabIndex = 3;
            this.txtAdr2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
            // 
            // txtAdr1
            // 
            this.txtAdr1.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtAdr1.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtAdr1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtAdr1.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtAdr1.DisabledForeColor = System.Drawing.Color.Black;
            this.txtAdr1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtAdr1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtAdr1.HighlightText = true;
            this.txtAdr1.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtAdr1.Location = new System.Drawing.Point(194, 1);
            this.txtAdr1.MaxLength = 40;
            this.txtAdr1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtAdr1.Name = "txtAdr1";
            this.txtAdr1.Size = new System.Drawing.Size(326, 19);
            this.txtAdr1.TabIndex = 2;
            this.txtAdr1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
            // 
            // lblAdr_Title
            // 
            this.lblAdr_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblAdr_Title.ForeColor = System.Drawing.Color.Black;
            this.lblAdr_Title.Location = new System.Drawing.Point(0, 1);
            this.lblAdr_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblAdr_Title.Name = "lblAdr_Title";
            this.lblAdr_Title.Size = new System.Drawing.Size(90, 19);
            this.lblAdr_Title.TabIndex = 0;
            this.lblAdr_Title.Text = "住所";
            this.lblAdr_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlHdLine_3
            // 
            this.pnlHdLine_3.Controls.Add(this.txtNounyuNm2);
            this.pnlHdLine_3.Controls.Add(this.txtNounyuNm1);
            this.pnlHdLine_3.Controls.Add(this.txtNounyuCd);
            this.pnlHdLine_3.Controls.Add(this.lblNounyu_Title);
            this.pnlHdLine_3.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlHdLine_3.Location = new System.Drawing.Point(0, 42);
            this.pnlHdLine_3.Name = "pnlHdLine_3";
            this.pnlHdLine_3.Size = new System.Drawing.Size(1276, 21);
            this.pnlHdLine_3.TabIndex = 2;
            // 
            // txtNounyuNm2
            // 
            this.txtNounyuNm2.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtNounyuNm2.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtNounyuNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtNounyuNm2.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtNounyuNm2.DisabledForeColor = System.Drawing.Color.Black;
            this.txtNounyuNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtNounyuNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtNounyuNm2.HighlightText = true;
            this.txtNounyuNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtNounyuNm2.Location = new System.Drawing.Point(523, 1);
            this.txtNounyuNm2.MaxLength = 40;
            this.txtNounyuNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtNounyuNm2.Name = "txtNounyuNm2";
            this.txtNounyuNm2.Size = new System.Drawing.Size(265, 19);
            this.txtNounyuNm2.TabIndex = 3;
            this.txtNounyuNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
            // 
            // txtNounyuNm1
            // 
            this.txtNounyuNm1.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtNounyuNm1.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtNounyuNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtNounyuNm1.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtNounyuNm1.DisabledForeColor = System.Drawing.Color.Black;
            this.txtNounyuNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtNounyuNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtNounyuNm1.HighlightText = true;
            this.txtNounyuNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtNounyuNm1.Location = new System.Drawing.Point(194, 1);
            this.txtNounyuNm1.MaxLength = 40;
            this.txtNounyuNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtNounyuNm1.Name = "txtNounyuNm1";
            this.txtNounyuNm1.Size = new System.Drawing.Size(326, 19);
            this.txtNounyuNm1.TabIndex = 2;
            this.txtNounyuNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
            // 
            // txtNounyuCd
            // 
            this.txtNounyuCd.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtNounyuCd.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtNounyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtNounyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtNounyuCd.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtNounyuCd.DisabledForeColor = System.Drawing.Color.Black;
            this.txtNounyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtNounyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtNounyuCd.Format = "Aa9";
            this.txtNounyuCd.HighlightText = true;
            this.txtNounyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtNounyuCd.Location = new System.Drawing.Point(91, 1);
            this.txtNounyuCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.txtNounyuCd.MaxLength = 14;
            this.txtNounyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtNounyuCd.Name = "txtNounyuCd";
            this.txtNounyuCd.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton4 });
            this.txtNounyuCd.Size = new System.Drawing.Size(101, 19);
            this.txtNounyuCd.TabIndex = 1;
            this.txtNounyuCd.Text = "XXXXQXXXXQXXXX";

            this.DropDownButton4.Name = "DropDownButton4";
            // 
            // lblNounyu_Title
            // 
            this.lblNounyu_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblNounyu_Title.ForeColor = System.Drawing.Color.Black;
            this.lblNounyu_Title.Location = new System.Drawing.Point(0, 1);
            this.lblNounyu_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblNounyu_Title.Name = "lblNounyu_Title";
            this.lblNounyu_Title.Size = new System.Drawing.Size(90, 19);
            this.lblNounyu_Title.TabIndex = 0;
            this.lblNounyu_Title.Text = "納入先";
            this.lblNounyu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlHdLine_2
            // 
            this.pnlHdLine_2.Controls.Add(this.lblGotantou_Sama);
            this.pnlHdLine_2.Controls.Add(this.txtGotantou);
            this.pnlHdLine_2.Controls.Add(this.lblGotantou_Title);
            this.pnlHdLine_2.Controls.Add(this.lblJigyouRm);
            this.pnlHdLine_2.Controls.Add(this.lblJigyou_Title);
            this.pnlHdLine_2.Controls.Add(this.txtTanCd);
            this.pnlHdLine_2.Controls.Add(this.lblTanRm);
            this.pnlHdLine_2.Controls.Add(this.lblTanto_Title);
            this.pnlHdLine_2.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlHdLine_2.Location = new System.Drawing.Point(0, 21);
            this.pnlHdLine_2.Name = "pnlHdLine_2";
            this.pnlHdLine_2.Size = new System.Drawing.Size(1276, 21);
            this.pnlHdLine_2.TabIndex = 1;
            // 
            // lblGotantou_Sama
            // 
            this.lblGotantou_Sama.BackColor = System.Drawing.Color.Transparent;
            this.lblGotantou_Sama.ForeColor = System.Drawing.Color.Black;
            this.lblGotantou_Sama.Location = new System.Drawing.Point(793, 1);
            this.lblGotantou_Sama.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblGotantou_Sama.Name = "lblGotantou_Sama";
            this.lblGotantou_Sama.Size = new System.Drawing.Size(20, 19);
            this.lblGotantou_Sama.TabIndex = 7;
            this.lblGotantou_Sama.Text = "様";
            this.lblGotantou_Sama.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtGotantou
            // 
            this.txtGotantou.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtGotantou.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtGotantou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtGotantou.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtGotantou.DisabledForeColor = System.Drawing.Color.Black;
            this.txtGotantou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtGotantou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtGotantou.HighlightText = true;
            this.txtGotantou.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtGotantou.Location = new System.Drawing.Point(613, 1);
            this.txtGotantou.MaxLength = 20;
            this.txtGotantou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtGotantou.Name = "txtGotantou";
            this.txtGotantou.Size = new System.Drawing.Size(176, 19);
            this.txtGotantou.TabIndex = 6;
            this.txtGotantou.Text = "ＫＫＫＫＱＫＫＫＫＱ";
            // 
            // lblGotantou_Title
            // 
            this.lblGotantou_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblGotantou_Title.ForeColor = System.Drawing.Color.Black;
            this.lblGotantou_Title.Location = new System.Drawing.Point(523, 1);
            this.lblGotantou_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblGotantou_Title.Name = "lblGotantou_Title";
            this.lblGotantou_Title.Size = new System.Drawing.Size(90, 19);
            this.lblGotantou_Title.TabIndex = 5;
            this.lblGotantou_Title.Text = "ご担当者名";
            this.lblGotantou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblJigyouRm
            // 
            this.lblJigyouRm.ForeColor = System.Drawing.Color.Black;
            this.lblJigyouRm.Location = new System.Drawing.Point(318, 1);
            this.lblJigyouRm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblJigyouRm.Name = "lblJigyouRm";
            this.lblJigyouRm.Size = new System.Drawing.Size(80, 19);
            this.lblJigyouRm.TabIndex = 4;
            this.lblJigyouRm.Text = "ＫＫＫＫＱ";
            this.lblJigyouRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblJigyou_Title
            // 
            this.lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblJigyou_Title.ForeColor = System.Drawing.Color.Black;
            this.lblJigyou_Title.Location = new System.Drawing.Point(227, 1);
            this.lblJigyou_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblJigyou_Title.Name = "lblJigyou_Title";
            this.lblJigyou_Title.Size = new System.Drawing.Size(90, 19);
            this.lblJigyou_Title.TabIndex = 3;
            this.lblJigyou_Title.Text = "事業所";
            this.lblJigyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtTanCd
            // 
            this.txtTanCd.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtTanCd.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtTanCd.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtTanCd.DisabledForeColor = System.Drawing.Color.Black;
            this.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtTanCd.Format = "Aa9";
            this.txtTanCd.HighlightText = true;
            this.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtTanCd.Location = new System.Drawing.Point(91, 1);
            this.txtTanCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.txtTanCd.MaxLength = 4;
            this.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtTanCd.Name = "txtTanCd";
            this.txtTanCd.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton3 });
            this.txtTanCd.Size = new System.Drawing.Size(55, 19);
            this.txtTanCd.TabIndex = 1;
            this.txtTanCd.Text = "XXXX";

            this.DropDownButton3.Name = "DropDownButton3";
            // 
            // lblTanRm
            // 
            this.lblTanRm.ForeColor = System.Drawing.Color.Black;
            this.lblTanRm.Location = new System.Drawing.Point(147, 1);
            this.lblTanRm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblTanRm.Name = "lblTanRm";
            this.lblTanRm.Size = new System.Drawing.Size(80, 19);
            this.lblTanRm.TabIndex = 2;
            this.lblTanRm.Text = "ＫＫＫＫＱ";
            this.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblTanto_Title
            // 
            this.lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblTanto_Title.ForeColor = System.Drawing.Color.Black;
            this.lblTanto_Title.Location = new System.Drawing.Point(0, 1);
            this.lblTanto_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblTanto_Title.Name = "lblTanto_Title";
            this.lblTanto_Title.Size = new System.Drawing.Size(90, 19);
            this.lblTanto_Title.TabIndex = 0;
            this.lblTanto_Title.Text = "担当者";
            this.lblTanto_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlHdLine_1
            // 
            this.pnlHdLine_1.Controls.Add(this.txtJyuKakudo);
            this.pnlHdLine_1.Controls.Add(this.lblJyuKakudo_Title);
            this.pnlHdLine_1.Controls.Add(this.pnlMitState);
            this.pnlHdLine_1.Controls.Add(this.lblMitState_Title);
            this.pnlHdLine_1.Controls.Add(this.txtDenYmd);
            this.pnlHdLine_1.Controls.Add(this.lblJyuYmd_Title);
            this.pnlHdLine_1.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlHdLine_1.Location = new System.Drawing.Point(0, 0);
            this.pnlHdLine_1.Name = "pnlHdLine_1";
            this.pnlHdLine_1.Size = new System.Drawing.Size(1276, 21);
            this.pnlHdLine_1.TabIndex = 0;
            // 
            // txtJyuKakudo
            // 
            this.txtJyuKakudo.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtJyuKakudo.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtJyuKakudo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtJyuKakudo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.txtJyuKakudo.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtJyuKakudo.DisabledForeColor = System.Drawing.Color.Black;
            this.txtJyuKakudo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtJyuKakudo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtJyuKakudo.HighlightText = true;
            this.txtJyuKakudo.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.txtJyuKakudo.Location = new System.Drawing.Point(613, 1);
            this.txtJyuKakudo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.txtJyuKakudo.MaxLength = 9;
            this.txtJyuKakudo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtJyuKakudo.Name = "txtJyuKakudo";
            this.txtJyuKakudo.Size = new System.Drawing.Size(75, 19);
            this.txtJyuKakudo.TabIndex = 10;
            this.txtJyuKakudo.Text = "XXXXQXXXX";
            // 
            // lblJyuKakudo_Title
            // 
            this.lblJyuKakudo_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblJyuKakudo_Title.ForeColor = System.Drawing.Color.Black;
            this.lblJyuKakudo_Title.Location = new System.Drawing.Point(523, 1);
            this.lblJyuKakudo_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblJyuKakudo_Title.Name = "lblJyuKakudo_Title";
            this.lblJyuKakudo_Title.Size = new System.Drawing.Size(90, 19);
            this.lblJyuKakudo_Title.TabIndex = 9;
            this.lblJyuKakudo_Title.Text = "受注確度";
            this.lblJyuKakudo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlMitState
            // 
            this.pnlMitState.BackColor = System.Drawing.Color.Transparent;
            this.pnlMitState.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlMitState.Controls.Add(this.radMitState_Kari);
            this.pnlMitState.Controls.Add(this.radMitState_Sit);
            this.pnlMitState.Controls.Add(this.radMitState_Mit);
            this.pnlMitState.Location = new System.Drawing.Point(318, 1);
            this.pnlMitState.Name = "pnlMitState";
            this.pnlMitState.Size = new System.Drawing.Size(204, 19);
            this.pnlMitState.TabIndex = 8;
            // 
            // radMitState_Kari
            // 
            this.radMitState_Kari.AutoSize = true;
            this.radMitState_Kari.Location = new System.Drawing.Point(4, 0);
            this.radMitState_Kari.Name = "radMitState_Kari";
            this.radMitState_Kari.Size = new System.Drawing.Size(67, 17);
            this.radMitState_Kari.TabIndex = 0;
            this.radMitState_Kari.Text = "仮見積";
            this.radMitState_Kari.UseVisualStyleBackColor = true;
            // 
            // radMitState_Sit
            // 
            this.radMitState_Sit.AutoSize = true;
            this.radMitState_Sit.Location = new System.Drawing.Point(139, 0);
            this.radMitState_Sit.Name = "radMitState_Sit";
            this.radMitState_Sit.Size = new System.Drawing.Size(53, 17);
            this.radMitState_Sit.TabIndex = 2;
            this.radMitState_Sit.Text = "失注";
            this.radMitState_Sit.UseVisualStyleBackColor = true;
            // 
            // radMitState_Mit
            // 
            this.radMitState_Mit.AutoSize = true;
            this.radMitState_Mit.Checked = true;
            this.radMitState_Mit.Location = new System.Drawing.Point(77, 0);
            this.radMitState_Mit.Name = "radMitState_Mit";
            this.radMitState_Mit.Size = new System.Drawing.Size(53, 17);
            this.radMitState_Mit.TabIndex = 1;
            this.radMitState_Mit.TabStop = true;
            this.radMitState_Mit.Text = "見積";
            this.radMitState_Mit.UseVisualStyleBackColor = true;
            // 
            // lblMitState_Title
            // 
            this.lblMitState_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblMitState_Title.ForeColor = System.Drawing.Color.Black;
            this.lblMitState_Title.Location = new System.Drawing.Point(227, 1);
            this.lblMitState_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblMitState_Title.Name = "lblMitState_Title";
            this.lblMitState_Title.Size = new System.Drawing.Size(90, 19);
            this.lblMitState_Title.TabIndex = 7;
            this.lblMitState_Title.Text = "状況";
            this.lblMitState_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtDenYmd
            // 
            this.txtDenYmd.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtDenYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtDenYmd.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtDenYmd.DisabledForeColor = System.Drawing.Color.Black;
            this.txtDenYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtDenYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All;
            this.txtDenYmd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtDenYmd.Location = new System.Drawing.Point(91, 1);
            this.txtDenYmd.Name = "txtDenYmd";
            this.txtDenYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.AutoCorrect;
            this.txtDenYmd.orgMaxValue = "9999/12/31";
            this.txtDenYmd.orgMinValue = "0001/01/01";
            this.txtDenYmd.PromptChar = ' ';
            this.txtDenYmd.Size = new System.Drawing.Size(120, 19);
            this.txtDenYmd.TabIndex = 6;
            this.txtDenYmd.Value = new System.DateTime(2010, 6, 11, 12, 0, 0, 0);
            // 
            // lblJyuYmd_Title
            // 
            this.lblJyuYmd_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblJyuYmd_Title.ForeColor = System.Drawing.Color.Black;
            this.lblJyuYmd_Title.Location = new System.Drawing.Point(0, 1);
            this.lblJyuYmd_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblJyuYmd_Title.Name = "lblJyuYmd_Title";
            this.lblJyuYmd_Title.Size = new System.Drawing.Size(90, 19);
            this.lblJyuYmd_Title.TabIndex = 5;
            this.lblJyuYmd_Title.Text = "見積日";
            this.lblJyuYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlSetumei
            // 
            this.pnlSetumei.BackColor = System.Drawing.Color.Transparent;
            this.pnlSetumei.Controls.Add(this.lblSetumei);
            this.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlSetumei.Location = new System.Drawing.Point(0, 476);
            this.pnlSetumei.Name = "pnlSetumei";
            this.pnlSetumei.Size = new System.Drawing.Size(1284, 27);
            this.pnlSetumei.TabIndex = 2;
            // 
            // lblSetumei
            // 
            this.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblSetumei.Location = new System.Drawing.Point(0, 0);
            this.lblSetumei.Name = "lblSetumei";
            this.lblSetumei.Size = new System.Drawing.Size(1284, 27);
            this.lblSetumei.TabIndex = 22;
            this.lblSetumei.Text = "項目説明文";
            this.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // grpBd
            // 
            this.grpBd.BackColor = System.Drawing.Color.Transparent;
            this.grpBd.Controls.Add(this.pnlBd_Spd);
            this.grpBd.Controls.Add(this.pnlBd_Total);
            this.grpBd.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpBd.Location = new System.Drawing.Point(0, 282);
            this.grpBd.Name = "grpBd";
            this.grpBd.Size = new System.Drawing.Size(1282, 158);
            this.grpBd.TabIndex = 3;
            this.grpBd.TabStop = false;
            this.grpBd.Text = "明細情報";
            // 
            // pnlBd_Spd
            // 
            this.pnlBd_Spd.Controls.Add(this.cboEditor_Kazei);
            this.pnlBd_Spd.Controls.Add(this.txtEditorStr_Cd);
            this.pnlBd_Spd.Controls.Add(this.cboEditor_Tani);
            this.pnlBd_Spd.Controls.Add(this.cboEditor_Hinsyu);
            this.pnlBd_Spd.Controls.Add(this.cboEditor_Denku);
            this.pnlBd_Spd.Controls.Add(this.txtEditorYmd);
            this.pnlBd_Spd.Controls.Add(this.txtEditorNum);
            this.pnlBd_Spd.Controls.Add(this.txtEditorStr_Nm);
            this.pnlBd_Spd.Controls.Add(this.spd1);
            this.pnlBd_Spd.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlBd_Spd.Location = new System.Drawing.Point(3, 16);
            this.pnlBd_Spd.Name = "pnlBd_Spd";
            this.pnlBd_Spd.Size = new System.Drawing.Size(1276, 99);
            this.pnlBd_Spd.TabIndex = 0;
            // 
            // cboEditor_Kazei
            // 
            this.cboEditor_Kazei.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.cboEditor_Kazei.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.cboEditor_Kazei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.cboEditor_Kazei.DisabledBackColor = System.Drawing.Color.PaleGreen;
            this.cboEditor_Kazei.DisabledForeColor = System.Drawing.Color.Black;
            this.cboEditor_Kazei.DropDown.AllowResize = false;
            this.cboEditor_Kazei.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboEditor_Kazei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.cboEditor_Kazei.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.cboEditor_Kazei.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen;
            this.cboEditor_Kazei.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black;
            this.cboEditor_Kazei.ListHeaderPane.Visible = false;
            this.cboEditor_Kazei.Location = new System.Drawing.Point(785, 98);
            this.cboEditor_Kazei.Name = "cboEditor_Kazei";
            this.cboEditor_Kazei.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
            this.cboEditor_Kazei.Size = new System.Drawing.Size(58, 19);
            this.cboEditor_Kazei.Spin.AllowSpin = false;
            this.cboEditor_Kazei.Spin.SpinOnKeys = false;
            this.cboEditor_Kazei.Spin.Wrap = false;
            this.cboEditor_Kazei.TabIndex = 10;
            this.cboEditor_Kazei.Visible = false;
            // 
            // txtEditorStr_Cd
            // 
            this.txtEditorStr_Cd.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtEditorStr_Cd.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtEditorStr_Cd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtEditorStr_Cd.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtEditorStr_Cd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtEditorStr_Cd.DisabledBackColor = System.Drawing.Color.White;
            this.txtEditorStr_Cd.DisabledForeColor = System.Drawing.Color.Black;
            this.txtEditorStr_Cd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtEditorStr_Cd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtEditorStr_Cd.Format = "Aa9";
            this.txtEditorStr_Cd.HighlightText = true;
            this.txtEditorStr_Cd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtEditorStr_Cd.Location = new System.Drawing.Point(134, 82);
            this.txtEditorStr_Cd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtEditorStr_Cd.Name = "txtEditorStr_Cd";
            this.txtEditorStr_Cd.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton6 });
            this.txtEditorStr_Cd.Size = new System.Drawing.Size(169, 19);
            this.txtEditorStr_Cd.TabIndex = 1;
            this.txtEditorStr_Cd.Text = "XXXXQ";
            this.txtEditorStr_Cd.Visible = false;

            this.DropDownButton6.Name = "DropDownButton6";
            // 
            // cboEditor_Tani
            // 
            this.cboEditor_Tani.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.cboEditor_Tani.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.cboEditor_Tani.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.cboEditor_Tani.DisabledBackColor = System.Drawing.Color.PaleGreen;
            this.cboEditor_Tani.DisabledForeColor = System.Drawing.Color.Black;
            this.cboEditor_Tani.DropDown.AllowResize = false;
            this.cboEditor_Tani.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.cboEditor_Tani.HighlightText = true;
            this.cboEditor_Tani.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.cboEditor_Tani.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen;
            this.cboEditor_Tani.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black;
            this.cboEditor_Tani.ListHeaderPane.Visible = false;
            this.cboEditor_Tani.Location = new System.Drawing.Point(715, 107);
            this.cboEditor_Tani.Name = "cboEditor_Tani";
            this.cboEditor_Tani.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
            this.cboEditor_Tani.Size = new System.Drawing.Size(50, 19);
            this.cboEditor_Tani.Spin.AllowSpin = false;
            this.cboEditor_Tani.Spin.SpinOnKeys = false;
            this.cboEditor_Tani.Spin.Wrap = false;
            this.cboEditor_Tani.TabIndex = 7;
            this.cboEditor_Tani.Text = "ＫＫ";
            this.cboEditor_Tani.Visible = false;
            // 
            // cboEditor_Hinsyu
            // 
            this.cboEditor_Hinsyu.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.cboEditor_Hinsyu.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.cboEditor_Hinsyu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.cboEditor_Hinsyu.DisabledBackColor = System.Drawing.Color.PaleGreen;
            this.cboEditor_Hinsyu.DisabledForeColor = System.Drawing.Color.Black;
            this.cboEditor_Hinsyu.DropDown.AllowResize = false;
            this.cboEditor_Hinsyu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboEditor_Hinsyu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.cboEditor_Hinsyu.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.cboEditor_Hinsyu.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen;
            this.cboEditor_Hinsyu.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black;
            this.cboEditor_Hinsyu.ListHeaderPane.Visible = false;
            this.cboEditor_Hinsyu.Location = new System.Drawing.Point(651, 107);
            this.cboEditor_Hinsyu.Name = "cboEditor_Hinsyu";
            this.cboEditor_Hinsyu.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
            this.cboEditor_Hinsyu.Size = new System.Drawing.Size(58, 19);
            this.cboEditor_Hinsyu.Spin.AllowSpin = false;
            this.cboEditor_Hinsyu.Spin.SpinOnKeys = false;
            this.cboEditor_Hinsyu.Spin.Wrap = false;
            this.cboEditor_Hinsyu.TabIndex = 6;
            this.cboEditor_Hinsyu.Visible = false;
            // 
            // cboEditor_Denku
            // 
            this.cboEditor_Denku.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.cboEditor_Denku.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.cboEditor_Denku.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.cboEditor_Denku.DisabledBackColor = System.Drawing.Color.PaleGreen;
            this.cboEditor_Denku.DisabledForeColor = System.Drawing.Color.Black;
            this.cboEditor_Denku.DropDown.AllowResize = false;
            this.cboEditor_Denku.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboEditor_Denku.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.cboEditor_Denku.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.cboEditor_Denku.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen;
            this.cboEditor_Denku.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black;
            this.cboEditor_Denku.ListHeaderPane.Visible = false;
            this.cboEditor_Denku.Location = new System.Drawing.Point(587, 107);
            this.cboEditor_Denku.Name = "cboEditor_Denku";
            this.cboEditor_Denku.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
            this.cboEditor_Denku.Size = new System.Drawing.Size(58, 19);
            this.cboEditor_Denku.Spin.AllowSpin = false;
            this.cboEditor_Denku.Spin.SpinOnKeys = false;
            this.cboEditor_Denku.Spin.Wrap = false;
            this.cboEditor_Denku.TabIndex = 5;
            this.cboEditor_Denku.Visible = false;
            // 
            // txtEditorYmd
            // 
            this.txtEditorYmd.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtEditorYmd.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtEditorYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter;
            this.txtEditorYmd.DisabledBackColor = System.Drawing.Color.PaleGreen;
            this.txtEditorYmd.DisabledForeColor = System.Drawing.Color.Black;
            this.txtEditorYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtEditorYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All;
            this.txtEditorYmd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtEditorYmd.Location = new System.Drawing.Point(471, 107);
            this.txtEditorYmd.Name = "txtEditorYmd";
            this.txtEditorYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.AutoCorrect;
            this.txtEditorYmd.orgMaxValue = "9999/12/31";
            this.txtEditorYmd.orgMinValue = "0001/01/01";
            this.txtEditorYmd.PromptChar = ' ';
            this.txtEditorYmd.Size = new System.Drawing.Size(97, 19);
            this.txtEditorYmd.Spin.AllowSpin = false;
            this.txtEditorYmd.Spin.SpinOnKeys = false;
            this.txtEditorYmd.Spin.Wrap = false;
            this.txtEditorYmd.TabIndex = 4;
            this.txtEditorYmd.Value = new System.DateTime(2010, 6, 11, 12, 0, 0, 0);
            this.txtEditorYmd.Visible = false;
            // 
            // txtEditorNum
            // 
            this.txtEditorNum.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtEditorNum.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtEditorNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.txtEditorNum.DisabledBackColor = System.Drawing.Color.PaleGreen;
            this.txtEditorNum.DisabledForeColor = System.Drawing.Color.Black;
            this.txtEditorNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtEditorNum.HighlightText = true;
            this.txtEditorNum.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtEditorNum.Location = new System.Drawing.Point(345, 107);
            this.txtEditorNum.Name = "txtEditorNum";
            this.txtEditorNum.orgDisableArrowKeys = true;
            this.txtEditorNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.AutoCorrect;
            this.txtEditorNum.orgMaxValue = new decimal(new int[] { -1, -1, -1, 0 });
            this.txtEditorNum.orgMinValue = new decimal(new int[] { -1, -1, -1, -2147483648 });
            this.txtEditorNum.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton8 });
            this.txtEditorNum.Size = new System.Drawing.Size(109, 19);
            this.txtEditorNum.Spin.AllowSpin = false;
            this.txtEditorNum.Spin.SpinOnKeys = false;
            this.txtEditorNum.Spin.Wrap = false;
            this.txtEditorNum.TabIndex = 3;
            this.txtEditorNum.Value = new decimal(new int[] { 999999999, 0, 0, 0 });
            this.txtEditorNum.Visible = false;

            this.DropDownButton8.Name = "DropDownButton8";
            // 
            // txtEditorStr_Nm
            // 
            this.txtEditorStr_Nm.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtEditorStr_Nm.AcceptsTabChar = ((GrapeCity.Win.Editors.TabCharMode)((GrapeCity.Win.Editors.TabCharMode.Disable | GrapeCity.Win.Editors.TabCharMode.KeyDown)));
            this.txtEditorStr_Nm.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtEditorStr_Nm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtEditorStr_Nm.DisabledBackColor = System.Drawing.Color.PaleGreen;
            this.txtEditorStr_Nm.DisabledForeColor = System.Drawing.Color.Black;
            this.txtEditorStr_Nm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Tail;
            this.txtEditorStr_Nm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtEditorStr_Nm.HighlightText = true;
            this.txtEditorStr_Nm.Location = new System.Drawing.Point(235, 107);
            this.txtEditorStr_Nm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtEditorStr_Nm.Name = "txtEditorStr_Nm";
            this.txtEditorStr_Nm.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton7 });
            this.txtEditorStr_Nm.Size = new System.Drawing.Size(78, 19);
            this.txtEditorStr_Nm.TabIndex = 2;
            this.txtEditorStr_Nm.Text = "ＫＫＫＫＱ";
            this.txtEditorStr_Nm.Visible = false;

            this.DropDownButton7.Name = "DropDownButton7";
            // 
            // spd1
            // 
            this.spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0";
            this.spd1.AllowUserZoom = false;
            this.spd1.AutoClipboard = false;
            this.spd1.BackColor = System.Drawing.Color.LightSkyBlue;
            this.spd1.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.spd1.Dock = System.Windows.Forms.DockStyle.Fill;
            FarPoint.Win.Spread.FlatScrollBarRenderer flatScrollBarRenderer1 = new FarPoint.Win.Spread.FlatScrollBarRenderer();
            this.spd1.HorizontalScrollBar.Buttons = new FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton");
            this.spd1.HorizontalScrollBar.Name = "";
            flatScrollBarRenderer1.ArrowColor = System.Drawing.Color.FromArgb(((int)(((byte)(121)))), ((int)(((byte)(121)))), ((int)(((byte)(121)))));
            flatScrollBarRenderer1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            flatScrollBarRenderer1.BorderActiveColor = System.Drawing.Color.FromArgb(((int)(((byte)(171)))), ((int)(((byte)(171)))), ((int)(((byte)(171)))));
            flatScrollBarRenderer1.TrackBarBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(219)))), ((int)(((byte)(219)))));
            this.spd1.HorizontalScrollBar.Renderer = flatScrollBarRenderer1;
            this.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.spd1.Location = new System.Drawing.Point(0, 0);
            this.spd1.Name = "spd1";
            this.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None;
            this.spd1.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { this.spd1_Main });
            this.spd1.Size = new System.Drawing.Size(1276, 99);
            this.spd1.TabIndex = 8;
            FarPoint.Win.Spread.FlatScrollBarRenderer flatScrollBarRenderer2 = new FarPoint.Win.Spread.FlatScrollBarRenderer();
            this.spd1.VerticalScrollBar.Buttons = new FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton");
            this.spd1.VerticalScrollBar.Name = "";
            flatScrollBarRenderer2.ArrowColor = System.Drawing.Color.FromArgb(((int)(((byte)(121)))), ((int)(((byte)(121)))), ((int)(((byte)(121)))));
            flatScrollBarRenderer2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            flatScrollBarRenderer2.BorderActiveColor = System.Drawing.Color.FromArgb(((int)(((byte)(171)))), ((int)(((byte)(171)))), ((int)(((byte)(171)))));
            flatScrollBarRenderer2.TrackBarBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(219)))), ((int)(((byte)(219)))));
            this.spd1.VerticalScrollBar.Renderer = flatScrollBarRenderer2;
            this.spd1.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1.SetViewportLeftColumn(0, 0, 3);
            this.spd1.SetActiveViewport(0, 0, -1);
            //
            // spd1_Main
            //
            this.spd1_Main.Reset();
            this.spd1_Main.SheetName = "Main";
            this.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
            this.spd1_Main.ColumnCount = 56;
            this.spd1_Main.ColumnHeader.RowCount = 3;
            this.spd1_Main.RowCount = 48;
            this.spd1_Main.ActiveSkin = new FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187))))), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(51)))), ((int)(((byte)(51))))), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, false, false, false, false, false, true, false, true, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault");
            this.spd1_Main.Cells.Get(0, 0).CellType = checkBoxCellType1;
            this.spd1_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Cells.Get(0, 0).RowSpan = 2;
            this.spd1_Main.Cells.Get(0, 0).Value = false;
            this.spd1_Main.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Cells.Get(0, 1).CellType = checkBoxCellType2;
            this.spd1_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Cells.Get(0, 1).RowSpan = 2;
            this.spd1_Main.Cells.Get(0, 1).Value = false;
            this.spd1_Main.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Cells.Get(0, 2).RowSpan = 2;
            this.spd1_Main.Cells.Get(0, 2).Value = 1;
            this.spd1_Main.Cells.Get(0, 3).CellType = textCellType1;
            this.spd1_Main.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
            this.spd1_Main.Cells.Get(0, 3).Locked = true;
            this.spd1_Main.Cells.Get(0, 3).Value = "ＫＫＫ ▼";
            this.spd1_Main.Cells.Get(0, 4).CellType = textCellType2;
            this.spd1_Main.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
            this.spd1_Main.Cells.Get(0, 4).Value = "XXXXQXXXXQXXXXQXXXXQ ▼";
            this.spd1_Main.Cells.Get(0, 5).ColumnSpan = 6;
            this.spd1_Main.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left;
            this.spd1_Main.Cells.Get(0, 5).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
            this.spd1_Main.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(0, 7).Value = 999999.99D;
            this.spd1_Main.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(0, 9).Value = 999999.99D;
            this.spd1_Main.Cells.Get(0, 11).CellType = textCellType3;
            this.spd1_Main.Cells.Get(0, 11).ColumnSpan = 2;
            this.spd1_Main.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(0, 11).Value = "9,999,999.9999";
            this.spd1_Main.Cells.Get(0, 13).CellType = textCellType4;
            this.spd1_Main.Cells.Get(0, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(0, 13).Value = "9,999,999.9999";
            this.spd1_Main.Cells.Get(0, 14).CellType = textCellType5;
            this.spd1_Main.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
            this.spd1_Main.Cells.Get(0, 14).Value = "XXXX ▼";
            this.spd1_Main.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Cells.Get(0, 15).Value = "X";
            this.spd1_Main.Cells.Get(0, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Cells.Get(0, 16).CellType = textCellType6;
            this.spd1_Main.Cells.Get(0, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
            this.spd1_Main.Cells.Get(0, 16).Value = "ＫＫ ▼";
            this.spd1_Main.Cells.Get(0, 17).CellType = textCellType7;
            this.spd1_Main.Cells.Get(0, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(0, 17).Value = "9,999,999.9999";
            numberCellType1.DecimalPlaces = 4;
            numberCellType1.ShowSeparator = true;
            this.spd1_Main.Cells.Get(0, 18).CellType = numberCellType1;
            this.spd1_Main.Cells.Get(0, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(0, 18).Value = 9999999.9999D;
            numberCellType2.DecimalPlaces = 0;
            numberCellType2.ShowSeparator = true;
            this.spd1_Main.Cells.Get(0, 19).CellType = numberCellType2;
            this.spd1_Main.Cells.Get(0, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(0, 19).Value = 999999999;
            this.spd1_Main.Cells.Get(0, 20).CellType = textCellType8;
            this.spd1_Main.Cells.Get(0, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
            this.spd1_Main.Cells.Get(0, 20).Value = "ＫＫＫＫＱＫＫＫＫＱ";
            this.spd1_Main.Cells.Get(0, 21).CellType = checkBoxCellType3;
            this.spd1_Main.Cells.Get(0, 21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Cells.Get(0, 21).Value = false;
            this.spd1_Main.Cells.Get(0, 21).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Cells.Get(0, 22).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.spd1_Main.Cells.Get(1, 3).CellType = checkBoxCellType4;
            this.spd1_Main.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Cells.Get(1, 3).Locked = false;
            this.spd1_Main.Cells.Get(1, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Cells.Get(1, 4).CellType = textCellType9;
            this.spd1_Main.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
            this.spd1_Main.Cells.Get(1, 4).Value = "ＫＫＫＫＱＫＫＫＫＱ";
            this.spd1_Main.Cells.Get(1, 5).ColumnSpan = 2;
            this.spd1_Main.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(1, 5).Value = 999999.99D;
            this.spd1_Main.Cells.Get(1, 7).ColumnSpan = 2;
            this.spd1_Main.Cells.Get(1, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(1, 7).Value = 999999.99D;
            this.spd1_Main.Cells.Get(1, 9).ColumnSpan = 2;
            this.spd1_Main.Cells.Get(1, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(1, 9).Value = 999999.99D;
            this.spd1_Main.Cells.Get(1, 11).ColumnSpan = 2;
            this.spd1_Main.Cells.Get(1, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(1, 11).Value = 999999.99D;
            this.spd1_Main.Cells.Get(1, 13).CellType = textCellType10;
            this.spd1_Main.Cells.Get(1, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(1, 13).Value = "9,999,999.9999";
            this.spd1_Main.Cells.Get(1, 14).CellType = textCellType11;
            this.spd1_Main.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left;
            this.spd1_Main.Cells.Get(1, 14).Locked = true;
            this.spd1_Main.Cells.Get(1, 14).Value = "ＫＫＫＫＱ";
            this.spd1_Main.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Cells.Get(1, 15).Value = "X";
            this.spd1_Main.Cells.Get(1, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Cells.Get(1, 16).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.spd1_Main.Cells.Get(1, 16).CellType = textCellType12;
            this.spd1_Main.Cells.Get(1, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left;
            this.spd1_Main.Cells.Get(1, 16).Locked = true;
            this.spd1_Main.Cells.Get(1, 17).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.spd1_Main.Cells.Get(1, 17).CellType = textCellType13;
            this.spd1_Main.Cells.Get(1, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(1, 17).Locked = true;
            this.spd1_Main.Cells.Get(1, 17).Value = "9,999,999.9999";
            this.spd1_Main.Cells.Get(1, 18).CellType = textCellType14;
            this.spd1_Main.Cells.Get(1, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(1, 18).Value = "9,999,999.9999 ▼";
            numberCellType3.DecimalPlaces = 0;
            numberCellType3.ShowSeparator = true;
            this.spd1_Main.Cells.Get(1, 19).CellType = numberCellType3;
            this.spd1_Main.Cells.Get(1, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(1, 19).Value = 999999999;
            this.spd1_Main.Cells.Get(1, 20).CellType = textCellType15;
            this.spd1_Main.Cells.Get(1, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
            this.spd1_Main.Cells.Get(1, 20).Value = "ＫＫＫＫＱＫＫＫＫＱ ▼";
            this.spd1_Main.Cells.Get(1, 21).CellType = textCellType16;
            this.spd1_Main.Cells.Get(1, 21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
            this.spd1_Main.Cells.Get(1, 21).Value = "ＫＫ ▼";
            this.spd1_Main.Cells.Get(1, 22).Value = "ＫＫ▼";
            this.spd1_Main.Cells.Get(2, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(2, 5).Locked = false;
            this.spd1_Main.Cells.Get(2, 5).ParseFormatString = "N";
            this.spd1_Main.Cells.Get(2, 5).Value = 999.99D;
            this.spd1_Main.Cells.Get(2, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(2, 6).Locked = false;
            this.spd1_Main.Cells.Get(2, 6).ParseFormatString = "N";
            this.spd1_Main.Cells.Get(2, 6).Value = 999.99D;
            this.spd1_Main.Cells.Get(2, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(2, 7).Locked = false;
            this.spd1_Main.Cells.Get(2, 7).ParseFormatString = "N";
            this.spd1_Main.Cells.Get(2, 7).Value = 999.99D;
            this.spd1_Main.Cells.Get(2, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(2, 8).Locked = false;
            this.spd1_Main.Cells.Get(2, 8).ParseFormatString = "N";
            this.spd1_Main.Cells.Get(2, 8).Value = 999.99D;
            this.spd1_Main.Cells.Get(2, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(2, 9).Locked = false;
            this.spd1_Main.Cells.Get(2, 9).ParseFormatString = "N";
            this.spd1_Main.Cells.Get(2, 9).Value = 999.99D;
            this.spd1_Main.Cells.Get(2, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(2, 10).Locked = false;
            this.spd1_Main.Cells.Get(2, 10).ParseFormatString = "N";
            this.spd1_Main.Cells.Get(2, 10).Value = 999.99D;
            this.spd1_Main.Cells.Get(2, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(2, 11).Locked = false;
            this.spd1_Main.Cells.Get(2, 11).ParseFormatString = "N";
            this.spd1_Main.Cells.Get(2, 11).Value = 999.99D;
            this.spd1_Main.Cells.Get(2, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(2, 12).Locked = false;
            this.spd1_Main.Cells.Get(2, 12).ParseFormatString = "N";
            this.spd1_Main.Cells.Get(2, 12).Value = 999.99D;
            this.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty;
            this.spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty;
            this.spd1_Main.ColumnFooter.DefaultStyle.Locked = false;
            this.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault";
            this.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty;
            this.spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty;
            this.spd1_Main.ColumnFooterSheetCornerStyle.Locked = false;
            this.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault";
            this.spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 0).RowSpan = 3;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "削除";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 1).RowSpan = 3;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "失注";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 2).RowSpan = 3;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "切断";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "伝区";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 4).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.spd1_Main.ColumnHeader.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "商品コード";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 5).ColumnSpan = 6;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "品名";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 11).ColumnSpan = 2;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "単位重量";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 13).Value = "員数";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = "倉庫";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = "原";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 16).Value = "単位";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 17).Value = "延べ長さ";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 18).Value = "見積原単価";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 19).Value = "見積原価";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 20).Value = "備考";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 21).Value = "ﾏｰｸ";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 21).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 22).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 3).Value = "受注済";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 4).Value = "規格・型番";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 5).ColumnSpan = 2;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 5).Value = "寸法１";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 7).ColumnSpan = 2;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 7).Value = "寸法２";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 9).ColumnSpan = 2;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 9).Value = "寸法３";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 11).ColumnSpan = 2;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 11).Value = "長さ";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 13).Value = "重量";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 14).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.spd1_Main.ColumnHeader.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 14).Value = "倉庫略名";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 15).Value = "単";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 16).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 17).Value = "見積数量";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 18).Value = "見積単価";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 19).Value = "見積金額";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 20).Value = "仕入先";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 21).Value = "種別";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 21).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 22).Value = "税区分";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 3).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 4).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 5).Value = "公差(＋)";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 6).Value = "公差(－)";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 7).Value = "公差(＋)";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 8).Value = "公差(－)";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 9).Value = "公差(＋)";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 10).Value = "公差(－)";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 11).Value = "公差(＋)";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 12).Value = "公差(－)";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 13).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 14).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 15).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 16).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 17).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 18).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 19).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 20).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 21).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(2, 22).Value = " ";
            this.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
            this.spd1_Main.ColumnHeader.DefaultStyle.Locked = false;
            this.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault";
            this.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21F;
            this.spd1_Main.ColumnHeader.Rows.Get(1).Height = 21F;
            this.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Columns.Get(0).Width = 30F;
            this.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Columns.Get(1).Width = 30F;
            this.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Columns.Get(2).Width = 30F;
            this.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Columns.Get(3).Label = " ";
            this.spd1_Main.Columns.Get(3).Locked = false;
            this.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Columns.Get(3).Width = 70F;
            this.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Columns.Get(4).Label = " ";
            this.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Columns.Get(4).Width = 170F;
            this.spd1_Main.Columns.Get(5).Label = "公差(＋)";
            this.spd1_Main.Columns.Get(5).Width = 69F;
            this.spd1_Main.Columns.Get(6).Label = "公差(－)";
            this.spd1_Main.Columns.Get(6).Width = 69F;
            this.spd1_Main.Columns.Get(7).Label = "公差(＋)";
            this.spd1_Main.Columns.Get(7).Width = 69F;
            this.spd1_Main.Columns.Get(8).Label = "公差(－)";
            this.spd1_Main.Columns.Get(8).Width = 69F;
            this.spd1_Main.Columns.Get(9).Label = "公差(＋)";
            this.spd1_Main.Columns.Get(9).Width = 69F;
            this.spd1_Main.Columns.Get(10).Label = "公差(－)";
            this.spd1_Main.Columns.Get(10).Width = 69F;
            this.spd1_Main.Columns.Get(11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Columns.Get(11).Label = "公差(＋)";
            this.spd1_Main.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Columns.Get(11).Width = 69F;
            this.spd1_Main.Columns.Get(12).Label = "公差(－)";
            this.spd1_Main.Columns.Get(12).Width = 69F;
            this.spd1_Main.Columns.Get(13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Columns.Get(13).Label = " ";
            this.spd1_Main.Columns.Get(13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Columns.Get(13).Width = 115F;
            this.spd1_Main.Columns.Get(14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Columns.Get(14).Label = " ";
            this.spd1_Main.Columns.Get(14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Columns.Get(14).Width = 90F;
            this.spd1_Main.Columns.Get(15).Label = " ";
            this.spd1_Main.Columns.Get(15).Width = 25F;
            this.spd1_Main.Columns.Get(16).Label = " ";
            this.spd1_Main.Columns.Get(16).Width = 55F;
            this.spd1_Main.Columns.Get(17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Columns.Get(17).Label = " ";
            this.spd1_Main.Columns.Get(17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Columns.Get(17).Width = 115F;
            this.spd1_Main.Columns.Get(18).Label = " ";
            this.spd1_Main.Columns.Get(18).Width = 130F;
            this.spd1_Main.Columns.Get(19).Label = " ";
            this.spd1_Main.Columns.Get(19).Width = 90F;
            this.spd1_Main.Columns.Get(20).Label = " ";
            this.spd1_Main.Columns.Get(20).Width = 165F;
            this.spd1_Main.Columns.Get(21).Label = " ";
            this.spd1_Main.Columns.Get(21).Width = 55F;
            this.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White;
            this.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black;
            this.spd1_Main.DefaultStyle.Locked = false;
            this.spd1_Main.DefaultStyle.Parent = "DataAreaDefault";
            this.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black;
            this.spd1_Main.FilterBar.DefaultStyle.Locked = false;
            this.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarDefault";
            this.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty;
            this.spd1_Main.FilterBarHeaderStyle.Locked = false;
            this.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderDefault";
            this.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.FrozenColumnCount = 3;
            this.spd1_Main.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace;
            this.spd1_Main.Protect = true;
            this.spd1_Main.RowHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.RowHeader.Cells.Get(0, 0).RowSpan = 2;
            this.spd1_Main.RowHeader.Columns.Default.Resizable = false;
            this.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.RowHeader.Columns.Get(0).Width = 36F;
            this.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
            this.spd1_Main.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.RowHeader.DefaultStyle.Locked = false;
            this.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault";
            this.spd1_Main.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.Rows.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Rows.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.SelectionBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(51)))), ((int)(((byte)(51)))));
            this.spd1_Main.SelectionForeColor = System.Drawing.Color.White;
            this.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single;
            this.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black;
            this.spd1_Main.SheetCornerStyle.Locked = false;
            this.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault";
            this.spd1_Main.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
            //
            // pnlBd_Total
            //
            this.pnlBd_Total.BackColor = System.Drawing.Color.Transparent;
            this.pnlBd_Total.Controls.Add(this.txtZeiSum);
            this.pnlBd_Total.Controls.Add(this.lblGokeiKin);
            this.pnlBd_Total.Controls.Add(this.lblGokeiKin_Title);
            this.pnlBd_Total.Controls.Add(this.lblZeiSum_Title);
            this.pnlBd_Total.Controls.Add(this.lblInpKinSum);
            this.pnlBd_Total.Controls.Add(this.lblInpKinSum_Title);
            this.pnlBd_Total.Controls.Add(this.lblArariRitu);
            this.pnlBd_Total.Controls.Add(this.lblArariRitu_Title);
            this.pnlBd_Total.Controls.Add(this.lblArariGak);
            this.pnlBd_Total.Controls.Add(this.lblArariGak_Title);
            this.pnlBd_Total.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlBd_Total.Location = new System.Drawing.Point(3, 115);
            this.pnlBd_Total.Name = "pnlBd_Total";
            this.pnlBd_Total.Size = new System.Drawing.Size(1276, 40);
            this.pnlBd_Total.TabIndex = 1;
            // 
            // txtZeiSum
            // 
            this.txtZeiSum.AcceptsCrLf = ((GrapeCity.Win.Editors.CrLfMode)((GrapeCity.Win.Editors.CrLfMode.Disable | GrapeCity.Win.Editors.CrLfMode.KeyDown)));
            this.txtZeiSum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.txtZeiSum.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.txtZeiSum.DisabledForeColor = System.Drawing.Color.Black;
            this.txtZeiSum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtZeiSum.HighlightText = true;
            this.txtZeiSum.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtZeiSum.Location = new System.Drawing.Point(585, 20);
            this.txtZeiSum.Name = "txtZeiSum";
            this.txtZeiSum.orgDisableArrowKeys = false;
            this.txtZeiSum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.AutoCorrect;
            this.txtZeiSum.orgMaxValue = new decimal(new int[] { 999999999, 0, 0, 0 });
            this.txtZeiSum.orgMinValue = new decimal(new int[] { 999999999, 0, 0, -2147483648 });
            this.txtZeiSum.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton9 });
            this.txtZeiSum.Size = new System.Drawing.Size(100, 19);
            this.txtZeiSum.Spin.Wrap = false;
            this.txtZeiSum.TabIndex = 13;
            this.txtZeiSum.Value = new decimal(new int[] { 99999999, 0, 0, 0 });

            this.DropDownButton9.Name = "DropDownButton9";
            // 
            // lblGokeiKin
            // 
            this.lblGokeiKin.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.lblGokeiKin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblGokeiKin.ForeColor = System.Drawing.Color.Black;
            this.lblGokeiKin.Location = new System.Drawing.Point(685, 20);
            this.lblGokeiKin.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
            this.lblGokeiKin.Name = "lblGokeiKin";
            this.lblGokeiKin.Size = new System.Drawing.Size(90, 19);
            this.lblGokeiKin.TabIndex = 15;
            this.lblGokeiKin.Text = "999,999,999";
            this.lblGokeiKin.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblGokeiKin_Title
            // 
            this.lblGokeiKin_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblGokeiKin_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblGokeiKin_Title.ForeColor = System.Drawing.Color.Black;
            this.lblGokeiKin_Title.Location = new System.Drawing.Point(685, 1);
            this.lblGokeiKin_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
            this.lblGokeiKin_Title.Name = "lblGokeiKin_Title";
            this.lblGokeiKin_Title.Size = new System.Drawing.Size(90, 19);
            this.lblGokeiKin_Title.TabIndex = 14;
            this.lblGokeiKin_Title.Text = "合計金額";
            this.lblGokeiKin_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblZeiSum_Title
            // 
            this.lblZeiSum_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblZeiSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblZeiSum_Title.ForeColor = System.Drawing.Color.Black;
            this.lblZeiSum_Title.Location = new System.Drawing.Point(585, 1);
            this.lblZeiSum_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
            this.lblZeiSum_Title.Name = "lblZeiSum_Title";
            this.lblZeiSum_Title.Size = new System.Drawing.Size(100, 19);
            this.lblZeiSum_Title.TabIndex = 12;
            this.lblZeiSum_Title.Text = "外税計";
            this.lblZeiSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblInpKinSum
            // 
            this.lblInpKinSum.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.lblInpKinSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblInpKinSum.ForeColor = System.Drawing.Color.Black;
            this.lblInpKinSum.Location = new System.Drawing.Point(495, 20);
            this.lblInpKinSum.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
            this.lblInpKinSum.Name = "lblInpKinSum";
            this.lblInpKinSum.Size = new System.Drawing.Size(90, 19);
            this.lblInpKinSum.TabIndex = 11;
            this.lblInpKinSum.Text = "999,999,999";
            this.lblInpKinSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblInpKinSum_Title
            // 
            this.lblInpKinSum_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblInpKinSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblInpKinSum_Title.ForeColor = System.Drawing.Color.Black;
            this.lblInpKinSum_Title.Location = new System.Drawing.Point(495, 1);
            this.lblInpKinSum_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
            this.lblInpKinSum_Title.Name = "lblInpKinSum_Title";
            this.lblInpKinSum_Title.Size = new System.Drawing.Size(90, 19);
            this.lblInpKinSum_Title.TabIndex = 10;
            this.lblInpKinSum_Title.Text = "金額計";
            this.lblInpKinSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblArariRitu
            // 
            this.lblArariRitu.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.lblArariRitu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblArariRitu.ForeColor = System.Drawing.Color.Black;
            this.lblArariRitu.Location = new System.Drawing.Point(430, 20);
            this.lblArariRitu.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
            this.lblArariRitu.Name = "lblArariRitu";
            this.lblArariRitu.Size = new System.Drawing.Size(40, 19);
            this.lblArariRitu.TabIndex = 9;
            this.lblArariRitu.Text = "999%";
            this.lblArariRitu.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblArariRitu_Title
            // 
            this.lblArariRitu_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblArariRitu_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblArariRitu_Title.ForeColor = System.Drawing.Color.Black;
            this.lblArariRitu_Title.Location = new System.Drawing.Point(430, 1);
            this.lblArariRitu_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
            this.lblArariRitu_Title.Name = "lblArariRitu_Title";
            this.lblArariRitu_Title.Size = new System.Drawing.Size(40, 19);
            this.lblArariRitu_Title.TabIndex = 8;
            this.lblArariRitu_Title.Text = "率";
            this.lblArariRitu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblArariGak
            // 
            this.lblArariGak.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
            this.lblArariGak.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblArariGak.ForeColor = System.Drawing.Color.Black;
            this.lblArariGak.Location = new System.Drawing.Point(340, 20);
            this.lblArariGak.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
            this.lblArariGak.Name = "lblArariGak";
            this.lblArariGak.Size = new System.Drawing.Size(90, 19);
            this.lblArariGak.TabIndex = 7;
            this.lblArariGak.Text = "999,999,999";
            this.lblArariGak.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblArariGak_Title
            // 
            this.lblArariGak_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
            this.lblArariGak_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblArariGak_Title.ForeColor = System.Drawing.Color.Black;
            this.lblArariGak_Title.Location = new System.Drawing.Point(340, 1);
            this.lblArariGak_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
            this.lblArariGak_Title.Name = "lblArariGak_Title";
            this.lblArariGak_Title.Size = new System.Drawing.Size(90, 19);
            this.lblArariGak_Title.TabIndex = 6;
            this.lblArariGak_Title.Text = "粗利";
            this.lblArariGak_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblMode
            // 
            this.lblMode.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.lblMode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblMode.ForeColor = System.Drawing.Color.White;
            this.lblMode.Location = new System.Drawing.Point(442, 15);
            this.lblMode.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblMode.Name = "lblMode";
            this.lblMode.Size = new System.Drawing.Size(80, 19);
            this.lblMode.TabIndex = 3;
            this.lblMode.Text = "新規伝票";
            this.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // mnuSpd
            // 
            this.mnuSpd.Font = new System.Drawing.Font("メイリオ", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.mnuSpd.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuRowCopy,
            this.mnuRowIns,
            this.mnuRowUp,
            this.mnuRowDown,
            this.ToolStripSeparator1,
            this.mnuHint});
            this.mnuSpd.Name = "ContextMenuStrip1";
            this.mnuSpd.Size = new System.Drawing.Size(149, 120);
            // 
            // mnuRowCopy
            // 
            this.mnuRowCopy.Name = "mnuRowCopy";
            this.mnuRowCopy.Size = new System.Drawing.Size(148, 22);
            this.mnuRowCopy.Text = "前行複写";
            // 
            // mnuRowIns
            // 
            this.mnuRowIns.Name = "mnuRowIns";
            this.mnuRowIns.Size = new System.Drawing.Size(148, 22);
            this.mnuRowIns.Text = "行の挿入";
            this.mnuRowIns.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // mnuRowUp
            // 
            this.mnuRowUp.Name = "mnuRowUp";
            this.mnuRowUp.Size = new System.Drawing.Size(148, 22);
            this.mnuRowUp.Text = "行を上に移動";
            this.mnuRowUp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // mnuRowDown
            // 
            this.mnuRowDown.Name = "mnuRowDown";
            this.mnuRowDown.Size = new System.Drawing.Size(148, 22);
            this.mnuRowDown.Text = "行を下に移動";
            this.mnuRowDown.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // ToolStripSeparator1
            // 
            this.ToolStripSeparator1.Name = "ToolStripSeparator1";
            this.ToolStripSeparator1.Size = new System.Drawing.Size(145, 6);
            // 
            // mnuHint
            // 
            this.mnuHint.Name = "mnuHint";
            this.mnuHint.Size = new System.Drawing.Size(148, 22);
            this.mnuHint.Text = "入力ヒント";
            this.mnuHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // pnlSokuden
            // 
            this.pnlSokuden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlSokuden.Controls.Add(this.chkSokuden_Mit);
            this.pnlSokuden.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlSokuden.Location = new System.Drawing.Point(0, 503);
            this.pnlSokuden.Name = "pnlSokuden";
            this.pnlSokuden.Size = new System.Drawing.Size(1284, 21);
            this.pnlSokuden.TabIndex = 16;
            // 
            // chkSokuden_Mit
            // 
            this.chkSokuden_Mit.AutoSize = true;
            this.chkSokuden_Mit.Location = new System.Drawing.Point(10, 2);
            this.chkSokuden_Mit.Name = "chkSokuden_Mit";
            this.chkSokuden_Mit.Size = new System.Drawing.Size(68, 17);
            this.chkSokuden_Mit.TabIndex = 0;
            this.chkSokuden_Mit.TabStop = false;
            this.chkSokuden_Mit.Text = "見積書";
            this.chkSokuden_Mit.UseVisualStyleBackColor = true;
            // 
            // lblDenpyoInfo
            // 
            this.lblDenpyoInfo.ForeColor = System.Drawing.Color.Black;
            this.lblDenpyoInfo.Location = new System.Drawing.Point(799, 3);
            this.lblDenpyoInfo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblDenpyoInfo.Name = "lblDenpyoInfo";
            this.lblDenpyoInfo.Size = new System.Drawing.Size(295, 37);
            this.lblDenpyoInfo.TabIndex = 60;
            this.lblDenpyoInfo.Text = "登録日時:9999/99/99 99:99:99\r\n入力担当者：";
            this.lblDenpyoInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // FRM_D01_001
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 13F);
            this.ClientSize = new System.Drawing.Size(1284, 566);
            this.Controls.Add(this.pnlSetumei);
            this.Controls.Add(this.pnlSokuden);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(500, 560);
            this.Name = "FRM_D01_001";
            this.Text = C_GAMEN_NAME;
            this.Controls.SetChildIndex(this.pnlTitle, 0);
            this.Controls.SetChildIndex(this.pnlFoot, 0);
            this.Controls.SetChildIndex(this.pnlSokuden, 0);
            this.Controls.SetChildIndex(this.pnlSetumei, 0);
            this.Controls.SetChildIndex(this.pnl1, 0);
            this.pnlFoot.ResumeLayout(false);
            this.pnlTitle.ResumeLayout(false);
            this.pnlTitle.PerformLayout();
            this.pnl1.ResumeLayout(false);
            this.grpKey.ResumeLayout(false);
            this.pnlKey.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.txtTokskNm2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTokskNm1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtMitNo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTokskCd)).EndInit();
            this.grpHd.ResumeLayout(false);
            this.pnlHd.ResumeLayout(false);
            this.pnlHdLine_8.ResumeLayout(false);
            this.pnlHdLine_8.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtTekiNm1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTekiCd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTekiNm2)).EndInit();
            this.pnlHdLine_7.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.txtYukoKigenCd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtYukoKigenNm)).EndInit();
            this.pnlHdLine_6.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.txtNounyuKigenCd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShihaHouCd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNounyuKigenNm)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShihaHouNm)).EndInit();
            this.pnlHdLine_5.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.txtKenmei)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTikuCd)).EndInit();
            this.pnlHdLine_4.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.txtTelNo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPostNo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAdr2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAdr1)).EndInit();
            this.pnlHdLine_3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.txtNounyuNm2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNounyuNm1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNounyuCd)).EndInit();
            this.pnlHdLine_2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.txtGotantou)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTanCd)).EndInit();
            this.pnlHdLine_1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.txtJyuKakudo)).EndInit();
            this.pnlMitState.ResumeLayout(false);
            this.pnlMitState.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtDenYmd)).EndInit();
            this.pnlSetumei.ResumeLayout(false);
            this.grpBd.ResumeLayout(false);
            this.pnlBd_Spd.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.cboEditor_Kazei)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorStr_Cd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboEditor_Tani)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboEditor_Hinsyu)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboEditor_Denku)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorYmd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorNum)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorStr_Nm)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.spd1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.spd1_Main)).EndInit();
            this.pnlBd_Total.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.txtZeiSum)).EndInit();
            this.mnuSpd.ResumeLayout(false);
            this.pnlSokuden.ResumeLayout(false);
            this.pnlSokuden.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
