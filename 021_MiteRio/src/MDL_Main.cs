// Part 021 (D71 入金入力): the program's common module MDL_Main, as the VB input programs hold it
// (064 MDL_Main): the copy settings that the copy-add mode of FRM_D71_001 reads (得意先 before / after).
namespace MiteRio
{
    public static class MDL_Main
    {
        public struct typCopySetting
        {
            public string Old_TOKSK_CD;
            public string New_TOKSK_CD;
            public string New_TOKSK_NM1;
            public string New_TOKSK_NM2;

            public void Initialize()
            {
                Old_TOKSK_CD = "";
                New_TOKSK_CD = "";
                New_TOKSK_NM1 = "";
                New_TOKSK_NM2 = "";
            }
        }

        public static typCopySetting g_CopySetting;
    }
}
