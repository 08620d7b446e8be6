using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;
using GrapeCity.Win.Editors;

namespace MiteRio
{
	public partial class FRM_DR21_001 : FRM_COM01_001
	{
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			components = new Container();
			var jaCulture = new System.Globalization.CultureInfo("ja-JP", false);
			var spd1_Main_TextCellType1 = new TextCellType();
			var spd1_Main_TextCellType2 = new TextCellType();
			var spd1_Main_NumberCellType1 = new NumberCellType();
			var spd1_Main_NumberCellType2 = new NumberCellType();
			var spd1_Main_TextCellType3 = new TextCellType();
			var spd1_Main_TextCellType4 = new TextCellType();
			var spd1_Main_TextCellType5 = new TextCellType();
			var spd1_Main_NumberCellType3 = new NumberCellType();
			var spd1_Main_NumberCellType4 = new NumberCellType();
			var spd1_Main_TextCellType6 = new TextCellType();
			var spd1_Main_CheckBoxCellType = new CheckBoxCellType();
			var spd1_Main_TextCellType7 = new TextCellType();
			var spd1_Main_TextCellType8 = new TextCellType();
			var spd1_Main_TextCellType9 = new TextCellType();
			var spd1_Main_TextCellType10 = new TextCellType();
			var spd1_Main_TextCellType11 = new TextCellType();
			var spd1_Main_TextCellType12 = new TextCellType();
			var spd1_Main_TextCellType13 = new TextCellType();
			var spd1_Main_NumberCellType5 = new NumberCellType();
			var spd1_Main_TextCellType14 = new TextCellType();
			var spd1_Main_TextCellType15 = new TextCellType();
			var spd1_Main_FPSmartRenderer1 = new FlatScrollBarRenderer();
			var spd1_Main_FPSmartRenderer2 = new FlatScrollBarRenderer();
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(FRM_DR21_001));
			this.Ani_ProgressRev1 = new Ani_ProgressRev();
			this.grpKey = new System.Windows.Forms.GroupBox();
			this.pnlKey = new System.Windows.Forms.Panel();
			this.lblSirskNm2 = new System.Windows.Forms.Label();
			this.lblSirskNm1 = new System.Windows.Forms.Label();
			this.lblJyuNo = new System.Windows.Forms.Label();
			this.lblJyuNo_Title = new System.Windows.Forms.Label();
			this.lblSirskCd = new System.Windows.Forms.Label();
			this.lblZeiKbn = new System.Windows.Forms.Label();
			this.lblZeiKbn_Title = new System.Windows.Forms.Label();
			this.lblSirsk_Title = new System.Windows.Forms.Label();
			this.txtHtuNo = new Ctl_GcColorText(this.components);
			this.DropDownButton1 = new DropDownButton();
			this.lblHtuNo_Title = new System.Windows.Forms.Label();
			this.grpHd = new System.Windows.Forms.GroupBox();
			this.pnlHd = new System.Windows.Forms.Panel();
			this.pnlHdLine_7 = new System.Windows.Forms.Panel();
			this.lblFilePath = new System.Windows.Forms.LinkLabel();
			this.lblFilePath_Title = new System.Windows.Forms.Label();
			this.pnlHdLine_6 = new System.Windows.Forms.Panel();
			this.lblMemo = new System.Windows.Forms.Label();
			this.lblTekiNm2 = new System.Windows.Forms.Label();
			this.lblTekiNm1 = new System.Windows.Forms.Label();
			this.lblTekiCd = new System.Windows.Forms.Label();
			this.btnMemo = new System.Windows.Forms.Button();
			this.lblTekiyou_Title = new System.Windows.Forms.Label();
			this.pnlHdLine_5 = new System.Windows.Forms.Panel();
			this.lblGenkakeFl_Title = new System.Windows.Forms.Label();
			this.pnlGenkakeFl = new System.Windows.Forms.Panel();
			this.radGenkakeFl_Cash = new Ctl_ColorRadio();
			this.radGenkakeFl_Kake = new Ctl_ColorRadio();
			this.lblKenmei = new System.Windows.Forms.Label();
			this.lblTikuCd = new System.Windows.Forms.Label();
			this.lblKenmei_Title = new System.Windows.Forms.Label();
			this.lblTikuNm = new System.Windows.Forms.Label();
			this.lblTiku_Title = new System.Windows.Forms.Label();
			this.pnlHdLine_4 = new System.Windows.Forms.Panel();
			this.lblTelNo = new System.Windows.Forms.Label();
			this.lblAdr2 = new System.Windows.Forms.Label();
			this.lblAdr1 = new System.Windows.Forms.Label();
			this.lblPostNo = new System.Windows.Forms.Label();
			this.lblTelNo_Title = new System.Windows.Forms.Label();
			this.lblAdr_Title = new System.Windows.Forms.Label();
			this.pnlHdLine_3 = new System.Windows.Forms.Panel();
			this.lblChokusoNm2 = new System.Windows.Forms.Label();
			this.lblChokusoNm1 = new System.Windows.Forms.Label();
			this.lblChokusoCd = new System.Windows.Forms.Label();
			this.lblChokuso_Title = new System.Windows.Forms.Label();
			this.pnlHdLine_2 = new System.Windows.Forms.Panel();
			this.lblImportFl = new System.Windows.Forms.Label();
			this.lblGotantou = new System.Windows.Forms.Label();
			this.lblTanCd = new System.Windows.Forms.Label();
			this.lblGotantou_Sama = new System.Windows.Forms.Label();
			this.lblGotantou_Title = new System.Windows.Forms.Label();
			this.lblJigyouRm = new System.Windows.Forms.Label();
			this.lblJigyou_Title = new System.Windows.Forms.Label();
			this.lblTanto_Title = new System.Windows.Forms.Label();
			this.lblTanRm = new System.Windows.Forms.Label();
			this.pnlHdLine_1 = new System.Windows.Forms.Panel();
			this.pnlHtuState = new System.Windows.Forms.Panel();
			this.radHtuState_Sit = new Ctl_ColorRadio();
			this.radHtuState_Htu = new Ctl_ColorRadio();
			this.radHtuState_Mit = new Ctl_ColorRadio();
			this.lblHtuState_Title = new System.Windows.Forms.Label();
			this.Label3 = new System.Windows.Forms.Label();
			this.pnlKakouFl = new System.Windows.Forms.Panel();
			this.radKakouFl_Kakou = new Ctl_ColorRadio();
			this.radKakouFl_Sir = new Ctl_ColorRadio();
			this.lblNoukiYmd = new System.Windows.Forms.Label();
			this.lblDenYmd = new System.Windows.Forms.Label();
			this.lblNoukiYmd_Title = new System.Windows.Forms.Label();
			this.lblDenYmd_Title = new System.Windows.Forms.Label();
			this.pnlSetumei = new System.Windows.Forms.Panel();
			this.lblSetumei = new System.Windows.Forms.Label();
			this.grpBd = new System.Windows.Forms.GroupBox();
			this.pnlBd_Spd = new System.Windows.Forms.Panel();
			this.spd1 = new FarPoint.Win.Spread.FpSpread();
			this.spd1_Main = new FarPoint.Win.Spread.SheetView();
			this.pnlBd_Total = new System.Windows.Forms.Panel();
			this.lblNotice = new System.Windows.Forms.Label();
			this.lblZeiSum = new System.Windows.Forms.Label();
			this.lblGokeiKin = new System.Windows.Forms.Label();
			this.lblGokeiKin_Title = new System.Windows.Forms.Label();
			this.lblZeiSum_Title = new System.Windows.Forms.Label();
			this.lblInpKinSum = new System.Windows.Forms.Label();
			this.lblInpKinSum_Title = new System.Windows.Forms.Label();
			this.pnlRireki = new System.Windows.Forms.Panel();
			this.btnMoveLast = new System.Windows.Forms.Button();
			this.btnMoveNext = new System.Windows.Forms.Button();
			this.lblLogFl = new System.Windows.Forms.Label();
			this.lblMntYmd = new System.Windows.Forms.Label();
			this.lblInpManRm = new System.Windows.Forms.Label();
			this.Label1 = new System.Windows.Forms.Label();
			this.lblRirekiCnt = new System.Windows.Forms.Label();
			this.Label2 = new System.Windows.Forms.Label();
			this.lblRirekiPos = new System.Windows.Forms.Label();
			this.btnMovePrevious = new System.Windows.Forms.Button();
			this.btnMoveFirst = new System.Windows.Forms.Button();
			this.GcShortcut1 = new GrapeCity.Win.Editors.GcShortcut(this.components);
			this.lblMntPgId = new System.Windows.Forms.Label();
			this.lblMntPcNm = new System.Windows.Forms.Label();
			this.pnlKey.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.txtHtuNo)).BeginInit();
			this.pnlFoot.SuspendLayout();
			this.pnl1.SuspendLayout();
			this.pnlHd.SuspendLayout();
			this.pnlHdLine_7.SuspendLayout();
			this.pnlHdLine_6.SuspendLayout();
			this.pnlHdLine_5.SuspendLayout();
			this.pnlGenkakeFl.SuspendLayout();
			this.pnlHdLine_4.SuspendLayout();
			this.pnlHdLine_3.SuspendLayout();
			this.pnlHdLine_2.SuspendLayout();
			this.pnlHdLine_1.SuspendLayout();
			this.pnlHtuState.SuspendLayout();
			this.pnlKakouFl.SuspendLayout();
			this.pnlSetumei.SuspendLayout();
			this.grpBd.SuspendLayout();
			this.pnlBd_Spd.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.spd1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.spd1_Main)).BeginInit();
			this.pnlBd_Total.SuspendLayout();
			this.pnlRireki.SuspendLayout();
			this.grpKey.SuspendLayout();
			this.grpHd.SuspendLayout();
			this.pnlTitle.SuspendLayout();
			this.SuspendLayout();
			// 
			// pnlFoot
			// 
			this.pnlFoot.Controls.Add(this.lblMntPgId);
			this.pnlFoot.Controls.Add(this.lblMntPcNm);
			this.pnlFoot.Controls.Add(this.pnlRireki);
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
			this.pnlFoot.Controls.SetChildIndex(this.pnlRireki, 0);
			this.pnlFoot.Controls.SetChildIndex(this.lblMntPcNm, 0);
			this.pnlFoot.Controls.SetChildIndex(this.lblMntPgId, 0);
			// 
			// btnF5
			// 
			this.btnF5.Enabled = false;
			this.btnF5.Text = "";
			this.btnF5.Visible = false;
			// 
			// btnF7
			// 
			this.btnF7.Enabled = false;
			this.btnF7.Text = "";
			this.btnF7.Visible = false;
			// 
			// btnF11
			// 
			this.btnF11.Enabled = false;
			this.btnF11.Text = "";
			this.btnF11.Visible = false;
			// 
			// btnF8
			// 
			this.btnF8.Enabled = false;
			this.btnF8.Text = "";
			this.btnF8.Visible = false;
			// 
			// btnF10
			// 
			this.btnF10.Enabled = false;
			this.btnF10.Text = "";
			this.btnF10.Visible = false;
			// 
			// btnF9
			// 
			this.btnF9.Enabled = false;
			this.btnF9.Text = "";
			this.btnF9.Visible = false;
			// 
			// pnlTitle
			// 
			this.pnlTitle.Controls.Add(this.Ani_ProgressRev1);
			this.pnlTitle.Size = new System.Drawing.Size(1284, 34);
			this.pnlTitle.TabIndex = 0;
			this.pnlTitle.Controls.SetChildIndex(this.Ani_ProgressRev1, 0);
			this.pnlTitle.Controls.SetChildIndex(this.lblFrmTitle, 0);
			// 
			// lblF5
			// 
			this.lblF5.Visible = false;
			// 
			// lblF11
			// 
			this.lblF11.Visible = false;
			// 
			// lblF10
			// 
			this.lblF10.Visible = false;
			// 
			// lblF9
			// 
			this.lblF9.Visible = false;
			// 
			// lblF8
			// 
			this.lblF8.Visible = false;
			// 
			// lblF7
			// 
			this.lblF7.Visible = false;
			// 
			// lblFrmTitle
			// 
			this.lblFrmTitle.TabIndex = 0;
			this.lblFrmTitle.Text = "発注更新履歴照会";
			// 
			// pnl1
			// 
			this.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pnl1.Controls.Add(this.grpBd);
			this.pnl1.Controls.Add(this.grpHd);
			this.pnl1.Controls.Add(this.grpKey);
			this.pnl1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnl1.Location = new System.Drawing.Point(0, 34);
			this.pnl1.Size = new System.Drawing.Size(1284, 463);
			this.pnl1.TabIndex = 1;
			// 
			// Ani_ProgressRev1
			// 
			this.Ani_ProgressRev1.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent;
			this.Ani_ProgressRev1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Ani_ProgressRev1.Location = new System.Drawing.Point(1172, 12);
			this.Ani_ProgressRev1.Name = "Ani_ProgressRev1";
			this.Ani_ProgressRev1.Size = new System.Drawing.Size(100, 15);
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
			this.pnlKey.Controls.Add(this.lblSirskNm2);
			this.pnlKey.Controls.Add(this.lblSirskNm1);
			this.pnlKey.Controls.Add(this.lblJyuNo);
			this.pnlKey.Controls.Add(this.lblJyuNo_Title);
			this.pnlKey.Controls.Add(this.lblSirskCd);
			this.pnlKey.Controls.Add(this.lblZeiKbn);
			this.pnlKey.Controls.Add(this.lblZeiKbn_Title);
			this.pnlKey.Controls.Add(this.lblSirsk_Title);
			this.pnlKey.Controls.Add(this.txtHtuNo);
			this.pnlKey.Controls.Add(this.lblHtuNo_Title);
			this.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnlKey.Location = new System.Drawing.Point(3, 16);
			this.pnlKey.Name = "pnlKey";
			this.pnlKey.Size = new System.Drawing.Size(1276, 45);
			this.pnlKey.TabIndex = 0;
			// 
			// lblSirskNm2
			// 
			this.lblSirskNm2.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			this.lblSirskNm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblSirskNm2.ForeColor = System.Drawing.Color.Black;
			this.lblSirskNm2.Location = new System.Drawing.Point(523, 22);
			this.lblSirskNm2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblSirskNm2.Name = "lblSirskNm2";
			this.lblSirskNm2.Size = new System.Drawing.Size(290, 19);
			this.lblSirskNm2.TabIndex = 13;
			this.lblSirskNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			this.lblSirskNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.lblSirskNm2.UseMnemonic = false;
			// 
			// lblSirskNm1
			// 
			this.lblSirskNm1.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			this.lblSirskNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblSirskNm1.ForeColor = System.Drawing.Color.Black;
			this.lblSirskNm1.Location = new System.Drawing.Point(227, 22);
			this.lblSirskNm1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblSirskNm1.Name = "lblSirskNm1";
			this.lblSirskNm1.Size = new System.Drawing.Size(296, 19);
			this.lblSirskNm1.TabIndex = 12;
			this.lblSirskNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			this.lblSirskNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.lblSirskNm1.UseMnemonic = false;
			// 
			// lblJyuNo
			// 
			this.lblJyuNo.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			this.lblJyuNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblJyuNo.ForeColor = System.Drawing.Color.Black;
			this.lblJyuNo.Location = new System.Drawing.Point(318, 1);
			this.lblJyuNo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblJyuNo.Name = "lblJyuNo";
			this.lblJyuNo.Size = new System.Drawing.Size(90, 19);
			this.lblJyuNo.TabIndex = 9;
			this.lblJyuNo.Text = "XXXXQXXXX";
			this.lblJyuNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// lblJyuNo_Title
			// 
			this.lblJyuNo_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblJyuNo_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblJyuNo_Title.ForeColor = System.Drawing.Color.Black;
			this.lblJyuNo_Title.Location = new System.Drawing.Point(227, 1);
			this.lblJyuNo_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblJyuNo_Title.Name = "lblJyuNo_Title";
			this.lblJyuNo_Title.Size = new System.Drawing.Size(90, 19);
			this.lblJyuNo_Title.TabIndex = 8;
			this.lblJyuNo_Title.Text = "受注No";
			this.lblJyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblSirskCd
			// 
			this.lblSirskCd.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			this.lblSirskCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblSirskCd.ForeColor = System.Drawing.Color.Black;
			this.lblSirskCd.Location = new System.Drawing.Point(91, 22);
			this.lblSirskCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblSirskCd.Name = "lblSirskCd";
			this.lblSirskCd.Size = new System.Drawing.Size(136, 19);
			this.lblSirskCd.TabIndex = 7;
			this.lblSirskCd.Text = "XXXXQXXXXQXXXX";
			this.lblSirskCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblZeiKbn
			// 
			this.lblZeiKbn.AutoSize = true;
			this.lblZeiKbn.ForeColor = System.Drawing.Color.Black;
			this.lblZeiKbn.Location = new System.Drawing.Point(622, 4);
			this.lblZeiKbn.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblZeiKbn.Name = "lblZeiKbn";
			this.lblZeiKbn.Size = new System.Drawing.Size(147, 13);
			this.lblZeiKbn.TabIndex = 3;
			this.lblZeiKbn.Text = "ＫＫＫ－ＫＫＫ－ＫＫ";
			this.lblZeiKbn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblZeiKbn_Title
			// 
			this.lblZeiKbn_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblZeiKbn_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblZeiKbn_Title.ForeColor = System.Drawing.Color.Black;
			this.lblZeiKbn_Title.Location = new System.Drawing.Point(523, 1);
			this.lblZeiKbn_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblZeiKbn_Title.Name = "lblZeiKbn_Title";
			this.lblZeiKbn_Title.Size = new System.Drawing.Size(90, 19);
			this.lblZeiKbn_Title.TabIndex = 2;
			this.lblZeiKbn_Title.Text = "税区分等";
			this.lblZeiKbn_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblSirsk_Title
			// 
			this.lblSirsk_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblSirsk_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblSirsk_Title.ForeColor = System.Drawing.Color.Black;
			this.lblSirsk_Title.Location = new System.Drawing.Point(0, 22);
			this.lblSirsk_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblSirsk_Title.Name = "lblSirsk_Title";
			this.lblSirsk_Title.Size = new System.Drawing.Size(90, 19);
			this.lblSirsk_Title.TabIndex = 4;
			this.lblSirsk_Title.Text = "仕入先";
			this.lblSirsk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// txtHtuNo
			// 
			this.txtHtuNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			this.txtHtuNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			this.txtHtuNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			this.txtHtuNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
			this.txtHtuNo.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			this.txtHtuNo.DisabledForeColor = System.Drawing.Color.Black;
			this.txtHtuNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			this.txtHtuNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup;
			this.txtHtuNo.Format = "Aa9";
			this.txtHtuNo.HighlightText = true;
			this.txtHtuNo.ImeMode = System.Windows.Forms.ImeMode.Disable;
			this.txtHtuNo.Location = new System.Drawing.Point(91, 1);
			this.txtHtuNo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.txtHtuNo.MaxLength = 9;
			this.txtHtuNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			this.txtHtuNo.Name = "txtHtuNo";
			this.txtHtuNo.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] {
			this.DropDownButton1});
			this.txtHtuNo.Size = new System.Drawing.Size(90, 19);
			this.txtHtuNo.TabIndex = 1;
			this.txtHtuNo.Text = "XXXXQXXXX";
			// 
			// DropDownButton1
			// 
			this.DropDownButton1.Name = "DropDownButton1";
			// 
			// lblHtuNo_Title
			// 
			this.lblHtuNo_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblHtuNo_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblHtuNo_Title.ForeColor = System.Drawing.Color.Black;
			this.lblHtuNo_Title.Location = new System.Drawing.Point(0, 1);
			this.lblHtuNo_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblHtuNo_Title.Name = "lblHtuNo_Title";
			this.lblHtuNo_Title.Size = new System.Drawing.Size(90, 19);
			this.lblHtuNo_Title.TabIndex = 0;
			this.lblHtuNo_Title.Text = "発注No";
			this.lblHtuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// grpHd
			// 
			this.grpHd.BackColor = System.Drawing.Color.Transparent;
			this.grpHd.Controls.Add(this.pnlHd);
			this.grpHd.Dock = System.Windows.Forms.DockStyle.Top;
			this.grpHd.Location = new System.Drawing.Point(0, 64);
			this.grpHd.Name = "grpHd";
			this.grpHd.Size = new System.Drawing.Size(1282, 184);
			this.grpHd.TabIndex = 2;
			this.grpHd.TabStop = false;
			this.grpHd.Text = "基本情報";
			// 
			// pnlHd
			// 
			this.pnlHd.AutoScroll = true;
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
			this.pnlHd.Size = new System.Drawing.Size(1276, 165);
			this.pnlHd.TabIndex = 0;
			// 
			// pnlHdLine_7
			// 
			this.pnlHdLine_7.Controls.Add(this.lblFilePath);
			this.pnlHdLine_7.Controls.Add(this.lblFilePath_Title);
			this.pnlHdLine_7.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlHdLine_7.Location = new System.Drawing.Point(0, 126);
			this.pnlHdLine_7.Name = "pnlHdLine_7";
			this.pnlHdLine_7.Size = new System.Drawing.Size(1276, 21);
			this.pnlHdLine_7.TabIndex = 11;
			// 
			// lblFilePath
			// 
			this.lblFilePath.AutoSize = true;
			this.lblFilePath.Location = new System.Drawing.Point(93, 4);
			this.lblFilePath.Name = "lblFilePath";
			this.lblFilePath.Size = new System.Drawing.Size(77, 13);
			this.lblFilePath.TabIndex = 18;
			this.lblFilePath.TabStop = true;
			this.lblFilePath.Text = "LinkLabel1";
			// 
			// lblFilePath_Title
			// 
			this.lblFilePath_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblFilePath_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblFilePath_Title.ForeColor = System.Drawing.Color.Black;
			this.lblFilePath_Title.Location = new System.Drawing.Point(0, 1);
			this.lblFilePath_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblFilePath_Title.Name = "lblFilePath_Title";
			this.lblFilePath_Title.Size = new System.Drawing.Size(90, 19);
			this.lblFilePath_Title.TabIndex = 0;
			this.lblFilePath_Title.Text = "ファイル";
			this.lblFilePath_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.lblFilePath_Title.UseMnemonic = false;
			// 
			// pnlHdLine_6
			// 
			this.pnlHdLine_6.Controls.Add(this.lblMemo);
			this.pnlHdLine_6.Controls.Add(this.lblTekiNm2);
			this.pnlHdLine_6.Controls.Add(this.lblTekiNm1);
			this.pnlHdLine_6.Controls.Add(this.lblTekiCd);
			this.pnlHdLine_6.Controls.Add(this.btnMemo);
			this.pnlHdLine_6.Controls.Add(this.lblTekiyou_Title);
			this.pnlHdLine_6.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlHdLine_6.Location = new System.Drawing.Point(0, 105);
			this.pnlHdLine_6.Name = "pnlHdLine_6";
			this.pnlHdLine_6.Size = new System.Drawing.Size(1276, 21);
			this.pnlHdLine_6.TabIndex = 5;
			// 
			// lblMemo
			// 
			this.lblMemo.AutoSize = true;
			this.lblMemo.ForeColor = System.Drawing.Color.Blue;
			this.lblMemo.Location = new System.Drawing.Point(623, 4);
			this.lblMemo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblMemo.Name = "lblMemo";
			this.lblMemo.Size = new System.Drawing.Size(77, 13);
			this.lblMemo.TabIndex = 20;
			this.lblMemo.Text = "ＫＫＫＫＱ";
			this.lblMemo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTekiNm2
			// 
			this.lblTekiNm2.BackColor = System.Drawing.Color.White;
			this.lblTekiNm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblTekiNm2.ForeColor = System.Drawing.Color.Black;
			this.lblTekiNm2.Location = new System.Drawing.Point(355, 1);
			this.lblTekiNm2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTekiNm2.Name = "lblTekiNm2";
			this.lblTekiNm2.Size = new System.Drawing.Size(167, 19);
			this.lblTekiNm2.TabIndex = 19;
			this.lblTekiNm2.Text = "ＫＫＫＫＱＫＫＫＫＱ";
			this.lblTekiNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTekiNm1
			// 
			this.lblTekiNm1.BackColor = System.Drawing.Color.White;
			this.lblTekiNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblTekiNm1.ForeColor = System.Drawing.Color.Black;
			this.lblTekiNm1.Location = new System.Drawing.Point(168, 1);
			this.lblTekiNm1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTekiNm1.Name = "lblTekiNm1";
			this.lblTekiNm1.Size = new System.Drawing.Size(183, 19);
			this.lblTekiNm1.TabIndex = 18;
			this.lblTekiNm1.Text = "ＫＫＫＫＱＫＫＫＫＱ";
			this.lblTekiNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTekiCd
			// 
			this.lblTekiCd.BackColor = System.Drawing.Color.White;
			this.lblTekiCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblTekiCd.ForeColor = System.Drawing.Color.Black;
			this.lblTekiCd.Location = new System.Drawing.Point(91, 1);
			this.lblTekiCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTekiCd.Name = "lblTekiCd";
			this.lblTekiCd.Size = new System.Drawing.Size(75, 19);
			this.lblTekiCd.TabIndex = 17;
			this.lblTekiCd.Text = "XXXXQXX";
			this.lblTekiCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// btnMemo
			// 
			this.btnMemo.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			this.btnMemo.ForeColor = System.Drawing.Color.White;
			this.btnMemo.Location = new System.Drawing.Point(523, 0);
			this.btnMemo.Name = "btnMemo";
			this.btnMemo.Size = new System.Drawing.Size(94, 21);
			this.btnMemo.TabIndex = 4;
			this.btnMemo.Text = "メモ 有";
			this.btnMemo.UseVisualStyleBackColor = false;
			// 
			// lblTekiyou_Title
			// 
			this.lblTekiyou_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblTekiyou_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblTekiyou_Title.ForeColor = System.Drawing.Color.Black;
			this.lblTekiyou_Title.Location = new System.Drawing.Point(0, 1);
			this.lblTekiyou_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTekiyou_Title.Name = "lblTekiyou_Title";
			this.lblTekiyou_Title.Size = new System.Drawing.Size(90, 19);
			this.lblTekiyou_Title.TabIndex = 0;
			this.lblTekiyou_Title.Text = "摘要";
			this.lblTekiyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlHdLine_5
			// 
			this.pnlHdLine_5.Controls.Add(this.lblGenkakeFl_Title);
			this.pnlHdLine_5.Controls.Add(this.pnlGenkakeFl);
			this.pnlHdLine_5.Controls.Add(this.lblKenmei);
			this.pnlHdLine_5.Controls.Add(this.lblTikuCd);
			this.pnlHdLine_5.Controls.Add(this.lblKenmei_Title);
			this.pnlHdLine_5.Controls.Add(this.lblTikuNm);
			this.pnlHdLine_5.Controls.Add(this.lblTiku_Title);
			this.pnlHdLine_5.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlHdLine_5.Location = new System.Drawing.Point(0, 84);
			this.pnlHdLine_5.Name = "pnlHdLine_5";
			this.pnlHdLine_5.Size = new System.Drawing.Size(1276, 21);
			this.pnlHdLine_5.TabIndex = 4;
			// 
			// lblGenkakeFl_Title
			// 
			this.lblGenkakeFl_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblGenkakeFl_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblGenkakeFl_Title.ForeColor = System.Drawing.Color.Black;
			this.lblGenkakeFl_Title.Location = new System.Drawing.Point(789, 1);
			this.lblGenkakeFl_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblGenkakeFl_Title.Name = "lblGenkakeFl_Title";
			this.lblGenkakeFl_Title.Size = new System.Drawing.Size(90, 19);
			this.lblGenkakeFl_Title.TabIndex = 22;
			this.lblGenkakeFl_Title.Text = "現掛区分";
			this.lblGenkakeFl_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlGenkakeFl
			// 
			this.pnlGenkakeFl.BackColor = System.Drawing.Color.Transparent;
			this.pnlGenkakeFl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pnlGenkakeFl.Controls.Add(this.radGenkakeFl_Cash);
			this.pnlGenkakeFl.Controls.Add(this.radGenkakeFl_Kake);
			this.pnlGenkakeFl.Enabled = false;
			this.pnlGenkakeFl.Location = new System.Drawing.Point(880, 1);
			this.pnlGenkakeFl.Name = "pnlGenkakeFl";
			this.pnlGenkakeFl.Size = new System.Drawing.Size(115, 19);
			this.pnlGenkakeFl.TabIndex = 23;
			// 
			// radGenkakeFl_Cash
			// 
			this.radGenkakeFl_Cash.AutoSize = true;
			this.radGenkakeFl_Cash.Location = new System.Drawing.Point(50, 0);
			this.radGenkakeFl_Cash.Name = "radGenkakeFl_Cash";
			this.radGenkakeFl_Cash.Size = new System.Drawing.Size(53, 17);
			this.radGenkakeFl_Cash.TabIndex = 1;
			this.radGenkakeFl_Cash.Text = "現金";
			this.radGenkakeFl_Cash.UseVisualStyleBackColor = true;
			// 
			// radGenkakeFl_Kake
			// 
			this.radGenkakeFl_Kake.AutoSize = true;
			this.radGenkakeFl_Kake.Checked = true;
			this.radGenkakeFl_Kake.Location = new System.Drawing.Point(4, 0);
			this.radGenkakeFl_Kake.Name = "radGenkakeFl_Kake";
			this.radGenkakeFl_Kake.Size = new System.Drawing.Size(39, 17);
			this.radGenkakeFl_Kake.TabIndex = 0;
			this.radGenkakeFl_Kake.TabStop = true;
			this.radGenkakeFl_Kake.Text = "掛";
			this.radGenkakeFl_Kake.UseVisualStyleBackColor = true;
			// 
			// lblKenmei
			// 
			this.lblKenmei.BackColor = System.Drawing.Color.White;
			this.lblKenmei.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblKenmei.ForeColor = System.Drawing.Color.Black;
			this.lblKenmei.Location = new System.Drawing.Point(91, 1);
			this.lblKenmei.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblKenmei.Name = "lblKenmei";
			this.lblKenmei.Size = new System.Drawing.Size(290, 19);
			this.lblKenmei.TabIndex = 18;
			this.lblKenmei.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			this.lblKenmei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTikuCd
			// 
			this.lblTikuCd.BackColor = System.Drawing.Color.White;
			this.lblTikuCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblTikuCd.ForeColor = System.Drawing.Color.Black;
			this.lblTikuCd.Location = new System.Drawing.Point(613, 1);
			this.lblTikuCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTikuCd.Name = "lblTikuCd";
			this.lblTikuCd.Size = new System.Drawing.Size(55, 19);
			this.lblTikuCd.TabIndex = 16;
			this.lblTikuCd.Text = "XXXX";
			this.lblTikuCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblKenmei_Title
			// 
			this.lblKenmei_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblKenmei_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.lblTikuNm.AutoSize = true;
			this.lblTikuNm.ForeColor = System.Drawing.Color.Black;
			this.lblTikuNm.Location = new System.Drawing.Point(671, 4);
			this.lblTikuNm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTikuNm.Name = "lblTikuNm";
			this.lblTikuNm.Size = new System.Drawing.Size(77, 13);
			this.lblTikuNm.TabIndex = 2;
			this.lblTikuNm.Text = "ＫＫＫＫＱ";
			this.lblTikuNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTiku_Title
			// 
			this.lblTiku_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblTiku_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.pnlHdLine_4.Controls.Add(this.lblTelNo);
			this.pnlHdLine_4.Controls.Add(this.lblAdr2);
			this.pnlHdLine_4.Controls.Add(this.lblAdr1);
			this.pnlHdLine_4.Controls.Add(this.lblPostNo);
			this.pnlHdLine_4.Controls.Add(this.lblTelNo_Title);
			this.pnlHdLine_4.Controls.Add(this.lblAdr_Title);
			this.pnlHdLine_4.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlHdLine_4.Location = new System.Drawing.Point(0, 63);
			this.pnlHdLine_4.Name = "pnlHdLine_4";
			this.pnlHdLine_4.Size = new System.Drawing.Size(1276, 21);
			this.pnlHdLine_4.TabIndex = 3;
			// 
			// lblTelNo
			// 
			this.lblTelNo.BackColor = System.Drawing.Color.White;
			this.lblTelNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblTelNo.ForeColor = System.Drawing.Color.Black;
			this.lblTelNo.Location = new System.Drawing.Point(880, 1);
			this.lblTelNo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTelNo.Name = "lblTelNo";
			this.lblTelNo.Size = new System.Drawing.Size(115, 19);
			this.lblTelNo.TabIndex = 18;
			this.lblTelNo.Text = "XXXXQXXXXQXXXXQ";
			this.lblTelNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblAdr2
			// 
			this.lblAdr2.BackColor = System.Drawing.Color.White;
			this.lblAdr2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblAdr2.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblAdr2.ForeColor = System.Drawing.Color.Black;
			this.lblAdr2.Location = new System.Drawing.Point(523, 1);
			this.lblAdr2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblAdr2.Name = "lblAdr2";
			this.lblAdr2.Size = new System.Drawing.Size(265, 19);
			this.lblAdr2.TabIndex = 17;
			this.lblAdr2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			this.lblAdr2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblAdr1
			// 
			this.lblAdr1.BackColor = System.Drawing.Color.White;
			this.lblAdr1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblAdr1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblAdr1.ForeColor = System.Drawing.Color.Black;
			this.lblAdr1.Location = new System.Drawing.Point(194, 1);
			this.lblAdr1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblAdr1.Name = "lblAdr1";
			this.lblAdr1.Size = new System.Drawing.Size(326, 19);
			this.lblAdr1.TabIndex = 16;
			this.lblAdr1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			this.lblAdr1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblPostNo
			// 
			this.lblPostNo.BackColor = System.Drawing.Color.White;
			this.lblPostNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblPostNo.ForeColor = System.Drawing.Color.Black;
			this.lblPostNo.Location = new System.Drawing.Point(91, 1);
			this.lblPostNo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblPostNo.Name = "lblPostNo";
			this.lblPostNo.Size = new System.Drawing.Size(101, 19);
			this.lblPostNo.TabIndex = 15;
			this.lblPostNo.Text = "XXXXQXXX";
			this.lblPostNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTelNo_Title
			// 
			this.lblTelNo_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblTelNo_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblTelNo_Title.ForeColor = System.Drawing.Color.Black;
			this.lblTelNo_Title.Location = new System.Drawing.Point(789, 1);
			this.lblTelNo_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTelNo_Title.Name = "lblTelNo_Title";
			this.lblTelNo_Title.Size = new System.Drawing.Size(90, 19);
			this.lblTelNo_Title.TabIndex = 4;
			this.lblTelNo_Title.Text = "TEL";
			this.lblTelNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblAdr_Title
			// 
			this.lblAdr_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblAdr_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.pnlHdLine_3.Controls.Add(this.lblChokusoNm2);
			this.pnlHdLine_3.Controls.Add(this.lblChokusoNm1);
			this.pnlHdLine_3.Controls.Add(this.lblChokusoCd);
			this.pnlHdLine_3.Controls.Add(this.lblChokuso_Title);
			this.pnlHdLine_3.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlHdLine_3.Location = new System.Drawing.Point(0, 42);
			this.pnlHdLine_3.Name = "pnlHdLine_3";
			this.pnlHdLine_3.Size = new System.Drawing.Size(1276, 21);
			this.pnlHdLine_3.TabIndex = 2;
			// 
			// lblChokusoNm2
			// 
			this.lblChokusoNm2.BackColor = System.Drawing.Color.White;
			this.lblChokusoNm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblChokusoNm2.ForeColor = System.Drawing.Color.Black;
			this.lblChokusoNm2.Location = new System.Drawing.Point(523, 1);
			this.lblChokusoNm2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblChokusoNm2.Name = "lblChokusoNm2";
			this.lblChokusoNm2.Size = new System.Drawing.Size(265, 19);
			this.lblChokusoNm2.TabIndex = 17;
			this.lblChokusoNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			this.lblChokusoNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblChokusoNm1
			// 
			this.lblChokusoNm1.BackColor = System.Drawing.Color.White;
			this.lblChokusoNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblChokusoNm1.ForeColor = System.Drawing.Color.Black;
			this.lblChokusoNm1.Location = new System.Drawing.Point(194, 1);
			this.lblChokusoNm1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblChokusoNm1.Name = "lblChokusoNm1";
			this.lblChokusoNm1.Size = new System.Drawing.Size(326, 19);
			this.lblChokusoNm1.TabIndex = 16;
			this.lblChokusoNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			this.lblChokusoNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblChokusoCd
			// 
			this.lblChokusoCd.BackColor = System.Drawing.Color.White;
			this.lblChokusoCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblChokusoCd.ForeColor = System.Drawing.Color.Black;
			this.lblChokusoCd.Location = new System.Drawing.Point(91, 1);
			this.lblChokusoCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblChokusoCd.Name = "lblChokusoCd";
			this.lblChokusoCd.Size = new System.Drawing.Size(101, 19);
			this.lblChokusoCd.TabIndex = 15;
			this.lblChokusoCd.Text = "XXXXQXXXXQXXXX";
			this.lblChokusoCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblChokuso_Title
			// 
			this.lblChokuso_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblChokuso_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblChokuso_Title.ForeColor = System.Drawing.Color.Black;
			this.lblChokuso_Title.Location = new System.Drawing.Point(0, 1);
			this.lblChokuso_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblChokuso_Title.Name = "lblChokuso_Title";
			this.lblChokuso_Title.Size = new System.Drawing.Size(90, 19);
			this.lblChokuso_Title.TabIndex = 0;
			this.lblChokuso_Title.Text = "直送先";
			this.lblChokuso_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlHdLine_2
			// 
			this.pnlHdLine_2.Controls.Add(this.lblImportFl);
			this.pnlHdLine_2.Controls.Add(this.lblGotantou);
			this.pnlHdLine_2.Controls.Add(this.lblTanCd);
			this.pnlHdLine_2.Controls.Add(this.lblGotantou_Sama);
			this.pnlHdLine_2.Controls.Add(this.lblGotantou_Title);
			this.pnlHdLine_2.Controls.Add(this.lblJigyouRm);
			this.pnlHdLine_2.Controls.Add(this.lblJigyou_Title);
			this.pnlHdLine_2.Controls.Add(this.lblTanto_Title);
			this.pnlHdLine_2.Controls.Add(this.lblTanRm);
			this.pnlHdLine_2.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlHdLine_2.Location = new System.Drawing.Point(0, 21);
			this.pnlHdLine_2.Name = "pnlHdLine_2";
			this.pnlHdLine_2.Size = new System.Drawing.Size(1276, 21);
			this.pnlHdLine_2.TabIndex = 1;
			// 
			// lblImportFl
			// 
			this.lblImportFl.AutoSize = true;
			this.lblImportFl.ForeColor = System.Drawing.Color.Blue;
			this.lblImportFl.Location = new System.Drawing.Point(813, 5);
			this.lblImportFl.Name = "lblImportFl";
			this.lblImportFl.Size = new System.Drawing.Size(161, 13);
			this.lblImportFl.TabIndex = 17;
			this.lblImportFl.Text = "伝票インポートから作成";
			// 
			// lblGotantou
			// 
			this.lblGotantou.BackColor = System.Drawing.Color.White;
			this.lblGotantou.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblGotantou.ForeColor = System.Drawing.Color.Black;
			this.lblGotantou.Location = new System.Drawing.Point(613, 1);
			this.lblGotantou.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblGotantou.Name = "lblGotantou";
			this.lblGotantou.Size = new System.Drawing.Size(150, 19);
			this.lblGotantou.TabIndex = 15;
			this.lblGotantou.Text = "ＫＫＫＫＱＫＫＫＫＱ";
			this.lblGotantou.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTanCd
			// 
			this.lblTanCd.BackColor = System.Drawing.Color.White;
			this.lblTanCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblTanCd.ForeColor = System.Drawing.Color.Black;
			this.lblTanCd.Location = new System.Drawing.Point(91, 1);
			this.lblTanCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTanCd.Name = "lblTanCd";
			this.lblTanCd.Size = new System.Drawing.Size(55, 19);
			this.lblTanCd.TabIndex = 14;
			this.lblTanCd.Text = "XXXX";
			this.lblTanCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblGotantou_Sama
			// 
			this.lblGotantou_Sama.BackColor = System.Drawing.Color.Transparent;
			this.lblGotantou_Sama.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblGotantou_Sama.ForeColor = System.Drawing.Color.Black;
			this.lblGotantou_Sama.Location = new System.Drawing.Point(769, 1);
			this.lblGotantou_Sama.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblGotantou_Sama.Name = "lblGotantou_Sama";
			this.lblGotantou_Sama.Size = new System.Drawing.Size(20, 19);
			this.lblGotantou_Sama.TabIndex = 7;
			this.lblGotantou_Sama.Text = "様";
			this.lblGotantou_Sama.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblGotantou_Title
			// 
			this.lblGotantou_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblGotantou_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.lblJigyouRm.AutoSize = true;
			this.lblJigyouRm.ForeColor = System.Drawing.Color.Black;
			this.lblJigyouRm.Location = new System.Drawing.Point(321, 4);
			this.lblJigyouRm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblJigyouRm.Name = "lblJigyouRm";
			this.lblJigyouRm.Size = new System.Drawing.Size(77, 13);
			this.lblJigyouRm.TabIndex = 4;
			this.lblJigyouRm.Text = "ＫＫＫＫＱ";
			this.lblJigyouRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblJigyou_Title
			// 
			this.lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblJigyou_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblJigyou_Title.ForeColor = System.Drawing.Color.Black;
			this.lblJigyou_Title.Location = new System.Drawing.Point(227, 1);
			this.lblJigyou_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblJigyou_Title.Name = "lblJigyou_Title";
			this.lblJigyou_Title.Size = new System.Drawing.Size(90, 19);
			this.lblJigyou_Title.TabIndex = 3;
			this.lblJigyou_Title.Text = "事業所";
			this.lblJigyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblTanto_Title
			// 
			this.lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblTanto_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblTanto_Title.ForeColor = System.Drawing.Color.Black;
			this.lblTanto_Title.Location = new System.Drawing.Point(0, 1);
			this.lblTanto_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTanto_Title.Name = "lblTanto_Title";
			this.lblTanto_Title.Size = new System.Drawing.Size(90, 19);
			this.lblTanto_Title.TabIndex = 0;
			this.lblTanto_Title.Text = "担当者";
			this.lblTanto_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblTanRm
			// 
			this.lblTanRm.AutoSize = true;
			this.lblTanRm.ForeColor = System.Drawing.Color.Black;
			this.lblTanRm.Location = new System.Drawing.Point(147, 4);
			this.lblTanRm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTanRm.Name = "lblTanRm";
			this.lblTanRm.Size = new System.Drawing.Size(77, 13);
			this.lblTanRm.TabIndex = 2;
			this.lblTanRm.Text = "ＫＫＫＫＱ";
			this.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// pnlHdLine_1
			// 
			this.pnlHdLine_1.Controls.Add(this.pnlHtuState);
			this.pnlHdLine_1.Controls.Add(this.lblHtuState_Title);
			this.pnlHdLine_1.Controls.Add(this.Label3);
			this.pnlHdLine_1.Controls.Add(this.pnlKakouFl);
			this.pnlHdLine_1.Controls.Add(this.lblNoukiYmd);
			this.pnlHdLine_1.Controls.Add(this.lblDenYmd);
			this.pnlHdLine_1.Controls.Add(this.lblNoukiYmd_Title);
			this.pnlHdLine_1.Controls.Add(this.lblDenYmd_Title);
			this.pnlHdLine_1.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlHdLine_1.Location = new System.Drawing.Point(0, 0);
			this.pnlHdLine_1.Name = "pnlHdLine_1";
			this.pnlHdLine_1.Size = new System.Drawing.Size(1276, 21);
			this.pnlHdLine_1.TabIndex = 0;
			// 
			// pnlHtuState
			// 
			this.pnlHtuState.BackColor = System.Drawing.Color.Transparent;
			this.pnlHtuState.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pnlHtuState.Controls.Add(this.radHtuState_Sit);
			this.pnlHtuState.Controls.Add(this.radHtuState_Htu);
			this.pnlHtuState.Controls.Add(this.radHtuState_Mit);
			this.pnlHtuState.Enabled = false;
			this.pnlHtuState.Location = new System.Drawing.Point(878, 0);
			this.pnlHtuState.Name = "pnlHtuState";
			this.pnlHtuState.Size = new System.Drawing.Size(196, 19);
			this.pnlHtuState.TabIndex = 18;
			// 
			// radHtuState_Sit
			// 
			this.radHtuState_Sit.AutoSize = true;
			this.radHtuState_Sit.Location = new System.Drawing.Point(122, 0);
			this.radHtuState_Sit.Name = "radHtuState_Sit";
			this.radHtuState_Sit.Size = new System.Drawing.Size(53, 17);
			this.radHtuState_Sit.TabIndex = 2;
			this.radHtuState_Sit.Text = "失注";
			this.radHtuState_Sit.UseVisualStyleBackColor = true;
			// 
			// radHtuState_Htu
			// 
			this.radHtuState_Htu.AutoSize = true;
			this.radHtuState_Htu.Location = new System.Drawing.Point(63, 0);
			this.radHtuState_Htu.Name = "radHtuState_Htu";
			this.radHtuState_Htu.Size = new System.Drawing.Size(53, 17);
			this.radHtuState_Htu.TabIndex = 1;
			this.radHtuState_Htu.Text = "発注";
			this.radHtuState_Htu.UseVisualStyleBackColor = true;
			// 
			// radHtuState_Mit
			// 
			this.radHtuState_Mit.AutoSize = true;
			this.radHtuState_Mit.Checked = true;
			this.radHtuState_Mit.Location = new System.Drawing.Point(4, 0);
			this.radHtuState_Mit.Name = "radHtuState_Mit";
			this.radHtuState_Mit.Size = new System.Drawing.Size(53, 17);
			this.radHtuState_Mit.TabIndex = 0;
			this.radHtuState_Mit.TabStop = true;
			this.radHtuState_Mit.Text = "見積";
			this.radHtuState_Mit.UseVisualStyleBackColor = true;
			// 
			// lblHtuState_Title
			// 
			this.lblHtuState_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblHtuState_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblHtuState_Title.ForeColor = System.Drawing.Color.Black;
			this.lblHtuState_Title.Location = new System.Drawing.Point(789, 1);
			this.lblHtuState_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblHtuState_Title.Name = "lblHtuState_Title";
			this.lblHtuState_Title.Size = new System.Drawing.Size(90, 19);
			this.lblHtuState_Title.TabIndex = 17;
			this.lblHtuState_Title.Text = "状況";
			this.lblHtuState_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label3
			// 
			this.Label3.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.Label3.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Label3.ForeColor = System.Drawing.Color.Black;
			this.Label3.Location = new System.Drawing.Point(0, 1);
			this.Label3.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(95, 19);
			this.Label3.TabIndex = 15;
			this.Label3.Text = "加工伝票区分";
			this.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlKakouFl
			// 
			this.pnlKakouFl.BackColor = System.Drawing.Color.Transparent;
			this.pnlKakouFl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pnlKakouFl.Controls.Add(this.radKakouFl_Kakou);
			this.pnlKakouFl.Controls.Add(this.radKakouFl_Sir);
			this.pnlKakouFl.Enabled = false;
			this.pnlKakouFl.Location = new System.Drawing.Point(95, 1);
			this.pnlKakouFl.Name = "pnlKakouFl";
			this.pnlKakouFl.Size = new System.Drawing.Size(131, 19);
			this.pnlKakouFl.TabIndex = 16;
			// 
			// radKakouFl_Kakou
			// 
			this.radKakouFl_Kakou.AutoSize = true;
			this.radKakouFl_Kakou.Location = new System.Drawing.Point(62, 0);
			this.radKakouFl_Kakou.Name = "radKakouFl_Kakou";
			this.radKakouFl_Kakou.Size = new System.Drawing.Size(53, 17);
			this.radKakouFl_Kakou.TabIndex = 2;
			this.radKakouFl_Kakou.Text = "加工";
			this.radKakouFl_Kakou.UseVisualStyleBackColor = true;
			// 
			// radKakouFl_Sir
			// 
			this.radKakouFl_Sir.AutoSize = true;
			this.radKakouFl_Sir.Checked = true;
			this.radKakouFl_Sir.Location = new System.Drawing.Point(4, 0);
			this.radKakouFl_Sir.Name = "radKakouFl_Sir";
			this.radKakouFl_Sir.Size = new System.Drawing.Size(53, 17);
			this.radKakouFl_Sir.TabIndex = 0;
			this.radKakouFl_Sir.TabStop = true;
			this.radKakouFl_Sir.Text = "仕入";
			this.radKakouFl_Sir.UseVisualStyleBackColor = true;
			// 
			// lblNoukiYmd
			// 
			this.lblNoukiYmd.BackColor = System.Drawing.Color.White;
			this.lblNoukiYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblNoukiYmd.ForeColor = System.Drawing.Color.Black;
			this.lblNoukiYmd.Location = new System.Drawing.Point(613, 1);
			this.lblNoukiYmd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblNoukiYmd.Name = "lblNoukiYmd";
			this.lblNoukiYmd.Size = new System.Drawing.Size(120, 19);
			this.lblNoukiYmd.TabIndex = 14;
			this.lblNoukiYmd.Text = "YYYY/MM/DD(Ｋ)";
			this.lblNoukiYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblDenYmd
			// 
			this.lblDenYmd.BackColor = System.Drawing.Color.White;
			this.lblDenYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblDenYmd.ForeColor = System.Drawing.Color.Black;
			this.lblDenYmd.Location = new System.Drawing.Point(318, 1);
			this.lblDenYmd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblDenYmd.Name = "lblDenYmd";
			this.lblDenYmd.Size = new System.Drawing.Size(120, 19);
			this.lblDenYmd.TabIndex = 13;
			this.lblDenYmd.Text = "YYYY/MM/DD";
			this.lblDenYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblNoukiYmd_Title
			// 
			this.lblNoukiYmd_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblNoukiYmd_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblNoukiYmd_Title.ForeColor = System.Drawing.Color.Black;
			this.lblNoukiYmd_Title.Location = new System.Drawing.Point(523, 1);
			this.lblNoukiYmd_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblNoukiYmd_Title.Name = "lblNoukiYmd_Title";
			this.lblNoukiYmd_Title.Size = new System.Drawing.Size(90, 19);
			this.lblNoukiYmd_Title.TabIndex = 7;
			this.lblNoukiYmd_Title.Text = "納入期日";
			this.lblNoukiYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblDenYmd_Title
			// 
			this.lblDenYmd_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblDenYmd_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblDenYmd_Title.ForeColor = System.Drawing.Color.Black;
			this.lblDenYmd_Title.Location = new System.Drawing.Point(227, 1);
			this.lblDenYmd_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblDenYmd_Title.Name = "lblDenYmd_Title";
			this.lblDenYmd_Title.Size = new System.Drawing.Size(90, 19);
			this.lblDenYmd_Title.TabIndex = 5;
			this.lblDenYmd_Title.Text = "発注日";
			this.lblDenYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlSetumei
			// 
			this.pnlSetumei.BackColor = System.Drawing.Color.Transparent;
			this.pnlSetumei.Controls.Add(this.lblSetumei);
			this.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.pnlSetumei.Location = new System.Drawing.Point(0, 497);
			this.pnlSetumei.Name = "pnlSetumei";
			this.pnlSetumei.Size = new System.Drawing.Size(1284, 27);
			this.pnlSetumei.TabIndex = 2;
			// 
			// lblSetumei
			// 
			this.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblSetumei.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.grpBd.Location = new System.Drawing.Point(0, 248);
			this.grpBd.Name = "grpBd";
			this.grpBd.Size = new System.Drawing.Size(1282, 213);
			this.grpBd.TabIndex = 3;
			this.grpBd.TabStop = false;
			this.grpBd.Text = "明細情報";
			// 
			// pnlBd_Spd
			// 
			this.pnlBd_Spd.Controls.Add(this.spd1);
			this.pnlBd_Spd.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnlBd_Spd.Location = new System.Drawing.Point(3, 16);
			this.pnlBd_Spd.Name = "pnlBd_Spd";
			this.pnlBd_Spd.Size = new System.Drawing.Size(1276, 154);
			this.pnlBd_Spd.TabIndex = 0;
			// 
			// spd1
			// 
			this.spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0";
			this.spd1.AllowUserZoom = false;
			this.spd1.AutoClipboard = false;
			this.spd1.BackColor = System.Drawing.Color.LightSkyBlue;
			this.spd1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.spd1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.spd1.HorizontalScrollBar.Buttons = new FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton");
			this.spd1.HorizontalScrollBar.Name = "";
			spd1_Main_FPSmartRenderer1.ArrowColor = System.Drawing.Color.FromArgb(121, 121, 121);
			spd1_Main_FPSmartRenderer1.BackColor = System.Drawing.Color.FromArgb(255, 255, 255);
			spd1_Main_FPSmartRenderer1.BorderActiveColor = System.Drawing.Color.FromArgb(171, 171, 171);
			spd1_Main_FPSmartRenderer1.TrackBarBackColor = System.Drawing.Color.FromArgb(219, 219, 219);
			this.spd1.HorizontalScrollBar.Renderer = spd1_Main_FPSmartRenderer1;
			this.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable;
			this.spd1.Location = new System.Drawing.Point(0, 0);
			this.spd1.Name = "spd1";
			this.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None;
			this.spd1.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] {
			this.spd1_Main});
			this.spd1.Size = new System.Drawing.Size(1276, 154);
			this.spd1.TabIndex = 8;
			this.spd1.VerticalScrollBar.Buttons = new FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton");
			this.spd1.VerticalScrollBar.Name = "";
			spd1_Main_FPSmartRenderer2.ArrowColor = System.Drawing.Color.FromArgb(121, 121, 121);
			spd1_Main_FPSmartRenderer2.BackColor = System.Drawing.Color.FromArgb(255, 255, 255);
			spd1_Main_FPSmartRenderer2.BorderActiveColor = System.Drawing.Color.FromArgb(171, 171, 171);
			spd1_Main_FPSmartRenderer2.TrackBarBackColor = System.Drawing.Color.FromArgb(219, 219, 219);
			this.spd1.VerticalScrollBar.Renderer = spd1_Main_FPSmartRenderer2;
			this.spd1.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1.SetViewportLeftColumn(0, 0, 2);
			this.spd1.SetActiveViewport(0, 0, -1);
			// 
			// spd1_Main
			// 
			this.spd1_Main.Reset();
			this.spd1_Main.SheetName = "Main";
			this.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
			this.spd1_Main.ColumnCount = 54;
			this.spd1_Main.ColumnHeader.RowCount = 3;
			this.spd1_Main.RowCount = 48;
			this.spd1_Main.ActiveSkin = new FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(153, 221, 187), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(204, 51, 51), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, false, false, false, false, false, true, false, true, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault");
			this.spd1_Main.Cells.Get(0, 0).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			this.spd1_Main.Cells.Get(0, 0).CellType = spd1_Main_TextCellType1;
			this.spd1_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(0, 0).Locked = true;
			this.spd1_Main.Cells.Get(0, 0).Value = "ＫＫＫ";
			this.spd1_Main.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			this.spd1_Main.Cells.Get(0, 1).CellType = spd1_Main_TextCellType2;
			this.spd1_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(0, 1).Value = "XXXXQXXXXQXXXXQXXXXQ";
			this.spd1_Main.Cells.Get(0, 2).ColumnSpan = 6;
			this.spd1_Main.Cells.Get(0, 2).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			this.spd1_Main.Cells.Get(0, 8).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main_NumberCellType1.DecimalPlaces = 4;
			spd1_Main_NumberCellType1.ShowSeparator = true;
			this.spd1_Main.Cells.Get(0, 8).CellType = spd1_Main_NumberCellType1;
			this.spd1_Main.Cells.Get(0, 8).ColumnSpan = 2;
			this.spd1_Main.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(0, 8).Value = 9.9999999999E+06;
			this.spd1_Main.Cells.Get(0, 10).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			spd1_Main_NumberCellType2.DecimalPlaces = 4;
			spd1_Main_NumberCellType2.ShowSeparator = true;
			this.spd1_Main.Cells.Get(0, 10).CellType = spd1_Main_NumberCellType2;
			this.spd1_Main.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(0, 10).Value = 9.9999999999E+06;
			this.spd1_Main.Cells.Get(0, 11).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			this.spd1_Main.Cells.Get(0, 11).CellType = spd1_Main_TextCellType3;
			this.spd1_Main.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(0, 11).Value = "ＫＫＫＫＫ";
			this.spd1_Main.Cells.Get(0, 12).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			this.spd1_Main.Cells.Get(0, 12).CellType = spd1_Main_TextCellType4;
			this.spd1_Main.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.Cells.Get(0, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Cells.Get(0, 13).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			this.spd1_Main.Cells.Get(0, 13).CellType = spd1_Main_TextCellType5;
			this.spd1_Main.Cells.Get(0, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(0, 13).Value = "ＫＫ";
			spd1_Main_NumberCellType3.DecimalPlaces = 4;
			spd1_Main_NumberCellType3.ShowSeparator = true;
			this.spd1_Main.Cells.Get(0, 14).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			this.spd1_Main.Cells.Get(0, 14).CellType = spd1_Main_NumberCellType3;
			this.spd1_Main.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			spd1_Main_NumberCellType4.DecimalPlaces = 0;
			spd1_Main_NumberCellType4.ShowSeparator = true;
			this.spd1_Main.Cells.Get(0, 15).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			this.spd1_Main.Cells.Get(0, 15).CellType = spd1_Main_NumberCellType4;
			this.spd1_Main.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(0, 16).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			this.spd1_Main.Cells.Get(0, 16).CellType = spd1_Main_TextCellType6;
			this.spd1_Main.Cells.Get(0, 16).ColumnSpan = 2;
			this.spd1_Main.Cells.Get(0, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(0, 16).Value = "ＫＫＫＫＱＫＫＫＫＱ";
			this.spd1_Main.Cells.Get(0, 18).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			this.spd1_Main.Cells.Get(0, 18).CellType = spd1_Main_CheckBoxCellType;
			this.spd1_Main.Cells.Get(0, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.Cells.Get(0, 18).Value = false;
			this.spd1_Main.Cells.Get(0, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Cells.Get(0, 19).BackColor = System.Drawing.Color.FromArgb(188, 248, 233);
			this.spd1_Main.Cells.Get(1, 0).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 0).CellType = spd1_Main_TextCellType7;
			this.spd1_Main.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.Cells.Get(1, 0).Locked = true;
			this.spd1_Main.Cells.Get(1, 0).Value = "ＫＫ";
			this.spd1_Main.Cells.Get(1, 1).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 1).CellType = spd1_Main_TextCellType8;
			this.spd1_Main.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(1, 1).Value = "ＫＫＫＫＱＫＫＫＫＱ";
			this.spd1_Main.Cells.Get(1, 2).ColumnSpan = 2;
			this.spd1_Main.Cells.Get(1, 2).Value = 99999.99;
			this.spd1_Main.Cells.Get(1, 4).ColumnSpan = 2;
			this.spd1_Main.Cells.Get(1, 4).Value = 99999.99;
			this.spd1_Main.Cells.Get(1, 6).ColumnSpan = 2;
			this.spd1_Main.Cells.Get(1, 6).Value = 99999.99;
			this.spd1_Main.Cells.Get(1, 8).ColumnSpan = 2;
			this.spd1_Main.Cells.Get(1, 8).Value = 99999.99;
			this.spd1_Main.Cells.Get(1, 10).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 10).CellType = spd1_Main_TextCellType9;
			this.spd1_Main.Cells.Get(1, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 10).Value = "9,999,999.9999";
			this.spd1_Main.Cells.Get(1, 11).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 11).CellType = spd1_Main_TextCellType10;
			this.spd1_Main.Cells.Get(1, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.Cells.Get(1, 11).Locked = true;
			this.spd1_Main.Cells.Get(1, 11).Value = "YYYY/MM/DD";
			this.spd1_Main.Cells.Get(1, 12).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 12).CellType = spd1_Main_TextCellType11;
			this.spd1_Main.Cells.Get(1, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.Cells.Get(1, 12).Value = "X";
			this.spd1_Main.Cells.Get(1, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Cells.Get(1, 13).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 13).CellType = spd1_Main_TextCellType12;
			this.spd1_Main.Cells.Get(1, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(1, 13).Value = "ＫＫ";
			this.spd1_Main.Cells.Get(1, 14).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 14).CellType = spd1_Main_TextCellType13;
			this.spd1_Main.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 14).Value = "9,999,999.9999";
			spd1_Main_NumberCellType5.DecimalPlaces = 0;
			spd1_Main_NumberCellType5.ShowSeparator = true;
			this.spd1_Main.Cells.Get(1, 15).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 15).CellType = spd1_Main_NumberCellType5;
			this.spd1_Main.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 15).Value = 999999999;
			this.spd1_Main.Cells.Get(1, 16).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 16).CellType = spd1_Main_TextCellType14;
			this.spd1_Main.Cells.Get(1, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 16).Value = "XXXXQXXXX";
			this.spd1_Main.Cells.Get(1, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 17).Value = 999;
			this.spd1_Main.Cells.Get(1, 17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Cells.Get(1, 18).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 18).CellType = spd1_Main_TextCellType15;
			this.spd1_Main.Cells.Get(1, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(1, 18).Value = "ＫＫ";
			this.spd1_Main.Cells.Get(2, 2).Locked = false;
			this.spd1_Main.Cells.Get(2, 2).ParseFormatInfo = (System.Globalization.NumberFormatInfo)jaCulture.NumberFormat.Clone();
			((System.Globalization.NumberFormatInfo)this.spd1_Main.Cells.Get(2, 2).ParseFormatInfo).NumberDecimalDigits = 3;
			this.spd1_Main.Cells.Get(2, 2).ParseFormatString = "N";
			this.spd1_Main.Cells.Get(2, 2).Value = 999.999;
			this.spd1_Main.Cells.Get(2, 3).Locked = false;
			this.spd1_Main.Cells.Get(2, 3).ParseFormatInfo = (System.Globalization.NumberFormatInfo)jaCulture.NumberFormat.Clone();
			((System.Globalization.NumberFormatInfo)this.spd1_Main.Cells.Get(2, 3).ParseFormatInfo).NumberDecimalDigits = 3;
			this.spd1_Main.Cells.Get(2, 3).ParseFormatString = "N";
			this.spd1_Main.Cells.Get(2, 3).Value = 999.999;
			this.spd1_Main.Cells.Get(2, 4).Locked = false;
			this.spd1_Main.Cells.Get(2, 4).ParseFormatInfo = (System.Globalization.NumberFormatInfo)jaCulture.NumberFormat.Clone();
			((System.Globalization.NumberFormatInfo)this.spd1_Main.Cells.Get(2, 4).ParseFormatInfo).NumberDecimalDigits = 3;
			this.spd1_Main.Cells.Get(2, 4).ParseFormatString = "N";
			this.spd1_Main.Cells.Get(2, 4).Value = 999.999;
			this.spd1_Main.Cells.Get(2, 5).Locked = false;
			this.spd1_Main.Cells.Get(2, 5).ParseFormatInfo = (System.Globalization.NumberFormatInfo)jaCulture.NumberFormat.Clone();
			((System.Globalization.NumberFormatInfo)this.spd1_Main.Cells.Get(2, 5).ParseFormatInfo).NumberDecimalDigits = 3;
			this.spd1_Main.Cells.Get(2, 5).ParseFormatString = "N";
			this.spd1_Main.Cells.Get(2, 5).Value = 999.999;
			this.spd1_Main.Cells.Get(2, 6).Locked = false;
			this.spd1_Main.Cells.Get(2, 6).ParseFormatInfo = (System.Globalization.NumberFormatInfo)jaCulture.NumberFormat.Clone();
			((System.Globalization.NumberFormatInfo)this.spd1_Main.Cells.Get(2, 6).ParseFormatInfo).NumberDecimalDigits = 3;
			this.spd1_Main.Cells.Get(2, 6).ParseFormatString = "N";
			this.spd1_Main.Cells.Get(2, 6).Value = 999.999;
			this.spd1_Main.Cells.Get(2, 7).Locked = false;
			this.spd1_Main.Cells.Get(2, 7).ParseFormatInfo = (System.Globalization.NumberFormatInfo)jaCulture.NumberFormat.Clone();
			((System.Globalization.NumberFormatInfo)this.spd1_Main.Cells.Get(2, 7).ParseFormatInfo).NumberDecimalDigits = 3;
			this.spd1_Main.Cells.Get(2, 7).ParseFormatString = "N";
			this.spd1_Main.Cells.Get(2, 7).Value = 999.999;
			this.spd1_Main.Cells.Get(2, 8).Locked = false;
			this.spd1_Main.Cells.Get(2, 8).ParseFormatInfo = (System.Globalization.NumberFormatInfo)jaCulture.NumberFormat.Clone();
			((System.Globalization.NumberFormatInfo)this.spd1_Main.Cells.Get(2, 8).ParseFormatInfo).NumberDecimalDigits = 3;
			this.spd1_Main.Cells.Get(2, 8).ParseFormatString = "N";
			this.spd1_Main.Cells.Get(2, 8).Value = 999.999;
			this.spd1_Main.Cells.Get(2, 9).Locked = false;
			this.spd1_Main.Cells.Get(2, 9).ParseFormatInfo = (System.Globalization.NumberFormatInfo)jaCulture.NumberFormat.Clone();
			((System.Globalization.NumberFormatInfo)this.spd1_Main.Cells.Get(2, 9).ParseFormatInfo).NumberDecimalDigits = 3;
			this.spd1_Main.Cells.Get(2, 9).ParseFormatString = "N";
			this.spd1_Main.Cells.Get(2, 9).Value = 999.999;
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
			this.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "伝区";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "商品コード";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 2).ColumnSpan = 6;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "品名";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 8).ColumnSpan = 2;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "単位重量";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "員数";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "倉庫";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 13).Value = "単位";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 16).ColumnSpan = 2;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 16).Value = "備考";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 18).Value = "ﾏｰｸ";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 19).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 0).Value = "入荷";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 1).Value = "規格";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 2).ColumnSpan = 2;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 2).Value = "寸法１";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 4).ColumnSpan = 2;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 4).Value = "寸法２";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 6).ColumnSpan = 2;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 6).Value = "寸法３";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 8).ColumnSpan = 2;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 8).Value = "長さ";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 10).Value = "重量";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 11).BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.spd1_Main.ColumnHeader.Cells.Get(1, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 11).Value = "明細納期";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 12).Value = "原";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 13).Value = "直送";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 14).Value = "発注単価";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 15).Value = "発注金額";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 16).Value = "受注No";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 17).Value = "行No";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 18).Value = "種別";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 19).Value = "税区分";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 0).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 1).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 2).Value = "公差(＋)";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 3).Value = "公差(－)";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 4).Value = "公差(＋)";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 5).Value = "公差(－)";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 6).Value = "公差(＋)";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 7).Value = "公差(－)";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 8).Value = "公差(＋)";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 9).Value = "公差(－)";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 10).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 11).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 12).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 13).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 14).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 15).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 16).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 17).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 18).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(2, 19).Value = " ";
			this.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			this.spd1_Main.ColumnHeader.DefaultStyle.Locked = false;
			this.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault";
			this.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0f;
			this.spd1_Main.ColumnHeader.Rows.Get(1).Height = 21.0f;
			this.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Columns.Get(0).Label = " ";
			this.spd1_Main.Columns.Get(0).Locked = false;
			this.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Columns.Get(0).Width = 50.0f;
			this.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Columns.Get(1).Label = " ";
			this.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Columns.Get(1).Width = 150.0f;
			this.spd1_Main.Columns.Get(2).Label = "公差(＋)";
			this.spd1_Main.Columns.Get(2).Width = 69.0f;
			this.spd1_Main.Columns.Get(3).Label = "公差(－)";
			this.spd1_Main.Columns.Get(3).Width = 69.0f;
			this.spd1_Main.Columns.Get(4).Label = "公差(＋)";
			this.spd1_Main.Columns.Get(4).Width = 69.0f;
			this.spd1_Main.Columns.Get(5).Label = "公差(－)";
			this.spd1_Main.Columns.Get(5).Width = 69.0f;
			this.spd1_Main.Columns.Get(6).Label = "公差(＋)";
			this.spd1_Main.Columns.Get(6).Width = 69.0f;
			this.spd1_Main.Columns.Get(7).Label = "公差(－)";
			this.spd1_Main.Columns.Get(7).Width = 69.0f;
			this.spd1_Main.Columns.Get(8).Label = "公差(＋)";
			this.spd1_Main.Columns.Get(8).Width = 69.0f;
			this.spd1_Main.Columns.Get(9).Label = "公差(－)";
			this.spd1_Main.Columns.Get(9).Width = 69.0f;
			this.spd1_Main.Columns.Get(10).Label = " ";
			this.spd1_Main.Columns.Get(10).Width = 110.0f;
			this.spd1_Main.Columns.Get(11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.Columns.Get(11).Label = " ";
			this.spd1_Main.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Columns.Get(11).Width = 80.0f;
			this.spd1_Main.Columns.Get(12).Label = " ";
			this.spd1_Main.Columns.Get(12).Width = 25.0f;
			this.spd1_Main.Columns.Get(13).Label = " ";
			this.spd1_Main.Columns.Get(13).Width = 45.0f;
			this.spd1_Main.Columns.Get(14).Label = " ";
			this.spd1_Main.Columns.Get(14).Width = 110.0f;
			this.spd1_Main.Columns.Get(15).Label = " ";
			this.spd1_Main.Columns.Get(15).Width = 90.0f;
			this.spd1_Main.Columns.Get(16).Label = " ";
			this.spd1_Main.Columns.Get(16).Width = 230.0f;
			this.spd1_Main.Columns.Get(17).Label = " ";
			this.spd1_Main.Columns.Get(17).Width = 70.0f;
			this.spd1_Main.Columns.Get(18).Label = " ";
			this.spd1_Main.Columns.Get(18).Width = 45.0f;
			this.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White;
			this.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			this.spd1_Main.DefaultStyle.Locked = false;
			this.spd1_Main.DefaultStyle.Parent = "DataAreaDefault";
			this.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			this.spd1_Main.FilterBar.DefaultStyle.Locked = false;
			this.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarDefault";
			this.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty;
			this.spd1_Main.FilterBarHeaderStyle.Locked = false;
			this.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderDefault";
			this.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1_Main.FrozenColumnCount = 2;
			this.spd1_Main.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace;
			this.spd1_Main.Protect = true;
			this.spd1_Main.RowHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.RowHeader.Cells.Get(0, 0).RowSpan = 2;
			this.spd1_Main.RowHeader.Columns.Default.Resizable = false;
			this.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1_Main.RowHeader.Columns.Get(0).Width = 36.0f;
			this.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			this.spd1_Main.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.RowHeader.DefaultStyle.Locked = false;
			this.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault";
			this.spd1_Main.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1_Main.Rows.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Rows.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.SelectionBackColor = System.Drawing.Color.FromArgb(204, 51, 51);
			this.spd1_Main.SelectionForeColor = System.Drawing.Color.White;
			this.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single;
			this.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black;
			this.spd1_Main.SheetCornerStyle.Locked = false;
			this.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault";
			this.spd1_Main.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			// 
			// pnlBd_Total
			// 
			this.pnlBd_Total.BackColor = System.Drawing.Color.Transparent;
			this.pnlBd_Total.Controls.Add(this.lblNotice);
			this.pnlBd_Total.Controls.Add(this.lblZeiSum);
			this.pnlBd_Total.Controls.Add(this.lblGokeiKin);
			this.pnlBd_Total.Controls.Add(this.lblGokeiKin_Title);
			this.pnlBd_Total.Controls.Add(this.lblZeiSum_Title);
			this.pnlBd_Total.Controls.Add(this.lblInpKinSum);
			this.pnlBd_Total.Controls.Add(this.lblInpKinSum_Title);
			this.pnlBd_Total.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.pnlBd_Total.Location = new System.Drawing.Point(3, 170);
			this.pnlBd_Total.Name = "pnlBd_Total";
			this.pnlBd_Total.Size = new System.Drawing.Size(1276, 40);
			this.pnlBd_Total.TabIndex = 1;
			// 
			// lblNotice
			// 
			this.lblNotice.ForeColor = System.Drawing.Color.Red;
			this.lblNotice.Location = new System.Drawing.Point(20, 1);
			this.lblNotice.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblNotice.Name = "lblNotice";
			this.lblNotice.Size = new System.Drawing.Size(300, 38);
			this.lblNotice.TabIndex = 17;
			this.lblNotice.Text = "※この伝票は既に削除されています。\r\n　最終履歴データの内容を表示しています。";
			this.lblNotice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.lblNotice.Visible = false;
			// 
			// lblZeiSum
			// 
			this.lblZeiSum.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			this.lblZeiSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblZeiSum.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblZeiSum.ForeColor = System.Drawing.Color.Black;
			this.lblZeiSum.Location = new System.Drawing.Point(600, 20);
			this.lblZeiSum.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			this.lblZeiSum.Name = "lblZeiSum";
			this.lblZeiSum.Size = new System.Drawing.Size(85, 19);
			this.lblZeiSum.TabIndex = 16;
			this.lblZeiSum.Text = "99,999,999";
			this.lblZeiSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// lblGokeiKin
			// 
			this.lblGokeiKin.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			this.lblGokeiKin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblGokeiKin.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.lblGokeiKin_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblGokeiKin_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblGokeiKin_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.lblZeiSum_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblZeiSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblZeiSum_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblZeiSum_Title.ForeColor = System.Drawing.Color.Black;
			this.lblZeiSum_Title.Location = new System.Drawing.Point(600, 1);
			this.lblZeiSum_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
			this.lblZeiSum_Title.Name = "lblZeiSum_Title";
			this.lblZeiSum_Title.Size = new System.Drawing.Size(85, 19);
			this.lblZeiSum_Title.TabIndex = 12;
			this.lblZeiSum_Title.Text = "外税計";
			this.lblZeiSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblInpKinSum
			// 
			this.lblInpKinSum.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			this.lblInpKinSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblInpKinSum.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblInpKinSum.ForeColor = System.Drawing.Color.Black;
			this.lblInpKinSum.Location = new System.Drawing.Point(510, 20);
			this.lblInpKinSum.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			this.lblInpKinSum.Name = "lblInpKinSum";
			this.lblInpKinSum.Size = new System.Drawing.Size(90, 19);
			this.lblInpKinSum.TabIndex = 11;
			this.lblInpKinSum.Text = "999,999,999";
			this.lblInpKinSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// lblInpKinSum_Title
			// 
			this.lblInpKinSum_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			this.lblInpKinSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblInpKinSum_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblInpKinSum_Title.ForeColor = System.Drawing.Color.Black;
			this.lblInpKinSum_Title.Location = new System.Drawing.Point(510, 1);
			this.lblInpKinSum_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
			this.lblInpKinSum_Title.Name = "lblInpKinSum_Title";
			this.lblInpKinSum_Title.Size = new System.Drawing.Size(90, 19);
			this.lblInpKinSum_Title.TabIndex = 10;
			this.lblInpKinSum_Title.Text = "金額計";
			this.lblInpKinSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlRireki
			// 
			this.pnlRireki.Controls.Add(this.btnMoveLast);
			this.pnlRireki.Controls.Add(this.btnMoveNext);
			this.pnlRireki.Controls.Add(this.lblLogFl);
			this.pnlRireki.Controls.Add(this.lblMntYmd);
			this.pnlRireki.Controls.Add(this.lblInpManRm);
			this.pnlRireki.Controls.Add(this.Label1);
			this.pnlRireki.Controls.Add(this.lblRirekiCnt);
			this.pnlRireki.Controls.Add(this.Label2);
			this.pnlRireki.Controls.Add(this.lblRirekiPos);
			this.pnlRireki.Controls.Add(this.btnMovePrevious);
			this.pnlRireki.Controls.Add(this.btnMoveFirst);
			this.pnlRireki.Location = new System.Drawing.Point(244, 0);
			this.pnlRireki.Name = "pnlRireki";
			this.pnlRireki.Size = new System.Drawing.Size(394, 42);
			this.pnlRireki.TabIndex = 0;
			// 
			// btnMoveLast
			// 
			this.btnMoveLast.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			this.btnMoveLast.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.btnMoveLast.ForeColor = System.Drawing.Color.White;
			this.btnMoveLast.Location = new System.Drawing.Point(350, 3);
			this.btnMoveLast.Name = "btnMoveLast";
			this.btnMoveLast.Size = new System.Drawing.Size(37, 35);
			this.btnMoveLast.TabIndex = 18;
			this.btnMoveLast.Text = ">|";
			this.btnMoveLast.UseVisualStyleBackColor = false;
			// 
			// btnMoveNext
			// 
			this.btnMoveNext.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			this.btnMoveNext.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.btnMoveNext.ForeColor = System.Drawing.Color.White;
			this.btnMoveNext.Location = new System.Drawing.Point(312, 3);
			this.btnMoveNext.Name = "btnMoveNext";
			this.btnMoveNext.Size = new System.Drawing.Size(37, 35);
			this.btnMoveNext.TabIndex = 17;
			this.btnMoveNext.Text = ">";
			this.btnMoveNext.UseVisualStyleBackColor = false;
			// 
			// lblLogFl
			// 
			this.lblLogFl.BackColor = System.Drawing.Color.White;
			this.lblLogFl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblLogFl.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblLogFl.ForeColor = System.Drawing.Color.Black;
			this.lblLogFl.Location = new System.Drawing.Point(250, 21);
			this.lblLogFl.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			this.lblLogFl.Name = "lblLogFl";
			this.lblLogFl.Size = new System.Drawing.Size(57, 19);
			this.lblLogFl.TabIndex = 16;
			this.lblLogFl.Text = "ＫＫＫ";
			this.lblLogFl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblMntYmd
			// 
			this.lblMntYmd.BackColor = System.Drawing.Color.White;
			this.lblMntYmd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblMntYmd.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblMntYmd.ForeColor = System.Drawing.Color.Black;
			this.lblMntYmd.Location = new System.Drawing.Point(89, 21);
			this.lblMntYmd.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			this.lblMntYmd.Name = "lblMntYmd";
			this.lblMntYmd.Size = new System.Drawing.Size(148, 19);
			this.lblMntYmd.TabIndex = 15;
			this.lblMntYmd.Text = "YYYY/DD/DD HH:MM:SS";
			this.lblMntYmd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblInpManRm
			// 
			this.lblInpManRm.BackColor = System.Drawing.Color.White;
			this.lblInpManRm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblInpManRm.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblInpManRm.ForeColor = System.Drawing.Color.Black;
			this.lblInpManRm.Location = new System.Drawing.Point(227, 1);
			this.lblInpManRm.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			this.lblInpManRm.Name = "lblInpManRm";
			this.lblInpManRm.Size = new System.Drawing.Size(80, 19);
			this.lblInpManRm.TabIndex = 14;
			this.lblInpManRm.Text = "ＫＫＫＫＱ";
			this.lblInpManRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// Label1
			// 
			this.Label1.ForeColor = System.Drawing.Color.Black;
			this.Label1.Location = new System.Drawing.Point(189, 1);
			this.Label1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(36, 19);
			this.Label1.TabIndex = 13;
			this.Label1.Text = "件中";
			this.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblRirekiCnt
			// 
			this.lblRirekiCnt.BackColor = System.Drawing.Color.White;
			this.lblRirekiCnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblRirekiCnt.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblRirekiCnt.ForeColor = System.Drawing.Color.Black;
			this.lblRirekiCnt.Location = new System.Drawing.Point(157, 1);
			this.lblRirekiCnt.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			this.lblRirekiCnt.Name = "lblRirekiCnt";
			this.lblRirekiCnt.Size = new System.Drawing.Size(32, 19);
			this.lblRirekiCnt.TabIndex = 12;
			this.lblRirekiCnt.Text = "999";
			this.lblRirekiCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// Label2
			// 
			this.Label2.ForeColor = System.Drawing.Color.Black;
			this.Label2.Location = new System.Drawing.Point(121, 1);
			this.Label2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(36, 19);
			this.Label2.TabIndex = 11;
			this.Label2.Text = "件目";
			this.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblRirekiPos
			// 
			this.lblRirekiPos.BackColor = System.Drawing.Color.White;
			this.lblRirekiPos.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblRirekiPos.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblRirekiPos.ForeColor = System.Drawing.Color.Black;
			this.lblRirekiPos.Location = new System.Drawing.Point(89, 1);
			this.lblRirekiPos.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			this.lblRirekiPos.Name = "lblRirekiPos";
			this.lblRirekiPos.Size = new System.Drawing.Size(32, 19);
			this.lblRirekiPos.TabIndex = 10;
			this.lblRirekiPos.Text = "999";
			this.lblRirekiPos.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// btnMovePrevious
			// 
			this.btnMovePrevious.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			this.btnMovePrevious.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.btnMovePrevious.ForeColor = System.Drawing.Color.White;
			this.btnMovePrevious.Location = new System.Drawing.Point(46, 3);
			this.btnMovePrevious.Name = "btnMovePrevious";
			this.btnMovePrevious.Size = new System.Drawing.Size(37, 35);
			this.btnMovePrevious.TabIndex = 6;
			this.btnMovePrevious.Text = "<";
			this.btnMovePrevious.UseVisualStyleBackColor = false;
			// 
			// btnMoveFirst
			// 
			this.btnMoveFirst.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			this.btnMoveFirst.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.btnMoveFirst.ForeColor = System.Drawing.Color.White;
			this.btnMoveFirst.Location = new System.Drawing.Point(8, 3);
			this.btnMoveFirst.Name = "btnMoveFirst";
			this.btnMoveFirst.Size = new System.Drawing.Size(37, 35);
			this.btnMoveFirst.TabIndex = 5;
			this.btnMoveFirst.Text = "|<";
			this.btnMoveFirst.UseVisualStyleBackColor = false;
			// 
			// lblMntPgId
			// 
			this.lblMntPgId.AutoSize = true;
			this.lblMntPgId.BackColor = System.Drawing.Color.Transparent;
			this.lblMntPgId.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblMntPgId.ForeColor = System.Drawing.Color.DimGray;
			this.lblMntPgId.Location = new System.Drawing.Point(840, 7);
			this.lblMntPgId.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblMntPgId.Name = "lblMntPgId";
			this.lblMntPgId.Size = new System.Drawing.Size(63, 13);
			this.lblMntPgId.TabIndex = 67;
			this.lblMntPgId.Text = "更新PGID";
			this.lblMntPgId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblMntPcNm
			// 
			this.lblMntPcNm.AutoSize = true;
			this.lblMntPcNm.BackColor = System.Drawing.Color.Transparent;
			this.lblMntPcNm.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblMntPcNm.ForeColor = System.Drawing.Color.DimGray;
			this.lblMntPcNm.Location = new System.Drawing.Point(840, 24);
			this.lblMntPcNm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblMntPcNm.Name = "lblMntPcNm";
			this.lblMntPcNm.Size = new System.Drawing.Size(63, 13);
			this.lblMntPcNm.TabIndex = 68;
			this.lblMntPcNm.Text = "更新PC名";
			this.lblMntPcNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// FRM_DR21_001
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 13F);
			this.ClientSize = new System.Drawing.Size(1284, 566);
			this.Controls.Add(this.pnlSetumei);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MinimumSize = new System.Drawing.Size(500, 560);
			this.Name = "FRM_DR21_001";
			this.Text = "発注更新履歴照会";
			this.Controls.SetChildIndex(this.pnlTitle, 0);
			this.Controls.SetChildIndex(this.pnlFoot, 0);
			this.Controls.SetChildIndex(this.pnlSetumei, 0);
			this.Controls.SetChildIndex(this.pnl1, 0);
			this.pnlKey.ResumeLayout(false);
			this.pnlKey.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.txtHtuNo)).EndInit();
			this.pnlFoot.ResumeLayout(false);
			this.pnlFoot.PerformLayout();
			this.pnl1.ResumeLayout(false);
			this.pnlHd.ResumeLayout(false);
			this.pnlHdLine_7.ResumeLayout(false);
			this.pnlHdLine_7.PerformLayout();
			this.pnlHdLine_6.ResumeLayout(false);
			this.pnlHdLine_6.PerformLayout();
			this.pnlHdLine_5.ResumeLayout(false);
			this.pnlHdLine_5.PerformLayout();
			this.pnlGenkakeFl.ResumeLayout(false);
			this.pnlGenkakeFl.PerformLayout();
			this.pnlHdLine_4.ResumeLayout(false);
			this.pnlHdLine_3.ResumeLayout(false);
			this.pnlHdLine_2.ResumeLayout(false);
			this.pnlHdLine_2.PerformLayout();
			this.pnlHdLine_1.ResumeLayout(false);
			this.pnlHtuState.ResumeLayout(false);
			this.pnlHtuState.PerformLayout();
			this.pnlKakouFl.ResumeLayout(false);
			this.pnlKakouFl.PerformLayout();
			this.pnlSetumei.ResumeLayout(false);
			this.grpBd.ResumeLayout(false);
			this.pnlBd_Spd.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.spd1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.spd1_Main)).EndInit();
			this.pnlBd_Total.ResumeLayout(false);
			this.pnlRireki.ResumeLayout(false);
			this.pnlRireki.PerformLayout();
			this.grpKey.ResumeLayout(false);
			this.grpHd.ResumeLayout(false);
			this.pnlTitle.ResumeLayout(false);
			this.pnlTitle.PerformLayout();
			this.ResumeLayout(false);
		}
	}
}
