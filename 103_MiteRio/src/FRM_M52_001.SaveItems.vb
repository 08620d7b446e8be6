' Gathers item master edits from either the list grid or the single-record entry form, builds one
' gtypHin record per change, and hands the whole list to HinWriteList in one call. The m_curTaisyo
' value picks the source. In list mode, the tracking, delete and change columns decide each row's
' KousinSiji. Each record gets an operation-log entry before anything is written. The caller gets
' 0 only when HinWriteList succeeds. Otherwise it gets -255, and any error text is shown in a
' message box from the Finally block.
Option Explicit On
Option Strict On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

#Region " メニュー処理 "

    ''' <summary>
    ''' Returns the value of mode, which becomes 0 only after HinWriteList returns a non-negative
    ''' result. A failed write, an exception while reading the grid or form, or a conversion error
    ''' all leave it at -255. The grid or form must already hold the data to save, and m_curTaisyo
    ''' must name the active source before this is called.
    ''' </summary>
    Private Function KousinHin() As Integer
        ' Shared by two error paths. HinWriteList receives it along with the records, and the
        ' Catch block fills it from the exception. Finally shows it once if either path left text
        ' in it.
        Dim errMsg As String = ""
        Dim intCnt As Int32
        ' Holds one record per grid row that has an instruction, or exactly one record in form
        ' mode. It is passed to HinWriteList as a whole after collection ends.
        Dim listHin As New List(Of CLS_M52_Hin.gtypHin)
        ' The same variable is refilled for every grid row. Initialize(False) at the top of each
        ' pass starts the row from the state Initialize sets, instead of carrying over the
        ' previous row's fields.
        Dim typ As New CLS_M52_Hin.gtypHin
        ' -255 is the failure result. It is replaced only by the explicit success assignment after
        ' the write.
        Dim mode As Integer = -255

        Try

            ' A value of m_curTaisyo matching neither case adds nothing. HinWriteList is then
            ' still called, with an empty list.
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    Dim shtView As FarPoint.Win.Spread.SheetView = Me.spdMaster.ActiveSheet
                    ' With RowCount = 5, rows 0 to 3 are read, and row 4, the trailing blank entry
                    ' row, is excluded. With RowCount of 0 or 1 the loop body never runs.
                    For intCnt = 0 To (shtView.RowCount - 2) '一覧の最終行は空行なので-2
                        typ.Initialize(False)
                        ' Empty text in the tracking column marks a row added in the grid that has
                        ' no stored record yet. Non-empty text marks an existing record.
                        If shtView.Cells(intCnt, m_trkCol).Text = "" Then
                            If CBool(shtView.Cells(intCnt, m_delCol).Value) = True Then
                                '行追加後に削除した場合、DBに登録されないため、処理をスキップ
                            Else
                                typ.KousinSiji = MstDef.defKousin.Add
                            End If
                        Else
                            ' For an existing row the delete flag is checked first, so a row both
                            ' edited and marked for deletion becomes Del and its edits are
                            ' ignored.
                            If CBool(shtView.Cells(intCnt, m_delCol).Value) = True Then
                                typ.KousinSiji = MstDef.defKousin.Del
                            Else
                                ' Only a change-column value of exactly 1 means Upd. An empty cell
                                ' converts to 0 through CInt, so an untouched existing row gets no
                                ' instruction.
                                If CInt(shtView.Cells(intCnt, m_chgCol).Value) = 1 Then
                                    typ.KousinSiji = MstDef.defKousin.Upd
                                End If
                            End If
                        End If


                        ' A row left with KousinSiji of 0 is neither logged nor added to the list.
                        ' The key on the next line is taken from column 4 with every half-width
                        ' space removed, so "A 01" is sent as "A01".
                        If typ.KousinSiji <> 0 Then
                            '処理対象の行のみ再度読み込む
                            typ.CD = shtView.Cells(intCnt, 4).Text.Replace(" ", "")

                            ' Del records carry only the code. The full set of fields is read from
                            ' fixed column positions only for Add and Upd, so moving or inserting
                            ' grid columns changes which value lands in which field.
                            If typ.KousinSiji = MstDef.defKousin.Add Or typ.KousinSiji = MstDef.defKousin.Upd Then
                                typ.NM1 = shtView.Cells(intCnt, 5).Text
                                typ.NM2 = shtView.Cells(intCnt, 6).Text
                                ' The checkbox cell is turned into 1 or 0 before the enum cast. An
                                ' empty cell converts through CBool to False and gives 0.
                                typ.SUNPOU_INJI_FL = CType(IIf(CBool(shtView.Cells(intCnt, 7).Value), 1, 0), FKDef.genmSunpouInjiFl)
                                typ.KANSEIHIN_FL = CType(IIf(CBool(shtView.Cells(intCnt, 26).Value), 1, 0), FKDef.genmKanseihinFl)
                                typ.KM = shtView.Cells(intCnt, 8).Text
                                typ.RM = shtView.Cells(intCnt, 9).Text
                                typ.SUR_TANI_NM = shtView.Cells(intCnt, 10).Text
                                ' CDec of an empty cell gives 0. Text that is not a number raises
                                ' an exception, which ends collection, goes to the Catch, and
                                ' leaves the result at -255.
                                typ.SUNPOU_1 = CDec(shtView.Cells(intCnt, 11).Value)
                                typ.SUNPOU_2 = CDec(shtView.Cells(intCnt, 13).Value)
                                typ.SUNPOU_3 = CDec(shtView.Cells(intCnt, 15).Value)
                                typ.SUNPOU_4 = CDec(shtView.Cells(intCnt, 17).Value)
                                ' The lot flag is stored in the cell as an integer code and cast
                                ' straight to genmLotFl. Both this and the SIYO_KBN value at
                                ' column 131 become 0 when their cells are empty.
                                typ.LOT_FL = CType(CInt(shtView.Cells(intCnt, 30).Value), FKDef.genmLotFl)
                                typ.SUR_TANI_NM = shtView.Cells(intCnt, 10).Text
                                typ.SUR_TANI_NM = shtView.Cells(intCnt, 10).Text
                                typ.SUR_TANI_NM = shtView.Cells(intCnt, 10).Text
                                typ.SUR_TANI_NM = shtView.Cells(intCnt, 10).Text
                                typ.SIYO_KBN = CType(CInt(shtView.Cells(intCnt, 131).Value), FKDef.genmSiyoKbn)
                                typ.JIGYOU_CD = shtView.Cells(intCnt, 32).Text
                                typ.KOUSYU_CD = shtView.Cells(intCnt, 19).Text
                                typ.KEIJOU_CD = shtView.Cells(intCnt, 21).Text
                                typ.HYOMEN_CD = shtView.Cells(intCnt, 23).Text
                                typ.HIN_BNR_CD1 = shtView.Cells(intCnt, 34).Text
                                typ.HIN_BNR_CD2 = shtView.Cells(intCnt, 36).Text
                                typ.HIN_BNR_CD3 = shtView.Cells(intCnt, 38).Text
                                typ.HIN_BNR_CD4 = shtView.Cells(intCnt, 40).Text
                                typ.HIN_BNR_CD5 = shtView.Cells(intCnt, 42).Text
                                typ.HIN_BNR_CD6 = shtView.Cells(intCnt, 44).Text

                                ' The checkbox at column 93 becomes 1 or 0. The text fields that
                                ' follow are copied as displayed, without trimming.
                                typ.SYOKEIHI_FL = CInt(IIf(CBool(shtView.Cells(intCnt, 93).Value), 1, 0))
                                typ.BUGYO_KARI_KMK = shtView.Cells(intCnt, 94).Text
                                typ.DAIJIN_KARI_KMK = shtView.Cells(intCnt, 95).Text
                                typ.YAYOI_KARI_KMK = shtView.Cells(intCnt, 96).Text
                                typ.BUGYO_KARI_HJO_FL = CInt(IIf(CBool(shtView.Cells(intCnt, 97).Value), 1, 0))
                                typ.DAIJIN_KARI_HJO_FL = CInt(IIf(CBool(shtView.Cells(intCnt, 97).Value), 1, 0))
                                typ.YAYOI_KARI_HJO_FL = CInt(IIf(CBool(shtView.Cells(intCnt, 97).Value), 1, 0))
                                typ.BUGYO_KARI_HJO = shtView.Cells(intCnt, 98).Text
                                typ.DAIJIN_KARI_HJO = shtView.Cells(intCnt, 99).Text
                                typ.YAYOI_KARI_HJO = shtView.Cells(intCnt, 100).Text

                                typ.KAZEI_URICD = shtView.Cells(intCnt, 46).Text
                                typ.KAZEI_SIRCD = shtView.Cells(intCnt, 48).Text
                                typ.HIN_SYU_CD_HTU = shtView.Cells(intCnt, 50).Text
                                typ.HIN_SYU_CD_SIR = shtView.Cells(intCnt, 52).Text
                                typ.HIN_SYU_CD_JYU = shtView.Cells(intCnt, 54).Text
                                typ.HIN_SYU_CD_URI = shtView.Cells(intCnt, 56).Text
                                typ.HIN_SYU_CD_NSK = shtView.Cells(intCnt, 58).Text
                                typ.HIN_SYU_CD_PRD = shtView.Cells(intCnt, 60).Text
                                typ.HIN_KBN1 = shtView.Cells(intCnt, 62).Text
                                typ.HIN_KBN2 = shtView.Cells(intCnt, 63).Text
                                typ.HIN_KBN3 = shtView.Cells(intCnt, 64).Text
                                typ.HIN_KBN4 = shtView.Cells(intCnt, 65).Text
                                typ.HIN_KBN5 = shtView.Cells(intCnt, 66).Text
                                typ.TANI_JUR = CDec(shtView.Cells(intCnt, 27).Value)
                                typ.LEAD_TIME = CInt(shtView.Cells(intCnt, 92).Value)
                                typ.SUR_KANRI_KBN = CType(CInt(shtView.Cells(intCnt, 67).Value), FKDef.genmSurKanriKbn)
                                ' Only cell text exactly equal to the label "P:員数×単価" gives "P".
                                ' Any other text, including an empty cell, gives "K".
                                If CStr(shtView.Cells(intCnt, 70).Text) = "P:員数×単価" Then
                                    typ.TANKA_KBN = "P"
                                Else
                                    typ.TANKA_KBN = "K"
                                End If
                                ' Same rule as TANKA_KBN, applied to the cell in column 72.
                                If CStr(shtView.Cells(intCnt, 72).Text) = "P:員数×単価" Then
                                    typ.G_TANKA_KBN = "P"
                                Else
                                    typ.G_TANKA_KBN = "K"
                                End If
                                ' These cells are cast from their raw Value objects straight to
                                ' the enums. A cell value that cannot be converted raises an
                                ' exception and is reported through the Catch.
                                typ.JUR_HSU_FL = CType(shtView.Cells(intCnt, 28).Value, FKDef.genmJurHsuFl)
                                typ.KNG_HSU_FL = CType(shtView.Cells(intCnt, 73).Value, FKDef.genmKngHsuFl)
                                typ.KAKERITU_YOUHI = CType(shtView.Cells(intCnt, 77).Value, FKDef.genmKakerituYouhi)
                                typ.ZAIKO_YOUHI = CType(shtView.Cells(intCnt, 79).Value, FKDef.genmZaikoYouhi)
                                typ.TANA_HOU = CType(shtView.Cells(intCnt, 81).Value, FKDef.genmTanaHou)
                                typ.GENKA_HOU = CType(shtView.Cells(intCnt, 83).Value, FKDef.genmGenkaHou)
                                typ.YOTEI_SUR_YOUHI = CType(shtView.Cells(intCnt, 85).Value, FKDef.genmYoteiSurYouhi)
                                typ.YOTEI_SUR = CDec(shtView.Cells(intCnt, 87).Value)
                                typ.BIKOU = shtView.Cells(intCnt, 128).Text
                                typ.BIKOU2 = shtView.Cells(intCnt, 129).Text
                                typ.BIKOU3 = shtView.Cells(intCnt, 130).Text
                                typ.SUNPOU_1_TANI = shtView.Cells(intCnt, 12).Text
                                typ.SUNPOU_2_TANI = shtView.Cells(intCnt, 14).Text
                                typ.SUNPOU_3_TANI = shtView.Cells(intCnt, 16).Text
                                typ.SUNPOU_4_TANI = shtView.Cells(intCnt, 18).Text
                                typ.TOKSK_CD = shtView.Cells(intCnt, 88).Text
                                typ.SIRSK_CD = shtView.Cells(intCnt, 90).Text
                                typ.SUR_HGEN_TNK_NUKI = CDec(shtView.Cells(intCnt, 101).Value)
                                typ.JUR_HGEN_TNK_NUKI = CDec(shtView.Cells(intCnt, 102).Value)
                                typ.SUR_HURI_TNK_NUKI = CDec(shtView.Cells(intCnt, 103).Value)
                                typ.JUR_HURI_TNK_NUKI = CDec(shtView.Cells(intCnt, 104).Value)
                                typ.SUR_URI_TNK1_NUKI = CDec(shtView.Cells(intCnt, 105).Value)
                                typ.SUR_URI_TNK2_NUKI = CDec(shtView.Cells(intCnt, 106).Value)
                                typ.SUR_URI_TNK3_NUKI = CDec(shtView.Cells(intCnt, 107).Value)
                                typ.SUR_URI_TNK4_NUKI = CDec(shtView.Cells(intCnt, 108).Value)
                                typ.JUR_URI_TNK1_NUKI = CDec(shtView.Cells(intCnt, 109).Value)
                                typ.JUR_URI_TNK2_NUKI = CDec(shtView.Cells(intCnt, 110).Value)
                                typ.JUR_URI_TNK3_NUKI = CDec(shtView.Cells(intCnt, 111).Value)
                                typ.JUR_URI_TNK4_NUKI = CDec(shtView.Cells(intCnt, 112).Value)
                                ' Slashes are removed from the displayed date, so text in the form
                                ' "yyyy/mm/dd" is stored as "yyyymmdd".
                                typ.CHG_TNK_YMD = Replace(shtView.Cells(intCnt, 113).Text, "/", "")
                                typ.SUR_HURI_TNK_NUKI_BF = CDec(shtView.Cells(intCnt, 114).Value)
                                typ.JUR_HURI_TNK_NUKI_BF = CDec(shtView.Cells(intCnt, 115).Value)
                                typ.SUR_URI_TNK1_NUKI_BF = CDec(shtView.Cells(intCnt, 116).Value)
                                typ.SUR_URI_TNK2_NUKI_BF = CDec(shtView.Cells(intCnt, 117).Value)
                                typ.SUR_URI_TNK3_NUKI_BF = CDec(shtView.Cells(intCnt, 118).Value)
                                typ.SUR_URI_TNK4_NUKI_BF = CDec(shtView.Cells(intCnt, 119).Value)
                                typ.JUR_URI_TNK1_NUKI_BF = CDec(shtView.Cells(intCnt, 120).Value)
                                typ.JUR_URI_TNK2_NUKI_BF = CDec(shtView.Cells(intCnt, 121).Value)
                                typ.JUR_URI_TNK3_NUKI_BF = CDec(shtView.Cells(intCnt, 122).Value)
                                typ.JUR_URI_TNK4_NUKI_BF = CDec(shtView.Cells(intCnt, 123).Value)
                                typ.SUR_HSIR_TNK_NUKI = CDec(shtView.Cells(intCnt, 124).Value)
                                typ.JUR_HSIR_TNK_NUKI = CDec(shtView.Cells(intCnt, 125).Value)
                                typ.SUR_ZAI_TNK = CDec(shtView.Cells(intCnt, 126).Value)
                                typ.JUR_ZAI_TNK = CDec(shtView.Cells(intCnt, 127).Value)

                                ' The input user comes from the shared FK01.gstrInpMan, not from
                                ' the grid. Every record in one call therefore carries the same
                                ' user.
                                typ.INPMAN = FK01.gstrInpMan
                                ' The counter read from column 144 is passed along with the
                                ' record, so it must still hold the value the row was loaded with.
                                typ.CNTER = CInt(shtView.Cells(intCnt, 144).Value)

                            End If
                            ' The log entry is written as soon as each record is built, before
                            ' HinWriteList runs. Log lines therefore exist even when the later
                            ' write fails.
                            Select Case typ.KousinSiji
                                Case MstDef.defKousin.Del
                                    FK01.FK01_WriteOpeLog("登録", "削除, 事業所: " & cboItiranJigyou.Text & ", 商品コード: " & typ.CD)
                                Case MstDef.defKousin.Upd
                                    FK01.FK01_WriteOpeLog("登録", "更新, 事業所: " & cboItiranJigyou.Text & ", 商品コード: " & typ.CD)
                                Case MstDef.defKousin.Add
                                    FK01.FK01_WriteOpeLog("登録", "追加, 事業所: " & cboItiranJigyou.Text & ", 商品コード: " & typ.CD)
                            End Select
                            ' Rows that got Add, Upd or Del are appended in grid order.
                            listHin.Add(typ)
                        End If

                    Next
                    ' Only the local reference to the active sheet is cleared here; the grid
                    ' itself is left as it is.
                    shtView = Nothing

                ' Form mode always produces exactly one record, and never a Del.
                Case enmTaisyo.Kobetu
                    typ.Initialize(False)
                    ' Only the exact label text "新規" gives Add. Any other mode text gives Upd.
                    If lblMode.Text = "新規" Then
                        typ.KousinSiji = MstDef.defKousin.Add
                    Else
                        typ.KousinSiji = MstDef.defKousin.Upd
                    End If

                    ' The code is trimmed only at its ends. Inner spaces are kept, unlike in the
                    ' grid path, which removes every space.
                    typ.CD = txtCd.Text.Trim()
                    typ.NM1 = Trim(txtNm1.Text)
                    typ.NM2 = Trim(txtNm2.Text)
                    If chkSunpouInjiFL.Checked = True Then
                        typ.SUNPOU_INJI_FL = FKDef.genmSunpouInjiFl.InjiOn
                    Else
                        typ.SUNPOU_INJI_FL = FKDef.genmSunpouInjiFl.InjiOff
                    End If
                    If chkKanseihinFl.Checked = True Then
                        typ.KANSEIHIN_FL = FKDef.genmKanseihinFl.Kanseihin
                    Else
                        typ.KANSEIHIN_FL = FKDef.genmKanseihinFl.Normal
                    End If
                    typ.KM = Trim(txtKm.Text)
                    typ.RM = Trim(txtRm.Text)
                    ' Each .Value.Value unwraps the numeric box's value. If that unwrap throws,
                    ' the exception goes to the Catch and the method returns -255.
                    typ.SUNPOU_1 = txtSunpou1.Value.Value
                    typ.SUNPOU_2 = txtSunpou2.Value.Value
                    typ.SUNPOU_3 = txtSunpou3.Value.Value
                    typ.SUNPOU_4 = txtSunpou4.Value.Value
                    If radLotFl_Normal.Checked = True Then
                        typ.LOT_FL = FKDef.genmLotFl.Normal
                    Else
                        typ.LOT_FL = FKDef.genmLotFl.LOT
                    End If
                    typ.SUR_TANI_NM = Trim(cboSurTaniNm.Text)
                    ' Each combo box value is read from the selected item's Tag. With no
                    ' selection, SelectedItem is Nothing and reading Tag throws, so every combo
                    ' box read here needs a selection.
                    typ.JIGYOU_CD = CStr(cboJigyou.SelectedItem.Tag)
                    typ.KOUSYU_CD = txtKousyuCd.Text
                    typ.KEIJOU_CD = txtKeijouCd.Text
                    typ.HYOMEN_CD = txtHyoumenCd.Text
                    typ.HIN_BNR_CD1 = txtHinBnrCd1.Text
                    typ.HIN_BNR_CD2 = txtHinBnrCd2.Text
                    typ.HIN_BNR_CD3 = txtHinBnrCd3.Text
                    typ.HIN_BNR_CD4 = txtHinBnrCd4.Text
                    typ.HIN_BNR_CD5 = txtHinBnrCd5.Text
                    typ.HIN_BNR_CD6 = txtHinBnrCd6.Text

                    typ.KAZEI_URICD = CStr(cboKazeiUricd.SelectedItem.Tag)
                    typ.KAZEI_SIRCD = CStr(cboKazeiSircd.SelectedItem.Tag)
                    typ.HIN_SYU_CD_HTU = CStr(cboHinSyuCdHtu.SelectedItem.Tag)
                    typ.HIN_SYU_CD_SIR = CStr(cboHinSyuCdSir.SelectedItem.Tag)
                    typ.HIN_SYU_CD_JYU = CStr(cboHinSyuCdJyu.SelectedItem.Tag)
                    typ.HIN_SYU_CD_URI = CStr(cboHinSyuCdUri.SelectedItem.Tag)
                    typ.HIN_SYU_CD_NSK = CStr(cboHinSyuCdNsk.SelectedItem.Tag)
                    typ.HIN_SYU_CD_NSK = CStr(cboHinSyuCdNsk.SelectedItem.Tag)
                    typ.HIN_SYU_CD_PRD = CStr(cboHinSyuCdPrd.SelectedItem.Tag)
                    typ.HIN_SYU_CD_PRD = CStr(cboHinSyuCdPrd.SelectedItem.Tag)
                    typ.HIN_KBN1 = txtHinKbn1.Text
                    typ.HIN_KBN2 = txtHinKbn2.Text
                    typ.HIN_KBN3 = txtHinKbn3.Text
                    typ.HIN_KBN4 = txtHinKbn4.Text
                    typ.HIN_KBN5 = txtHinKbn5.Text
                    typ.TANI_JUR = txtTaniJur.Value.Value
                    ' Convert.ToInt32 rounds to the nearest integer, sending ties to the even
                    ' number, so 2.5 gives 2 and 3.5 gives 4.
                    typ.LEAD_TIME = Convert.ToInt32(txtLeadTime.Value.Value)
                    typ.SUR_KANRI_KBN = CType(cboSurKanriKbn.SelectedItem.Tag, FKDef.genmSurKanriKbn)
                    ' The first entry, at index 0, gives "P". Every other index, including -1 when
                    ' nothing is selected, gives "K". The same rule applies to cboGTankaKbn below.
                    If cboTankaKbn.SelectedIndex = 0 Then
                        typ.TANKA_KBN = "P"
                    Else
                        typ.TANKA_KBN = "K"
                    End If
                    If cboGTankaKbn.SelectedIndex = 0 Then
                        typ.G_TANKA_KBN = "P"
                    Else
                        typ.G_TANKA_KBN = "K"
                    End If
                    typ.KNG_HSU_FL = CType(cboKngHsuFl.SelectedItem.Tag, FKDef.genmKngHsuFl)
                    typ.JUR_HSU_FL = CType(cboJurHsuFl.SelectedItem.Tag, FKDef.genmJurHsuFl)
                    typ.KAKERITU_YOUHI = CType(cboKakerituYouhi.SelectedItem.Tag, FKDef.genmKakerituYouhi)
                    typ.ZAIKO_YOUHI = CType(cboZaikoYouhi.SelectedItem.Tag, FKDef.genmZaikoYouhi)
                    typ.TANA_HOU = CType(cboTanaHou.SelectedItem.Tag, FKDef.genmTanaHou)
                    typ.GENKA_HOU = CType(cboGenkaHou.SelectedItem.Tag, FKDef.genmGenkaHou)
                    typ.YOTEI_SUR_YOUHI = CType(cboYoteiSurYouhi.SelectedItem.Tag, FKDef.genmYoteiSurYouhi)
                    typ.YOTEI_SUR = txtYoteiSur.Value.Value
                    typ.BIKOU = txtBikou.Text
                    typ.BIKOU2 = txtBikou2.Text
                    typ.BIKOU3 = txtBikou3.Text
                    typ.SUNPOU_1_TANI = txtSunpou_1_Tani.Text
                    typ.SUNPOU_2_TANI = txtSunpou_2_Tani.Text
                    typ.SUNPOU_3_TANI = txtSunpou_3_Tani.Text
                    typ.SUNPOU_4_TANI = txtSunpou_4_Tani.Text
                    typ.TOKSK_CD = txtTokskCd.Text
                    typ.SIRSK_CD = txtSirskCd.Text

                    ' All three HJO flags below come from the one checkbox chkKariHjoFl, stored as
                    ' 1 or 0.
                    typ.SYOKEIHI_FL = CInt(IIf(chkSyokeihiFl.Checked = True, 1, 0))
                    typ.BUGYO_KARI_KMK = txtBugyoKariKmk.Text
                    typ.DAIJIN_KARI_KMK = txtDaijinKariKmk.Text
                    typ.YAYOI_KARI_KMK = txtYayoiKariKmk.Text
                    typ.BUGYO_KARI_HJO_FL = CInt(IIf(chkKariHjoFl.Checked = True, 1, 0))
                    typ.DAIJIN_KARI_HJO_FL = CInt(IIf(chkKariHjoFl.Checked = True, 1, 0))
                    typ.YAYOI_KARI_HJO_FL = CInt(IIf(chkKariHjoFl.Checked = True, 1, 0))
                    typ.BUGYO_KARI_HJO = txtBugyoKariHjo.Text
                    typ.DAIJIN_KARI_HJO = txtDaijinKariHjo.Text
                    typ.YAYOI_KARI_HJO = txtYayoiKariHjo.Text

                    typ.SUR_HGEN_TNK_NUKI = txtSurHgenTnkNuki.Value.Value
                    typ.JUR_HGEN_TNK_NUKI = txtJurHgenTnkNuki.Value.Value
                    typ.SUR_HURI_TNK_NUKI = txtSurHuriTnkNuki.Value.Value
                    typ.JUR_HURI_TNK_NUKI = txtJurHuriTnkNuki.Value.Value
                    ' Only trimmed here, so any slashes typed in the box stay in the stored text,
                    ' unlike the grid path.
                    typ.CHG_TNK_YMD = txtChgTnkYmd.Text.Trim()
                    typ.SUR_URI_TNK1_NUKI = txtSurUriTnk1_Nuki.Value.Value
                    typ.SUR_URI_TNK2_NUKI = txtSurUriTnk2_Nuki.Value.Value
                    typ.SUR_URI_TNK3_NUKI = txtSurUriTnk3_Nuki.Value.Value
                    typ.SUR_URI_TNK4_NUKI = txtSurUriTnk4_Nuki.Value.Value
                    typ.JUR_URI_TNK1_NUKI = txtJurUriTnk1_Nuki.Value.Value
                    typ.JUR_URI_TNK2_NUKI = txtJurUriTnk2_Nuki.Value.Value
                    typ.JUR_URI_TNK3_NUKI = txtJurUriTnk3_Nuki.Value.Value
                    typ.JUR_URI_TNK4_NUKI = txtJurUriTnk4_Nuki.Value.Value

                    typ.SUR_HURI_TNK_NUKI_BF = txtSurHuriTnkNuki_Bf.Value.Value
                    typ.JUR_HURI_TNK_NUKI_BF = txtJurHuriTnkNuki_Bf.Value.Value
                    typ.SUR_URI_TNK1_NUKI_BF = txtSurUriTnk1_Nuki_Bf.Value.Value
                    typ.SUR_URI_TNK2_NUKI_BF = txtSurUriTnk2_Nuki_Bf.Value.Value
                    typ.SUR_URI_TNK3_NUKI_BF = txtSurUriTnk3_Nuki_Bf.Value.Value
                    typ.SUR_URI_TNK4_NUKI_BF = txtSurUriTnk4_Nuki_Bf.Value.Value
                    typ.JUR_URI_TNK1_NUKI_BF = txtJurUriTnk1_Nuki_Bf.Value.Value
                    typ.JUR_URI_TNK2_NUKI_BF = txtJurUriTnk2_Nuki_Bf.Value.Value
                    typ.JUR_URI_TNK3_NUKI_BF = txtJurUriTnk3_Nuki_Bf.Value.Value
                    typ.JUR_URI_TNK4_NUKI_BF = txtJurUriTnk4_Nuki_Bf.Value.Value

                    typ.SUR_HSIR_TNK_NUKI = txtSurHsirTnkNuki.Value.Value
                    typ.JUR_HSIR_TNK_NUKI = txtJurHsirTnkNuki.Value.Value

                    typ.SUR_ZAI_TNK = txtSurZaiTnk.Value.Value
                    typ.JUR_ZAI_TNK = txtJurZaiTnk.Value.Value

                    ' Any state other than radSiyoOn being checked, including no radio checked,
                    ' gives SiyoOff.
                    If radSiyoOn.Checked = True Then
                        typ.SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn
                    Else
                        typ.SIYO_KBN = FKDef.genmSiyoKbn.SiyoOff
                    End If


                    typ.INPMAN = FK01.gstrInpMan
                    ' The unit suffix is removed before conversion, so "5回" gives 5. Other
                    ' non-numeric text makes CInt throw, which is caught below.
                    typ.CNTER = CInt(Replace(lblCnter.Text, "回", ""))
                    ' Only Add and Upd are logged here, because form mode never assigns Del.
                    Select Case typ.KousinSiji
                        Case MstDef.defKousin.Add
                            FK01.FK01_WriteOpeLog("追加", "商品コード: " & typ.CD)

                        Case MstDef.defKousin.Upd
                            FK01.FK01_WriteOpeLog("修正", "商品コード: " & typ.CD)
                    End Select

                    ' The single form record is the only entry in the list.
                    listHin.Add(typ)
            End Select


            '更新
            If HinWriteList(listHin, errMsg) < 0 Then
                ' When HinWriteList reports failure, Exit Try skips the success assignment, so the
                ' method returns -255. Any message HinWriteList left in errMsg is shown by
                ' Finally.
                Exit Try
            End If


            ' Reached only when collection and the write both finished without error.
            mode = 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this method, so the message gives the
            ' exception text followed by this form's type name and KousinHin.
            Dim st As New StackTrace
            Dim sf As System.Diagnostics.StackFrame
            sf = st.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        Finally
            ' Runs on success, on failure and after an exception alike. An empty errMsg means no
            ' dialog is shown.
            If errMsg <> "" Then
                MessageBox.Show(errMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Returns 0 for success, or -255 when collection or the write did not finish.
        Return mode

    End Function

#End Region

End Class
