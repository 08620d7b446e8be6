' Declares the integer field positions and small record structures that the form's partial class
' shares. The enum numbers fields from 0 upward. It has three parallel blocks prefixed Z_, K_ and
' N_, each repeating warehouse, dimension, quantity, price and amount fields, plus two members
' that give counts. The structures bundle permission flags, numbering settings, a
' warehouse/item/dimension key and a lot key.
Partial Class FRM_D61_001
    Inherits FRM_COM01_001

    Private Enum fldId As Integer
        DelChk = 0
        LOT_NO = 1
        LOT_RENBAN = 2
        HIN_CD = 3
        HIN_NM1 = 4
        Z_SOUKO_CD = 5
        Z_SOUKO_RM = 6
        Z_SUNPOU_1 = 7
        Z_SUNPOU_2 = 8
        Z_SUNPOU_3 = 9
        Z_SUNPOU_4 = 10
        Z_TANI_JUR = 11
        ''' <summary>
        ''' K_KOUSEI_INSU sits inside the Z_ block, so that block spans positions 5–17 (13 fields),
        ''' while the K_ block (18–29) and the N_ block (30–41) each span 12.
        ''' </summary>
        K_KOUSEI_INSU = 12
        Z_INSU = 13
        Z_JUR = 14
        Z_G_TANKA_KBN = 15
        Z_TANKA = 16
        Z_KIN = 17
        K_SOUKO_CD = 18
        K_SOUKO_RM = 19
        K_SUNPOU_1 = 20
        K_SUNPOU_2 = 21
        K_SUNPOU_3 = 22
        K_SUNPOU_4 = 23
        K_TANI_JUR = 24
        K_INSU = 25
        K_JUR = 26
        K_G_TANKA_KBN = 27
        K_TANKA = 28
        K_KIN = 29
        N_SOUKO_CD = 30
        N_SOUKO_RM = 31
        N_SUNPOU_1 = 32
        N_SUNPOU_2 = 33
        N_SUNPOU_3 = 34
        N_SUNPOU_4 = 35
        N_TANI_JUR = 36
        N_INSU = 37
        N_JUR = 38
        N_G_TANKA_KBN = 39
        N_TANKA = 40
        N_KIN = 41
        KIKAKU = 42
        BIKOU = 43
        SIRSK_RM = 44
        TANI_NM = 45
        HIN_SYU_RM = 46
        CHECK_MK = 47
        ''' <summary>
        ''' Count_Dsp is 48, one past CHECK_MK at 47, so it equals the number of positions 0–47.
        ''' MEI_SEQ shares the same value, which Visual Basic allows for enum members.
        ''' </summary>
        Count_Dsp = 48
        MEI_SEQ = 48
        HIN_SYU_CD = 49
        HIN_SYU_BNR = 50
        SIRSK_CD = 51
        Hin_JIGYOU_CD = 52
        Hin_ZAIKO_YOUHI = 53
        Hin_GENKA_HOU = 54
        Hin_SUR_KANRI_KBN = 55
        Hin_KNG_HSU_FL = 56
        Hin_YOTEI_SUR_YOUHI = 57
        Hin_YOTEI_SUR = 58
        SurGenTnk_Standard = 59
        JurGenTnk_Standard = 60
        SurZaikoTnk = 61
        JurZaikoTnk = 62
        Hin_LOT_FL = 63
        Hin_JUR_HSU_FL = 64
        Hin_KOUSYU_CD = 65
        Hin_KEIJOU_CD = 66
        Kou_HIJYU = 67
        Hyo_METUKE = 68
        Kei_JUR_KEI_FL = 69
        ''' <summary>
        ''' Count_All is 70, one past Kei_JUR_KEI_FL at 69, so it equals the total number of
        ''' positions 0–69.
        ''' </summary>
        Count_All = 70
    End Enum

    Private Structure typKengen
        Public Syokai As Boolean
        Public Add As Boolean
        Public Edit As Boolean
        Public Delete As Boolean
    End Structure

    Private Structure typSaiban
        Public DATA_NO As Integer
        Public SAIBANHOU As FKDef.genmSaibanHou
        Public DEN_NO As Integer
        Public MIN_NO As Integer
        Public MAX_NO As Integer
    End Structure

    Private Structure typZaikoChecked
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public HIN_CD As String
        Public SUNPOU_1 As Decimal
        Public SUNPOU_2 As Decimal
        Public SUNPOU_3 As Decimal
        Public SUNPOU_4 As Decimal
    End Structure

    Private Structure typZaikoChecked_Lot
        Public LOT_NO As String
        Public LOT_RENBAN As Integer
    End Structure

End Class
