using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        // Methods
        private int DispSetting_By_Unyou(ref string PO_ErrMsg)
        {
            int functionReturnValue = -255;

            try
            {
                PO_ErrMsg = "";

                if (FK01.gunyUSE_SUNPOU_3 == 0)
                {
                    {
                        ref var withBlock = ref this.m_SpdInfo.Fld[14];
                        withBlock.IsYuko = false;
                        withBlock.IsDisp = false;
                        withBlock.IsSkip = true;
                        this.spd1_Main.ColumnHeader.Cells[withBlock.Dan, withBlock.Retu].Value = "";
                    }
                    {
                        ref var withBlock = ref this.m_SpdInfo.Fld[15];
                        withBlock.IsYuko = false;
                        withBlock.IsDisp = false;
                        withBlock.IsSkip = true;
                        this.spd1_Main.ColumnHeader.Cells[withBlock.Dan, withBlock.Retu].Value = "";
                    }
                    {
                        ref var withBlock = ref this.m_SpdInfo.Fld[16];
                        withBlock.IsYuko = false;
                        withBlock.IsDisp = false;
                        withBlock.IsSkip = true;
                        this.spd1_Main.ColumnHeader.Cells[withBlock.Dan, withBlock.Retu].Value = "";
                    }
                }


                functionReturnValue = 0;
                return functionReturnValue;
            }
            catch (System.Exception e)
            {
                ProjectData.SetProjectError(e);
                PO_ErrMsg = e.Message + "\r\n\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        private int DispSetting_By_DenpyoKinou(ref string PO_ErrMsg)
        {
            int functionReturnValue = -255;

            try
            {
                PO_ErrMsg = "";

                {
                    ref var withBlock = ref this.m_SpdInfo.Fld[7];
                    this.spd1_Main.ColumnHeader.Cells[withBlock.Dan, withBlock.Retu].Value = FK01.gstrKIKAKU_TITLE;
                }

                if (FK01.gunyUSE_SOUKO != FKDef.genmKyokaKbn.Ari)
                {
                    {
                        ref var withBlock = ref this.m_SpdInfo.Fld[23];
                        withBlock.IsYuko = false;
                        withBlock.IsDisp = false;
                        withBlock.IsSkip = true;
                        this.spd1_Main.ColumnHeader.Cells[withBlock.Dan, withBlock.Retu].Value = "";
                    }
                }

                // 件名
                if (FK01.gunyUSE_KENMEI != FKDef.genmKyokaKbn.Ari)
                {
                    this.lblKenmei_Title.Visible = false;
                    this.txtKenmei.Enabled = false;
                    this.txtKenmei.Visible = false;
                }

                // 御担当
                this.lblGotantou_Title.Visible = FK01.gkinoMIT_USE_GOTANTOU;
                this.txtGotantou.Enabled = FK01.gkinoMIT_USE_GOTANTOU;
                this.txtGotantou.Visible = FK01.gkinoMIT_USE_GOTANTOU;
                this.lblGotantou_Sama.Visible = FK01.gkinoMIT_USE_GOTANTOU;

                // 納入先
                this.lblNounyu_Title.Visible = FK01.gkinoMIT_USE_NOUNYUSAKI;
                this.txtNounyuCd.Enabled = FK01.gkinoMIT_USE_NOUNYUSAKI;
                this.txtNounyuCd.Visible = FK01.gkinoMIT_USE_NOUNYUSAKI;
                this.txtNounyuNm1.Enabled = FK01.gkinoMIT_USE_NOUNYUSAKI;
                this.txtNounyuNm1.Visible = FK01.gkinoMIT_USE_NOUNYUSAKI;
                this.txtNounyuNm2.Enabled = FK01.gkinoMIT_USE_NOUNYUSAKI;
                this.txtNounyuNm2.Visible = FK01.gkinoMIT_USE_NOUNYUSAKI;

                // 住所
                this.lblAdr_Title.Visible = FK01.gkinoMIT_USE_NOUNYUSAKIADR;
                this.txtPostNo.Enabled = FK01.gkinoMIT_USE_NOUNYUSAKIADR;
                this.txtPostNo.Visible = FK01.gkinoMIT_USE_NOUNYUSAKIADR;
                this.txtAdr1.Enabled = FK01.gkinoMIT_USE_NOUNYUSAKIADR;
                this.txtAdr1.Visible = FK01.gkinoMIT_USE_NOUNYUSAKIADR;
                this.txtAdr2.Enabled = FK01.gkinoMIT_USE_NOUNYUSAKIADR;
                this.txtAdr2.Visible = FK01.gkinoMIT_USE_NOUNYUSAKIADR;
                this.lblTelNo_Title.Visible = FK01.gkinoMIT_USE_NOUNYUSAKIADR;
                this.txtTelNo.Enabled = FK01.gkinoMIT_USE_NOUNYUSAKIADR;
                this.txtTelNo.Visible = FK01.gkinoMIT_USE_NOUNYUSAKIADR;

                // 地区
                this.lblTiku_Title.Visible = FK01.gkinoMIT_USE_TIKU;
                this.txtTikuCd.Enabled = FK01.gkinoMIT_USE_TIKU;
                this.txtTikuCd.Visible = FK01.gkinoMIT_USE_TIKU;
                this.lblTikuNm.Visible = FK01.gkinoMIT_USE_TIKU;


                this.lblTekiyou_Title.Visible = FK01.gkinoMIT_USE_TEKIYOU;
                this.txtTekiCd.Enabled = FK01.gkinoMIT_USE_TEKIYOU;
                this.txtTekiCd.Visible = FK01.gkinoMIT_USE_TEKIYOU;
                this.txtTekiNm1.Enabled = FK01.gkinoMIT_USE_TEKIYOU;
                this.txtTekiNm1.Visible = FK01.gkinoMIT_USE_TEKIYOU;
                this.txtTekiNm2.Enabled = FK01.gkinoMIT_USE_TEKIYOU;
                this.txtTekiNm2.Visible = FK01.gkinoMIT_USE_TEKIYOU;

                // メモ
                this.btnMemo.Enabled = FK01.gkinoMIT_USE_MEMO;
                this.btnMemo.Visible = FK01.gkinoMIT_USE_MEMO;
                this.lblMemo.Visible = FK01.gkinoMIT_USE_MEMO;

                // 粗利
                this.lblArariGak_Title.Visible = FK01.gkinoMIT_DISP_ARARI;
                this.lblArariGak.Visible = FK01.gkinoMIT_DISP_ARARI;
                this.lblArariRitu_Title.Visible = FK01.gkinoMIT_DISP_ARARI;
                this.lblArariRitu.Visible = FK01.gkinoMIT_DISP_ARARI;


                functionReturnValue = 0;
                return functionReturnValue;
            }
            catch (System.Exception e)
            {
                ProjectData.SetProjectError(e);
                PO_ErrMsg = e.Message + "\r\n\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }
    }
}
