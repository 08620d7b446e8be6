using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D16_001 : FRM_COM01_001
    {
        enum fldId
        {
            KESI_KBN = 0,
            YOBIDASI_BTN = 1,
            DEN_KIN = 2,
            KON_KESI_KIN = 3,
            KESI_RUI = 4,
            SIME_YMD = 5,
            DEN_YMD = 6,
            DEN_NO = 7,
            JYU_NO = 8,
            TOKSK_RM = 9,
            TAN_RM = 10,
            Count_Dsp = 11,
            Dummy = fldId.Count_Dsp,
            Count_All = 12
        }


        private struct typKengen
        {
            public bool Use;
            public bool Excute;
        }
    }
}
