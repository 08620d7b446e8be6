// Part 033 (LS34 未払金元帳): the main form's members that FRM_LS34_001.cs uses and the first commit
// lacks: grid style names and columns, the subtotal structure KeiStruct with the voucher and supplier
// totals, the ruled-line helper SpdWriteKeisen, and the start/close handlers that read and write the
// form's settings (ReadIni/WriteIni).
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.Model;

namespace MiteRio
{
    public partial class FRM_LS34_001
    {
        private const string C_STYLENAME_TEXT = "styText";                  // 文字
        private const string C_STYLENAME_TEXT_RIGHT = "styTextRight";       // 文字(右寄せ)
        private const string C_STYLENAME_TEXT_CENTER = "styTextCenter";     // 文字(中央)
        private const string C_STYLENAME_SUR = "stySur";                    // 数量
        private const string C_STYLENAME_TANKA = "styTanka";                // 単価
        private const string C_STYLENAME_CURRENCY = "styCurrency";          // 金額

        private const int C_SPD_COLS = 14;                                  // 列数
        private const int C_DSN_COLS_KESINASI_ZANNASI = 12;                 // 消込無・残無(○)

        // 計行の値 (伝票計 m_denKei / 仕入先計 m_sirKei)
        internal struct KeiStruct
        {
            public FKDef.genmTaxProcFl TaxProcFl;   // 税処理
            public string DataType;                 // 1=仕入 3=支払
            public string DenNo;                    // 伝票番号
            public string KeiNm;                    // 計の名称
            public string KesiYmd;                  // 消込日
            public bool ExistOtherKesiYmd;          // 他の消込日あり
            public decimal SirZei;                  // 仕入税
            public decimal SirZeiOff;               // 税抜金額
            public decimal SirZeikomi;              // 税込金額
            public decimal MiKesiKin;               // 未消込額
            public decimal KaiShaKin;               // 支払額(符号逆)
            public decimal MaeFuriShaKin;           // 前振支払額
            public decimal MihaStartZan;            // 開始残高
            public decimal DataNo;                  // データNo
            public int LineSu;                      // 伝票内の行数
            public int Genkake_Fl;                  // 1=掛
        }

        private KeiStruct m_denKei;
        private KeiStruct m_sirKei;

        public FRM_LS34_001()
        {
            InitializeComponent();
            this.Load += FRM_LS34_001_Load;
            this.FormClosing += FRM_LS34_001_FormClosing;
        }

        private void FRM_LS34_001_Load(object sender, EventArgs e)
        {
            string activeMsg = "";
            FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref activeMsg);   // メニューに画面を知らせる
            string strMsg = "";

            MDL_LS34_Main.m_Joken.ZeiSyutuHou = FK01.gunyZEI_SANSYUTU;
            if (InitSpread(ref strMsg) < 0 | ReadIni() < 0)
            {
                if (strMsg != "")
                    MessageBox.Show(strMsg, "未払金元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                DialogResult = DialogResult.Abort;
                return;
            }
            cboZeiSyutuHou.SelectedIndex = Math.Max(Math.Min((int)MDL_LS34_Main.m_Joken.ZeiSyutuHou, cboZeiSyutuHou.Items.Count - 1), 0);
        }

        private void FRM_LS34_001_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (DialogResult != DialogResult.Abort)
                WriteIni();
        }

        /// <summary>スプレッドの列数と名前付きスタイルを設定する。</summary>
        internal int InitSpread(ref string PO_ErrMsg)
        {
            spdMain.ActiveSheet.RowCount = 0;
            spdMain.ActiveSheet.ColumnCount = C_SPD_COLS;
            if (SpdComm.AddNamedStyle_Text(ref spdMain, C_STYLENAME_TEXT, ref PO_ErrMsg) != 0) return -255;
            if (SpdComm.AddNamedStyle_Text(ref spdMain, C_STYLENAME_TEXT_RIGHT, ref PO_ErrMsg, 255, true, CellHorizontalAlignment.Right) != 0) return -255;
            if (SpdComm.AddNamedStyle_Text(ref spdMain, C_STYLENAME_TEXT_CENTER, ref PO_ErrMsg, 255, true, CellHorizontalAlignment.Center) != 0) return -255;
            if (SpdComm.AddNamedStyle_Currency(ref spdMain, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -999999999, 999999999, true, ref PO_ErrMsg) != 0) return -255;
            if (SpdComm.AddNamedStyle_Currency(ref spdMain, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, true, ref PO_ErrMsg) != 0) return -255;
            if (SpdComm.AddNamedStyle_Currency(ref spdMain, C_STYLENAME_CURRENCY, 0, -99999999999, 99999999999, true, ref PO_ErrMsg) != 0) return -255;
            return 0;
        }

        /// <summary>指定範囲に罫線を引く。</summary>
        /// <returns>0=正常終了、-255=例外エラー</returns>
        private int SpdWriteKeisen(bool PI_Kei, int PI_TopRow, int PI_LeftCol, int PI_RowCount, int PI_ColCount, bool PI_LineTop, bool PI_LineLeft, bool PI_LineRight, bool PI_LineBottom)
        {
            string strMsg = "";
            int functionReturnValue = -255;

            try
            {
                SheetView objSheet = spdMain.ActiveSheet;
                var objCell = new CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount);
                FarPoint.Win.ComplexBorderSide top = PI_LineTop ? new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine) : null;
                FarPoint.Win.ComplexBorderSide left = PI_LineLeft ? new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine) : null;
                FarPoint.Win.ComplexBorderSide right = PI_LineRight ? new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine) : null;
                FarPoint.Win.ComplexBorderSide bottom = PI_LineBottom ? new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine) : null;

                // 外枠罫線
                objSheet.SetOutlineBorder(objCell, new FarPoint.Win.ComplexBorder(left, top, right, bottom));

                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var st = new StackTrace(new StackFrame(0));
                strMsg = ex.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (strMsg != "")
                    MessageBox.Show(strMsg, "未払金元帳", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }

            return functionReturnValue;
        }
    }
}
