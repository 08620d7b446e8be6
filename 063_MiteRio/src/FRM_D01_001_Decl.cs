// Part 063 (D01 見積入力): the declarations of FRM_D01_001 that its other files use and that no
// file of the first commit holds: the form modes, the background task kinds and the form's structures.
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        // フォームモードの定義
        internal enum MyMode : int
        {
            /// <summary>
            /// Each mode before spread entry is exactly 3 below its counterpart during spread
            /// entry, e.g. Add_1 = 1 and Add_2 = 4, Delete_1 = 3 and Delete_2 = 6. InitErr is 0, so
            /// a MyMode field that is never assigned reads as InitErr.
            /// </summary>
            InitErr = 0,                // 初期処理エラー
            Add_1 = 1,                  // 新規入力（ｽﾌﾟﾚｯﾄﾞ入力前）
            Edit_1 = 2,                 // 編集中（ｽﾌﾟﾚｯﾄﾞ入力前）
            Delete_1 = 3,               // 削除中（ｽﾌﾟﾚｯﾄﾞ入力前）
            Add_2 = 4,                  // 新規入力（ｽﾌﾟﾚｯﾄﾞ入力中）
            Edit_2 = 5,                 // 編集中（ｽﾌﾟﾚｯﾄﾞ入力中）
            Delete_2 = 6,               // 削除中（ｽﾌﾟﾚｯﾄﾞ入力中）
        }

        // 更新バックグラウンドタスクの種類
        private enum bgKousinType : int
        {
            /// <summary>
            /// Empty is 0, the value of any unassigned bgKousinType, and typBgKousinInfo.Initialize
            /// writes it back, so a task type other than Empty appears only after code sets one.
            /// </summary>
            Empty = 0,                  // 未定義
            DataInsert = 1,             // 新規データの登録
            DataUpdate = 2,             // データの更新
            DataDelete = 3,             // データの削除
        }

        // 更新バックグラウンドタスクの結果
        private enum bgKousinResult : int
        {
            /// <summary>
            /// Ok is 0, so a result that was never written, in a default or freshly initialized
            /// typBgKousinInfo, reads as Ok rather than Err.
            /// </summary>
            Ok = 0,                     // 正常終了
            Warikomi = 1,               // 他で更新済み
            Err = 2,                    // エラー
        }

        // 起動バックグラウンドタスクの種類
        private enum bgKickType : int
        {
            /// <summary>
            /// Empty is the only member, so typBgKickInfo.TaskType can name no other kind until a
            /// member is added here.
            /// </summary>
            Empty = 0,                  // 未定義
        }

        // 権限
        private struct typKengen
        {
            /// <summary>
            /// There is no Initialize, so a new typKengen has Edit and Delete both false, and each
            /// right is granted only by setting it to true.
            /// </summary>
            public bool Edit;           // 修正権限
            public bool Delete;         // 削除権限
        }

        // 画面の操作許可
        private struct typGamenKyoka
        {
            /// <summary>
            /// A default typGamenKyoka has all five flags false, which denies everything;
            /// Initialize turns every flag to true, so after it each permission is withdrawn only
            /// by setting its flag back to false.
            /// </summary>
            public bool EditValue;      // 値の編集許可
            public bool RowAdd;         // 行追加許可
            public bool RowDel;         // 行削除許可
            public bool RowMov;         // 行移動許可
            public bool DbKousin;       // DB更新許可
            /// <summary>
            /// Initialize writes the fields of the instance it is called on. Called on a copy, such
            /// as a value read from a list or a property, it leaves the stored original unchanged.
            /// </summary>
            public void Initialize()
            {
                EditValue = true;
                RowAdd = true;
                RowDel = true;
                RowMov = true;
                DbKousin = true;
            }
        }

        // 検索、新規入力、追加、編集、削除の対象
        private struct typTarget
        {
            public int MDATA_NO;                        // 見積データNo
            public FKDef.genmMitState MIT_STATE;        // 見積状態
            public FKDef.genmTaxProcFl TAX_PROC_FL;     // 税計算区分
            public string MEMO;                         // 見積摘要
            /// <summary>
            /// Initialize gives MEMO an empty string instead of the null a default struct holds,
            /// and sets MIT_STATE to Mitumori and TAX_PROC_FL to SeiqSoto, so a reset target reads
            /// those values.
            /// </summary>
            public void Initialize()
            {
                MDATA_NO = 0;
                MIT_STATE = FKDef.genmMitState.Mitumori;
                TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto;
                MEMO = "";
            }
        }

        // 採番
        private struct typSaiban
        {
            /// <summary>
            /// No Initialize is provided, so DATA_NO, DEN_NO, MIN_NO and MAX_NO start at 0 and
            /// SAIBANHOU at the zero value of genmSaibanHou until assigned.
            /// </summary>
            public FKDef.genmSaibanHou SAIBANHOU;
            public int DATA_NO;
            public int DEN_NO;
            public int MIN_NO;
            public int MAX_NO;
        }

        // 基準日付項目チェンジ前値保持
        private struct typPreVal
        {
            /// <summary>
            /// In a default typPreVal both strings are null, not empty, so the first comparison
            /// with a new value compares against null.
            /// </summary>
            public string TaxKjnYmd;
            public string ZaikoKjnYmd;
        }

        // 明細合計
        private struct typBdTotal
        {
            public int LineCnt;         // 行数
            /// <summary>
            /// This writes the same 0 a default struct already holds. It matters when a total is
            /// reused, e.g. LineCnt 5 returns to 0.
            /// </summary>
            public void Initialize()
            {
                LineCnt = 0;
            }
        }

        // 売上日別出荷
        private struct typSyukkaByUriYmd
        {
            public string URI_YMD;
            public decimal URI_SUR;
            public decimal URI_JUR;
        }

        // 受注明細SEQ別出荷
        private struct typSyukkaByJMeiSeq
        {
            public int JMEI_SEQ;
            /// <summary>
            /// Syukka is null in a default typSyukkaByJMeiSeq, so a list is created before Add.
            /// Because its items are structs, the indexer returns a copy and Syukka[i].URI_SUR = x
            /// does not compile. An entry is updated by reading it, changing the copy and assigning
            /// it back.
            /// </summary>
            public List<typSyukkaByUriYmd> Syukka;
        }

        // 基準日付
        private struct typKjnDate
        {
            /// <summary>
            /// All five date strings are null in a default typKjnDate, since the struct has no
            /// Initialize.
            /// </summary>
            public string StartUpSysYmd;
            public string DefaultDenYmd;
            public string TaxKjnYmd;
            public string GenkaKjnYmd;
            public string ZaikoKjnYmd;
        }

        // 更新バックグラウンドタスクの情報
        private struct typBgKousinInfo
        {
            public bgKousinType TaskType;
            public bgKousinResult Result;
            public string ErrMsg;
            public string SaiWrnMsg;
            public string MntYmd;
            public int FocusRow;
            public int FocusCol;
            /// <summary>
            /// FocusCtl holds a reference, not a copy, so it points to the same control the form
            /// shows.
            /// </summary>
            public Control FocusCtl;
            public void Initialize()
            {
                // Every field is reset. FocusRow and FocusCol become -1, not 0, so a reset value
                // is not read as row 0 or column 0. FocusCtl becomes null and releases any control
                // it held.
                TaskType = bgKousinType.Empty;
                Result = bgKousinResult.Ok;
                ErrMsg = "";
                SaiWrnMsg = "";
                MntYmd = "";
                FocusRow = -1;
                FocusCol = -1;
                FocusCtl = null;
            }
        }

        // 起動バックグラウンドタスクの情報
        private struct typBgKickInfo
        {
            public bgKickType TaskType;
            public string ErrMsg;
            public void Initialize()
            {
                // ErrMsg becomes an empty string, not null, so it can be appended to or compared
                // without a null check.
                TaskType = bgKickType.Empty;
                ErrMsg = "";
            }
        }

        // 在庫チェック済みの倉庫・品・基準日
        private struct typZaikoChecked
        {
            /// <summary>
            /// No Initialize exists, so all four strings start null until assigned.
            /// </summary>
            public string SOUKO_CD;
            public string SOUKO_RM;
            public string HIN_CD;
            public string KJN_YMD;
        }

        /// <summary>
        /// Both delegates take no arguments and return nothing, so any parameterless void method
        /// matches either one; they differ only by name.
        /// </summary>
        private delegate void AfterBgwKousinEventHandler();
        private delegate void AfterBgwKickEventHandler();

        // 画面のコントロール（FRM_D01_001.Designer.cs のフィールドを InitializeComponent と各処理が使う名前で公開する）
        internal virtual Ani_ProgressRev Ani_ProgressRev1 { get => _Ani_ProgressRev1; set => _Ani_ProgressRev1 = value; }
        /// <summary>
        /// Each property passes reads and writes straight to its underscored field and does nothing
        /// else. Assigning a new control swaps only that reference and does not add it to or remove
        /// it from any Controls collection. Each is virtual, so a class derived from FRM_D01_001
        /// can override it.
        /// </summary>
        internal virtual System.Windows.Forms.GroupBox grpKey { get => _grpKey; set => _grpKey = value; }
        internal virtual System.Windows.Forms.Panel pnlKey { get => _pnlKey; set => _pnlKey = value; }
        internal virtual System.Windows.Forms.Label lblToksk_Title { get => _lblToksk_Title; set => _lblToksk_Title = value; }
        internal virtual System.Windows.Forms.Label lblZeiKbn_Title { get => _lblZeiKbn_Title; set => _lblZeiKbn_Title = value; }
        /// <summary>
        /// ShrinkHeaderPanel sets this height to the lowest bottom edge among visible panels in
        /// pnlHd plus 37, then copies the same value into m_grpHdHeight.
        /// </summary>
        internal virtual System.Windows.Forms.GroupBox grpHd { get => _grpHd; set => _grpHd = value; }
        /// <summary>
        /// Like the other Panel properties here, if this panel sits directly in pnlHd,
        /// ShrinkHeaderPanel hides it when none of its children is visible. While it is shown, its
        /// bottom edge counts toward grpHd's height.
        /// </summary>
        internal virtual System.Windows.Forms.Panel pnlHdLine_1 { get => _pnlHdLine_1; set => _pnlHdLine_1 = value; }
        internal virtual System.Windows.Forms.Label lblJyuYmd_Title { get => _lblJyuYmd_Title; set => _lblJyuYmd_Title = value; }
        /// <summary>
        /// DEN_YMD in the skip list clears TabStop here. A control with TabStop false is passed
        /// over by the Tab key but can still be clicked and edited.
        /// </summary>
        internal virtual Ctl_GcColorDate txtDenYmd { get => _txtDenYmd; set => _txtDenYmd = value; }
        internal virtual System.Windows.Forms.Panel pnlHdLine_2 { get => _pnlHdLine_2; set => _pnlHdLine_2 = value; }
        internal virtual System.Windows.Forms.Label lblTanRm { get => _lblTanRm; set => _lblTanRm = value; }
        internal virtual System.Windows.Forms.Label lblTanto_Title { get => _lblTanto_Title; set => _lblTanto_Title = value; }
        /// <summary>
        /// TAN_CD in the skip list clears TabStop on this box; the labels beside it are not
        /// touched.
        /// </summary>
        internal virtual Ctl_GcColorText txtTanCd { get => _txtTanCd; set => _txtTanCd = value; }
        internal virtual System.Windows.Forms.Label lblJigyouRm { get => _lblJigyouRm; set => _lblJigyouRm = value; }
        internal virtual System.Windows.Forms.Label lblJigyou_Title { get => _lblJigyou_Title; set => _lblJigyou_Title = value; }
        internal virtual Ctl_GcColorText txtGotantou { get => _txtGotantou; set => _txtGotantou = value; }
        internal virtual System.Windows.Forms.Label lblGotantou_Title { get => _lblGotantou_Title; set => _lblGotantou_Title = value; }
        internal virtual System.Windows.Forms.Panel pnlHdLine_3 { get => _pnlHdLine_3; set => _pnlHdLine_3 = value; }
        internal virtual Ctl_GcColorText txtNounyuCd { get => _txtNounyuCd; set => _txtNounyuCd = value; }
        internal virtual System.Windows.Forms.Label lblNounyu_Title { get => _lblNounyu_Title; set => _lblNounyu_Title = value; }
        internal virtual System.Windows.Forms.Label lblGotantou_Sama { get => _lblGotantou_Sama; set => _lblGotantou_Sama = value; }
        internal virtual System.Windows.Forms.Panel pnlHdLine_4 { get => _pnlHdLine_4; set => _pnlHdLine_4 = value; }
        internal virtual Ctl_GcColorText txtNounyuNm1 { get => _txtNounyuNm1; set => _txtNounyuNm1 = value; }
        internal virtual Ctl_GcColorText txtAdr2 { get => _txtAdr2; set => _txtAdr2 = value; }
        internal virtual Ctl_GcColorText txtAdr1 { get => _txtAdr1; set => _txtAdr1 = value; }
        internal virtual System.Windows.Forms.Label lblAdr_Title { get => _lblAdr_Title; set => _lblAdr_Title = value; }
        internal virtual Ctl_GcColorText txtNounyuNm2 { get => _txtNounyuNm2; set => _txtNounyuNm2 = value; }
        internal virtual Ctl_GcColorText txtPostNo { get => _txtPostNo; set => _txtPostNo = value; }
        internal virtual Ctl_GcColorText txtTelNo { get => _txtTelNo; set => _txtTelNo = value; }
        internal virtual System.Windows.Forms.Label lblTelNo_Title { get => _lblTelNo_Title; set => _lblTelNo_Title = value; }
        internal virtual System.Windows.Forms.Panel pnlHdLine_5 { get => _pnlHdLine_5; set => _pnlHdLine_5 = value; }
        /// <summary>
        /// TIKU_CD clears TabStop on this box. Unlike most header fields it is a Ctl_GcCdBox, not a
        /// Ctl_GcColorText.
        /// </summary>
        internal virtual Ctl_GcCdBox txtTikuCd { get => _txtTikuCd; set => _txtTikuCd = value; }
        internal virtual System.Windows.Forms.Label lblTiku_Title { get => _lblTiku_Title; set => _lblTiku_Title = value; }
        internal virtual System.Windows.Forms.Label lblTikuNm { get => _lblTikuNm; set => _lblTikuNm = value; }
        internal virtual System.Windows.Forms.Panel pnlHdLine_6 { get => _pnlHdLine_6; set => _pnlHdLine_6 = value; }
        internal virtual System.Windows.Forms.Label lblTekiyou_Title { get => _lblTekiyou_Title; set => _lblTekiyou_Title = value; }
        internal virtual Ctl_GcColorText txtTekiCd { get => _txtTekiCd; set => _txtTekiCd = value; }
        internal virtual Ctl_GcColorText txtTekiNm1 { get => _txtTekiNm1; set => _txtTekiNm1 = value; }
        internal virtual Ctl_GcColorText txtTekiNm2 { get => _txtTekiNm2; set => _txtTekiNm2 = value; }
        /// <summary>
        /// This is the only Button whose TabStop the skip list clears, for the name MEMO.
        /// </summary>
        internal virtual System.Windows.Forms.Button btnMemo { get => _btnMemo; set => _btnMemo = value; }
        internal virtual System.Windows.Forms.Panel pnlSetumei { get => _pnlSetumei; set => _pnlSetumei = value; }
        internal virtual System.Windows.Forms.Label lblSetumei { get => _lblSetumei; set => _lblSetumei = value; }
        internal virtual System.Windows.Forms.GroupBox grpBd { get => _grpBd; set => _grpBd = value; }
        internal virtual System.Windows.Forms.Label lblArariRitu_Title { get => _lblArariRitu_Title; set => _lblArariRitu_Title = value; }
        internal virtual System.Windows.Forms.Label lblArariGak { get => _lblArariGak; set => _lblArariGak = value; }
        internal virtual System.Windows.Forms.Label lblArariGak_Title { get => _lblArariGak_Title; set => _lblArariGak_Title = value; }
        internal virtual System.Windows.Forms.Label lblInpKinSum { get => _lblInpKinSum; set => _lblInpKinSum = value; }
        internal virtual System.Windows.Forms.Label lblInpKinSum_Title { get => _lblInpKinSum_Title; set => _lblInpKinSum_Title = value; }
        internal virtual System.Windows.Forms.Label lblZeiSum_Title { get => _lblZeiSum_Title; set => _lblZeiSum_Title = value; }
        internal virtual System.Windows.Forms.Label lblGokeiKin { get => _lblGokeiKin; set => _lblGokeiKin = value; }
        internal virtual System.Windows.Forms.Label lblGokeiKin_Title { get => _lblGokeiKin_Title; set => _lblGokeiKin_Title = value; }
        /// <summary>
        /// BackgroundWorker raises DoWork on a thread-pool thread, so a DoWork handler does not
        /// touch these controls directly. RunWorkerCompleted returns to the UI thread when the
        /// worker is started from it.
        /// </summary>
        internal virtual System.ComponentModel.BackgroundWorker bgwKousin { get => _bgwKousin; set => _bgwKousin = value; }
        internal virtual System.Windows.Forms.Label lblKenmei_Title { get => _lblKenmei_Title; set => _lblKenmei_Title = value; }
        internal virtual Ctl_GcColorText txtKenmei { get => _txtKenmei; set => _txtKenmei = value; }
        internal virtual System.Windows.Forms.Label lblMode { get => _lblMode; set => _lblMode = value; }
        internal virtual System.Windows.Forms.ContextMenuStrip mnuSpd { get => _mnuSpd; set => _mnuSpd = value; }
        internal virtual System.Windows.Forms.ToolStripMenuItem mnuRowIns { get => _mnuRowIns; set => _mnuRowIns = value; }
        internal virtual System.Windows.Forms.ToolStripMenuItem mnuRowUp { get => _mnuRowUp; set => _mnuRowUp = value; }
        internal virtual System.Windows.Forms.ToolStripMenuItem mnuRowDown { get => _mnuRowDown; set => _mnuRowDown = value; }
        internal virtual System.Windows.Forms.ToolStripMenuItem mnuHint { get => _mnuHint; set => _mnuHint = value; }
        internal virtual System.Windows.Forms.ToolStripSeparator ToolStripSeparator1 { get => _ToolStripSeparator1; set => _ToolStripSeparator1 = value; }
        internal virtual System.Windows.Forms.Panel pnlBd_Spd { get => _pnlBd_Spd; set => _pnlBd_Spd = value; }
        internal virtual Ctl_GcColorText txtEditorStr_Cd { get => _txtEditorStr_Cd; set => _txtEditorStr_Cd = value; }
        internal virtual Ctl_GcColorCombo cboEditor_Tani { get => _cboEditor_Tani; set => _cboEditor_Tani = value; }
        internal virtual Ctl_GcColorCombo cboEditor_Hinsyu { get => _cboEditor_Hinsyu; set => _cboEditor_Hinsyu = value; }
        internal virtual Ctl_GcColorCombo cboEditor_Denku { get => _cboEditor_Denku; set => _cboEditor_Denku = value; }
        internal virtual Ctl_GcColorDate txtEditorYmd { get => _txtEditorYmd; set => _txtEditorYmd = value; }
        internal virtual Ctl_GcColorNum txtEditorNum { get => _txtEditorNum; set => _txtEditorNum = value; }
        internal virtual Ctl_GcColorText txtEditorStr_Nm { get => _txtEditorStr_Nm; set => _txtEditorStr_Nm = value; }
        /// <summary>
        /// The skip list never changes this grid. It sets IsSkip on m_SpdInfo.Fld entries instead,
        /// e.g. index 6 for HIN_NM1 and 33 for KIN.
        /// </summary>
        internal virtual FarPoint.Win.Spread.FpSpread spd1 { get => _spd1; set => _spd1 = value; }
        /// <summary>
        /// Like bgwKousin, this runs DoWork off the UI thread.
        /// </summary>
        internal virtual System.ComponentModel.BackgroundWorker bgwKick { get => _bgwKick; set => _bgwKick = value; }
        internal virtual System.Windows.Forms.Label lblMitNo_Title { get => _lblMitNo_Title; set => _lblMitNo_Title = value; }
        internal virtual GrapeCity.Win.Editors.DropDownButton DropDownButton6 { get => _DropDownButton6; set => _DropDownButton6 = value; }
        internal virtual GrapeCity.Win.Editors.DropDownButton DropDownButton8 { get => _DropDownButton8; set => _DropDownButton8 = value; }
        internal virtual GrapeCity.Win.Editors.DropDownButton DropDownButton7 { get => _DropDownButton7; set => _DropDownButton7 = value; }
        internal virtual GrapeCity.Win.Editors.DropDownButton DropDownButton5 { get => _DropDownButton5; set => _DropDownButton5 = value; }
        internal virtual GrapeCity.Win.Editors.DropDownButton DropDownButton4 { get => _DropDownButton4; set => _DropDownButton4 = value; }
        internal virtual GrapeCity.Win.Editors.DropDownButton DropDownButton3 { get => _DropDownButton3; set => _DropDownButton3 = value; }
        internal virtual GrapeCity.Win.Editors.DropDownButton DropDownButton2 { get => _DropDownButton2; set => _DropDownButton2 = value; }
        internal virtual GrapeCity.Win.Editors.DropDownButton DropDownButton9 { get => _DropDownButton9; set => _DropDownButton9 = value; }
        internal virtual GrapeCity.Win.Editors.DropDownButton DropDownButton10 { get => _DropDownButton10; set => _DropDownButton10 = value; }
        internal virtual GrapeCity.Win.Editors.GcShortcut GcShortcut1 { get => _GcShortcut1; set => _GcShortcut1 = value; }
        internal virtual Ctl_GcColorCombo cboEditor_Kazei { get => _cboEditor_Kazei; set => _cboEditor_Kazei = value; }
        internal virtual System.Windows.Forms.ToolStripMenuItem mnuRowCopy { get => _mnuRowCopy; set => _mnuRowCopy = value; }
        /// <summary>
        /// JYU_KAKUDO in the skip list clears TabStop here.
        /// </summary>
        internal virtual Ctl_GcColorText txtJyuKakudo { get => _txtJyuKakudo; set => _txtJyuKakudo = value; }
        internal virtual System.Windows.Forms.Label lblJyuKakudo_Title { get => _lblJyuKakudo_Title; set => _lblJyuKakudo_Title = value; }
        internal virtual System.Windows.Forms.Panel pnlMitState { get => _pnlMitState; set => _pnlMitState = value; }
        internal virtual System.Windows.Forms.Label lblMitState_Title { get => _lblMitState_Title; set => _lblMitState_Title = value; }
        internal virtual System.Windows.Forms.Panel pnlHdLine_9 { get => _pnlHdLine_9; set => _pnlHdLine_9 = value; }
        internal virtual System.Windows.Forms.Panel pnlHdLine_8 { get => _pnlHdLine_8; set => _pnlHdLine_8 = value; }
        /// <summary>
        /// YUKO_KIGEN clears TabStop on both this box and txtYukoKigenNm, while YUKOKIGEN_CD clears
        /// it on this one only.
        /// </summary>
        internal virtual Ctl_GcColorText txtYukoKigenCd { get => _txtYukoKigenCd; set => _txtYukoKigenCd = value; }
        internal virtual GrapeCity.Win.Editors.DropDownButton DropDownButton11 { get => _DropDownButton11; set => _DropDownButton11 = value; }
        /// <summary>
        /// YUKOKIGEN_NM clears TabStop on this box alone.
        /// </summary>
        internal virtual Ctl_GcColorText txtYukoKigenNm { get => _txtYukoKigenNm; set => _txtYukoKigenNm = value; }
        internal virtual System.Windows.Forms.Label Label3 { get => _Label3; set => _Label3 = value; }
        internal virtual System.Windows.Forms.Panel pnlHdLine_7 { get => _pnlHdLine_7; set => _pnlHdLine_7 = value; }
        /// <summary>
        /// NOUNYU_KIGEN clears TabStop on this box and txtNounyuKigenNm together; NOUNYUKIGEN_CD
        /// clears this one only.
        /// </summary>
        internal virtual Ctl_GcColorText txtNounyuKigenCd { get => _txtNounyuKigenCd; set => _txtNounyuKigenCd = value; }
        internal virtual GrapeCity.Win.Editors.DropDownButton DropDownButton1 { get => _DropDownButton1; set => _DropDownButton1 = value; }
        /// <summary>
        /// NOUNYUKIGEN_NM clears TabStop on this box alone.
        /// </summary>
        internal virtual Ctl_GcColorText txtNounyuKigenNm { get => _txtNounyuKigenNm; set => _txtNounyuKigenNm = value; }
        internal virtual System.Windows.Forms.Label Label2 { get => _Label2; set => _Label2 = value; }
        /// <summary>
        /// SHIHA_HOU clears TabStop on this box and txtShihaHouNm; SHIHAHOU_CD clears this one
        /// only. A repeated name only sets the same false again.
        /// </summary>
        internal virtual Ctl_GcColorText txtShihaHouCd { get => _txtShihaHouCd; set => _txtShihaHouCd = value; }
        internal virtual GrapeCity.Win.Editors.DropDownButton DropDownButton13 { get => _DropDownButton13; set => _DropDownButton13 = value; }
        /// <summary>
        /// SHIHAHOU_NM clears TabStop on this box alone.
        /// </summary>
        internal virtual Ctl_GcColorText txtShihaHouNm { get => _txtShihaHouNm; set => _txtShihaHouNm = value; }
        internal virtual System.Windows.Forms.Label Label1 { get => _Label1; set => _Label1 = value; }
        internal virtual System.Windows.Forms.Label lblMemo { get => _lblMemo; set => _lblMemo = value; }
        internal virtual System.Windows.Forms.Panel pnlSokuden { get => _pnlSokuden; set => _pnlSokuden = value; }
        internal virtual System.Windows.Forms.Label lblDenpyoInfo { get => _lblDenpyoInfo; set => _lblDenpyoInfo = value; }
    }
}
