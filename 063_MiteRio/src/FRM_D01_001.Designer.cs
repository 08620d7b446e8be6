namespace MiteRio
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class FRM_D01_001 : FRM_COM01_001
	{
		private System.ComponentModel.IContainer components;
		[System.Runtime.CompilerServices.AccessedThroughProperty("Ani_ProgressRev1")]
		private Ani_ProgressRev _Ani_ProgressRev1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("grpKey")]
		private System.Windows.Forms.GroupBox _grpKey;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlKey")]
		private System.Windows.Forms.Panel _pnlKey;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblToksk_Title")]
		private System.Windows.Forms.Label _lblToksk_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblZeiKbn")]
		private System.Windows.Forms.Label _lblZeiKbn;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblZeiKbn_Title")]
		private System.Windows.Forms.Label _lblZeiKbn_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("grpHd")]
		private System.Windows.Forms.GroupBox _grpHd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlHd")]
		private System.Windows.Forms.Panel _pnlHd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlHdLine_1")]
		private System.Windows.Forms.Panel _pnlHdLine_1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblJyuYmd_Title")]
		private System.Windows.Forms.Label _lblJyuYmd_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtDenYmd")]
		private Ctl_GcColorDate _txtDenYmd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlHdLine_2")]
		private System.Windows.Forms.Panel _pnlHdLine_2;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblTanRm")]
		private System.Windows.Forms.Label _lblTanRm;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblTanto_Title")]
		private System.Windows.Forms.Label _lblTanto_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtTokskCd")]
		private Ctl_GcColorText _txtTokskCd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtTanCd")]
		private Ctl_GcColorText _txtTanCd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblJigyouRm")]
		private System.Windows.Forms.Label _lblJigyouRm;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblJigyou_Title")]
		private System.Windows.Forms.Label _lblJigyou_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtGotantou")]
		private Ctl_GcColorText _txtGotantou;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblGotantou_Title")]
		private System.Windows.Forms.Label _lblGotantou_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlHdLine_3")]
		private System.Windows.Forms.Panel _pnlHdLine_3;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtNounyuCd")]
		private Ctl_GcColorText _txtNounyuCd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblNounyu_Title")]
		private System.Windows.Forms.Label _lblNounyu_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblGotantou_Sama")]
		private System.Windows.Forms.Label _lblGotantou_Sama;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlHdLine_4")]
		private System.Windows.Forms.Panel _pnlHdLine_4;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtNounyuNm1")]
		private Ctl_GcColorText _txtNounyuNm1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtAdr2")]
		private Ctl_GcColorText _txtAdr2;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtAdr1")]
		private Ctl_GcColorText _txtAdr1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblAdr_Title")]
		private System.Windows.Forms.Label _lblAdr_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtNounyuNm2")]
		private Ctl_GcColorText _txtNounyuNm2;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtPostNo")]
		private Ctl_GcColorText _txtPostNo;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtTelNo")]
		private Ctl_GcColorText _txtTelNo;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblTelNo_Title")]
		private System.Windows.Forms.Label _lblTelNo_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlHdLine_5")]
		private System.Windows.Forms.Panel _pnlHdLine_5;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtTikuCd")]
		private Ctl_GcCdBox _txtTikuCd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblTiku_Title")]
		private System.Windows.Forms.Label _lblTiku_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblTikuNm")]
		private System.Windows.Forms.Label _lblTikuNm;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlHdLine_6")]
		private System.Windows.Forms.Panel _pnlHdLine_6;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblTekiyou_Title")]
		private System.Windows.Forms.Label _lblTekiyou_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtTekiCd")]
		private Ctl_GcColorText _txtTekiCd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtTekiNm1")]
		private Ctl_GcColorText _txtTekiNm1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtTekiNm2")]
		private Ctl_GcColorText _txtTekiNm2;
		[System.Runtime.CompilerServices.AccessedThroughProperty("btnMemo")]
		private System.Windows.Forms.Button _btnMemo;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlSetumei")]
		private System.Windows.Forms.Panel _pnlSetumei;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblSetumei")]
		private System.Windows.Forms.Label _lblSetumei;
		[System.Runtime.CompilerServices.AccessedThroughProperty("grpBd")]
		private System.Windows.Forms.GroupBox _grpBd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlBd_Total")]
		private System.Windows.Forms.Panel _pnlBd_Total;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblArariRitu")]
		private System.Windows.Forms.Label _lblArariRitu;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblArariRitu_Title")]
		private System.Windows.Forms.Label _lblArariRitu_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblArariGak")]
		private System.Windows.Forms.Label _lblArariGak;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblArariGak_Title")]
		private System.Windows.Forms.Label _lblArariGak_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblInpKinSum")]
		private System.Windows.Forms.Label _lblInpKinSum;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblInpKinSum_Title")]
		private System.Windows.Forms.Label _lblInpKinSum_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblZeiSum_Title")]
		private System.Windows.Forms.Label _lblZeiSum_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtZeiSum")]
		private Ctl_GcColorNum _txtZeiSum;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblGokeiKin")]
		private System.Windows.Forms.Label _lblGokeiKin;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblGokeiKin_Title")]
		private System.Windows.Forms.Label _lblGokeiKin_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("bgwKousin")]
		private System.ComponentModel.BackgroundWorker _bgwKousin;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblKenmei_Title")]
		private System.Windows.Forms.Label _lblKenmei_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtKenmei")]
		private Ctl_GcColorText _txtKenmei;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblMode")]
		private System.Windows.Forms.Label _lblMode;
		[System.Runtime.CompilerServices.AccessedThroughProperty("mnuSpd")]
		private System.Windows.Forms.ContextMenuStrip _mnuSpd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("mnuRowIns")]
		private System.Windows.Forms.ToolStripMenuItem _mnuRowIns;
		[System.Runtime.CompilerServices.AccessedThroughProperty("mnuRowUp")]
		private System.Windows.Forms.ToolStripMenuItem _mnuRowUp;
		[System.Runtime.CompilerServices.AccessedThroughProperty("mnuRowDown")]
		private System.Windows.Forms.ToolStripMenuItem _mnuRowDown;
		[System.Runtime.CompilerServices.AccessedThroughProperty("mnuHint")]
		private System.Windows.Forms.ToolStripMenuItem _mnuHint;
		[System.Runtime.CompilerServices.AccessedThroughProperty("ToolStripSeparator1")]
		private System.Windows.Forms.ToolStripSeparator _ToolStripSeparator1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlBd_Spd")]
		private System.Windows.Forms.Panel _pnlBd_Spd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtEditorStr_Cd")]
		private Ctl_GcColorText _txtEditorStr_Cd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("cboEditor_Tani")]
		private Ctl_GcColorCombo _cboEditor_Tani;
		[System.Runtime.CompilerServices.AccessedThroughProperty("cboEditor_Hinsyu")]
		private Ctl_GcColorCombo _cboEditor_Hinsyu;
		[System.Runtime.CompilerServices.AccessedThroughProperty("cboEditor_Denku")]
		private Ctl_GcColorCombo _cboEditor_Denku;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtEditorYmd")]
		private Ctl_GcColorDate _txtEditorYmd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtEditorNum")]
		private Ctl_GcColorNum _txtEditorNum;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtEditorStr_Nm")]
		private Ctl_GcColorText _txtEditorStr_Nm;
		[System.Runtime.CompilerServices.AccessedThroughProperty("spd1")]
		private FarPoint.Win.Spread.FpSpread _spd1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("spd1_Main")]
		private FarPoint.Win.Spread.SheetView _spd1_Main;
		[System.Runtime.CompilerServices.AccessedThroughProperty("bgwKick")]
		private System.ComponentModel.BackgroundWorker _bgwKick;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtMitNo")]
		private Ctl_GcColorText _txtMitNo;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblMitNo_Title")]
		private System.Windows.Forms.Label _lblMitNo_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("DropDownButton6")]
		private GrapeCity.Win.Editors.DropDownButton _DropDownButton6;
		[System.Runtime.CompilerServices.AccessedThroughProperty("DropDownButton8")]
		private GrapeCity.Win.Editors.DropDownButton _DropDownButton8;
		[System.Runtime.CompilerServices.AccessedThroughProperty("DropDownButton7")]
		private GrapeCity.Win.Editors.DropDownButton _DropDownButton7;
		[System.Runtime.CompilerServices.AccessedThroughProperty("DropDownButton5")]
		private GrapeCity.Win.Editors.DropDownButton _DropDownButton5;
		[System.Runtime.CompilerServices.AccessedThroughProperty("DropDownButton4")]
		private GrapeCity.Win.Editors.DropDownButton _DropDownButton4;
		[System.Runtime.CompilerServices.AccessedThroughProperty("DropDownButton3")]
		private GrapeCity.Win.Editors.DropDownButton _DropDownButton3;
		[System.Runtime.CompilerServices.AccessedThroughProperty("DropDownButton2")]
		private GrapeCity.Win.Editors.DropDownButton _DropDownButton2;
		[System.Runtime.CompilerServices.AccessedThroughProperty("DropDownButton9")]
		private GrapeCity.Win.Editors.DropDownButton _DropDownButton9;
		[System.Runtime.CompilerServices.AccessedThroughProperty("DropDownButton10")]
		private GrapeCity.Win.Editors.DropDownButton _DropDownButton10;
		[System.Runtime.CompilerServices.AccessedThroughProperty("GcShortcut1")]
		private GrapeCity.Win.Editors.GcShortcut _GcShortcut1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("cboEditor_Kazei")]
		private Ctl_GcColorCombo _cboEditor_Kazei;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtTokskNm2")]
		private Ctl_GcColorText _txtTokskNm2;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtTokskNm1")]
		private Ctl_GcColorText _txtTokskNm1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("mnuRowCopy")]
		private System.Windows.Forms.ToolStripMenuItem _mnuRowCopy;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtJyuKakudo")]
		private Ctl_GcColorText _txtJyuKakudo;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblJyuKakudo_Title")]
		private System.Windows.Forms.Label _lblJyuKakudo_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlMitState")]
		private System.Windows.Forms.Panel _pnlMitState;
		[System.Runtime.CompilerServices.AccessedThroughProperty("radMitState_Kari")]
		private Ctl_ColorRadio _radMitState_Kari;
		[System.Runtime.CompilerServices.AccessedThroughProperty("radMitState_Sit")]
		private Ctl_ColorRadio _radMitState_Sit;
		[System.Runtime.CompilerServices.AccessedThroughProperty("radMitState_Mit")]
		private Ctl_ColorRadio _radMitState_Mit;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblMitState_Title")]
		private System.Windows.Forms.Label _lblMitState_Title;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblJyuRelayFl")]
		private System.Windows.Forms.Label _lblJyuRelayFl;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlHdLine_9")]
		private System.Windows.Forms.Panel _pnlHdLine_9;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlHdLine_8")]
		private System.Windows.Forms.Panel _pnlHdLine_8;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtYukoKigenCd")]
		private Ctl_GcColorText _txtYukoKigenCd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("DropDownButton11")]
		private GrapeCity.Win.Editors.DropDownButton _DropDownButton11;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtYukoKigenNm")]
		private Ctl_GcColorText _txtYukoKigenNm;
		[System.Runtime.CompilerServices.AccessedThroughProperty("Label3")]
		private System.Windows.Forms.Label _Label3;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlHdLine_7")]
		private System.Windows.Forms.Panel _pnlHdLine_7;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtNounyuKigenCd")]
		private Ctl_GcColorText _txtNounyuKigenCd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("DropDownButton1")]
		private GrapeCity.Win.Editors.DropDownButton _DropDownButton1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtNounyuKigenNm")]
		private Ctl_GcColorText _txtNounyuKigenNm;
		[System.Runtime.CompilerServices.AccessedThroughProperty("Label2")]
		private System.Windows.Forms.Label _Label2;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtShihaHouCd")]
		private Ctl_GcColorText _txtShihaHouCd;
		[System.Runtime.CompilerServices.AccessedThroughProperty("DropDownButton13")]
		private GrapeCity.Win.Editors.DropDownButton _DropDownButton13;
		[System.Runtime.CompilerServices.AccessedThroughProperty("txtShihaHouNm")]
		private Ctl_GcColorText _txtShihaHouNm;
		[System.Runtime.CompilerServices.AccessedThroughProperty("Label1")]
		private System.Windows.Forms.Label _Label1;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblMemo")]
		private System.Windows.Forms.Label _lblMemo;
		[System.Runtime.CompilerServices.AccessedThroughProperty("pnlSokuden")]
		private System.Windows.Forms.Panel _pnlSokuden;
		[System.Runtime.CompilerServices.AccessedThroughProperty("chkSokuden_Mit")]
		private Ctl_ColorCheck _chkSokuden_Mit;
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblDenpyoInfo")]
		private System.Windows.Forms.Label _lblDenpyoInfo;

		private const string C_GAMEN_NAME = "見積入力";
		private const int C_SPD_DANSUU_ONELINE = 3;
		private const string C_URI_DENPYOUZEI_HINMEI = "消費税";
		private const FKDef.genmMitState C_MIT_STATE_DEF = FKDef.genmMitState.Mitumori;
		private const bool C_AUTOSET_NOUNYUSAKI_HINDOMAX = false;
		private const string C_HTUINP_PGID = "D21";
		private const string C_HTUINP_EXENAME = "FkHb_D21.exe";
		private const string C_MITLST_PGID = "DL01";
		private const string C_MITLST_EXENAME = "FkHb_DL01.exe";
		private const string C_SYUKKOLST_PGID = "DL02";
		private const string C_SYUKKOLST_EXENAME = "FkHb_DL02.exe";
		private const string C_STYLENAME_CHK = "styChk";
		private const string C_STYLENAME_TEXT = "styText";
		private const string C_STYLENAME_TEXT_MID = "styTextMid";
		private const string C_STYLENAME_TEXT_RIGHT = "styTextRight";
		private const string C_STYLENAME_YMD = "styYmd";
		private const string C_STYLENAME_KIN = "styKin";
		private const string C_STYLENAME_INTEGER = "styNum";
		private const string C_STYLENAME_INTEGER_MID = "styNumMid";
		private const string C_STYLENAME_SUR = "stySur";
		private const string C_STYLENAME_JUR = "styJur";
		private const string C_STYLENAME_NAGASA = "styNagasa";
		private const string C_STYLENAME_JYU_SUR = "styJyuSur";
		private const string C_STYLENAME_TANKA = "styTanka";
		private const string C_STYLENAME_SUNPOU = "stySunpou";
		private const string C_STYLENAME_HIJYU = "styHijyu";
		private const string C_STYLENAME_METUKE = "styMetuke";
		private const string C_STYLENAME_TANIJUR = "styTaniJur";
		private const string C_STYLENAME_KOUSA = "styKousa";

		private SpdComm2.gtypSpdInfo m_SpdInfo;
		private bool m_saveSpdWidth;
		private int m_curRow;
		private int m_curCol;
		private System.Windows.Forms.Control m_curEditor;
		private bool m_SpdMouseDownFlg;
		private MyMode m_Mode;
		private bool m_bCopyAddExMode;
		private typKengen m_Kengen;
		private typGamenKyoka m_GamenKyoka;
		private bool m_bAutoDenpyoBox;
		private typTarget m_Target;
		private int m_Yobidasimoto_Handle;
		private bool m_IsSkip_MitState;
		private int m_nKyokaKbn_HtuInp;
		private int m_nKyokaKbn_MitLst;
		private int m_nKyokaKbn_SyukkoLst;
		private CLS_D01_Mit m_clsMit;
		private CLS_M32_Toksk m_clsToksk;
		private CLS_D01_Mit.gtypMitHd m_MitOld;
		private CLS_D01_Mit.gtypMitHd m_MitNew;
		private CLS_M32_Toksk.gtypToksk m_Toksk;
		private CLS_M32_Toksk.gtypToksk m_Seqsk;
		private MDL_FK14.gtypFK14Kazei[] m_KazeiAll;
		private typSaiban m_Saiban;
		private FK02.gtypTanto_Rec m_Tanto;
		private FK07.gtypFK07Denku[] m_DenkuMit;
		private int m_nInitDenkuIdx;
		private FK07.gtypFK07Hinsyu[] m_Hinsyu;
		private FK07.gtypFK07Tani[] m_Tani;
		private FK07.gtypFK07Kazei[] m_KazeiUri;
		private FK02.gtypHin_Rec m_MeisaiInput_Hin;
		private FK13_ZAIKO.typZaikoCalcInfo m_MeisaiInput_Souko;
		private FK02.gtypSirsk_Rec m_MeisaiInput_Sirsk;
		private typPreVal m_PreVal;
		private typBdTotal m_BdTotal;
		private System.Collections.Generic.List<CLS_D01_Mit.gtypMitBd> m_TaxLineOldData;
		private System.Collections.Generic.List<typSyukkaByJMeiSeq> m_SyukkaByJMeiSeq;
		private bool m_bLetSokudenMit;
		private typBgKousinInfo m_BgKousin;
		private typBgKickInfo m_BgKick;
		private typKjnDate m_KjnDate;
		private string m_sHinSyuCd_Zei;
		private string m_sKnskInitJigyouCd;
		private FK08.gtypFK08UriTnkArg m_FK08UriTnkArg;
		private typZaikoChecked[] m_ZaikoChecked;
		private string m_Def_ShihaHouCd;
		private string m_Def_NounyuKigenCd;
		private string m_Def_YukoKigenCd;
		private int m_grpHdHeight;
		private AfterBgwKousinEventHandler AfterBgwKousinEvent;
		private AfterBgwKickEventHandler AfterBgwKickEvent;

		//Form は Dispose をオーバーライドして、コンポーネント一覧をクリーンアップします。
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
