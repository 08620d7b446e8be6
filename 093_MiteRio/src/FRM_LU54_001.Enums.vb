' Declares two private integer enumerations for the form: enmCol, a sequence from 0 to 98 made of
' a Kijun block followed by eight Relay blocks, and enmSht, whose only member is Main.
Partial Public Class FRM_LU54_001
    Inherits FRM_COM01_001

#Region "Enum"
    ''' <summary>
    ''' No member has an explicit value, so each takes its position from 0, and inserting, removing
    ''' or reordering a member shifts every later value, including ListEnd.
    ''' </summary>
    Private Enum enmCol As Integer
        ''' <summary>
        ''' The Kijun block holds twelve members, valued 0 to 11.
        ''' </summary>
        KijunDataNo
        GoukeiFl
        KijunDenNo
        KijunDenLineNo
        KijunDenYmd
        NoukiYmd
        KijunTokSirRm
        KijunHinNm1
        KijunSunpou
        KijunLotNo
        KijunZanSur
        KijunSur
        ''' <summary>
        ''' The Relay blocks repeat one field pattern under different suffixes. _Jyu and _Htu have
        ''' ten members each, and the other six add a LotNo member to reach eleven.
        ''' </summary>
        RelayDataNo_Jyu
        RelayDenNo_Jyu
        RelayDenLineNo_Jyu
        RelayDenYmd_Jyu
        RelayDenTokSir_Jyu
        RelayDenHinNm1_Jyu
        RelaySunpou_Jyu
        RelayDenSur_Jyu
        RelayDenTanka_Jyu
        RelayDenKin_Jyu
        ''' <summary>
        ''' This block starts at 22 and ends at 32, since RelayLotNo_Uri adds its eleventh member.
        ''' </summary>
        RelayDataNo_Uri
        RelayDenNo_Uri
        RelayDenLineNo_Uri
        RelayDenYmd_Uri
        RelayDenTokSir_Uri
        RelayDenHinNm1_Uri
        RelaySunpou_Uri
        RelayLotNo_Uri
        RelayDenSur_Uri
        RelayDenTanka_Uri
        RelayDenKin_Uri
        RelayDataNo_Htu
        RelayDenNo_Htu
        RelayDenLineNo_Htu
        RelayDenYmd_Htu
        RelayDenTokSir_Htu
        RelayDenHinNm1_Htu
        RelaySunpou_Htu
        RelayDenSur_Htu
        RelayDenTanka_Htu
        RelayDenKin_Htu
        RelayDataNo_Sir
        RelayDenNo_Sir
        RelayDenLineNo_Sir
        RelayDenYmd_Sir
        RelayDenTokSir_Sir
        RelayDenHinNm1_Sir
        RelaySunpou_Sir
        RelayLotNo_Sir
        RelayDenSur_Sir
        RelayDenTanka_Sir
        RelayDenKin_Sir
        RelayDataNo_Syukko
        RelayDenNo_Syukko
        RelayDenLineNo_Syukko
        RelayDenYmd_Syukko
        RelayDenTokSir_Syukko
        RelayDenHinNm1_Syukko
        RelaySunpou_Syukko
        RelayLotNo_Syukko
        RelayDenSur_Syukko
        RelayDenTanka_Syukko
        RelayDenKin_Syukko
        RelayDataNo_Prd
        RelayDenNo_Prd
        RelayDenLineNo_Prd
        RelayDenYmd_Prd
        RelayDenTokSir_Prd
        RelayDenHinNm1_Prd
        RelaySunpou_Prd
        RelayLotNo_Prd
        RelayDenSur_Prd
        RelayDenTanka_Prd
        RelayDenKin_Prd
        RelayDataNo_Cut
        RelayDenNo_Cut
        RelayDenLineNo_Cut
        RelayDenYmd_Cut
        RelayDenTokSir_Cut
        RelayDenHinNm1_Cut
        RelaySunpou_Cut
        RelayLotNo_Cut
        RelayDenSur_Cut
        RelayDenTanka_Cut
        RelayDenKin_Cut
        RelayDataNo_Kakou
        RelayDenNo_Kakou
        RelayDenLineNo_Kakou
        RelayDenYmd_Kakou
        RelayDenTokSir_Kakou
        RelayDenHinNm1_Kakou
        RelaySunpou_Kakou
        RelayLotNo_Kakou
        RelayDenSur_Kakou
        RelayDenTanka_Kakou
        RelayDenKin_Kakou
        ''' <summary>
        ''' ListEnd is 98, the count of members before it: 12 + 10 + 11 + 10 + 11 × 5.
        ''' </summary>
        ListEnd
    End Enum
    ''' <summary>
    ''' Main, the only member, has value 0.
    ''' </summary>
    Private Enum enmSht As Integer
        Main
    End Enum
#End Region

End Class
