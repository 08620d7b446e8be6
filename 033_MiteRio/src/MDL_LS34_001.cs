// Part 033 (LS34 未払金元帳): the program's condition module, written from its callers in
// FRM_LS34_001 (ReadIni/WriteIni store these settings per form in the program's ini file).
namespace MiteRio
{
    internal static class MDL_LS34_001
    {
        // 伝票計 (ini key DenKei; a missing key means Both)
        internal enum DenpyoKei
        {
            Meisai,     // 明細ごとに残高
            Denpyo,     // 伝票計のみ
            Both        // 両方
        }

        // 残高自社出力区分 (ini key Jisya)
        internal enum JisyaSyuturyoku
        {
            Ari,
            Nasi,
            Nomi
        }

        // 備考欄に上げる項目 (ini key Bikou)
        internal enum Bikou_Up_Hyo
        {
            Cyokusosaki     // 直送先
        }

        // 帳票出力条件
        internal struct Joken
        {
            public FKDef.genmZeiSansyutu ZeiSyutuHou;   // 税出力方法
            public bool Jogai_Hassei0;                  // 発生合計が０のもの
            public bool Jogai_StartZan0;                // 開始残高が０のもの
            public bool Jogai_EndZan0;                  // 最終残高が０のもの
            public bool Jogai_All0;                     // 全部が０のもの
            public DenpyoKei DenKei;                    // 伝票計
            public JisyaSyuturyoku Jisya;               // 自社出力区分
            public Bikou_Up_Hyo Bikou_Up;               // 備考
            public bool chkSirsk_Out;                   // 仕入先出力 (残高を出さない)
        }
    }
}
