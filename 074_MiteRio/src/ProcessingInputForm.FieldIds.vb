' ProcessingInputForm.FieldIds.vb: the form's own pieces that the other partial files use and no file holds
' (written from the callers): the sign enum genmFugouMode of the slip-kind master (SUR_FUGO /
' TANKA_FUGO / KNG_FUGO: 1 = plus, -1 = minus, 0 = none), the grid field names e_SpdFldNo that
' ProcessingInputForm.SpreadEvents.vb uses (each points at the FieldId column it stands for), and
' SetZaiField_to_ZaiInfoList, which shows the material lines of m_ZaiInfoLst in the five
' txtZai_* rows with the material totals, and the handler of the grid menu item mnuZaiko (倉庫別在庫一覧).
Imports GrapeCity.Win.Editors

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    ''' <summary>伝区設定マスタの符号(数量・単価・金額)</summary>
    Private Enum genmFugouMode
        ''' <summary>
        ''' Each member equals the sign code it names, so casting a stored code of -1, 0 or 1 gives
        ''' the member directly.
        ''' </summary>
        Minus = -1
        Zero = 0
        Plus = 1
    End Enum

    ''' <summary>ProcessingInputForm.SpreadEvents.vb の明細項目名 → 同じ列の FieldId</summary>
    Private Enum e_SpdFldNo
        '数値エディタで何もしない項目
        SUNPOU_1 = FieldId.SUNPOU_1
        SUNPOU_2 = FieldId.SUNPOU_2
        SUNPOU_4 = FieldId.SUNPOU_4
        TANI_JUR = FieldId.TANI_JUR
        KOUSA_1_P = FieldId.KOUSA_1_P
        GENTANKA = FieldId.GENTANKA
        KOUSA_1_N = FieldId.KOUSA_1_N
        GENKA = FieldId.GENKA
        '符号付き項目(削除・＋キーで強制符号を外す)
        INSU = FieldId.INSU
        JUR = FieldId.JUR
        KOUSA_2_P = FieldId.KOUSA_2_P
        KOUSA_2_N = FieldId.KOUSA_2_N
        '伝区・先頭入力項目
        DENKU_CD = FieldId.DENKU_CD
        DENKU_RM = FieldId.DENKU_RM
        '行挿入時に上の行から引き継ぐ G№
        GNO = FieldId.GNO
        '行複写時に元の行から引き継がない項目(明細連番・受注紐付け・ロット使用数)
        MEI_SEQ = FieldId.MEI_SEQ
        ''' <summary>
        ''' Members take the FieldId values of their columns, so a cast in either direction names
        ''' the same column; a new member needs a matching FieldId.
        ''' </summary>
        JYU_NO = FieldId.JYU_NO
        JLINE_NO = FieldId.JLINE_NO
        JDATA_NO = FieldId.JDATA_NO
        JMEI_SEQ = FieldId.JMEI_SEQ
        LotCutCnt = FieldId.LotCutCnt
        LotUriCnt = FieldId.LotUriCnt
        LotPrdCnt = FieldId.LotPrdCnt
    End Enum

    ''' <summary>
    ''' 明細の右クリックメニュー「倉庫別在庫一覧」: 倉庫セルの F1 と同じく、カレント行の在庫一覧を表示する
    ''' </summary>
    Private Sub mnuZaiko_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuZaiko.Click
        ' Rounds m_curRow down to the first spread row of its record, since each record spans
        ' DanSuu rows: with m_curRow 7 and DanSuu 3, 7 Mod 3 is 1, giving row 6.
        Dim lCurRow As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
        Dim bEditable As Boolean
        ' The SOUKO_CD cell is found by adding its Dan offset to the record's first row and using
        ' its column Retu; whether that cell is editable is passed to ShowZaikoItiran.
        With m_SpdInfo.Fld(FieldId.SOUKO_CD)
            bEditable = SpdComm.GetCellState_Editable(spd1_Main, lCurRow + .Dan, .Retu)
        End With
        ' Any result other than C_OK only shows the message; nothing on the screen is changed
        ' back.
        If ShowZaikoItiran(lCurRow, bEditable) <> Com01Def.C_OK Then
            MessageBox.Show("在庫一覧画面の表示に失敗しました", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' 材料情報(m_ZaiInfoLst)を画面の材料入力欄(txtZai_*)に反映する
    ''' </summary>
    ''' <param name="PI_Idx">反映する材料行(0〜4)、-1で全行</param>
    Private Sub SetZaiField_to_ZaiInfoList(ByVal PI_Idx As Integer)
        ' Each array maps the five material rows to their controls by index 0 to 4. The Kikaku
        ' rows 2, 3 and 5 use differently named controls, so a new row needs an entry in every
        ' array.
        Dim Gno() As Ctl_GcColorNum = {txtZai_Gno_1, txtZai_Gno_2, txtZai_Gno_3, txtZai_Gno_4, txtZai_Gno_5}
        Dim LineNo() As Ctl_GcColorText = {txtZai_LineNo_1, txtZai_LineNo_2, txtZai_LineNo_3, txtZai_LineNo_4, txtZai_LineNo_5}
        Dim LotNo() As Ctl_GcColorText = {txtZai_LotNo_1, txtZai_LotNo_2, txtZai_LotNo_3, txtZai_LotNo_4, txtZai_LotNo_5}
        Dim LotRenban() As Ctl_GcColorText = {txtZai_LotRenban_1, txtZai_LotRenban_2, txtZai_LotRenban_3, txtZai_LotRenban_4, txtZai_LotRenban_5}
        Dim HinCd() As Ctl_GcColorText = {txtZai_HinCd_1, txtZai_HinCd_2, txtZai_HinCd_3, txtZai_HinCd_4, txtZai_HinCd_5}
        Dim HinNm() As Ctl_GcColorText = {txtZai_HinNm_1, txtZai_HinNm_2, txtZai_HinNm_3, txtZai_HinNm_4, txtZai_HinNm_5}
        Dim Kikaku() As Ctl_GcColorText = {txtZai_Kikaku_1, SpecificationSecond, SpecificationThird, txtZai_Kikaku_4, SpecificationBox}
        Dim Sunpou1() As Ctl_GcColorNum = {txtZai_Sunpou1_1, txtZai_Sunpou1_2, txtZai_Sunpou1_3, txtZai_Sunpou1_4, txtZai_Sunpou1_5}
        Dim Sunpou2() As Ctl_GcColorNum = {txtZai_Sunpou2_1, txtZai_Sunpou2_2, txtZai_Sunpou2_3, txtZai_Sunpou2_4, txtZai_Sunpou2_5}
        Dim Sunpou4() As Ctl_GcColorNum = {txtZai_Sunpou4_1, txtZai_Sunpou4_2, txtZai_Sunpou4_3, txtZai_Sunpou4_4, txtZai_Sunpou4_5}
        Dim Insu() As Ctl_GcColorNum = {txtZai_Insu_1, txtZai_Insu_2, txtZai_Insu_3, txtZai_Insu_4, txtZai_Insu_5}
        Dim Jur() As Ctl_GcColorNum = {txtZai_Jur_1, txtZai_Jur_2, txtZai_Jur_3, txtZai_Jur_4, txtZai_Jur_5}
        Dim GtankaKbn() As Ctl_GcColorText = {txtZai_GtankaKbn_1, txtZai_GtankaKbn_2, txtZai_GtankaKbn_3, txtZai_GtankaKbn_4, txtZai_GtankaKbn_5}
        Dim Gentanka() As Ctl_GcColorNum = {txtZai_Gentanka_1, txtZai_Gentanka_2, txtZai_Gentanka_3, txtZai_Gentanka_4, txtZai_Gentanka_5}
        Dim Genka() As Ctl_GcColorNum = {txtZai_Genka_1, txtZai_Genka_2, txtZai_Genka_3, txtZai_Genka_4, txtZai_Genka_5}
        Dim Bikou() As Ctl_GcColorText = {txtZai_Bikou_1, txtZai_Bikou_2, txtZai_Bikou_3, txtZai_Bikou_4, txtZai_Bikou_5}
        Dim SoukoCd() As Ctl_GcColorText = {txtZai_SoukoCd_1, txtZai_SoukoCd_2, txtZai_SoukoCd_3, txtZai_SoukoCd_4, txtZai_SoukoCd_5}
        Dim SoukoRm() As Ctl_GcColorText = {txtZai_SoukoRm_1, txtZai_SoukoRm_2, txtZai_SoukoRm_3, txtZai_SoukoRm_4, txtZai_SoukoRm_5}

        ' Math.Min caps the loop at five, so entries past the fifth are never shown. With PI_Idx
        ' -1 every shown row is refreshed, otherwise only that index; an index of 5 or more
        ' refreshes no row.
        For i As Integer = 0 To Math.Min(m_ZaiInfoLst.Count, 5) - 1
            If PI_Idx >= 0 AndAlso i <> PI_Idx Then Continue For
            With m_ZaiInfoLst(i)
                Gno(i).Value = .GROUP_NO
                LineNo(i).Text = CStr(.LINE_NO)
                LotNo(i).Text = .LOT_NO
                ' A LOT_RENBAN of 0 shows as blank, which is the case for stock lines after
                ' MeisaiInfoAndZairyoInfoClear_ForCopyAdd zeroes it.
                LotRenban(i).Text = If(.LOT_RENBAN = 0, "", CStr(.LOT_RENBAN))
                HinCd(i).Text = .HIN_CD
                HinNm(i).Text = .HIN_NM1
                Kikaku(i).Text = .KIKAKU
                Sunpou1(i).Value = .SUNPOU_1
                Sunpou2(i).Value = .SUNPOU_2
                Sunpou4(i).Value = .SUNPOU_4
                Insu(i).Value = .INSU
                Jur(i).Value = .JUR
                ' An empty or Nothing G_TANKA_KBN is shown as P.
                GtankaKbn(i).Text = If(String.IsNullOrEmpty(.G_TANKA_KBN), "P", .G_TANKA_KBN)
                Gentanka(i).Value = .GENTANKA
                Genka(i).Value = .GENKA
                Bikou(i).Text = .BIKOU
                SoukoCd(i).Text = .SOUKO_CD
                SoukoRm(i).Text = .SOUKO_RM
                ' 画面反映は入力ではないので変更フラグを落とす
                HinCd(i).Modified = False
                LotNo(i).Modified = False
            End With
        Next

        ' 材料の員数計・重量計
        Dim TotalInsu As Decimal = 0, TotalJur As Decimal = 0
        ' The totals add every entry of m_ZaiInfoLst, including any past the fifth that are not
        ' shown, and are recomputed whatever PI_Idx is.
        For Each zai As CLS_D65_Mac.gtypMacZai In m_ZaiInfoLst
            TotalInsu += zai.INSU
            TotalJur += zai.JUR
        Next
        ' The count total uses the quantity display format and the weight total the weight format,
        ' matching the other total labels.
        SetNumericLabelText(lblTotal_ZaiInsu, TotalInsu, FK01.gstrFmtSurSyosuDisp)
        SetNumericLabelText(lblTotal_ZaiJur, TotalJur, FK01.gstrFmtJurSyosuDisp)
    End Sub
End Class
