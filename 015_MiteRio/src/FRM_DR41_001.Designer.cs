using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using GrapeCity.Win.Editors;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;

using Microsoft.VisualBasic;
using System.Drawing;
using System.ComponentModel;
using FarPoint.Win.Spread.Model;

namespace MiteRio
{
	public partial class FRM_DR41_001 : MiteRio.FRM_COM01_001
	{

		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType1 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType2 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.NumberCellType NumberCellType1 = new FarPoint.Win.Spread.CellType.NumberCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType3 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType4 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.NumberCellType NumberCellType2 = new FarPoint.Win.Spread.CellType.NumberCellType();
			FarPoint.Win.Spread.CellType.NumberCellType NumberCellType3 = new FarPoint.Win.Spread.CellType.NumberCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType5 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.NumberCellType NumberCellType4 = new FarPoint.Win.Spread.CellType.NumberCellType();
			FarPoint.Win.Spread.CellType.NumberCellType NumberCellType5 = new FarPoint.Win.Spread.CellType.NumberCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType6 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.CheckBoxCellType CheckBoxCellType1 = new FarPoint.Win.Spread.CellType.CheckBoxCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType7 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType8 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType9 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType10 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType11 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType12 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType13 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType14 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType15 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType16 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType17 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.NumberCellType NumberCellType6 = new FarPoint.Win.Spread.CellType.NumberCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType18 = new FarPoint.Win.Spread.CellType.TextCellType();
			FarPoint.Win.Spread.CellType.TextCellType TextCellType19 = new FarPoint.Win.Spread.CellType.TextCellType();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FRM_DR41_001));
			this.Ani_ProgressRev1 = new MiteRio.Ani_ProgressRev();
			this.grpKey = new System.Windows.Forms.GroupBox();
			this.pnlKey = new System.Windows.Forms.Panel();
			this.lblSyuSoukoCd = new System.Windows.Forms.Label();
			this.lblNyuSoukoRm = new System.Windows.Forms.Label();
			this.lblNyuSouko_Title = new System.Windows.Forms.Label();
			this.lblSyuSoukoRm = new System.Windows.Forms.Label();
			this.lblSyuSouko_Title = new System.Windows.Forms.Label();
			this.lblSyoriKbn = new System.Windows.Forms.Label();
			this.Label3 = new System.Windows.Forms.Label();
			this.lblNyuSoukoCd = new System.Windows.Forms.Label();
			this.txtDenNo = new MiteRio.Ctl_GcColorText(this.components);
			this.DropDownButton1 = new GrapeCity.Win.Editors.DropDownButton();
			this.lblDenNo_Title = new System.Windows.Forms.Label();
			this.grpHd = new System.Windows.Forms.GroupBox();
			this.pnlHd = new System.Windows.Forms.Panel();
			this.pnlHdLine_3 = new System.Windows.Forms.Panel();
			this.lblTekiNm2 = new System.Windows.Forms.Label();
			this.lblTekiNm1 = new System.Windows.Forms.Label();
			this.lblTekiCd = new System.Windows.Forms.Label();
			this.lblTekiyou_Title = new System.Windows.Forms.Label();
			this.pnlHdLine_2 = new System.Windows.Forms.Panel();
			this.lblTanCd = new System.Windows.Forms.Label();
			this.lblJigyouRm = new System.Windows.Forms.Label();
			this.lblJigyou_Title = new System.Windows.Forms.Label();
			this.lblTanRm = new System.Windows.Forms.Label();
			this.lblTanto_Title = new System.Windows.Forms.Label();
			this.pnlHdLine_1 = new System.Windows.Forms.Panel();
			this.lblDenYmd = new System.Windows.Forms.Label();
			this.lblDenYmd_Title = new System.Windows.Forms.Label();
			this.pnlSetumei = new System.Windows.Forms.Panel();
			this.lblSetumei = new System.Windows.Forms.Label();
			this.grpBd = new System.Windows.Forms.GroupBox();
			this.pnlBd_Spd = new System.Windows.Forms.Panel();
			this.spd1 = new FarPoint.Win.Spread.FpSpread();
			this.spd1_Main = new FarPoint.Win.Spread.SheetView();
			this.pnlBd_Total = new System.Windows.Forms.Panel();
			this.lblJurSum = new System.Windows.Forms.Label();
			this.lblJurSum_Title = new System.Windows.Forms.Label();
			this.lblNotice = new System.Windows.Forms.Label();
			this.lblSurSum = new System.Windows.Forms.Label();
			this.lblSurSum_Title = new System.Windows.Forms.Label();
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
			this.pnlFoot.SuspendLayout();
			this.pnlTitle.SuspendLayout();
			this.pnl1.SuspendLayout();
			this.grpKey.SuspendLayout();
			this.pnlKey.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)this.txtDenNo).BeginInit();
			this.grpHd.SuspendLayout();
			this.pnlHd.SuspendLayout();
			this.pnlHdLine_3.SuspendLayout();
			this.pnlHdLine_2.SuspendLayout();
			this.pnlHdLine_1.SuspendLayout();
			this.pnlSetumei.SuspendLayout();
			this.grpBd.SuspendLayout();
			this.pnlBd_Spd.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)this.spd1).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.spd1_Main).BeginInit();
			this.pnlBd_Total.SuspendLayout();
			this.pnlRireki.SuspendLayout();
			this.SuspendLayout();
			// 
			// pnlFoot
			// 
			this.pnlFoot.Controls.Add(this.lblMntPgId);
			this.pnlFoot.Controls.Add(this.lblMntPcNm);
			this.pnlFoot.Controls.Add(this.pnlRireki);
			this.pnlFoot.Size = new System.Drawing.Size(1231, 42);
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
			this.pnlTitle.Size = new System.Drawing.Size(1231, 34);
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
			this.lblFrmTitle.Text = "入出庫更新履歴照会";
			// 
			// pnl1
			// 
			this.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pnl1.Controls.Add(this.grpBd);
			this.pnl1.Controls.Add(this.grpHd);
			this.pnl1.Controls.Add(this.grpKey);
			this.pnl1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnl1.Location = new System.Drawing.Point(0, 34);
			this.pnl1.Size = new System.Drawing.Size(1231, 463);
			this.pnl1.TabIndex = 1;
			// 
			// Ani_ProgressRev1
			// 
			this.Ani_ProgressRev1.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent;
			this.Ani_ProgressRev1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Ani_ProgressRev1.Location = new System.Drawing.Point(1119, 12);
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
			this.grpKey.Size = new System.Drawing.Size(1229, 64);
			this.grpKey.TabIndex = 1;
			this.grpKey.TabStop = false;
			this.grpKey.Text = "伝票指定";
			// 
			// pnlKey
			// 
			this.pnlKey.Controls.Add(this.lblSyuSoukoCd);
			this.pnlKey.Controls.Add(this.lblNyuSoukoRm);
			this.pnlKey.Controls.Add(this.lblNyuSouko_Title);
			this.pnlKey.Controls.Add(this.lblSyuSoukoRm);
			this.pnlKey.Controls.Add(this.lblSyuSouko_Title);
			this.pnlKey.Controls.Add(this.lblSyoriKbn);
			this.pnlKey.Controls.Add(this.Label3);
			this.pnlKey.Controls.Add(this.lblNyuSoukoCd);
			this.pnlKey.Controls.Add(this.txtDenNo);
			this.pnlKey.Controls.Add(this.lblDenNo_Title);
			this.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnlKey.Location = new System.Drawing.Point(3, 16);
			this.pnlKey.Name = "pnlKey";
			this.pnlKey.Size = new System.Drawing.Size(1223, 45);
			this.pnlKey.TabIndex = 0;
			// 
			// lblSyuSoukoCd
			// 
			this.lblSyuSoukoCd.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
			this.lblSyuSoukoCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblSyuSoukoCd.ForeColor = System.Drawing.Color.Black;
			this.lblSyuSoukoCd.Location = new System.Drawing.Point(613, 22);
			this.lblSyuSoukoCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblSyuSoukoCd.Name = "lblSyuSoukoCd";
			this.lblSyuSoukoCd.Size = new System.Drawing.Size(75, 19);
			this.lblSyuSoukoCd.TabIndex = 16;
			this.lblSyuSoukoCd.Text = "XXXX";
			this.lblSyuSoukoCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblNyuSoukoRm
			// 
			this.lblNyuSoukoRm.AutoSize = true;
			this.lblNyuSoukoRm.BackColor = System.Drawing.Color.Transparent;
			this.lblNyuSoukoRm.ForeColor = System.Drawing.Color.Black;
			this.lblNyuSoukoRm.Location = new System.Drawing.Point(688, 4);
			this.lblNyuSoukoRm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblNyuSoukoRm.Name = "lblNyuSoukoRm";
			this.lblNyuSoukoRm.Size = new System.Drawing.Size(77, 13);
			this.lblNyuSoukoRm.TabIndex = 12;
			this.lblNyuSoukoRm.Text = "ＫＫＫＫＱ";
			this.lblNyuSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblNyuSouko_Title
			// 
			this.lblNyuSouko_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			this.lblNyuSouko_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblNyuSouko_Title.ForeColor = System.Drawing.Color.Black;
			this.lblNyuSouko_Title.Location = new System.Drawing.Point(523, 1);
			this.lblNyuSouko_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblNyuSouko_Title.Name = "lblNyuSouko_Title";
			this.lblNyuSouko_Title.Size = new System.Drawing.Size(90, 19);
			this.lblNyuSouko_Title.TabIndex = 10;
			this.lblNyuSouko_Title.Text = "入庫倉庫";
			this.lblNyuSouko_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblSyuSoukoRm
			// 
			this.lblSyuSoukoRm.AutoSize = true;
			this.lblSyuSoukoRm.BackColor = System.Drawing.Color.Transparent;
			this.lblSyuSoukoRm.ForeColor = System.Drawing.Color.Black;
			this.lblSyuSoukoRm.Location = new System.Drawing.Point(688, 25);
			this.lblSyuSoukoRm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblSyuSoukoRm.Name = "lblSyuSoukoRm";
			this.lblSyuSoukoRm.Size = new System.Drawing.Size(77, 13);
			this.lblSyuSoukoRm.TabIndex = 15;
			this.lblSyuSoukoRm.Text = "ＫＫＫＫＱ";
			this.lblSyuSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblSyuSouko_Title
			// 
			this.lblSyuSouko_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			this.lblSyuSouko_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblSyuSouko_Title.ForeColor = System.Drawing.Color.Black;
			this.lblSyuSouko_Title.Location = new System.Drawing.Point(523, 22);
			this.lblSyuSouko_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblSyuSouko_Title.Name = "lblSyuSouko_Title";
			this.lblSyuSouko_Title.Size = new System.Drawing.Size(90, 19);
			this.lblSyuSouko_Title.TabIndex = 13;
			this.lblSyuSouko_Title.Text = "出庫倉庫";
			this.lblSyuSouko_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblSyoriKbn
			// 
			this.lblSyoriKbn.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
			this.lblSyoriKbn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblSyoriKbn.ForeColor = System.Drawing.Color.Black;
			this.lblSyoriKbn.Location = new System.Drawing.Point(340, 1);
			this.lblSyoriKbn.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblSyoriKbn.Name = "lblSyoriKbn";
			this.lblSyoriKbn.Size = new System.Drawing.Size(95, 19);
			this.lblSyoriKbn.TabIndex = 9;
			this.lblSyoriKbn.Text = "ＫＫＫＫＱ";
			this.lblSyoriKbn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// Label3
			// 
			this.Label3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			this.Label3.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Label3.ForeColor = System.Drawing.Color.Black;
			this.Label3.Location = new System.Drawing.Point(249, 1);
			this.Label3.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(90, 19);
			this.Label3.TabIndex = 8;
			this.Label3.Text = "処理区分";
			this.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblNyuSoukoCd
			// 
			this.lblNyuSoukoCd.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
			this.lblNyuSoukoCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblNyuSoukoCd.ForeColor = System.Drawing.Color.Black;
			this.lblNyuSoukoCd.Location = new System.Drawing.Point(613, 1);
			this.lblNyuSoukoCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblNyuSoukoCd.Name = "lblNyuSoukoCd";
			this.lblNyuSoukoCd.Size = new System.Drawing.Size(75, 19);
			this.lblNyuSoukoCd.TabIndex = 7;
			this.lblNyuSoukoCd.Text = "XXXX";
			this.lblNyuSoukoCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// txtDenNo
			// 
			this.txtDenNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			this.txtDenNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			this.txtDenNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			this.txtDenNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
			this.txtDenNo.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
			this.txtDenNo.DisabledForeColor = System.Drawing.Color.Black;
			this.txtDenNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			this.txtDenNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup;
			this.txtDenNo.Format = "9";
			this.txtDenNo.HighlightText = true;
			this.txtDenNo.ImeMode = System.Windows.Forms.ImeMode.Disable;
			this.txtDenNo.Location = new System.Drawing.Point(91, 1);
			this.txtDenNo.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.txtDenNo.MaxLength = 9;
			this.txtDenNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
			this.txtDenNo.Name = "txtDenNo";
			this.txtDenNo.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] {
        this.DropDownButton1});
			this.txtDenNo.Size = new System.Drawing.Size(99, 19);
			this.txtDenNo.TabIndex = 1;
			this.txtDenNo.Text = "999999999";
			// 
			// DropDownButton1
			// 
			this.DropDownButton1.Name = "DropDownButton1";
			// 
			// lblDenNo_Title
			// 
			this.lblDenNo_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			this.lblDenNo_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblDenNo_Title.ForeColor = System.Drawing.Color.Black;
			this.lblDenNo_Title.Location = new System.Drawing.Point(0, 1);
			this.lblDenNo_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblDenNo_Title.Name = "lblDenNo_Title";
			this.lblDenNo_Title.Size = new System.Drawing.Size(90, 19);
			this.lblDenNo_Title.TabIndex = 0;
			this.lblDenNo_Title.Text = "伝票No";
			this.lblDenNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// grpHd
			// 
			this.grpHd.BackColor = System.Drawing.Color.Transparent;
			this.grpHd.Controls.Add(this.pnlHd);
			this.grpHd.Dock = System.Windows.Forms.DockStyle.Top;
			this.grpHd.Location = new System.Drawing.Point(0, 64);
			this.grpHd.Name = "grpHd";
			this.grpHd.Size = new System.Drawing.Size(1229, 100);
			this.grpHd.TabIndex = 2;
			this.grpHd.TabStop = false;
			this.grpHd.Text = "基本情報";
			// 
			// pnlHd
			// 
			this.pnlHd.AutoScroll = true;
			this.pnlHd.Controls.Add(this.pnlHdLine_3);
			this.pnlHd.Controls.Add(this.pnlHdLine_2);
			this.pnlHd.Controls.Add(this.pnlHdLine_1);
			this.pnlHd.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnlHd.Location = new System.Drawing.Point(3, 16);
			this.pnlHd.Name = "pnlHd";
			this.pnlHd.Size = new System.Drawing.Size(1223, 81);
			this.pnlHd.TabIndex = 0;
			// 
			// pnlHdLine_3
			// 
			this.pnlHdLine_3.Controls.Add(this.lblTekiNm2);
			this.pnlHdLine_3.Controls.Add(this.lblTekiNm1);
			this.pnlHdLine_3.Controls.Add(this.lblTekiCd);
			this.pnlHdLine_3.Controls.Add(this.lblTekiyou_Title);
			this.pnlHdLine_3.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlHdLine_3.Location = new System.Drawing.Point(0, 42);
			this.pnlHdLine_3.Name = "pnlHdLine_3";
			this.pnlHdLine_3.Size = new System.Drawing.Size(1223, 21);
			this.pnlHdLine_3.TabIndex = 5;
			// 
			// lblTekiNm2
			// 
			this.lblTekiNm2.BackColor = System.Drawing.Color.White;
			this.lblTekiNm2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblTekiNm2.ForeColor = System.Drawing.Color.Black;
			this.lblTekiNm2.Location = new System.Drawing.Point(357, 1);
			this.lblTekiNm2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTekiNm2.Name = "lblTekiNm2";
			this.lblTekiNm2.Size = new System.Drawing.Size(163, 19);
			this.lblTekiNm2.TabIndex = 19;
			this.lblTekiNm2.Text = "ＫＫＫＫＱＫＫＫＫＱ";
			this.lblTekiNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTekiNm1
			// 
			this.lblTekiNm1.BackColor = System.Drawing.Color.White;
			this.lblTekiNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblTekiNm1.ForeColor = System.Drawing.Color.Black;
			this.lblTekiNm1.Location = new System.Drawing.Point(194, 1);
			this.lblTekiNm1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTekiNm1.Name = "lblTekiNm1";
			this.lblTekiNm1.Size = new System.Drawing.Size(159, 19);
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
			this.lblTekiCd.Size = new System.Drawing.Size(99, 19);
			this.lblTekiCd.TabIndex = 17;
			this.lblTekiCd.Text = "XXXXQXX";
			this.lblTekiCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTekiyou_Title
			// 
			this.lblTekiyou_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			this.lblTekiyou_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblTekiyou_Title.ForeColor = System.Drawing.Color.Black;
			this.lblTekiyou_Title.Location = new System.Drawing.Point(0, 1);
			this.lblTekiyou_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTekiyou_Title.Name = "lblTekiyou_Title";
			this.lblTekiyou_Title.Size = new System.Drawing.Size(90, 19);
			this.lblTekiyou_Title.TabIndex = 0;
			this.lblTekiyou_Title.Text = "摘要";
			this.lblTekiyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlHdLine_2
			// 
			this.pnlHdLine_2.Controls.Add(this.lblTanCd);
			this.pnlHdLine_2.Controls.Add(this.lblJigyouRm);
			this.pnlHdLine_2.Controls.Add(this.lblJigyou_Title);
			this.pnlHdLine_2.Controls.Add(this.lblTanRm);
			this.pnlHdLine_2.Controls.Add(this.lblTanto_Title);
			this.pnlHdLine_2.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlHdLine_2.Location = new System.Drawing.Point(0, 21);
			this.pnlHdLine_2.Name = "pnlHdLine_2";
			this.pnlHdLine_2.Size = new System.Drawing.Size(1223, 21);
			this.pnlHdLine_2.TabIndex = 1;
			// 
			// lblTanCd
			// 
			this.lblTanCd.BackColor = System.Drawing.Color.White;
			this.lblTanCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblTanCd.ForeColor = System.Drawing.Color.Black;
			this.lblTanCd.Location = new System.Drawing.Point(91, 1);
			this.lblTanCd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTanCd.Name = "lblTanCd";
			this.lblTanCd.Size = new System.Drawing.Size(64, 19);
			this.lblTanCd.TabIndex = 14;
			this.lblTanCd.Text = "XXXX";
			this.lblTanCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblJigyouRm
			// 
			this.lblJigyouRm.AutoSize = true;
			this.lblJigyouRm.ForeColor = System.Drawing.Color.Black;
			this.lblJigyouRm.Location = new System.Drawing.Point(342, 4);
			this.lblJigyouRm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblJigyouRm.Name = "lblJigyouRm";
			this.lblJigyouRm.Size = new System.Drawing.Size(77, 13);
			this.lblJigyouRm.TabIndex = 4;
			this.lblJigyouRm.Text = "ＫＫＫＫＱ";
			this.lblJigyouRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblJigyou_Title
			// 
			this.lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			this.lblJigyou_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblJigyou_Title.ForeColor = System.Drawing.Color.Black;
			this.lblJigyou_Title.Location = new System.Drawing.Point(249, 1);
			this.lblJigyou_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblJigyou_Title.Name = "lblJigyou_Title";
			this.lblJigyou_Title.Size = new System.Drawing.Size(90, 19);
			this.lblJigyou_Title.TabIndex = 3;
			this.lblJigyou_Title.Text = "事業所";
			this.lblJigyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblTanRm
			// 
			this.lblTanRm.AutoSize = true;
			this.lblTanRm.ForeColor = System.Drawing.Color.Black;
			this.lblTanRm.Location = new System.Drawing.Point(155, 4);
			this.lblTanRm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblTanRm.Name = "lblTanRm";
			this.lblTanRm.Size = new System.Drawing.Size(77, 13);
			this.lblTanRm.TabIndex = 2;
			this.lblTanRm.Text = "ＫＫＫＫＱ";
			this.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTanto_Title
			// 
			this.lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			this.lblTanto_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.pnlHdLine_1.Controls.Add(this.lblDenYmd);
			this.pnlHdLine_1.Controls.Add(this.lblDenYmd_Title);
			this.pnlHdLine_1.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlHdLine_1.Location = new System.Drawing.Point(0, 0);
			this.pnlHdLine_1.Name = "pnlHdLine_1";
			this.pnlHdLine_1.Size = new System.Drawing.Size(1223, 21);
			this.pnlHdLine_1.TabIndex = 0;
			// 
			// lblDenYmd
			// 
			this.lblDenYmd.BackColor = System.Drawing.Color.White;
			this.lblDenYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblDenYmd.ForeColor = System.Drawing.Color.Black;
			this.lblDenYmd.Location = new System.Drawing.Point(91, 1);
			this.lblDenYmd.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblDenYmd.Name = "lblDenYmd";
			this.lblDenYmd.Size = new System.Drawing.Size(99, 19);
			this.lblDenYmd.TabIndex = 13;
			this.lblDenYmd.Text = "YYYY/MM/DD";
			this.lblDenYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblDenYmd_Title
			// 
			this.lblDenYmd_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			this.lblDenYmd_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblDenYmd_Title.ForeColor = System.Drawing.Color.Black;
			this.lblDenYmd_Title.Location = new System.Drawing.Point(0, 1);
			this.lblDenYmd_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblDenYmd_Title.Name = "lblDenYmd_Title";
			this.lblDenYmd_Title.Size = new System.Drawing.Size(90, 19);
			this.lblDenYmd_Title.TabIndex = 5;
			this.lblDenYmd_Title.Text = "入出庫日";
			this.lblDenYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlSetumei
			// 
			this.pnlSetumei.BackColor = System.Drawing.Color.Transparent;
			this.pnlSetumei.Controls.Add(this.lblSetumei);
			this.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.pnlSetumei.Location = new System.Drawing.Point(0, 497);
			this.pnlSetumei.Name = "pnlSetumei";
			this.pnlSetumei.Size = new System.Drawing.Size(1231, 27);
			this.pnlSetumei.TabIndex = 2;
			// 
			// lblSetumei
			// 
			this.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblSetumei.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblSetumei.Location = new System.Drawing.Point(0, 0);
			this.lblSetumei.Name = "lblSetumei";
			this.lblSetumei.Size = new System.Drawing.Size(1231, 27);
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
			this.grpBd.Location = new System.Drawing.Point(0, 164);
			this.grpBd.Name = "grpBd";
			this.grpBd.Size = new System.Drawing.Size(1229, 297);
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
			this.pnlBd_Spd.Size = new System.Drawing.Size(1223, 238);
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
			this.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable;
			this.spd1.Location = new System.Drawing.Point(0, 0);
			this.spd1.Name = "spd1";
			this.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None;
			this.spd1.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { this.spd1_Main });
			this.spd1.Size = new System.Drawing.Size(1223, 238);
			this.spd1.TabIndex = 8;
			this.spd1.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1.SetViewportLeftColumn(0, 0, 2);
			this.spd1.SetActiveViewport(0, 0, -1);
			// 
			// spd1_Main
			// 
			this.spd1_Main.Reset();
			this.spd1_Main.SheetName = "Main";
			this.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
			this.spd1_Main.ColumnCount = 52;
			this.spd1_Main.ColumnHeader.RowCount = 2;
			this.spd1_Main.RowCount = 48;
			this.spd1_Main.ActiveSkin = new FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187))))), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(51)))), ((int)(((byte)(51))))), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, false, false, false, false, false, true, false, true, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault");
			this.spd1_Main.Cells.Get(0, 0).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			this.spd1_Main.Cells.Get(0, 0).CellType = TextCellType1;
			this.spd1_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(0, 0).Locked = true;
			this.spd1_Main.Cells.Get(0, 0).Value = "ＫＫＫ";
			this.spd1_Main.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			this.spd1_Main.Cells.Get(0, 1).CellType = TextCellType2;
			this.spd1_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(0, 1).Value = "XXXXQXXXXQXXXXQXXXXQ";
			this.spd1_Main.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			this.spd1_Main.Cells.Get(0, 2).ColumnSpan = 3;
			this.spd1_Main.Cells.Get(0, 2).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
			this.spd1_Main.Cells.Get(0, 5).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			NumberCellType1.DecimalPlaces = 4;
			NumberCellType1.ShowSeparator = true;
			this.spd1_Main.Cells.Get(0, 5).CellType = NumberCellType1;
			this.spd1_Main.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(0, 5).Value = 9999999.9999d;
			this.spd1_Main.Cells.Get(0, 6).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			this.spd1_Main.Cells.Get(0, 6).CellType = TextCellType3;
			this.spd1_Main.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left;
			this.spd1_Main.Cells.Get(0, 6).Value = "XXXX";
			this.spd1_Main.Cells.Get(0, 7).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			this.spd1_Main.Cells.Get(0, 7).CellType = TextCellType4;
			this.spd1_Main.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(0, 7).Value = "XXXXXXXXXQXX";
			this.spd1_Main.Cells.Get(0, 8).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			NumberCellType2.DecimalPlaces = 4;
			NumberCellType2.ShowSeparator = true;
			this.spd1_Main.Cells.Get(0, 8).CellType = NumberCellType2;
			this.spd1_Main.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(0, 9).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			NumberCellType3.DecimalPlaces = 4;
			NumberCellType3.ShowSeparator = true;
			this.spd1_Main.Cells.Get(0, 9).CellType = NumberCellType3;
			this.spd1_Main.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(0, 9).Value = 9999999.9999d;
			this.spd1_Main.Cells.Get(0, 10).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			this.spd1_Main.Cells.Get(0, 10).CellType = TextCellType5;
			this.spd1_Main.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(0, 10).Value = "ＫＫ";
			this.spd1_Main.Cells.Get(0, 11).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			NumberCellType4.DecimalPlaces = 4;
			NumberCellType4.ShowSeparator = true;
			this.spd1_Main.Cells.Get(0, 11).CellType = NumberCellType4;
			this.spd1_Main.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(0, 12).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			NumberCellType5.DecimalPlaces = 0;
			NumberCellType5.ShowSeparator = true;
			this.spd1_Main.Cells.Get(0, 12).CellType = NumberCellType5;
			this.spd1_Main.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(0, 13).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			this.spd1_Main.Cells.Get(0, 13).CellType = TextCellType6;
			this.spd1_Main.Cells.Get(0, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(0, 13).Value = "ＫＫＫＫＱＫＫＫＫＱ";
			this.spd1_Main.Cells.Get(0, 15).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(188)))), ((int)(((byte)(248)))), ((int)(((byte)(233)))));
			this.spd1_Main.Cells.Get(0, 15).CellType = CheckBoxCellType1;
			this.spd1_Main.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.Cells.Get(0, 15).Value = false;
			this.spd1_Main.Cells.Get(0, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Cells.Get(1, 0).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 0).CellType = TextCellType7;
			this.spd1_Main.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.Cells.Get(1, 0).Locked = true;
			this.spd1_Main.Cells.Get(1, 1).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 1).CellType = TextCellType8;
			this.spd1_Main.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(1, 1).Value = "ＫＫＫＫＱＫＫＫＫＱ";
			this.spd1_Main.Cells.Get(1, 2).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 2).CellType = TextCellType9;
			this.spd1_Main.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 2).Value = "99,999.99";
			this.spd1_Main.Cells.Get(1, 3).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 3).CellType = TextCellType10;
			this.spd1_Main.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 3).Value = "99,999.99";
			this.spd1_Main.Cells.Get(1, 4).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 4).CellType = TextCellType11;
			this.spd1_Main.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 4).Value = "99,999.99";
			this.spd1_Main.Cells.Get(1, 5).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 5).CellType = TextCellType12;
			this.spd1_Main.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 5).Value = "9,999,999.9999";
			this.spd1_Main.Cells.Get(1, 6).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 6).CellType = TextCellType13;
			this.spd1_Main.Cells.Get(1, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 6).Value = "ＫＫＫＫＫＫＫＱ";
			this.spd1_Main.Cells.Get(1, 7).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 8).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 8).CellType = TextCellType14;
			this.spd1_Main.Cells.Get(1, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.Cells.Get(1, 8).Value = "X";
			this.spd1_Main.Cells.Get(1, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Cells.Get(1, 9).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 9).CellType = TextCellType15;
			this.spd1_Main.Cells.Get(1, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 9).Value = "9,999,999.9999";
			this.spd1_Main.Cells.Get(1, 10).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 10).CellType = TextCellType16;
			this.spd1_Main.Cells.Get(1, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(1, 10).Value = " ";
			this.spd1_Main.Cells.Get(1, 11).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 11).CellType = TextCellType17;
			this.spd1_Main.Cells.Get(1, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 11).Value = "9,999,999.9999";
			this.spd1_Main.Cells.Get(1, 12).BackColor = System.Drawing.Color.White;
			NumberCellType6.DecimalPlaces = 0;
			NumberCellType6.ShowSeparator = true;
			this.spd1_Main.Cells.Get(1, 12).CellType = NumberCellType6;
			this.spd1_Main.Cells.Get(1, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 12).Value = 999999999;
			this.spd1_Main.Cells.Get(1, 13).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 13).CellType = TextCellType18;
			this.spd1_Main.Cells.Get(1, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Cells.Get(1, 13).Value = "XXXXQXXXX";
			this.spd1_Main.Cells.Get(1, 15).BackColor = System.Drawing.Color.White;
			this.spd1_Main.Cells.Get(1, 15).CellType = TextCellType19;
			this.spd1_Main.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			this.spd1_Main.Cells.Get(1, 15).Value = "ＫＫ";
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
			this.spd1_Main.ColumnHeader.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			this.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "商品コード";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 2).ColumnSpan = 3;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "品名";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "単位重量";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "倉庫ｺｰﾄﾞ";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "LOTNo";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "員数";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "単位";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 13).Value = "備考";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = "受注No";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = "ﾏｰｸ";
			this.spd1_Main.ColumnHeader.Cells.Get(0, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 0).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 1).Value = "規格";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 2).Value = "寸法１";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 3).Value = "寸法２";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 4).Value = "寸法３";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 5).Value = "長さ";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 6).Value = "倉庫略名";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 7).Value = "LOT連番";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 8).Value = "原";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 9).Value = "重量";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 10).Value = " ";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 11).Value = "単価";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 12).Value = "金額";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 13).Value = "ミルシートNo";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 14).Value = "受注行No";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.ColumnHeader.Cells.Get(1, 15).Value = "種別";
			this.spd1_Main.ColumnHeader.Cells.Get(1, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			  this.spd1_Main.ColumnHeader.DefaultStyle.ForeColor =  System.Drawing.Color.Black;
			this.spd1_Main.ColumnHeader.DefaultStyle.Locked = false;
			this.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault";
			this.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			this.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21F;
			this.spd1_Main.ColumnHeader.Rows.Get(1).Height = 21F;
			this.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Columns.Get(0).Label = " ";
			this.spd1_Main.Columns.Get(0).Locked = false;
			this.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Columns.Get(0).Width = 50F;
			this.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
			this.spd1_Main.Columns.Get(1).Label = "規格";
			this.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Columns.Get(1).Width = 150F;
			this.spd1_Main.Columns.Get(2).Label = "寸法１";
			this.spd1_Main.Columns.Get(2).Width = 94F;
			this.spd1_Main.Columns.Get(3).Label = "寸法２";
			this.spd1_Main.Columns.Get(3).Width = 91F;
			this.spd1_Main.Columns.Get(4).Label = "寸法３";
			this.spd1_Main.Columns.Get(4).Width = 90F;
			this.spd1_Main.Columns.Get(5).Label = "長さ";
			this.spd1_Main.Columns.Get(5).Width = 110F;
			this.spd1_Main.Columns.Get(6).Label = "倉庫略名";
			this.spd1_Main.Columns.Get(6).Width = 106F;
			this.spd1_Main.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
			this.spd1_Main.Columns.Get(7).Label = "LOT連番";
			this.spd1_Main.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			this.spd1_Main.Columns.Get(7).Width = 98F;
			this.spd1_Main.Columns.Get(8).Label = "原";
			this.spd1_Main.Columns.Get(8).Width = 25F;
			this.spd1_Main.Columns.Get(9).Label = "重量";
			this.spd1_Main.Columns.Get(9).Width = 110F;
			this.spd1_Main.Columns.Get(10).Label = " ";
			this.spd1_Main.Columns.Get(10).Width = 45F;
			this.spd1_Main.Columns.Get(11).Label = "単価";
			this.spd1_Main.Columns.Get(11).Width = 110F;
			this.spd1_Main.Columns.Get(12).Label = "金額";
			this.spd1_Main.Columns.Get(12).Width = 90F;
			this.spd1_Main.Columns.Get(13).Label = "ミルシートNo";
			this.spd1_Main.Columns.Get(13).Width = 281F;
			this.spd1_Main.Columns.Get(14).Label = "受注行No";
			this.spd1_Main.Columns.Get(14).Width = 121F;
			this.spd1_Main.Columns.Get(15).Label = "種別";
			this.spd1_Main.Columns.Get(15).Width = 45F;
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
			this.spd1_Main.FrozenColumnCount = 2;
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
			this.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single;
			this.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			  this.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black;
			this.spd1_Main.SheetCornerStyle.Locked = false;
			this.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault";
			this.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			// 
			// pnlBd_Total
			// 
			this.pnlBd_Total.BackColor = System.Drawing.Color.Transparent;
			this.pnlBd_Total.Controls.Add(this.lblJurSum);
			this.pnlBd_Total.Controls.Add(this.lblJurSum_Title);
			this.pnlBd_Total.Controls.Add(this.lblNotice);
			this.pnlBd_Total.Controls.Add(this.lblSurSum);
			this.pnlBd_Total.Controls.Add(this.lblSurSum_Title);
			this.pnlBd_Total.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.pnlBd_Total.Location = new System.Drawing.Point(3, 254);
			this.pnlBd_Total.Name = "pnlBd_Total";
			this.pnlBd_Total.Size = new System.Drawing.Size(1223, 40);
			this.pnlBd_Total.TabIndex = 1;
			// 
			// lblJurSum
			// 
			this.lblJurSum.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
			this.lblJurSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblJurSum.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblJurSum.ForeColor = System.Drawing.Color.Black;
			this.lblJurSum.Location = new System.Drawing.Point(435, 20);
			this.lblJurSum.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			this.lblJurSum.Name = "lblJurSum";
			this.lblJurSum.Size = new System.Drawing.Size(115, 19);
			this.lblJurSum.TabIndex = 19;
			this.lblJurSum.Text = "9,999,999.9999";
			this.lblJurSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// lblJurSum_Title
			// 
			this.lblJurSum_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			this.lblJurSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblJurSum_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblJurSum_Title.ForeColor = System.Drawing.Color.Black;
			this.lblJurSum_Title.Location = new System.Drawing.Point(435, 1);
			this.lblJurSum_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
			this.lblJurSum_Title.Name = "lblJurSum_Title";
			this.lblJurSum_Title.Size = new System.Drawing.Size(115, 19);
			this.lblJurSum_Title.TabIndex = 18;
			this.lblJurSum_Title.Text = "合計重量";
			this.lblJurSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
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
			// lblSurSum
			// 
			this.lblSurSum.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(255)))), ((int)(((byte)(150)))));
			this.lblSurSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblSurSum.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblSurSum.ForeColor = System.Drawing.Color.Black;
			this.lblSurSum.Location = new System.Drawing.Point(320, 20);
			this.lblSurSum.Margin = new System.Windows.Forms.Padding(0, 0, 0, 1);
			this.lblSurSum.Name = "lblSurSum";
			this.lblSurSum.Size = new System.Drawing.Size(115, 19);
			this.lblSurSum.TabIndex = 15;
			this.lblSurSum.Text = "9,999,999.9999";
			this.lblSurSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// lblSurSum_Title
			// 
			this.lblSurSum_Title.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(221)))), ((int)(((byte)(187)))));
			this.lblSurSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblSurSum_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblSurSum_Title.ForeColor = System.Drawing.Color.Black;
			this.lblSurSum_Title.Location = new System.Drawing.Point(320, 1);
			this.lblSurSum_Title.Margin = new System.Windows.Forms.Padding(0, 1, 0, 0);
			this.lblSurSum_Title.Name = "lblSurSum_Title";
			this.lblSurSum_Title.Size = new System.Drawing.Size(115, 19);
			this.lblSurSum_Title.TabIndex = 14;
			this.lblSurSum_Title.Text = "合計員数";
			this.lblSurSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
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
			this.btnMoveLast.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(153)))), ((int)(((byte)(153)))));
			this.btnMoveLast.Font = new System.Drawing.Font("ＭＳ ゴシック", 12f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.btnMoveNext.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(153)))), ((int)(((byte)(153)))));
			this.btnMoveNext.Font = new System.Drawing.Font("ＭＳ ゴシック", 12f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.lblLogFl.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.lblMntYmd.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.lblInpManRm.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.lblRirekiCnt.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.lblRirekiPos.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.btnMovePrevious.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(153)))), ((int)(((byte)(153)))));
			this.btnMovePrevious.Font = new System.Drawing.Font("ＭＳ ゴシック", 12f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.btnMoveFirst.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(153)))), ((int)(((byte)(153)))));
			this.btnMoveFirst.Font = new System.Drawing.Font("ＭＳ ゴシック", 12f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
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
			this.lblMntPgId.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblMntPgId.ForeColor = System.Drawing.Color.DimGray;
			this.lblMntPgId.Location = new System.Drawing.Point(840, 7);
			this.lblMntPgId.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblMntPgId.Name = "lblMntPgId";
			this.lblMntPgId.Size = new System.Drawing.Size(63, 13);
			this.lblMntPgId.TabIndex = 73;
			this.lblMntPgId.Text = "更新PGID";
			this.lblMntPgId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblMntPcNm
			// 
			this.lblMntPcNm.AutoSize = true;
			this.lblMntPcNm.BackColor = System.Drawing.Color.Transparent;
			this.lblMntPcNm.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.lblMntPcNm.ForeColor = System.Drawing.Color.DimGray;
			this.lblMntPcNm.Location = new System.Drawing.Point(840, 24);
			this.lblMntPcNm.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
			this.lblMntPcNm.Name = "lblMntPcNm";
			this.lblMntPcNm.Size = new System.Drawing.Size(63, 13);
			this.lblMntPcNm.TabIndex = 74;
			this.lblMntPcNm.Text = "更新PC名";
			this.lblMntPcNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// FRM_DR41_001
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(7f, 13f);
			this.ClientSize = new System.Drawing.Size(1231, 566);
			this.Controls.Add(this.pnlSetumei);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MinimumSize = new System.Drawing.Size(500, 560);
			this.Name = "FRM_DR41_001";
			this.Text = "入出庫更新履歴照会";
			this.Controls.SetChildIndex(this.pnlTitle, 0);
			this.Controls.SetChildIndex(this.pnlFoot, 0);
			this.Controls.SetChildIndex(this.pnlSetumei, 0);
			this.Controls.SetChildIndex(this.pnl1, 0);
			this.pnlFoot.ResumeLayout(false);
			this.pnlFoot.PerformLayout();
			this.pnlTitle.ResumeLayout(false);
			this.pnlTitle.PerformLayout();
			this.pnl1.ResumeLayout(false);
			this.grpKey.ResumeLayout(false);
			this.pnlKey.ResumeLayout(false);
			this.pnlKey.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.txtDenNo)).EndInit();
			this.grpHd.ResumeLayout(false);
			this.pnlHd.ResumeLayout(false);
			this.pnlHdLine_3.ResumeLayout(false);
			this.pnlHdLine_2.ResumeLayout(false);
			this.pnlHdLine_2.PerformLayout();
			this.pnlHdLine_1.ResumeLayout(false);
			this.pnlSetumei.ResumeLayout(false);
			this.grpBd.ResumeLayout(false);
			this.pnlBd_Spd.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.spd1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.spd1_Main)).EndInit();
			this.pnlBd_Total.ResumeLayout(false);
			this.pnlRireki.ResumeLayout(false);
			this.ResumeLayout(false);

		}
	}
}
