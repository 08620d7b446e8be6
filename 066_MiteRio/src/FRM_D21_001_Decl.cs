// Part 066 (D21 発注入力): the declarations of FRM_D21_001 that its other files use and that no
// file of the first commit holds: the form modes, the form's fields, constants and controls.
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D21_001 : FRM_COM01_001
    {
        // フォームモードの定義
        internal enum MyMode : int
        {
            InitErr = 0,                // 初期処理エラー
            Add_1 = 1,                  // 発注単位新規登録(各値は初期値状態の入力)
            Edit_1 = 2,                 // 発注単位修正    (各値はDBより読込み)
            Delete_1 = 3,               // 発注単位削除要求(各値はDBより読込み)
            Add_2 = 4,                  // 新規登録(Add_1のデータを基に初期化)
            Edit_2 = 5,                 // 修正    (Edit_1のデータを基に初期化)
            Delete_2 = 6,               // 削除    (Delete_1のデータを基に初期化)
            /// <summary>
            /// From here the members take implicit values that continue from Delete_2 = 6:
            /// QuickEditWithAutoUnload is 7, QuickDeleteWithAutoUnload 8, JyuDouji 9, PrdDouji 10,
            /// Edit 11 and DoujiEdit 12.
            /// </summary>
            QuickEditWithAutoUnload,    // 修正    (自動解放)
            QuickDeleteWithAutoUnload,  // 削除    (自動解放)
            JyuDouji,                   // 受注同時発注入力
            PrdDouji,                   // 生産同時発注入力
            Edit,                       // 修正
            DoujiEdit,                  // 同時入力の修正
        }

        /// <summary>
        /// This is a readonly instance field, not a const; GetSirskStruct uses it as the caption of
        /// its message boxes.
        /// </summary>
        private readonly string C_GAMEN_NAME = "発注入力";
        private const string C_MITLST_PGID = "DL21";                    // 注文書
        private const string C_MITLST_EXENAME = "FkHb_DL21.exe";
        private const string C_SIR_DENPYOUZEI_HINMEI = "消費税";        // 伝票消費税行の品名

        // スプレッドのセルスタイル名
        private const string C_STYLENAME_CHK = "styChk";
        private const string C_STYLENAME_TEXT = "styText";
        private const string C_STYLENAME_TEXT_MID = "styTextMid";
        private const string C_STYLENAME_TEXT_RIGHT = "styTextRight";
        private const string C_STYLENAME_YMD = "styYmd";
        private const string C_STYLENAME_KIN = "styKin";
        private const string C_STYLENAME_INTEGER = "styNum";
        private const string C_STYLENAME_INTEGER_HIDE_ZERO = "styNum_HideZero";
        private const string C_STYLENAME_SUR = "stySur";
        private const string C_STYLENAME_HTU_SUR = "styHtuSur";
        private const string C_STYLENAME_JUR = "styJur";
        private const string C_STYLENAME_NAGASA = "styNagasa";
        private const string C_STYLENAME_TANKA = "styTanka";
        private const string C_STYLENAME_SUNPOU = "stySunpou";
        private const string C_STYLENAME_HIJYU = "styHijyu";
        private const string C_STYLENAME_METUKE = "styMetuke";
        private const string C_STYLENAME_TANIJUR = "styTaniJur";
        private const string C_STYLENAME_KOUSA = "styKousa";

        // 更新バックグラウンドタスクの種類
        private enum bgKousinType : int
        {
            /// <summary>
            /// Only Empty has an explicit value; the others follow as 1 to 5, so
            /// DataInsert_PrdDoujiHtu is 3.
            /// </summary>
            Empty = 0,                  // 未定義
            DataInsert,                 // 新規データの登録
            DataInsert_JyuDoujiHtu,     // 新規データの登録(受注同時発注)
            DataInsert_PrdDoujiHtu,     // 新規データの登録(生産同時発注)
            DataUpdate,                 // データの更新
            DataDelete,                 // データの削除
        }

        // 更新バックグラウンドタスクの結果
        private enum bgKousinResult : int
        {
            /// <summary>
            /// Because Ok is 0, the default value of a bgKousinResult field is Ok, so a fresh
            /// typBgKousinInfo reads as success until Result is assigned.
            /// </summary>
            Ok = 0,                     // 正常終了
            Warikomi,                   // 他で更新済み
            Err,                        // エラー
        }

        // 起動時バックグラウンドタスクの種類
        private enum bgKickType : int
        {
            /// <summary>
            /// KickChu is 1; typBgKickInfo.Initialize sets TaskType back to Empty.
            /// </summary>
            Empty = 0,                  // 未定義
            KickChu,                    // 他プログラム起動中
        }

        /// <summary>
        /// With no Initialize, Edit stays false until it is assigned.
        /// </summary>
        private struct typKengen
        {
            public bool Edit;           // 修正権限
        }

        private struct typGamenKyoka
        {
            public bool DbKousin;       // DB更新許可
            public bool EditValue;      // 値の編集許可
            public bool RowAdd;         // 行追加許可
            public bool RowDel;         // 行削除許可
            public bool RowMov;         // 行移動許可

            public void Initialize()
            {
                // 初期状態はすべて許可。伝票の状態（入荷済み・削除など）に応じて ErrCheck_Edit_1 / SubModeEdit_2 が狭める
                DbKousin = true;
                EditValue = true;
                RowAdd = true;
                RowDel = true;
                RowMov = true;
            }
        }

        // 編集対象
        private struct typTarget
        {
            /// <summary>
            /// The three data numbers start at 0 in Initialize; ErrCheck_PrdDoujiHtu_1 sets
            /// PDATA_NO, and CalcNyuukaSurByHMeiSeq and ZaikoCheck read HDATA_NO.
            /// </summary>
            public int HDATA_NO;
            public int JDATA_NO;
            public int PDATA_NO;
            public FKDef.genmKakouFl KAKOU_FL;
            public FKDef.genmGenKakeFl GENKAKE_FL;
            public FKDef.genmTaxProcFl TAX_PROC_FL;
            public string MEMO;

            /// <summary>
            /// These defaults hold only until a supplier is chosen; ErrCheck_PrdDoujiHtu_1
            /// overwrites KAKOU_FL, GENKAKE_FL and TAX_PROC_FL from the supplier record.
            /// </summary>
            public void Initialize()
            {
                HDATA_NO = 0;
                JDATA_NO = 0;
                PDATA_NO = 0;
                KAKOU_FL = FKDef.genmKakouFl.Sir;
                GENKAKE_FL = FKDef.genmGenKakeFl.Kake;
                TAX_PROC_FL = FKDef.genmTaxProcFl.Nasi;
                MEMO = "";
            }
        }

        // 採番
        private struct typSaiban
        {
            /// <summary>
            /// ErrCheck_PrdDoujiHtu_1 compares SAIBANHOU with Nyuryoku, and shows DEN_NO only when
            /// the method is something else.
            /// </summary>
            public FKDef.genmSaibanHou SAIBANHOU;
            public int DATA_NO;
            public int DEN_NO;
            public int MIN_NO;
            public int MAX_NO;
        }

        // 補助カレンダー
        private struct typKjnDate
        {
            public string StartUpSysYmd;
            public string DefaultDenYmd;
            public string TaxKjnYmd;
            /// <summary>
            /// ZaikoCheck passes this value to CalcZaiko as KIJUN_YMD.
            /// </summary>
            public string ZaikoKjnYmd;
        }

        // ボディ部の小計
        private struct typBdTotal
        {
            public int LineCnt;

            public void Initialize()
            {
                LineCnt = 0;
            }
        }

        /// <summary>
        /// This struct has no Initialize, so its string fields are null and its enums are Empty and
        /// Ok until they are set.
        /// </summary>
        private struct typBgKousinInfo
        {
            public bgKousinType TaskType;
            public bgKousinResult Result;
            public string ErrMsg;
            public string SaiWrnMsg;
            public string MntYmd;
        }

        private struct typBgKickInfo
        {
            public bgKickType TaskType;
            public string TargetPgId;
            public string ExeFullPath;
            public string ExeCmdLine;
            public bool IsEntryOk;
            public bool IsKickOk;
            public string ErrMsg;

            /// <summary>
            /// Every string is reset to "" rather than null, and both result flags to false.
            /// </summary>
            public void Initialize()
            {
                TaskType = bgKickType.Empty;
                TargetPgId = "";
                ExeFullPath = "";
                ExeCmdLine = "";
                IsEntryOk = false;
                IsKickOk = false;
                ErrMsg = "";
            }
        }

        // 関連データの有無
        private struct typKanrenExist
        {
            public bool HtuNyuuka;      // 入荷済み

            public void Initialize()
            {
                HtuNyuuka = false;
            }
        }

        // 仕入日ごとの入荷数量・重量
        private struct typNyuukaBySirYmd
        {
            /// <summary>
            /// CalcNyuukaSurByHMeiSeq fills these values from the trimmed INOUT_YMD and the summed
            /// SIR_SUR and SIR_JUR of D23_HTU_NYUUKA.
            /// </summary>
            public string SIR_YMD;
            public decimal SIR_SUR;
            public decimal SIR_JUR;
        }

        // 明細SEQごとの入荷
        private class typNyuukaByHMeiSeq
        {
            public long HMEI_SEQ;
            /// <summary>
            /// Nyuuka is created inline, so every entry starts with an empty list, never null.
            /// </summary>
            public List<typNyuukaBySirYmd> Nyuuka = new List<typNyuukaBySirYmd>();
        }

        // 明細の入力された行に対応する受注明細
        private struct typMeiJLineNoInput
        {
            public int JDATA_NO;
            public string JYU_NO;
            public int JMEI_SEQ;
            public int LINE_NO;

            public void Initialize()
            {
                JDATA_NO = 0;
                JYU_NO = "";
                JMEI_SEQ = 0;
                LINE_NO = 0;
            }
        }

        private struct typZaikoChecked
        {
        }

        private SpdComm2.gtypSpdInfo m_SpdInfo;
        private FarPoint.Win.Spread.SheetView spd1_Main;
        private Control m_curEditor;                    // アクティブなセルの型によるエディタ
        /// <summary>
        /// Both start at -1, outside any valid row or column index.
        /// </summary>
        private int m_curRow = -1;
        private int m_curCol = -1;
        private bool m_SpdMouseDownFlg = false;

        private MyMode m_Mode;
        private typKengen m_Kengen;
        private typGamenKyoka m_GamenKyoka;
        private typTarget m_Target;                     // 編集対象

        private CLS_D21_Htu m_clsHtu;
        private CLS_D06_Jyu m_clsJyu;
        private CLS_M42_Sirsk m_clsSirsk;
        private CLS_D21_Htu.gtypHtuHd m_HtuOld;         // 比較用に読み込んでおく
        /// <summary>
        /// ErrCheck_PrdDoujiHtu_1 fills this header through MakeHtuData_From_PrdData.
        /// </summary>
        private CLS_D21_Htu.gtypHtuHd m_HtuNew;
        private CLS_M42_Sirsk.gtypSirsk m_Sirsk;        // 仕入先レコード
        /// <summary>
        /// GetSirskStruct sets this record either from the supplier's OyaData, from m_Sirsk itself,
        /// or from a separate lookup.
        /// </summary>
        private CLS_M42_Sirsk.gtypSirsk m_Sihsk;        // 支払先レコード
        private typSaiban m_Saiban;
        private FK02.gtypTanto_Rec m_Tanto;             // 選択された担当者

        private FK07.gtypFK07Denku[] m_DenkuHtu;
        private FK07.gtypFK07Hinsyu[] m_Hinsyu;
        private FK07.gtypFK07Kazei[] m_KazeiSir;
        private MDL_FK14.gtypFK14Kazei[] m_KazeiAll;
        private int m_nInitDenkuIdx;

        private FK02.gtypHin_Rec m_MeisaiInput_Hin;
        /// <summary>
        /// This field has the same type as the condition ZaikoCheck builds for
        /// FK13_ZAIKO.CalcZaiko.
        /// </summary>
        private FK13_ZAIKO.typZaikoCalcInfo m_MeisaiInput_Souko;
        private typMeiJLineNoInput m_MeisaiInput_JLineNo;

        private typBdTotal m_BdTotal;                   // ボディ部の小計
        private typBgKousinInfo m_BgKousin;             // 更新バックグラウンドワーカー用
        private typBgKickInfo m_BgKick;                 // 起動時専用
        private typKjnDate m_KjnDate;                   // 補助カレンダー
        private typKanrenExist m_KanrenExist;
        /// <summary>
        /// ErrCheck_PrdDoujiHtu_1 fills this from the selected supplier and from the FK01 settings.
        /// </summary>
        private FK08.gtypFK08SirTnkArg m_FK08SirTnkArg;

        /// <summary>
        /// Both lists are created inline and never replaced here; CalcNyuukaSurByHMeiSeq clears and
        /// refills m_NyuukaByHMeiSeq.
        /// </summary>
        private List<CLS_D21_Htu.gtypHtuBd> m_TaxLineOldData = new List<CLS_D21_Htu.gtypHtuBd>();
        private List<typNyuukaByHMeiSeq> m_NyuukaByHMeiSeq = new List<typNyuukaByHMeiSeq>();
        private typZaikoChecked[] m_ZaikoChecked;
        private string m_sHinSyuCd_Zei = "";

        private bool m_bAutoUnload = false;             // 登録後に画面を閉じる
        private bool m_bAutoDenpyoBox = false;
        private bool m_bCopyAddExMode = false;
        private bool m_bLetSokudenChu = false;
        private bool m_WRFileChangeFl = false;
        private bool m_WRFileClearFl = false;
    }
}
