using System;
using System.Data.Common;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

using FarPoint.Win.Spread;

namespace MiteRio
{
    public partial class FRM_DR31_001 : FRM_COM01_001
    {
#region "Windows フォーム デザイナで生成されたコード "

		/// <summary>
		/// Designer-generated layout of the read-only history screen; edit through the forms
		/// designer, not by hand.
		/// </summary>
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			FarPoint.Win.Spread.FlatScrollBarRenderer argrdRend1 = new FarPoint.Win.Spread.FlatScrollBarRenderer();
			FarPoint.Win.Spread.FlatScrollBarRenderer argrdRend2 = new FarPoint.Win.Spread.FlatScrollBarRenderer();
			FarPoint.Win.Spread.CellType.TextCellType argtxt1 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt2 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt3 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.NumberCellType argtxt4 = new FarPoint.Win.Spread.CellType.NumberCellType();
			FarPoint.Win.Spread.CellType.NumberCellType argtxt5 = new FarPoint.Win.Spread.CellType.NumberCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt6 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt7 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt8 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.NumberCellType argtxt9 = new FarPoint.Win.Spread.CellType.NumberCellType();
			FarPoint.Win.Spread.CellType.NumberCellType argtxt10 = new FarPoint.Win.Spread.CellType.NumberCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt11 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt12 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.CheckBoxCellType argchk1 = new FarPoint.Win.Spread.CellType.CheckBoxCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt13 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt14 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt15 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt16 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt17 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt18 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt19 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt20 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt21 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt22 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt23 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt24 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.NumberCellType argtxt25 = new FarPoint.Win.Spread.CellType.NumberCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt26 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt27 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt28 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt29 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt30 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt31 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt32 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt33 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt34 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt35 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt36 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType argtxt37 = new FarPoint.Win.Spread.CellType.TextCellType();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FRM_DR31_001));
			components = new System.ComponentModel.Container();
			Ani_ProgressRev1 = new Ani_ProgressRev();
			grpKey = new System.Windows.Forms.GroupBox();
			pnlKey = new System.Windows.Forms.Panel();
			lblSirskNm2 = new System.Windows.Forms.Label();
			lblSirskNm1 = new System.Windows.Forms.Label();
			lblJyuNo = new System.Windows.Forms.Label();
			lblJyuNo_Title = new System.Windows.Forms.Label();
			lblHtuNo = new System.Windows.Forms.Label();
			lblHtuNo_Title = new System.Windows.Forms.Label();
			lblSirskCd = new System.Windows.Forms.Label();
			lblZeiKbn = new System.Windows.Forms.Label();
			lblZeiKbn_Title = new System.Windows.Forms.Label();
			lblSirsk_Title = new System.Windows.Forms.Label();
			txtDenNo = new Ctl_GcColorText(components);
			DropDownButton1 = new GrapeCity.Win.Editors.DropDownButton();
			lblDenNo_Title = new System.Windows.Forms.Label();
			grpHd = new System.Windows.Forms.GroupBox();
			pnlHd = new System.Windows.Forms.Panel();
			pnlHdLine_7 = new System.Windows.Forms.Panel();
			lblFilePath = new System.Windows.Forms.LinkLabel();
			lblFilePath_Title = new System.Windows.Forms.Label();
			pnlHdLine_6 = new System.Windows.Forms.Panel();
			lblMemo = new System.Windows.Forms.Label();
			lblTekiNm2 = new System.Windows.Forms.Label();
			lblTekiNm1 = new System.Windows.Forms.Label();
			lblTekiCd = new System.Windows.Forms.Label();
			btnMemo = new System.Windows.Forms.Button();
			lblTekiyou_Title = new System.Windows.Forms.Label();
			pnlHdLine_5 = new System.Windows.Forms.Panel();
			lblGenkakeFl_Title = new System.Windows.Forms.Label();
			pnlGenkakeFl = new System.Windows.Forms.Panel();
			radGenkakeFl_Cash = new Ctl_ColorRadio();
			radGenkakeFl_Kake = new Ctl_ColorRadio();
			lblKenmei = new System.Windows.Forms.Label();
			lblTikuCd = new System.Windows.Forms.Label();
			lblKenmei_Title = new System.Windows.Forms.Label();
			lblTikuNm = new System.Windows.Forms.Label();
			lblTiku_Title = new System.Windows.Forms.Label();
			pnlHdLine_4 = new System.Windows.Forms.Panel();
			lblTelNo = new System.Windows.Forms.Label();
			lblAdr2 = new System.Windows.Forms.Label();
			lblAdr1 = new System.Windows.Forms.Label();
			lblPostNo = new System.Windows.Forms.Label();
			lblTelNo_Title = new System.Windows.Forms.Label();
			lblAdr_Title = new System.Windows.Forms.Label();
			pnlHdLine_3 = new System.Windows.Forms.Panel();
			lblChokusoNm2 = new System.Windows.Forms.Label();
			lblChokusoNm1 = new System.Windows.Forms.Label();
			lblChokusoCd = new System.Windows.Forms.Label();
			lblChokuso_Title = new System.Windows.Forms.Label();
			pnlHdLine_2 = new System.Windows.Forms.Panel();
			lblImportFl = new System.Windows.Forms.Label();
			lblGotantou = new System.Windows.Forms.Label();
			lblTanCd = new System.Windows.Forms.Label();
			lblGotantou_Sama = new System.Windows.Forms.Label();
			lblGotantou_Title = new System.Windows.Forms.Label();
			lblJigyouRm = new System.Windows.Forms.Label();
			lblJigyou_Title = new System.Windows.Forms.Label();
			lblTanRm = new System.Windows.Forms.Label();
			lblTanto_Title = new System.Windows.Forms.Label();
			pnlHdLine_1 = new System.Windows.Forms.Panel();
			lblHaitYmd = new System.Windows.Forms.Label();
			Label5 = new System.Windows.Forms.Label();
			Label3 = new System.Windows.Forms.Label();
			pnlKakouFl = new System.Windows.Forms.Panel();
			radKakouFl_Kakou = new Ctl_ColorRadio();
			radKakouFl_Sir = new Ctl_ColorRadio();
			chkKeijoFl = new Ctl_ColorCheck();
			lblSimeYmd = new System.Windows.Forms.Label();
			lblDenYmd = new System.Windows.Forms.Label();
			lblSimeYmd_Title = new System.Windows.Forms.Label();
			lblJyuYmd_Title = new System.Windows.Forms.Label();
			pnlSetumei = new System.Windows.Forms.Panel();
			lblSetumei = new System.Windows.Forms.Label();
			grpBd = new System.Windows.Forms.GroupBox();
			pnlBd_Spd = new System.Windows.Forms.Panel();
			spd1 = new FarPoint.Win.Spread.FpSpread();
			spd1_Main = new FarPoint.Win.Spread.SheetView();
			pnlBd_Total = new System.Windows.Forms.Panel();
			lblNotice = new System.Windows.Forms.Label();
			lblZeiSum = new System.Windows.Forms.Label();
			lblGokeiKin = new System.Windows.Forms.Label();
			lblGokeiKin_Title = new System.Windows.Forms.Label();
			lblZeiSum_Title = new System.Windows.Forms.Label();
			lblInpKinSum = new System.Windows.Forms.Label();
			lblInpKinSum_Title = new System.Windows.Forms.Label();
			pnlRireki = new System.Windows.Forms.Panel();
			btnMoveLast = new System.Windows.Forms.Button();
			btnMoveNext = new System.Windows.Forms.Button();
			lblLogFl = new System.Windows.Forms.Label();
			lblMntYmd = new System.Windows.Forms.Label();
			lblInpManRm = new System.Windows.Forms.Label();
			Label1 = new System.Windows.Forms.Label();
			lblRirekiCnt = new System.Windows.Forms.Label();
			Label2 = new System.Windows.Forms.Label();
			lblRirekiPos = new System.Windows.Forms.Label();
			btnMovePrevious = new System.Windows.Forms.Button();
			btnMoveFirst = new System.Windows.Forms.Button();
			GcShortcut1 = new GrapeCity.Win.Editors.GcShortcut(components);
			lblMntPgId = new System.Windows.Forms.Label();
			lblMntPcNm = new System.Windows.Forms.Label();
			pnlFoot.SuspendLayout();
			pnlTitle.SuspendLayout();
			pnl1.SuspendLayout();
			grpKey.SuspendLayout();
			pnlKey.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)txtDenNo).BeginInit();
			grpHd.SuspendLayout();
			pnlHd.SuspendLayout();
			pnlHdLine_7.SuspendLayout();
			pnlHdLine_6.SuspendLayout();
			pnlHdLine_5.SuspendLayout();
			pnlGenkakeFl.SuspendLayout();
			pnlHdLine_4.SuspendLayout();
			pnlHdLine_3.SuspendLayout();
			pnlHdLine_2.SuspendLayout();
			pnlHdLine_1.SuspendLayout();
			pnlKakouFl.SuspendLayout();
			pnlSetumei.SuspendLayout();
			grpBd.SuspendLayout();
			pnlBd_Spd.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)spd1).BeginInit();
			((System.ComponentModel.ISupportInitialize)spd1_Main).BeginInit();
			pnlBd_Total.SuspendLayout();
			pnlRireki.SuspendLayout();
			SuspendLayout();
			// 
			// pnlFoot
			// 
			pnlFoot.Controls.Add(lblMntPgId);
			pnlFoot.Controls.Add(lblMntPcNm);
			pnlFoot.Controls.Add(pnlRireki);
			pnlFoot.Size = new System.Drawing.Size(1284, 42);
			pnlFoot.TabIndex = 3;
			pnlFoot.Controls.SetChildIndex(lblF6, 0);
			pnlFoot.Controls.SetChildIndex(lblF7, 0);
			pnlFoot.Controls.SetChildIndex(lblF8, 0);
			pnlFoot.Controls.SetChildIndex(lblF9, 0);
			pnlFoot.Controls.SetChildIndex(lblF10, 0);
			pnlFoot.Controls.SetChildIndex(lblF11, 0);
			pnlFoot.Controls.SetChildIndex(lblF12, 0);
			pnlFoot.Controls.SetChildIndex(lblF5, 0);
			pnlFoot.Controls.SetChildIndex(btnF9, 0);
			pnlFoot.Controls.SetChildIndex(btnF10, 0);
			pnlFoot.Controls.SetChildIndex(btnF8, 0);
			pnlFoot.Controls.SetChildIndex(btnF11, 0);
			pnlFoot.Controls.SetChildIndex(btnF7, 0);
			pnlFoot.Controls.SetChildIndex(btnF12, 0);
			pnlFoot.Controls.SetChildIndex(btnF6, 0);
			pnlFoot.Controls.SetChildIndex(btnF5, 0);
			pnlFoot.Controls.SetChildIndex(pnlRireki, 0);
			pnlFoot.Controls.SetChildIndex(lblMntPcNm, 0);
			pnlFoot.Controls.SetChildIndex(lblMntPgId, 0);
			// 
			// btnF5
			// 
			btnF5.Enabled = false;
			btnF5.Text = "";
			btnF5.Visible = false;
			// 
			// btnF7
			// 
			btnF7.Enabled = false;
			btnF7.Text = "";
			btnF7.Visible = false;
			// 
			// btnF11
			// 
			btnF11.Enabled = false;
			btnF11.Text = "";
			btnF11.Visible = false;
			// 
			// btnF8
			// 
			btnF8.Enabled = false;
			btnF8.Text = "";
			btnF8.Visible = false;
			// 
			// btnF10
			// 
			btnF10.Enabled = false;
			btnF10.Text = "";
			btnF10.Visible = false;
			// 
			// btnF9
			// 
			btnF9.Enabled = false;
			btnF9.Text = "";
			btnF9.Visible = false;
			// 
			// pnlTitle
			// 
			pnlTitle.Controls.Add(Ani_ProgressRev1);
			pnlTitle.Size = new System.Drawing.Size(1284, 34);
			pnlTitle.TabIndex = 0;
			pnlTitle.Controls.SetChildIndex(Ani_ProgressRev1, 0);
			pnlTitle.Controls.SetChildIndex(lblFrmTitle, 0);
			// 
			// lblF5
			// 
			lblF5.Visible = false;
			// 
			// lblF11
			// 
			lblF11.Visible = false;
			// 
			// lblF10
			// 
			lblF10.Visible = false;
			// 
			// lblF9
			// 
			lblF9.Visible = false;
			// 
			// lblF8
			// 
			lblF8.Visible = false;
			// 
			// lblF7
			// 
			lblF7.Visible = false;
			// 
			// lblFrmTitle
			// 
			lblFrmTitle.TabIndex = 0;
			lblFrmTitle.Text = "仕入更新履歴照会";
			// 
			// pnl1
			// 
			pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			pnl1.Controls.Add(grpBd);
			pnl1.Controls.Add(grpHd);
			pnl1.Controls.Add(grpKey);
			pnl1.Dock = System.Windows.Forms.DockStyle.Fill;
			pnl1.Location = new System.Drawing.Point(0, 34);
			pnl1.Size = new System.Drawing.Size(1284, 463);
			pnl1.TabIndex = 1;
			// 
			// Ani_ProgressRev1
			// 
			Ani_ProgressRev1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent;
			Ani_ProgressRev1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.0F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			Ani_ProgressRev1.Location = new System.Drawing.Point(1172, 12);
			Ani_ProgressRev1.Name = "Ani_ProgressRev1";
			Ani_ProgressRev1.Size = new System.Drawing.Size(100, 15);
			Ani_ProgressRev1.StepInterval = 100;
			Ani_ProgressRev1.TabIndex = 1;
			Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed;
			Ani_ProgressRev1.Visible = false;
			// 
			// grpKey
			// 
			grpKey.BackColor = System.Drawing.Color.Transparent;
			grpKey.Controls.Add(pnlKey);
			grpKey.Dock = System.Windows.Forms.DockStyle.Top;
			grpKey.Location = new System.Drawing.Point(0, 0);
			grpKey.Name = "grpKey";
			grpKey.Size = new System.Drawing.Size(1282, 64);
			grpKey.TabIndex = 1;
			grpKey.TabStop = false;
			grpKey.Text = "伝票指定";
			// 
			// pnlKey
			// 
			pnlKey.Controls.Add(lblSirskNm2);
			pnlKey.Controls.Add(lblSirskNm1);
			pnlKey.Controls.Add(lblJyuNo);
			pnlKey.Controls.Add(lblJyuNo_Title);
			pnlKey.Controls.Add(lblHtuNo);
			pnlKey.Controls.Add(lblHtuNo_Title);
			pnlKey.Controls.Add(lblSirskCd);
			pnlKey.Controls.Add(lblZeiKbn);
			pnlKey.Controls.Add(lblZeiKbn_Title);
			pnlKey.Controls.Add(lblSirsk_Title);
			pnlKey.Controls.Add(txtDenNo);
			pnlKey.Controls.Add(lblDenNo_Title);
			pnlKey.Dock = System.Windows.Forms.DockStyle.Fill;
			pnlKey.Location = new System.Drawing.Point(3, 16);
			pnlKey.Name = "pnlKey";
			pnlKey.Size = new System.Drawing.Size(1276, 45);
			pnlKey.TabIndex = 0;
			// 
			// lblSirskNm2
			// 
			lblSirskNm2.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			lblSirskNm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblSirskNm2.ForeColor = System.Drawing.Color.Black;
			lblSirskNm2.Location = new System.Drawing.Point(523, 22);
			lblSirskNm2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblSirskNm2.Name = "lblSirskNm2";
			lblSirskNm2.Size = new System.Drawing.Size(290, 19);
			lblSirskNm2.TabIndex = 15;
			lblSirskNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			lblSirskNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			lblSirskNm2.UseMnemonic = false;
			// 
			// lblSirskNm1
			// 
			lblSirskNm1.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			lblSirskNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblSirskNm1.ForeColor = System.Drawing.Color.Black;
			lblSirskNm1.Location = new System.Drawing.Point(227, 22);
			lblSirskNm1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblSirskNm1.Name = "lblSirskNm1";
			lblSirskNm1.Size = new System.Drawing.Size(295, 19);
			lblSirskNm1.TabIndex = 14;
			lblSirskNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			lblSirskNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			lblSirskNm1.UseMnemonic = false;
			// 
			// lblJyuNo
			// 
			lblJyuNo.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			lblJyuNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblJyuNo.ForeColor = System.Drawing.Color.Black;
			lblJyuNo.Location = new System.Drawing.Point(613, 1);
			lblJyuNo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblJyuNo.Name = "lblJyuNo";
			lblJyuNo.Size = new System.Drawing.Size(101, 19);
			lblJyuNo.TabIndex = 11;
			lblJyuNo.Text = "XXXXQXXXX";
			lblJyuNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// lblJyuNo_Title
			// 
			lblJyuNo_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblJyuNo_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblJyuNo_Title.ForeColor = System.Drawing.Color.Black;
			lblJyuNo_Title.Location = new System.Drawing.Point(523, 1);
			lblJyuNo_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblJyuNo_Title.Name = "lblJyuNo_Title";
			lblJyuNo_Title.Size = new System.Drawing.Size(90, 19);
			lblJyuNo_Title.TabIndex = 10;
			lblJyuNo_Title.Text = "受注No";
			lblJyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblHtuNo
			// 
			lblHtuNo.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			lblHtuNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblHtuNo.ForeColor = System.Drawing.Color.Black;
			lblHtuNo.Location = new System.Drawing.Point(318, 1);
			lblHtuNo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblHtuNo.Name = "lblHtuNo";
			lblHtuNo.Size = new System.Drawing.Size(101, 19);
			lblHtuNo.TabIndex = 9;
			lblHtuNo.Text = "XXXXQXXXX";
			lblHtuNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// lblHtuNo_Title
			// 
			lblHtuNo_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblHtuNo_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblHtuNo_Title.ForeColor = System.Drawing.Color.Black;
			lblHtuNo_Title.Location = new System.Drawing.Point(227, 1);
			lblHtuNo_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblHtuNo_Title.Name = "lblHtuNo_Title";
			lblHtuNo_Title.Size = new System.Drawing.Size(90, 19);
			lblHtuNo_Title.TabIndex = 8;
			lblHtuNo_Title.Text = "発注No";
			lblHtuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblSirskCd
			// 
			lblSirskCd.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			lblSirskCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblSirskCd.ForeColor = System.Drawing.Color.Black;
			lblSirskCd.Location = new System.Drawing.Point(91, 22);
			lblSirskCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblSirskCd.Name = "lblSirskCd";
			lblSirskCd.Size = new System.Drawing.Size(136, 19);
			lblSirskCd.TabIndex = 7;
			lblSirskCd.Text = "XXXXQXXXXQXXXX";
			lblSirskCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblZeiKbn
			// 
			lblZeiKbn.AutoSize = true;
			lblZeiKbn.ForeColor = System.Drawing.Color.Black;
			lblZeiKbn.Location = new System.Drawing.Point(882, 4);
			lblZeiKbn.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblZeiKbn.Name = "lblZeiKbn";
			lblZeiKbn.Size = new System.Drawing.Size(147, 13);
			lblZeiKbn.TabIndex = 3;
			lblZeiKbn.Text = "ＫＫＫ－ＫＫＫ－ＫＫ";
			lblZeiKbn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblZeiKbn_Title
			// 
			lblZeiKbn_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblZeiKbn_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblZeiKbn_Title.ForeColor = System.Drawing.Color.Black;
			lblZeiKbn_Title.Location = new System.Drawing.Point(789, 1);
			lblZeiKbn_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblZeiKbn_Title.Name = "lblZeiKbn_Title";
			lblZeiKbn_Title.Size = new System.Drawing.Size(90, 19);
			lblZeiKbn_Title.TabIndex = 2;
			lblZeiKbn_Title.Text = "税区分等";
			lblZeiKbn_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblSirsk_Title
			// 
			lblSirsk_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblSirsk_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblSirsk_Title.ForeColor = System.Drawing.Color.Black;
			lblSirsk_Title.Location = new System.Drawing.Point(0, 22);
			lblSirsk_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblSirsk_Title.Name = "lblSirsk_Title";
			lblSirsk_Title.Size = new System.Drawing.Size(90, 19);
			lblSirsk_Title.TabIndex = 4;
			lblSirsk_Title.Text = "仕入先";
			lblSirsk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// txtDenNo
			// 
			txtDenNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtDenNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtDenNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtDenNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
			txtDenNo.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			txtDenNo.DisabledForeColor = System.Drawing.Color.Black;
			txtDenNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtDenNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup;
			txtDenNo.Format = "9";
			txtDenNo.HighlightText = true;
			txtDenNo.ImeMode = System.Windows.Forms.ImeMode.Disable;
			txtDenNo.Location = new System.Drawing.Point(91, 1);
			txtDenNo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			txtDenNo.MaxLength = 9;
			txtDenNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
			txtDenNo.Name = "txtDenNo";
			txtDenNo.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { DropDownButton1 });
			txtDenNo.Size = new System.Drawing.Size(101, 19);
			txtDenNo.TabIndex = 1;
			txtDenNo.Text = "999999999";
			// 
			// DropDownButton1
			// 
			DropDownButton1.Name = "DropDownButton1";
			// 
			// lblDenNo_Title
			// 
			lblDenNo_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblDenNo_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblDenNo_Title.ForeColor = System.Drawing.Color.Black;
			lblDenNo_Title.Location = new System.Drawing.Point(0, 1);
			lblDenNo_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblDenNo_Title.Name = "lblDenNo_Title";
			lblDenNo_Title.Size = new System.Drawing.Size(90, 19);
			lblDenNo_Title.TabIndex = 0;
			lblDenNo_Title.Text = "伝票No";
			lblDenNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// grpHd
			// 
			grpHd.BackColor = System.Drawing.Color.Transparent;
			grpHd.Controls.Add(pnlHd);
			grpHd.Dock = System.Windows.Forms.DockStyle.Top;
			grpHd.Location = new System.Drawing.Point(0, 64);
			grpHd.Name = "grpHd";
			grpHd.Size = new System.Drawing.Size(1282, 157);
			grpHd.TabIndex = 2;
			grpHd.TabStop = false;
			grpHd.Text = "基本情報";
			// 
			// pnlHd
			// 
			pnlHd.AutoScroll = true;
			pnlHd.Controls.Add(pnlHdLine_7);
			pnlHd.Controls.Add(pnlHdLine_6);
			pnlHd.Controls.Add(pnlHdLine_5);
			pnlHd.Controls.Add(pnlHdLine_4);
			pnlHd.Controls.Add(pnlHdLine_3);
			pnlHd.Controls.Add(pnlHdLine_2);
			pnlHd.Controls.Add(pnlHdLine_1);
			pnlHd.Dock = System.Windows.Forms.DockStyle.Fill;
			pnlHd.Location = new System.Drawing.Point(3, 16);
			pnlHd.Name = "pnlHd";
			pnlHd.Size = new System.Drawing.Size(1276, 138);
			pnlHd.TabIndex = 0;
			// 
			// pnlHdLine_7
			// 
			pnlHdLine_7.Controls.Add(lblFilePath);
			pnlHdLine_7.Controls.Add(lblFilePath_Title);
			pnlHdLine_7.Dock = System.Windows.Forms.DockStyle.Top;
			pnlHdLine_7.Location = new System.Drawing.Point(0, 126);
			pnlHdLine_7.Name = "pnlHdLine_7";
			pnlHdLine_7.Size = new System.Drawing.Size(1259, 21);
			pnlHdLine_7.TabIndex = 10;
			// 
			// lblFilePath
			// 
			lblFilePath.AutoSize = true;
			lblFilePath.Location = new System.Drawing.Point(93, 4);
			lblFilePath.Name = "lblFilePath";
			lblFilePath.Size = new System.Drawing.Size(77, 13);
			lblFilePath.TabIndex = 18;
			lblFilePath.TabStop = true;
			lblFilePath.Text = "LinkLabel1";
			// 
			// lblFilePath_Title
			// 
			lblFilePath_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblFilePath_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblFilePath_Title.ForeColor = System.Drawing.Color.Black;
			lblFilePath_Title.Location = new System.Drawing.Point(0, 1);
			lblFilePath_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblFilePath_Title.Name = "lblFilePath_Title";
			lblFilePath_Title.Size = new System.Drawing.Size(90, 19);
			lblFilePath_Title.TabIndex = 0;
			lblFilePath_Title.Text = "ファイル";
			lblFilePath_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			lblFilePath_Title.UseMnemonic = false;
			// 
			// pnlHdLine_6
			// 
			pnlHdLine_6.Controls.Add(lblMemo);
			pnlHdLine_6.Controls.Add(lblTekiNm2);
			pnlHdLine_6.Controls.Add(lblTekiNm1);
			pnlHdLine_6.Controls.Add(lblTekiCd);
			pnlHdLine_6.Controls.Add(btnMemo);
			pnlHdLine_6.Controls.Add(lblTekiyou_Title);
			pnlHdLine_6.Dock = System.Windows.Forms.DockStyle.Top;
			pnlHdLine_6.Location = new System.Drawing.Point(0, 105);
			pnlHdLine_6.Name = "pnlHdLine_6";
			pnlHdLine_6.Size = new System.Drawing.Size(1259, 21);
			pnlHdLine_6.TabIndex = 5;
			// 
			// lblMemo
			// 
			lblMemo.AutoSize = true;
			lblMemo.ForeColor = System.Drawing.Color.Blue;
			lblMemo.Location = new System.Drawing.Point(623, 4);
			lblMemo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblMemo.Name = "lblMemo";
			lblMemo.Size = new System.Drawing.Size(77, 13);
			lblMemo.TabIndex = 20;
			lblMemo.Text = "ＫＫＫＫＱ";
			lblMemo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTekiNm2
			// 
			lblTekiNm2.BackColor = System.Drawing.Color.White;
			lblTekiNm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblTekiNm2.ForeColor = System.Drawing.Color.Black;
			lblTekiNm2.Location = new System.Drawing.Point(355, 1);
			lblTekiNm2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblTekiNm2.Name = "lblTekiNm2";
			lblTekiNm2.Size = new System.Drawing.Size(167, 19);
			lblTekiNm2.TabIndex = 19;
			lblTekiNm2.Text = "ＫＫＫＫＱＫＫＫＫＱ";
			lblTekiNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTekiNm1
			// 
			lblTekiNm1.BackColor = System.Drawing.Color.White;
			lblTekiNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblTekiNm1.ForeColor = System.Drawing.Color.Black;
			lblTekiNm1.Location = new System.Drawing.Point(168, 1);
			lblTekiNm1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblTekiNm1.Name = "lblTekiNm1";
			lblTekiNm1.Size = new System.Drawing.Size(183, 19);
			lblTekiNm1.TabIndex = 18;
			lblTekiNm1.Text = "ＫＫＫＫＱＫＫＫＫＱ";
			lblTekiNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTekiCd
			// 
			lblTekiCd.BackColor = System.Drawing.Color.White;
			lblTekiCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblTekiCd.ForeColor = System.Drawing.Color.Black;
			lblTekiCd.Location = new System.Drawing.Point(91, 1);
			lblTekiCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblTekiCd.Name = "lblTekiCd";
			lblTekiCd.Size = new System.Drawing.Size(75, 19);
			lblTekiCd.TabIndex = 17;
			lblTekiCd.Text = "XXXXQXX";
			lblTekiCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// btnMemo
			// 
			btnMemo.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			btnMemo.ForeColor = System.Drawing.Color.White;
			btnMemo.Location = new System.Drawing.Point(523, 0);
			btnMemo.Name = "btnMemo";
			btnMemo.Size = new System.Drawing.Size(94, 21);
			btnMemo.TabIndex = 4;
			btnMemo.Text = "メモ 有";
			btnMemo.UseVisualStyleBackColor = false;
			// 
			// lblTekiyou_Title
			// 
			lblTekiyou_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTekiyou_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblTekiyou_Title.ForeColor = System.Drawing.Color.Black;
			lblTekiyou_Title.Location = new System.Drawing.Point(0, 1);
			lblTekiyou_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblTekiyou_Title.Name = "lblTekiyou_Title";
			lblTekiyou_Title.Size = new System.Drawing.Size(90, 19);
			lblTekiyou_Title.TabIndex = 0;
			lblTekiyou_Title.Text = "摘要";
			lblTekiyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlHdLine_5
			// 
			pnlHdLine_5.Controls.Add(lblGenkakeFl_Title);
			pnlHdLine_5.Controls.Add(pnlGenkakeFl);
			pnlHdLine_5.Controls.Add(lblKenmei);
			pnlHdLine_5.Controls.Add(lblTikuCd);
			pnlHdLine_5.Controls.Add(lblKenmei_Title);
			pnlHdLine_5.Controls.Add(lblTikuNm);
			pnlHdLine_5.Controls.Add(lblTiku_Title);
			pnlHdLine_5.Dock = System.Windows.Forms.DockStyle.Top;
			pnlHdLine_5.Location = new System.Drawing.Point(0, 84);
			pnlHdLine_5.Name = "pnlHdLine_5";
			pnlHdLine_5.Size = new System.Drawing.Size(1259, 21);
			pnlHdLine_5.TabIndex = 4;
			// 
			// lblGenkakeFl_Title
			// 
			lblGenkakeFl_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblGenkakeFl_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblGenkakeFl_Title.ForeColor = System.Drawing.Color.Black;
			lblGenkakeFl_Title.Location = new System.Drawing.Point(789, 1);
			lblGenkakeFl_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblGenkakeFl_Title.Name = "lblGenkakeFl_Title";
			lblGenkakeFl_Title.Size = new System.Drawing.Size(90, 19);
			lblGenkakeFl_Title.TabIndex = 22;
			lblGenkakeFl_Title.Text = "現掛区分";
			lblGenkakeFl_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlGenkakeFl
			// 
			pnlGenkakeFl.BackColor = System.Drawing.Color.Transparent;
			pnlGenkakeFl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			pnlGenkakeFl.Controls.Add(radGenkakeFl_Cash);
			pnlGenkakeFl.Controls.Add(radGenkakeFl_Kake);
			pnlGenkakeFl.Enabled = false;
			pnlGenkakeFl.Location = new System.Drawing.Point(880, 1);
			pnlGenkakeFl.Name = "pnlGenkakeFl";
			pnlGenkakeFl.Size = new System.Drawing.Size(120, 19);
			pnlGenkakeFl.TabIndex = 23;
			// 
			// radGenkakeFl_Cash
			// 
			radGenkakeFl_Cash.AutoSize = true;
			radGenkakeFl_Cash.Location = new System.Drawing.Point(50, 0);
			radGenkakeFl_Cash.Name = "radGenkakeFl_Cash";
			radGenkakeFl_Cash.Size = new System.Drawing.Size(53, 17);
			radGenkakeFl_Cash.TabIndex = 1;
			radGenkakeFl_Cash.Text = "現金";
			radGenkakeFl_Cash.UseVisualStyleBackColor = true;
			// 
			// radGenkakeFl_Kake
			// 
			radGenkakeFl_Kake.AutoSize = true;
			radGenkakeFl_Kake.Checked = true;
			radGenkakeFl_Kake.Location = new System.Drawing.Point(4, 0);
			radGenkakeFl_Kake.Name = "radGenkakeFl_Kake";
			radGenkakeFl_Kake.Size = new System.Drawing.Size(39, 17);
			radGenkakeFl_Kake.TabIndex = 0;
			radGenkakeFl_Kake.TabStop = true;
			radGenkakeFl_Kake.Text = "掛";
			radGenkakeFl_Kake.UseVisualStyleBackColor = true;
			// 
			// lblKenmei
			// 
			lblKenmei.BackColor = System.Drawing.Color.White;
			lblKenmei.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblKenmei.ForeColor = System.Drawing.Color.Black;
			lblKenmei.Location = new System.Drawing.Point(91, 1);
			lblKenmei.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblKenmei.Name = "lblKenmei";
			lblKenmei.Size = new System.Drawing.Size(290, 19);
			lblKenmei.TabIndex = 18;
			lblKenmei.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			lblKenmei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTikuCd
			// 
			lblTikuCd.BackColor = System.Drawing.Color.White;
			lblTikuCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblTikuCd.ForeColor = System.Drawing.Color.Black;
			lblTikuCd.Location = new System.Drawing.Point(613, 1);
			lblTikuCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblTikuCd.Name = "lblTikuCd";
			lblTikuCd.Size = new System.Drawing.Size(55, 19);
			lblTikuCd.TabIndex = 16;
			lblTikuCd.Text = "XXXX";
			lblTikuCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblKenmei_Title
			// 
			lblKenmei_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblKenmei_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblKenmei_Title.ForeColor = System.Drawing.Color.Black;
			lblKenmei_Title.Location = new System.Drawing.Point(0, 1);
			lblKenmei_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblKenmei_Title.Name = "lblKenmei_Title";
			lblKenmei_Title.Size = new System.Drawing.Size(90, 19);
			lblKenmei_Title.TabIndex = 5;
			lblKenmei_Title.Text = "件名";
			lblKenmei_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblTikuNm
			// 
			lblTikuNm.AutoSize = true;
			lblTikuNm.ForeColor = System.Drawing.Color.Black;
			lblTikuNm.Location = new System.Drawing.Point(671, 4);
			lblTikuNm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblTikuNm.Name = "lblTikuNm";
			lblTikuNm.Size = new System.Drawing.Size(77, 13);
			lblTikuNm.TabIndex = 2;
			lblTikuNm.Text = "ＫＫＫＫＱ";
			lblTikuNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTiku_Title
			// 
			lblTiku_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTiku_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblTiku_Title.ForeColor = System.Drawing.Color.Black;
			lblTiku_Title.Location = new System.Drawing.Point(523, 1);
			lblTiku_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblTiku_Title.Name = "lblTiku_Title";
			lblTiku_Title.Size = new System.Drawing.Size(90, 19);
			lblTiku_Title.TabIndex = 0;
			lblTiku_Title.Text = "地区";
			lblTiku_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlHdLine_4
			// 
			pnlHdLine_4.Controls.Add(lblTelNo);
			pnlHdLine_4.Controls.Add(lblAdr2);
			pnlHdLine_4.Controls.Add(lblAdr1);
			pnlHdLine_4.Controls.Add(lblPostNo);
			pnlHdLine_4.Controls.Add(lblTelNo_Title);
			pnlHdLine_4.Controls.Add(lblAdr_Title);
			pnlHdLine_4.Dock = System.Windows.Forms.DockStyle.Top;
			pnlHdLine_4.Location = new System.Drawing.Point(0, 63);
			pnlHdLine_4.Name = "pnlHdLine_4";
			pnlHdLine_4.Size = new System.Drawing.Size(1259, 21);
			pnlHdLine_4.TabIndex = 3;
			// 
			// lblTelNo
			// 
			lblTelNo.BackColor = System.Drawing.Color.White;
			lblTelNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblTelNo.ForeColor = System.Drawing.Color.Black;
			lblTelNo.Location = new System.Drawing.Point(880, 1);
			lblTelNo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblTelNo.Name = "lblTelNo";
			lblTelNo.Size = new System.Drawing.Size(120, 19);
			lblTelNo.TabIndex = 18;
			lblTelNo.Text = "XXXXQXXXXQXXXXQ";
			lblTelNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblAdr2
			// 
			lblAdr2.BackColor = System.Drawing.Color.White;
			lblAdr2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblAdr2.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.0F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblAdr2.ForeColor = System.Drawing.Color.Black;
			lblAdr2.Location = new System.Drawing.Point(523, 1);
			lblAdr2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblAdr2.Name = "lblAdr2";
			lblAdr2.Size = new System.Drawing.Size(265, 19);
			lblAdr2.TabIndex = 17;
			lblAdr2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			lblAdr2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblAdr1
			// 
			lblAdr1.BackColor = System.Drawing.Color.White;
			lblAdr1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblAdr1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.0F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblAdr1.ForeColor = System.Drawing.Color.Black;
			lblAdr1.Location = new System.Drawing.Point(194, 1);
			lblAdr1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblAdr1.Name = "lblAdr1";
			lblAdr1.Size = new System.Drawing.Size(326, 19);
			lblAdr1.TabIndex = 16;
			lblAdr1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			lblAdr1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblPostNo
			// 
			lblPostNo.BackColor = System.Drawing.Color.White;
			lblPostNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblPostNo.ForeColor = System.Drawing.Color.Black;
			lblPostNo.Location = new System.Drawing.Point(91, 1);
			lblPostNo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblPostNo.Name = "lblPostNo";
			lblPostNo.Size = new System.Drawing.Size(101, 19);
			lblPostNo.TabIndex = 15;
			lblPostNo.Text = "XXXXQXXX";
			lblPostNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTelNo_Title
			// 
			lblTelNo_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTelNo_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblTelNo_Title.ForeColor = System.Drawing.Color.Black;
			lblTelNo_Title.Location = new System.Drawing.Point(789, 1);
			lblTelNo_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblTelNo_Title.Name = "lblTelNo_Title";
			lblTelNo_Title.Size = new System.Drawing.Size(90, 19);
			lblTelNo_Title.TabIndex = 4;
			lblTelNo_Title.Text = "TEL";
			lblTelNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblAdr_Title
			// 
			lblAdr_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblAdr_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblAdr_Title.ForeColor = System.Drawing.Color.Black;
			lblAdr_Title.Location = new System.Drawing.Point(0, 1);
			lblAdr_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblAdr_Title.Name = "lblAdr_Title";
			lblAdr_Title.Size = new System.Drawing.Size(90, 19);
			lblAdr_Title.TabIndex = 0;
			lblAdr_Title.Text = "住所";
			lblAdr_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlHdLine_3
			// 
			pnlHdLine_3.Controls.Add(lblChokusoNm2);
			pnlHdLine_3.Controls.Add(lblChokusoNm1);
			pnlHdLine_3.Controls.Add(lblChokusoCd);
			pnlHdLine_3.Controls.Add(lblChokuso_Title);
			pnlHdLine_3.Dock = System.Windows.Forms.DockStyle.Top;
			pnlHdLine_3.Location = new System.Drawing.Point(0, 42);
			pnlHdLine_3.Name = "pnlHdLine_3";
			pnlHdLine_3.Size = new System.Drawing.Size(1259, 21);
			pnlHdLine_3.TabIndex = 2;
			// 
			// lblChokusoNm2
			// 
			lblChokusoNm2.BackColor = System.Drawing.Color.White;
			lblChokusoNm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblChokusoNm2.ForeColor = System.Drawing.Color.Black;
			lblChokusoNm2.Location = new System.Drawing.Point(523, 1);
			lblChokusoNm2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblChokusoNm2.Name = "lblChokusoNm2";
			lblChokusoNm2.Size = new System.Drawing.Size(265, 19);
			lblChokusoNm2.TabIndex = 17;
			lblChokusoNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			lblChokusoNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblChokusoNm1
			// 
			lblChokusoNm1.BackColor = System.Drawing.Color.White;
			lblChokusoNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblChokusoNm1.ForeColor = System.Drawing.Color.Black;
			lblChokusoNm1.Location = new System.Drawing.Point(194, 1);
			lblChokusoNm1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblChokusoNm1.Name = "lblChokusoNm1";
			lblChokusoNm1.Size = new System.Drawing.Size(326, 19);
			lblChokusoNm1.TabIndex = 16;
			lblChokusoNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			lblChokusoNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblChokusoCd
			// 
			lblChokusoCd.BackColor = System.Drawing.Color.White;
			lblChokusoCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblChokusoCd.ForeColor = System.Drawing.Color.Black;
			lblChokusoCd.Location = new System.Drawing.Point(91, 1);
			lblChokusoCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblChokusoCd.Name = "lblChokusoCd";
			lblChokusoCd.Size = new System.Drawing.Size(101, 19);
			lblChokusoCd.TabIndex = 15;
			lblChokusoCd.Text = "XXXXQXXXXQXXXX";
			lblChokusoCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblChokuso_Title
			// 
			lblChokuso_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblChokuso_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblChokuso_Title.ForeColor = System.Drawing.Color.Black;
			lblChokuso_Title.Location = new System.Drawing.Point(0, 1);
			lblChokuso_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblChokuso_Title.Name = "lblChokuso_Title";
			lblChokuso_Title.Size = new System.Drawing.Size(90, 19);
			lblChokuso_Title.TabIndex = 0;
			lblChokuso_Title.Text = "直送先";
			lblChokuso_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlHdLine_2
			// 
			pnlHdLine_2.Controls.Add(lblImportFl);
			pnlHdLine_2.Controls.Add(lblGotantou);
			pnlHdLine_2.Controls.Add(lblTanCd);
			pnlHdLine_2.Controls.Add(lblGotantou_Sama);
			pnlHdLine_2.Controls.Add(lblGotantou_Title);
			pnlHdLine_2.Controls.Add(lblJigyouRm);
			pnlHdLine_2.Controls.Add(lblJigyou_Title);
			pnlHdLine_2.Controls.Add(lblTanRm);
			pnlHdLine_2.Controls.Add(lblTanto_Title);
			pnlHdLine_2.Dock = System.Windows.Forms.DockStyle.Top;
			pnlHdLine_2.Location = new System.Drawing.Point(0, 21);
			pnlHdLine_2.Name = "pnlHdLine_2";
			pnlHdLine_2.Size = new System.Drawing.Size(1259, 21);
			pnlHdLine_2.TabIndex = 1;
			// 
			// lblImportFl
			// 
			lblImportFl.AutoSize = true;
			lblImportFl.ForeColor = System.Drawing.Color.Blue;
			lblImportFl.Location = new System.Drawing.Point(810, 4);
			lblImportFl.Name = "lblImportFl";
			lblImportFl.Size = new System.Drawing.Size(161, 13);
			lblImportFl.TabIndex = 20;
			lblImportFl.Text = "伝票インポートから作成";
			// 
			// lblGotantou
			// 
			lblGotantou.BackColor = System.Drawing.Color.White;
			lblGotantou.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblGotantou.ForeColor = System.Drawing.Color.Black;
			lblGotantou.Location = new System.Drawing.Point(613, 1);
			lblGotantou.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblGotantou.Name = "lblGotantou";
			lblGotantou.Size = new System.Drawing.Size(150, 19);
			lblGotantou.TabIndex = 15;
			lblGotantou.Text = "ＫＫＫＫＱＫＫＫＫＱ";
			lblGotantou.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTanCd
			// 
			lblTanCd.BackColor = System.Drawing.Color.White;
			lblTanCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblTanCd.ForeColor = System.Drawing.Color.Black;
			lblTanCd.Location = new System.Drawing.Point(91, 1);
			lblTanCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblTanCd.Name = "lblTanCd";
			lblTanCd.Size = new System.Drawing.Size(55, 19);
			lblTanCd.TabIndex = 14;
			lblTanCd.Text = "XXXX";
			lblTanCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblGotantou_Sama
			// 
			lblGotantou_Sama.BackColor = System.Drawing.Color.Transparent;
			lblGotantou_Sama.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblGotantou_Sama.ForeColor = System.Drawing.Color.Black;
			lblGotantou_Sama.Location = new System.Drawing.Point(766, 1);
			lblGotantou_Sama.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblGotantou_Sama.Name = "lblGotantou_Sama";
			lblGotantou_Sama.Size = new System.Drawing.Size(20, 19);
			lblGotantou_Sama.TabIndex = 7;
			lblGotantou_Sama.Text = "様";
			lblGotantou_Sama.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblGotantou_Title
			// 
			lblGotantou_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblGotantou_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblGotantou_Title.ForeColor = System.Drawing.Color.Black;
			lblGotantou_Title.Location = new System.Drawing.Point(523, 1);
			lblGotantou_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblGotantou_Title.Name = "lblGotantou_Title";
			lblGotantou_Title.Size = new System.Drawing.Size(90, 19);
			lblGotantou_Title.TabIndex = 5;
			lblGotantou_Title.Text = "ご担当者名";
			lblGotantou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblJigyouRm
			// 
			lblJigyouRm.AutoSize = true;
			lblJigyouRm.ForeColor = System.Drawing.Color.Black;
			lblJigyouRm.Location = new System.Drawing.Point(321, 4);
			lblJigyouRm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblJigyouRm.Name = "lblJigyouRm";
			lblJigyouRm.Size = new System.Drawing.Size(77, 13);
			lblJigyouRm.TabIndex = 4;
			lblJigyouRm.Text = "ＫＫＫＫＱ";
			lblJigyouRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblJigyou_Title
			// 
			lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblJigyou_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblJigyou_Title.ForeColor = System.Drawing.Color.Black;
			lblJigyou_Title.Location = new System.Drawing.Point(227, 1);
			lblJigyou_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblJigyou_Title.Name = "lblJigyou_Title";
			lblJigyou_Title.Size = new System.Drawing.Size(90, 19);
			lblJigyou_Title.TabIndex = 3;
			lblJigyou_Title.Text = "事業所";
			lblJigyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblTanRm
			// 
			lblTanRm.AutoSize = true;
			lblTanRm.ForeColor = System.Drawing.Color.Black;
			lblTanRm.Location = new System.Drawing.Point(147, 4);
			lblTanRm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblTanRm.Name = "lblTanRm";
			lblTanRm.Size = new System.Drawing.Size(77, 13);
			lblTanRm.TabIndex = 2;
			lblTanRm.Text = "ＫＫＫＫＱ";
			lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTanto_Title
			// 
			lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTanto_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblTanto_Title.ForeColor = System.Drawing.Color.Black;
			lblTanto_Title.Location = new System.Drawing.Point(0, 1);
			lblTanto_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblTanto_Title.Name = "lblTanto_Title";
			lblTanto_Title.Size = new System.Drawing.Size(90, 19);
			lblTanto_Title.TabIndex = 0;
			lblTanto_Title.Text = "担当者";
			lblTanto_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlHdLine_1
			// 
			pnlHdLine_1.Controls.Add(lblHaitYmd);
			pnlHdLine_1.Controls.Add(Label5);
			pnlHdLine_1.Controls.Add(Label3);
			pnlHdLine_1.Controls.Add(pnlKakouFl);
			pnlHdLine_1.Controls.Add(chkKeijoFl);
			pnlHdLine_1.Controls.Add(lblSimeYmd);
			pnlHdLine_1.Controls.Add(lblDenYmd);
			pnlHdLine_1.Controls.Add(lblSimeYmd_Title);
			pnlHdLine_1.Controls.Add(lblJyuYmd_Title);
			pnlHdLine_1.Dock = System.Windows.Forms.DockStyle.Top;
			pnlHdLine_1.Location = new System.Drawing.Point(0, 0);
			pnlHdLine_1.Name = "pnlHdLine_1";
			pnlHdLine_1.Size = new System.Drawing.Size(1259, 21);
			pnlHdLine_1.TabIndex = 0;
			// 
			// lblHaitYmd
			// 
			lblHaitYmd.BackColor = System.Drawing.Color.White;
			lblHaitYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblHaitYmd.ForeColor = System.Drawing.Color.Black;
			lblHaitYmd.Location = new System.Drawing.Point(613, 1);
			lblHaitYmd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblHaitYmd.Name = "lblHaitYmd";
			lblHaitYmd.Size = new System.Drawing.Size(120, 19);
			lblHaitYmd.TabIndex = 19;
			lblHaitYmd.Text = "YYYY/MM/DD";
			lblHaitYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// Label5
			// 
			Label5.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label5.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			Label5.ForeColor = System.Drawing.Color.Black;
			Label5.Location = new System.Drawing.Point(523, 1);
			Label5.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			Label5.Name = "Label5";
			Label5.Size = new System.Drawing.Size(90, 19);
			Label5.TabIndex = 18;
			Label5.Text = "入荷日";
			Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label3
			// 
			Label3.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label3.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			Label3.ForeColor = System.Drawing.Color.Black;
			Label3.Location = new System.Drawing.Point(0, 1);
			Label3.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			Label3.Name = "Label3";
			Label3.Size = new System.Drawing.Size(95, 19);
			Label3.TabIndex = 16;
			Label3.Text = "加工伝票区分";
			Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlKakouFl
			// 
			pnlKakouFl.BackColor = System.Drawing.Color.Transparent;
			pnlKakouFl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			pnlKakouFl.Controls.Add(radKakouFl_Kakou);
			pnlKakouFl.Controls.Add(radKakouFl_Sir);
			pnlKakouFl.Enabled = false;
			pnlKakouFl.Location = new System.Drawing.Point(95, 1);
			pnlKakouFl.Name = "pnlKakouFl";
			pnlKakouFl.Size = new System.Drawing.Size(131, 19);
			pnlKakouFl.TabIndex = 17;
			// 
			// radKakouFl_Kakou
			// 
			radKakouFl_Kakou.AutoSize = true;
			radKakouFl_Kakou.Location = new System.Drawing.Point(62, 0);
			radKakouFl_Kakou.Name = "radKakouFl_Kakou";
			radKakouFl_Kakou.Size = new System.Drawing.Size(53, 17);
			radKakouFl_Kakou.TabIndex = 2;
			radKakouFl_Kakou.Text = "加工";
			radKakouFl_Kakou.UseVisualStyleBackColor = true;
			// 
			// radKakouFl_Sir
			// 
			radKakouFl_Sir.AutoSize = true;
			radKakouFl_Sir.Checked = true;
			radKakouFl_Sir.Location = new System.Drawing.Point(4, 0);
			radKakouFl_Sir.Name = "radKakouFl_Sir";
			radKakouFl_Sir.Size = new System.Drawing.Size(53, 17);
			radKakouFl_Sir.TabIndex = 0;
			radKakouFl_Sir.TabStop = true;
			radKakouFl_Sir.Text = "仕入";
			radKakouFl_Sir.UseVisualStyleBackColor = true;
			// 
			// chkKeijoFl
			// 
			chkKeijoFl.Enabled = false;
			chkKeijoFl.Location = new System.Drawing.Point(443, 2);
			chkKeijoFl.Name = "chkKeijoFl";
			chkKeijoFl.Size = new System.Drawing.Size(55, 17);
			chkKeijoFl.TabIndex = 15;
			chkKeijoFl.Text = "計上";
			chkKeijoFl.UseVisualStyleBackColor = true;
			// 
			// lblSimeYmd
			// 
			lblSimeYmd.BackColor = System.Drawing.Color.White;
			lblSimeYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblSimeYmd.ForeColor = System.Drawing.Color.Black;
			lblSimeYmd.Location = new System.Drawing.Point(880, 1);
			lblSimeYmd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblSimeYmd.Name = "lblSimeYmd";
			lblSimeYmd.Size = new System.Drawing.Size(120, 19);
			lblSimeYmd.TabIndex = 14;
			lblSimeYmd.Text = "YYYY/MM/DD(Ｋ)";
			lblSimeYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblDenYmd
			// 
			lblDenYmd.BackColor = System.Drawing.Color.White;
			lblDenYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			lblDenYmd.ForeColor = System.Drawing.Color.Black;
			lblDenYmd.Location = new System.Drawing.Point(318, 1);
			lblDenYmd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblDenYmd.Name = "lblDenYmd";
			lblDenYmd.Size = new System.Drawing.Size(120, 19);
			lblDenYmd.TabIndex = 13;
			lblDenYmd.Text = "YYYY/MM/DD";
			lblDenYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblSimeYmd_Title
			// 
			lblSimeYmd_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblSimeYmd_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblSimeYmd_Title.ForeColor = System.Drawing.Color.Black;
			lblSimeYmd_Title.Location = new System.Drawing.Point(789, 1);
			lblSimeYmd_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblSimeYmd_Title.Name = "lblSimeYmd_Title";
			lblSimeYmd_Title.Size = new System.Drawing.Size(90, 19);
			lblSimeYmd_Title.TabIndex = 7;
			lblSimeYmd_Title.Text = "支払締日";
			lblSimeYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblJyuYmd_Title
			// 
			lblJyuYmd_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblJyuYmd_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblJyuYmd_Title.ForeColor = System.Drawing.Color.Black;
			lblJyuYmd_Title.Location = new System.Drawing.Point(227, 1);
			lblJyuYmd_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblJyuYmd_Title.Name = "lblJyuYmd_Title";
			lblJyuYmd_Title.Size = new System.Drawing.Size(90, 19);
			lblJyuYmd_Title.TabIndex = 5;
			lblJyuYmd_Title.Text = "仕入日";
			lblJyuYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlSetumei
			// 
			pnlSetumei.BackColor = System.Drawing.Color.Transparent;
			pnlSetumei.Controls.Add(lblSetumei);
			pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom;
			pnlSetumei.Location = new System.Drawing.Point(0, 497);
			pnlSetumei.Name = "pnlSetumei";
			pnlSetumei.Size = new System.Drawing.Size(1284, 27);
			pnlSetumei.TabIndex = 2;
			// 
			// lblSetumei
			// 
			lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill;
			lblSetumei.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblSetumei.Location = new System.Drawing.Point(0, 0);
			lblSetumei.Name = "lblSetumei";
			lblSetumei.Size = new System.Drawing.Size(1284, 27);
			lblSetumei.TabIndex = 22;
			lblSetumei.Text = "項目説明文";
			lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// grpBd
			// 
			grpBd.BackColor = System.Drawing.Color.Transparent;
			grpBd.Controls.Add(pnlBd_Spd);
			grpBd.Controls.Add(pnlBd_Total);
			grpBd.Dock = System.Windows.Forms.DockStyle.Fill;
			grpBd.Location = new System.Drawing.Point(0, 221);
			grpBd.Name = "grpBd";
			grpBd.Size = new System.Drawing.Size(1282, 240);
			grpBd.TabIndex = 3;
			grpBd.TabStop = false;
			grpBd.Text = "明細情報";
			// 
			// pnlBd_Spd
			// 
			pnlBd_Spd.Controls.Add(spd1);
			pnlBd_Spd.Dock = System.Windows.Forms.DockStyle.Fill;
			pnlBd_Spd.Location = new System.Drawing.Point(3, 16);
			pnlBd_Spd.Name = "pnlBd_Spd";
			pnlBd_Spd.Size = new System.Drawing.Size(1276, 181);
			pnlBd_Spd.TabIndex = 0;
			// 
			// spd1
			// 
			spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0";
			spd1.AllowUserZoom = false;
			spd1.AutoClipboard = false;
			spd1.BackColor = System.Drawing.Color.LightSkyBlue;
			spd1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			spd1.Dock = System.Windows.Forms.DockStyle.Fill;
			spd1.HorizontalScrollBar.Buttons = new FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton");
			spd1.HorizontalScrollBar.Name = "";
			argrdRend1.ArrowColor = System.Drawing.Color.FromArgb(121, 121, 121);
			argrdRend1.BackColor = System.Drawing.Color.FromArgb(255, 255, 255);
			argrdRend1.BorderActiveColor = System.Drawing.Color.FromArgb(171, 171, 171);
			argrdRend1.TrackBarBackColor = System.Drawing.Color.FromArgb(219, 219, 219);
			spd1.HorizontalScrollBar.Renderer = argrdRend1;
			spd1.ImeMode = System.Windows.Forms.ImeMode.Disable;
			spd1.Location = new System.Drawing.Point(0, 0);
			spd1.Name = "spd1";
			spd1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None;
			spd1.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { spd1_Main });
			spd1.Size = new System.Drawing.Size(1276, 181);
			spd1.TabIndex = 8;
			spd1.VerticalScrollBar.Buttons = new FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton");
			spd1.VerticalScrollBar.Name = "";
			argrdRend2.ArrowColor = System.Drawing.Color.FromArgb(121, 121, 121);
			argrdRend2.BackColor = System.Drawing.Color.FromArgb(255, 255, 255);
			argrdRend2.BorderActiveColor = System.Drawing.Color.FromArgb(171, 171, 171);
			argrdRend2.TrackBarBackColor = System.Drawing.Color.FromArgb(219, 219, 219);
			spd1.VerticalScrollBar.Renderer = argrdRend2;
			spd1.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spd1.SetViewportLeftColumn(0, 0, 2);
			spd1.SetActiveViewport(0, 0, -1);
			// 
			// spd1_Main
			// 
			spd1_Main.Reset();
			spd1_Main.SheetName = "Main";
			// Formulas and custom names must be loaded with R1C1 reference style
			spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
			spd1_Main.ColumnCount = 57;
			spd1_Main.ColumnHeader.RowCount = 3;
			spd1_Main.RowCount = 48;
			spd1_Main.ActiveSkin = new FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(153, 221, 187), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(204, 51, 51), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, false, false, false, false, false, true, false, true, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault");
			spd1_Main.Cells.Get(0, 0).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 0).CellType = argtxt1;
			spd1_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(0, 0).Value = "XXXXQXXXX";
			spd1_Main.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 1).CellType = argtxt2;
			spd1_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			spd1_Main.Cells.Get(0, 1).Locked = true;
			spd1_Main.Cells.Get(0, 1).Value = "ＫＫＫ";
			spd1_Main.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 2).CellType = argtxt3;
			spd1_Main.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			spd1_Main.Cells.Get(0, 2).Value = "XXXXQXXXXQXXXXQXXXXQ";
			spd1_Main.Cells.Get(0, 3).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 3).ColumnSpan = 6;
			spd1_Main.Cells.Get(0, 3).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			spd1_Main.Cells.Get(0, 5).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 7).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 9).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			argtxt4.DecimalPlaces = 4;
			argtxt4.ShowSeparator = true;
			spd1_Main.Cells.Get(0, 9).CellType = argtxt4;
			spd1_Main.Cells.Get(0, 9).ColumnSpan = 2;
			spd1_Main.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(0, 9).Value = 9999999.9999;
			spd1_Main.Cells.Get(0, 11).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			argtxt5.DecimalPlaces = 4;
			argtxt5.ShowSeparator = true;
			spd1_Main.Cells.Get(0, 11).CellType = argtxt5;
			spd1_Main.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(0, 11).Value = 9999999.9999;
			spd1_Main.Cells.Get(0, 12).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 12).CellType = argtxt6;
			spd1_Main.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			spd1_Main.Cells.Get(0, 12).Value = "ＫＫＫＫＫ";
			spd1_Main.Cells.Get(0, 13).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 13).Value = "XXXXXXXXXQXX";
			spd1_Main.Cells.Get(0, 14).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 14).CellType = argtxt7;
			spd1_Main.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.Cells.Get(0, 14).Value = " ";
			spd1_Main.Cells.Get(0, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.Cells.Get(0, 15).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 15).CellType = argtxt8;
			spd1_Main.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			spd1_Main.Cells.Get(0, 15).Value = "ＫＫ";
			spd1_Main.Cells.Get(0, 16).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			argtxt9.DecimalPlaces = 4;
			argtxt9.ShowSeparator = true;
			spd1_Main.Cells.Get(0, 16).CellType = argtxt9;
			spd1_Main.Cells.Get(0, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(0, 17).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			argtxt10.DecimalPlaces = 0;
			argtxt10.ShowSeparator = true;
			spd1_Main.Cells.Get(0, 17).CellType = argtxt10;
			spd1_Main.Cells.Get(0, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(0, 18).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 18).CellType = argtxt11;
			spd1_Main.Cells.Get(0, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			spd1_Main.Cells.Get(0, 18).Value = "ＫＫＫＫＱＫＫＫＫＱ";
			spd1_Main.Cells.Get(0, 19).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 19).CellType = argtxt12;
			spd1_Main.Cells.Get(0, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			spd1_Main.Cells.Get(0, 19).Value = "XXXXXXXXX";
			spd1_Main.Cells.Get(0, 20).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 20).CellType = argchk1;
			spd1_Main.Cells.Get(0, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.Cells.Get(0, 20).Value = false;
			spd1_Main.Cells.Get(0, 20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.Cells.Get(0, 21).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main.Cells.Get(0, 21).CellType = argtxt13;
			spd1_Main.Cells.Get(0, 21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(1, 0).Value = 999;
			spd1_Main.Cells.Get(1, 1).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 1).CellType = argtxt14;
			spd1_Main.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.Cells.Get(1, 1).Locked = true;
			spd1_Main.Cells.Get(1, 2).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 2).CellType = argtxt15;
			spd1_Main.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			spd1_Main.Cells.Get(1, 2).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			spd1_Main.Cells.Get(1, 3).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 3).CellType = argtxt16;
			spd1_Main.Cells.Get(1, 3).ColumnSpan = 2;
			spd1_Main.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(1, 3).Value = "99,999.99";
			spd1_Main.Cells.Get(1, 5).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 5).CellType = argtxt17;
			spd1_Main.Cells.Get(1, 5).ColumnSpan = 2;
			spd1_Main.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(1, 5).Value = "99,999.99";
			spd1_Main.Cells.Get(1, 7).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 7).CellType = argtxt18;
			spd1_Main.Cells.Get(1, 7).ColumnSpan = 2;
			spd1_Main.Cells.Get(1, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(1, 7).Value = "99,999.99";
			spd1_Main.Cells.Get(1, 9).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 9).CellType = argtxt19;
			spd1_Main.Cells.Get(1, 9).ColumnSpan = 2;
			spd1_Main.Cells.Get(1, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(1, 9).Value = "99,999.99";
			spd1_Main.Cells.Get(1, 11).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 11).CellType = argtxt20;
			spd1_Main.Cells.Get(1, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(1, 11).Value = "9,999,999.9999";
			spd1_Main.Cells.Get(1, 12).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 12).CellType = argtxt21;
			spd1_Main.Cells.Get(1, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.Cells.Get(1, 12).Locked = true;
			spd1_Main.Cells.Get(1, 12).Value = " ";
			spd1_Main.Cells.Get(1, 14).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 14).CellType = argtxt22;
			spd1_Main.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.Cells.Get(1, 14).Value = "X";
			spd1_Main.Cells.Get(1, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.Cells.Get(1, 15).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 15).CellType = argtxt23;
			spd1_Main.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			spd1_Main.Cells.Get(1, 15).Value = "ＫＫ";
			spd1_Main.Cells.Get(1, 16).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 16).CellType = argtxt24;
			spd1_Main.Cells.Get(1, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(1, 16).Value = "9,999,999.9999";
			spd1_Main.Cells.Get(1, 17).BackColor = System.Drawing.Color.White;
			argtxt25.DecimalPlaces = 0;
			argtxt25.ShowSeparator = true;
			spd1_Main.Cells.Get(1, 17).CellType = argtxt25;
			spd1_Main.Cells.Get(1, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(1, 17).Value = 999999999;
			spd1_Main.Cells.Get(1, 18).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 18).CellType = argtxt26;
			spd1_Main.Cells.Get(1, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(1, 18).Value = "XXXXQXXXX";
			spd1_Main.Cells.Get(1, 19).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 19).CellType = argtxt27;
			spd1_Main.Cells.Get(1, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(1, 19).Value = "999";
			spd1_Main.Cells.Get(1, 20).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 20).CellType = argtxt28;
			spd1_Main.Cells.Get(1, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			spd1_Main.Cells.Get(1, 20).Value = "ＫＫ";
			spd1_Main.Cells.Get(1, 21).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(1, 21).CellType = argtxt29;
			spd1_Main.Cells.Get(1, 21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left;
			spd1_Main.Cells.Get(1, 21).Value = "ＫＫＫ";
			spd1_Main.Cells.Get(2, 3).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(2, 3).CellType = argtxt30;
			spd1_Main.Cells.Get(2, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(2, 3).Locked = false;
			spd1_Main.Cells.Get(2, 3).Value = "999.999";
			spd1_Main.Cells.Get(2, 4).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(2, 4).CellType = argtxt31;
			spd1_Main.Cells.Get(2, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(2, 4).Locked = false;
			spd1_Main.Cells.Get(2, 4).Value = "999.999";
			spd1_Main.Cells.Get(2, 5).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(2, 5).CellType = argtxt32;
			spd1_Main.Cells.Get(2, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(2, 5).Locked = false;
			spd1_Main.Cells.Get(2, 5).Value = "999.999";
			spd1_Main.Cells.Get(2, 6).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(2, 6).CellType = argtxt33;
			spd1_Main.Cells.Get(2, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(2, 6).Locked = false;
			spd1_Main.Cells.Get(2, 6).Value = "999.999";
			spd1_Main.Cells.Get(2, 7).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(2, 7).CellType = argtxt34;
			spd1_Main.Cells.Get(2, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(2, 7).Locked = false;
			spd1_Main.Cells.Get(2, 7).Value = "999.999";
			spd1_Main.Cells.Get(2, 8).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(2, 8).CellType = argtxt35;
			spd1_Main.Cells.Get(2, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(2, 8).Locked = false;
			spd1_Main.Cells.Get(2, 8).Value = "999.999";
			spd1_Main.Cells.Get(2, 9).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(2, 9).CellType = argtxt36;
			spd1_Main.Cells.Get(2, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(2, 9).Locked = false;
			spd1_Main.Cells.Get(2, 9).Value = "999.999";
			spd1_Main.Cells.Get(2, 10).BackColor = System.Drawing.Color.White;
			spd1_Main.Cells.Get(2, 10).CellType = argtxt37;
			spd1_Main.Cells.Get(2, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Cells.Get(2, 10).Locked = false;
			spd1_Main.Cells.Get(2, 10).Value = "999.999";
			spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty;
			spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty;
			spd1_Main.ColumnFooter.DefaultStyle.Locked = false;
			spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault";
			spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty;
			spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty;
			spd1_Main.ColumnFooterSheetCornerStyle.Locked = false;
			spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault";
			spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "発注No";
			spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "伝区";
			spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "商品コード";
			spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 3).ColumnSpan = 6;
			spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "品名";
			spd1_Main.ColumnHeader.Cells.Get(0, 9).ColumnSpan = 2;
			spd1_Main.ColumnHeader.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "単位重量";
			spd1_Main.ColumnHeader.Cells.Get(0, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "員数";
			spd1_Main.ColumnHeader.Cells.Get(0, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "倉庫";
			spd1_Main.ColumnHeader.Cells.Get(0, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 13).Value = "LOTNo";
			spd1_Main.ColumnHeader.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = " ";
			spd1_Main.ColumnHeader.Cells.Get(0, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = "単位";
			spd1_Main.ColumnHeader.Cells.Get(0, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 16).Value = " ";
			spd1_Main.ColumnHeader.Cells.Get(0, 16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 17).Value = " ";
			spd1_Main.ColumnHeader.Cells.Get(0, 17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 18).Value = "備考";
			spd1_Main.ColumnHeader.Cells.Get(0, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 19).Value = "受注No";
			spd1_Main.ColumnHeader.Cells.Get(0, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 20).Value = "ﾏｰｸ";
			spd1_Main.ColumnHeader.Cells.Get(0, 20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(0, 21).Value = " ";
			spd1_Main.ColumnHeader.Cells.Get(0, 21).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 0).Value = "発注行No";
			spd1_Main.ColumnHeader.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 1).Value = " ";
			spd1_Main.ColumnHeader.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 2).Value = "規格";
			spd1_Main.ColumnHeader.Cells.Get(1, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 3).ColumnSpan = 2;
			spd1_Main.ColumnHeader.Cells.Get(1, 3).Value = "寸法１";
			spd1_Main.ColumnHeader.Cells.Get(1, 5).ColumnSpan = 2;
			spd1_Main.ColumnHeader.Cells.Get(1, 5).Value = "寸法２";
			spd1_Main.ColumnHeader.Cells.Get(1, 7).ColumnSpan = 2;
			spd1_Main.ColumnHeader.Cells.Get(1, 7).Value = "寸法３";
			spd1_Main.ColumnHeader.Cells.Get(1, 9).ColumnSpan = 2;
			spd1_Main.ColumnHeader.Cells.Get(1, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 9).Value = "長さ";
			spd1_Main.ColumnHeader.Cells.Get(1, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 11).Value = "重量";
			spd1_Main.ColumnHeader.Cells.Get(1, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 12).BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spd1_Main.ColumnHeader.Cells.Get(1, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 12).Value = " ";
			spd1_Main.ColumnHeader.Cells.Get(1, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 13).Value = "LOT連番";
			spd1_Main.ColumnHeader.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 14).Value = "原";
			spd1_Main.ColumnHeader.Cells.Get(1, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 15).Value = "直送";
			spd1_Main.ColumnHeader.Cells.Get(1, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 16).Value = "仕入単価";
			spd1_Main.ColumnHeader.Cells.Get(1, 16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 17).Value = "仕入金額";
			spd1_Main.ColumnHeader.Cells.Get(1, 17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 18).Value = "ミルシートNo";
			spd1_Main.ColumnHeader.Cells.Get(1, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 19).Value = "受注行No";
			spd1_Main.ColumnHeader.Cells.Get(1, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 20).Value = "種別";
			spd1_Main.ColumnHeader.Cells.Get(1, 20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(1, 21).Value = "税区分";
			spd1_Main.ColumnHeader.Cells.Get(1, 21).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.ColumnHeader.Cells.Get(2, 0).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 1).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 2).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 3).Value = "公差(＋)";
			spd1_Main.ColumnHeader.Cells.Get(2, 4).Value = "公差(－)";
			spd1_Main.ColumnHeader.Cells.Get(2, 5).Value = "公差(＋)";
			spd1_Main.ColumnHeader.Cells.Get(2, 6).Value = "公差(－)";
			spd1_Main.ColumnHeader.Cells.Get(2, 7).Value = "公差(＋)";
			spd1_Main.ColumnHeader.Cells.Get(2, 8).Value = "公差(－)";
			spd1_Main.ColumnHeader.Cells.Get(2, 9).Value = "公差(＋)";
			spd1_Main.ColumnHeader.Cells.Get(2, 10).Value = "公差(－)";
			spd1_Main.ColumnHeader.Cells.Get(2, 11).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 12).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 13).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 14).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 15).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 16).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 17).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 18).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 19).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 20).Value = "　";
			spd1_Main.ColumnHeader.Cells.Get(2, 21).Value = "　";
			spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			spd1_Main.ColumnHeader.DefaultStyle.Locked = false;
			spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault";
			spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spd1_Main.ColumnHeader.Rows.Get(0).Height = 21F;
			spd1_Main.ColumnHeader.Rows.Get(1).Height = 21F;
			spd1_Main.Columns.Get(0).Label = "　";
			spd1_Main.Columns.Get(0).Width = 75F;
			spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Columns.Get(1).Label = "　";
			spd1_Main.Columns.Get(1).Locked = false;
			spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.Columns.Get(1).Width = 50F;
			spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.Columns.Get(2).Label = "　";
			spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.Columns.Get(2).Width = 150F;
			spd1_Main.Columns.Get(3).Label = "公差(＋)";
			spd1_Main.Columns.Get(3).Width = 69F;
			spd1_Main.Columns.Get(4).Label = "公差(－)";
			spd1_Main.Columns.Get(4).Width = 69F;
			spd1_Main.Columns.Get(5).Label = "公差(＋)";
			spd1_Main.Columns.Get(5).Width = 69F;
			spd1_Main.Columns.Get(6).Label = "公差(－)";
			spd1_Main.Columns.Get(6).Width = 69F;
			spd1_Main.Columns.Get(7).Label = "公差(＋)";
			spd1_Main.Columns.Get(7).Width = 69F;
			spd1_Main.Columns.Get(8).Label = "公差(－)";
			spd1_Main.Columns.Get(8).Width = 69F;
			spd1_Main.Columns.Get(9).Label = "公差(＋)";
			spd1_Main.Columns.Get(9).Width = 69F;
			spd1_Main.Columns.Get(10).Label = "公差(－)";
			spd1_Main.Columns.Get(10).Width = 69F;
			spd1_Main.Columns.Get(11).Label = "　";
			spd1_Main.Columns.Get(11).Width = 110F;
			spd1_Main.Columns.Get(12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			spd1_Main.Columns.Get(12).Label = "　";
			spd1_Main.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.Columns.Get(12).Width = 80F;
			spd1_Main.Columns.Get(13).Label = "　";
			spd1_Main.Columns.Get(13).Width = 95F;
			spd1_Main.Columns.Get(14).Label = "　";
			spd1_Main.Columns.Get(14).Width = 25F;
			spd1_Main.Columns.Get(15).Label = "　";
			spd1_Main.Columns.Get(15).Width = 45F;
			spd1_Main.Columns.Get(16).Label = "　";
			spd1_Main.Columns.Get(16).Width = 110F;
			spd1_Main.Columns.Get(17).Label = "　";
			spd1_Main.Columns.Get(17).Width = 90F;
			spd1_Main.Columns.Get(18).Label = "　";
			spd1_Main.Columns.Get(18).Width = 278F;
			spd1_Main.Columns.Get(19).Label = "　";
			spd1_Main.Columns.Get(19).Width = 92F;
			spd1_Main.Columns.Get(20).Label = "　";
			spd1_Main.Columns.Get(20).Width = 45F;
			spd1_Main.Columns.Get(21).Label = "　";
			spd1_Main.Columns.Get(21).Width = 53F;
			spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White;
			spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			spd1_Main.DefaultStyle.Locked = false;
			spd1_Main.DefaultStyle.Parent = "DataAreaDefault";
			spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			spd1_Main.FilterBar.DefaultStyle.Locked = false;
			spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarDefault";
			spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty;
			spd1_Main.FilterBarHeaderStyle.Locked = false;
			spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderDefault";
			spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spd1_Main.FrozenColumnCount = 2;
			spd1_Main.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace;
			spd1_Main.Protect = true;
			spd1_Main.RowHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.RowHeader.Cells.Get(0, 0).RowSpan = 2;
			spd1_Main.RowHeader.Columns.Default.Resizable = false;
			spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spd1_Main.RowHeader.Columns.Get(0).Width = 36F;
			spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			spd1_Main.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main.RowHeader.DefaultStyle.Locked = false;
			spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault";
			spd1_Main.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spd1_Main.Rows.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.Rows.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.SelectionBackColor = System.Drawing.Color.FromArgb(204, 51, 51);
			spd1_Main.SelectionForeColor = System.Drawing.Color.White;
			spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single;
			spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black;
			spd1_Main.SheetCornerStyle.Locked = false;
			spd1_Main.SheetCornerStyle.Parent = "HeaderDefault";
			spd1_Main.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			// 
			// pnlBd_Total
			// 
			pnlBd_Total.BackColor = System.Drawing.Color.Transparent;
			pnlBd_Total.Controls.Add(lblNotice);
			pnlBd_Total.Controls.Add(lblZeiSum);
			pnlBd_Total.Controls.Add(lblGokeiKin);
			pnlBd_Total.Controls.Add(lblGokeiKin_Title);
			pnlBd_Total.Controls.Add(lblZeiSum_Title);
			pnlBd_Total.Controls.Add(lblInpKinSum);
			pnlBd_Total.Controls.Add(lblInpKinSum_Title);
			pnlBd_Total.Dock = System.Windows.Forms.DockStyle.Bottom;
			pnlBd_Total.Location = new System.Drawing.Point(3, 197);
			pnlBd_Total.Name = "pnlBd_Total";
			pnlBd_Total.Size = new System.Drawing.Size(1276, 40);
			pnlBd_Total.TabIndex = 1;
			// 
			// lblNotice
			// 
			lblNotice.ForeColor = System.Drawing.Color.Red;
			lblNotice.Location = new System.Drawing.Point(20, 1);
			lblNotice.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblNotice.Name = "lblNotice";
			lblNotice.Size = new System.Drawing.Size(300, 38);
			lblNotice.TabIndex = 17;
			lblNotice.Text = "※この伝票は既に削除されています。\r\n\u3000最終履歴データの内容を表示しています。";
			lblNotice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			lblNotice.Visible = false;
			// 
			// lblZeiSum
			// 
			lblZeiSum.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			lblZeiSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblZeiSum.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblZeiSum.ForeColor = System.Drawing.Color.Black;
			lblZeiSum.Location = new System.Drawing.Point(600, 20);
			lblZeiSum.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			lblZeiSum.Name = "lblZeiSum";
			lblZeiSum.Size = new System.Drawing.Size(85, 19);
			lblZeiSum.TabIndex = 16;
			lblZeiSum.Text = "99,999,999";
			lblZeiSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// lblGokeiKin
			// 
			lblGokeiKin.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			lblGokeiKin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblGokeiKin.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblGokeiKin.ForeColor = System.Drawing.Color.Black;
			lblGokeiKin.Location = new System.Drawing.Point(685, 20);
			lblGokeiKin.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			lblGokeiKin.Name = "lblGokeiKin";
			lblGokeiKin.Size = new System.Drawing.Size(90, 19);
			lblGokeiKin.TabIndex = 15;
			lblGokeiKin.Text = "999,999,999";
			lblGokeiKin.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// lblGokeiKin_Title
			// 
			lblGokeiKin_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblGokeiKin_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblGokeiKin_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblGokeiKin_Title.ForeColor = System.Drawing.Color.Black;
			lblGokeiKin_Title.Location = new System.Drawing.Point(685, 1);
			lblGokeiKin_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
			lblGokeiKin_Title.Name = "lblGokeiKin_Title";
			lblGokeiKin_Title.Size = new System.Drawing.Size(90, 19);
			lblGokeiKin_Title.TabIndex = 14;
			lblGokeiKin_Title.Text = "合計金額";
			lblGokeiKin_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblZeiSum_Title
			// 
			lblZeiSum_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblZeiSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblZeiSum_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblZeiSum_Title.ForeColor = System.Drawing.Color.Black;
			lblZeiSum_Title.Location = new System.Drawing.Point(600, 1);
			lblZeiSum_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
			lblZeiSum_Title.Name = "lblZeiSum_Title";
			lblZeiSum_Title.Size = new System.Drawing.Size(85, 19);
			lblZeiSum_Title.TabIndex = 12;
			lblZeiSum_Title.Text = "外税計";
			lblZeiSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblInpKinSum
			// 
			lblInpKinSum.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			lblInpKinSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblInpKinSum.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblInpKinSum.ForeColor = System.Drawing.Color.Black;
			lblInpKinSum.Location = new System.Drawing.Point(510, 20);
			lblInpKinSum.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			lblInpKinSum.Name = "lblInpKinSum";
			lblInpKinSum.Size = new System.Drawing.Size(90, 19);
			lblInpKinSum.TabIndex = 11;
			lblInpKinSum.Text = "999,999,999";
			lblInpKinSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// lblInpKinSum_Title
			// 
			lblInpKinSum_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblInpKinSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblInpKinSum_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblInpKinSum_Title.ForeColor = System.Drawing.Color.Black;
			lblInpKinSum_Title.Location = new System.Drawing.Point(510, 1);
			lblInpKinSum_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
			lblInpKinSum_Title.Name = "lblInpKinSum_Title";
			lblInpKinSum_Title.Size = new System.Drawing.Size(90, 19);
			lblInpKinSum_Title.TabIndex = 10;
			lblInpKinSum_Title.Text = "金額計";
			lblInpKinSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlRireki
			// 
			pnlRireki.Controls.Add(btnMoveLast);
			pnlRireki.Controls.Add(btnMoveNext);
			pnlRireki.Controls.Add(lblLogFl);
			pnlRireki.Controls.Add(lblMntYmd);
			pnlRireki.Controls.Add(lblInpManRm);
			pnlRireki.Controls.Add(Label1);
			pnlRireki.Controls.Add(lblRirekiCnt);
			pnlRireki.Controls.Add(Label2);
			pnlRireki.Controls.Add(lblRirekiPos);
			pnlRireki.Controls.Add(btnMovePrevious);
			pnlRireki.Controls.Add(btnMoveFirst);
			pnlRireki.Location = new System.Drawing.Point(244, 0);
			pnlRireki.Name = "pnlRireki";
			pnlRireki.Size = new System.Drawing.Size(394, 42);
			pnlRireki.TabIndex = 0;
			// 
			// btnMoveLast
			// 
			btnMoveLast.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			btnMoveLast.Font = new System.Drawing.Font("ＭＳ ゴシック", 12.0F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 128);
			btnMoveLast.ForeColor = System.Drawing.Color.White;
			btnMoveLast.Location = new System.Drawing.Point(350, 3);
			btnMoveLast.Name = "btnMoveLast";
			btnMoveLast.Size = new System.Drawing.Size(37, 35);
			btnMoveLast.TabIndex = 18;
			btnMoveLast.Text = ">|";
			btnMoveLast.UseVisualStyleBackColor = false;
			// 
			// btnMoveNext
			// 
			btnMoveNext.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			btnMoveNext.Font = new System.Drawing.Font("ＭＳ ゴシック", 12.0F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 128);
			btnMoveNext.ForeColor = System.Drawing.Color.White;
			btnMoveNext.Location = new System.Drawing.Point(312, 3);
			btnMoveNext.Name = "btnMoveNext";
			btnMoveNext.Size = new System.Drawing.Size(37, 35);
			btnMoveNext.TabIndex = 17;
			btnMoveNext.Text = ">";
			btnMoveNext.UseVisualStyleBackColor = false;
			// 
			// lblLogFl
			// 
			lblLogFl.BackColor = System.Drawing.Color.White;
			lblLogFl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblLogFl.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblLogFl.ForeColor = System.Drawing.Color.Black;
			lblLogFl.Location = new System.Drawing.Point(250, 21);
			lblLogFl.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			lblLogFl.Name = "lblLogFl";
			lblLogFl.Size = new System.Drawing.Size(57, 19);
			lblLogFl.TabIndex = 16;
			lblLogFl.Text = "ＫＫＫ";
			lblLogFl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblMntYmd
			// 
			lblMntYmd.BackColor = System.Drawing.Color.White;
			lblMntYmd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblMntYmd.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblMntYmd.ForeColor = System.Drawing.Color.Black;
			lblMntYmd.Location = new System.Drawing.Point(89, 21);
			lblMntYmd.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			lblMntYmd.Name = "lblMntYmd";
			lblMntYmd.Size = new System.Drawing.Size(148, 19);
			lblMntYmd.TabIndex = 15;
			lblMntYmd.Text = "YYYY/DD/DD HH:MM:SS";
			lblMntYmd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblInpManRm
			// 
			lblInpManRm.BackColor = System.Drawing.Color.White;
			lblInpManRm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblInpManRm.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblInpManRm.ForeColor = System.Drawing.Color.Black;
			lblInpManRm.Location = new System.Drawing.Point(227, 1);
			lblInpManRm.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			lblInpManRm.Name = "lblInpManRm";
			lblInpManRm.Size = new System.Drawing.Size(80, 19);
			lblInpManRm.TabIndex = 14;
			lblInpManRm.Text = "ＫＫＫＫＱ";
			lblInpManRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// Label1
			// 
			Label1.ForeColor = System.Drawing.Color.Black;
			Label1.Location = new System.Drawing.Point(189, 1);
			Label1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			Label1.Name = "Label1";
			Label1.Size = new System.Drawing.Size(36, 19);
			Label1.TabIndex = 13;
			Label1.Text = "件中";
			Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblRirekiCnt
			// 
			lblRirekiCnt.BackColor = System.Drawing.Color.White;
			lblRirekiCnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblRirekiCnt.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblRirekiCnt.ForeColor = System.Drawing.Color.Black;
			lblRirekiCnt.Location = new System.Drawing.Point(157, 1);
			lblRirekiCnt.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			lblRirekiCnt.Name = "lblRirekiCnt";
			lblRirekiCnt.Size = new System.Drawing.Size(32, 19);
			lblRirekiCnt.TabIndex = 12;
			lblRirekiCnt.Text = "999";
			lblRirekiCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// Label2
			// 
			Label2.ForeColor = System.Drawing.Color.Black;
			Label2.Location = new System.Drawing.Point(121, 1);
			Label2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			Label2.Name = "Label2";
			Label2.Size = new System.Drawing.Size(36, 19);
			Label2.TabIndex = 11;
			Label2.Text = "件目";
			Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblRirekiPos
			// 
			lblRirekiPos.BackColor = System.Drawing.Color.White;
			lblRirekiPos.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblRirekiPos.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblRirekiPos.ForeColor = System.Drawing.Color.Black;
			lblRirekiPos.Location = new System.Drawing.Point(89, 1);
			lblRirekiPos.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			lblRirekiPos.Name = "lblRirekiPos";
			lblRirekiPos.Size = new System.Drawing.Size(32, 19);
			lblRirekiPos.TabIndex = 10;
			lblRirekiPos.Text = "999";
			lblRirekiPos.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// btnMovePrevious
			// 
			btnMovePrevious.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			btnMovePrevious.Font = new System.Drawing.Font("ＭＳ ゴシック", 12.0F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 128);
			btnMovePrevious.ForeColor = System.Drawing.Color.White;
			btnMovePrevious.Location = new System.Drawing.Point(46, 3);
			btnMovePrevious.Name = "btnMovePrevious";
			btnMovePrevious.Size = new System.Drawing.Size(37, 35);
			btnMovePrevious.TabIndex = 6;
			btnMovePrevious.Text = "<";
			btnMovePrevious.UseVisualStyleBackColor = false;
			// 
			// btnMoveFirst
			// 
			btnMoveFirst.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			btnMoveFirst.Font = new System.Drawing.Font("ＭＳ ゴシック", 12.0F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 128);
			btnMoveFirst.ForeColor = System.Drawing.Color.White;
			btnMoveFirst.Location = new System.Drawing.Point(8, 3);
			btnMoveFirst.Name = "btnMoveFirst";
			btnMoveFirst.Size = new System.Drawing.Size(37, 35);
			btnMoveFirst.TabIndex = 5;
			btnMoveFirst.Text = "|<";
			btnMoveFirst.UseVisualStyleBackColor = false;
			// 
			// lblMntPgId
			// 
			lblMntPgId.AutoSize = true;
			lblMntPgId.BackColor = System.Drawing.Color.Transparent;
			lblMntPgId.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblMntPgId.ForeColor = System.Drawing.Color.DimGray;
			lblMntPgId.Location = new System.Drawing.Point(840, 7);
			lblMntPgId.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblMntPgId.Name = "lblMntPgId";
			lblMntPgId.Size = new System.Drawing.Size(63, 13);
			lblMntPgId.TabIndex = 67;
			lblMntPgId.Text = "更新PGID";
			lblMntPgId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblMntPcNm
			// 
			lblMntPcNm.AutoSize = true;
			lblMntPcNm.BackColor = System.Drawing.Color.Transparent;
			lblMntPcNm.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			lblMntPcNm.ForeColor = System.Drawing.Color.DimGray;
			lblMntPcNm.Location = new System.Drawing.Point(840, 24);
			lblMntPcNm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			lblMntPcNm.Name = "lblMntPcNm";
			lblMntPcNm.Size = new System.Drawing.Size(63, 13);
			lblMntPcNm.TabIndex = 68;
			lblMntPcNm.Text = "更新PC名";
			lblMntPcNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// FRM_DR31_001
			// 
			AutoScaleDimensions = new System.Drawing.SizeF(7.0F, 13.0F);
			ClientSize = new System.Drawing.Size(1284, 566);
			Controls.Add(pnlSetumei);
			Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
			MinimumSize = new System.Drawing.Size(600, 560);
			Name = "FRM_DR31_001";
			Text = "仕入更新履歴照会";
			Controls.SetChildIndex(pnlTitle, 0);
			Controls.SetChildIndex(pnlFoot, 0);
			Controls.SetChildIndex(pnlSetumei, 0);
			Controls.SetChildIndex(pnl1, 0);
			pnlFoot.ResumeLayout(false);
			pnlFoot.PerformLayout();
			pnlTitle.ResumeLayout(false);
			pnlTitle.PerformLayout();
			pnl1.ResumeLayout(false);
			grpKey.ResumeLayout(false);
			pnlKey.ResumeLayout(false);
			pnlKey.PerformLayout();
			((System.ComponentModel.ISupportInitialize)txtDenNo).EndInit();
			grpHd.ResumeLayout(false);
			pnlHd.ResumeLayout(false);
			pnlHdLine_7.ResumeLayout(false);
			pnlHdLine_7.PerformLayout();
			pnlHdLine_6.ResumeLayout(false);
			pnlHdLine_6.PerformLayout();
			pnlHdLine_5.ResumeLayout(false);
			pnlHdLine_5.PerformLayout();
			pnlGenkakeFl.ResumeLayout(false);
			pnlGenkakeFl.PerformLayout();
			pnlHdLine_4.ResumeLayout(false);
			pnlHdLine_3.ResumeLayout(false);
			pnlHdLine_2.ResumeLayout(false);
			pnlHdLine_2.PerformLayout();
			pnlHdLine_1.ResumeLayout(false);
			pnlKakouFl.ResumeLayout(false);
			pnlKakouFl.PerformLayout();
			pnlSetumei.ResumeLayout(false);
			grpBd.ResumeLayout(false);
			pnlBd_Spd.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)spd1).EndInit();
			((System.ComponentModel.ISupportInitialize)spd1_Main).EndInit();
			pnlBd_Total.ResumeLayout(false);
			pnlRireki.ResumeLayout(false);
			ResumeLayout(false);
		}
#endregion 
    }
}
