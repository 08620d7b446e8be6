' Fills the product master grid once the background load finishes, and starts the update worker
' when F5 is pressed, both as part of the FRM_M52_001 form. The load handler sizes the active
' sheet to m_hinData and styles it column by column. It then copies each record's fields into
' fixed column positions and locks cells, first across all rows and then per row. After that it
' calls SpdAddRow, places the cursor and switches the screen to list mode. SubF5Syori disables the
' form, validates either the list or the single-record view according to m_curTaisyo, and only
' then launches bgWorkerKousin. Each method shows any caught exception in a message box from its
' Finally block; the form is re-enabled there unless the update worker was started.
Option Explicit On
Option Strict On

Imports FarPoint.Win.Spread
Imports MiteRio.SpdComm

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

#Region "定数宣言"

#End Region

#Region "メンバ変数"

#End Region

#Region "一覧初期表示"

    '--------------------------------------------------------------------
    '処理概要 : 一覧初期表示（データ取得後グリッドへの書き込み処理）
    '--------------------------------------------------------------------
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As Object, _
                            e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted

        ' Stays empty unless a later step fills it; the Finally block shows a message box only
        ' when it is non-empty.
        Dim strMsg As String = ""

        ' Reading e.Result raises an exception when the load worker itself failed, which lands in
        ' the Catch below. A Nothing result converts to 0 under CInt and takes the success path.
        Try
            '取得時にエラー発生の時
            If CInt(e.Result) < 0 Then
                '画面を終了する

                SubChangeMode(MyMode.InitErr, False)
                ' strMsg is still empty at this point, so no message box follows this early exit.
                Call FK01_FncToTopGamenEx(Me.Handle, strMsg)
                ' Exit Try still runs the Finally block, which re-enables the form and ends the
                ' progress display.
                Exit Try
            End If

            ' All styling, filling and locking below goes to the active sheet of spdMaster.
            Dim sv As FarPoint.Win.Spread.SheetView = spdMaster.ActiveSheet

            ' The sheet gets exactly one row per loaded record, so grid row i always corresponds
            ' to m_hinData(i).
            sv.RowCount = m_hinData.Count
            ' Every range below ends at RowCount - 1, so styling and filling run only when at
            ' least one record was loaded. An empty result goes straight to SpdAddRow.
            If sv.RowCount <> 0 Then


                '削除チェック
                sv.Cells(0, 3, sv.RowCount - 1, 3).StyleName = C_STYLENAME_DELCHK

                'コード以降をスタイル設定（テキスト）
                sv.Cells(0, 4, sv.RowCount - 1, sv.ColumnCount - 1).StyleName = C_STYLENAME_TEXT


                '単位重量スタイル設定
                sv.Cells(0, 27, sv.RowCount - 1, 27).StyleName = C_STYLENAME_TANIJUR

                '売上寸法スタイル設定
                sv.Cells(0, 11, sv.RowCount - 1, 11).StyleName = C_STYLENAME_SUNPOU
                ' The dimension style goes only on odd columns 11 to 17, which receive the numeric
                ' values. The even columns between them keep the text style and hold each
                ' dimension's unit label.
                sv.Cells(0, 13, sv.RowCount - 1, 13).StyleName = C_STYLENAME_SUNPOU
                sv.Cells(0, 15, sv.RowCount - 1, 15).StyleName = C_STYLENAME_SUNPOU
                sv.Cells(0, 17, sv.RowCount - 1, 17).StyleName = C_STYLENAME_SUNPOU

                sv.Cells(0, 25, sv.RowCount - 1, 25).StyleName = C_STYLENAME_METUKE

                sv.Cells(0, 87, sv.RowCount - 1, 87).StyleName = C_STYLENAME_SUR

                sv.Cells(0, 92, sv.RowCount - 1, 92).StyleName = C_STYLENAME_INTEGER
                ' Columns 7, 26 and 93 fell inside the text range set for column 4 onward; setting
                ' StyleName again replaces that, because a cell keeps the last style written to
                ' it. The text range therefore has to be applied before these overrides.
                sv.Cells(0, 7, sv.RowCount - 1, 7).StyleName = C_STYLENAME_DELCHK
                sv.Cells(0, 26, sv.RowCount - 1, 26).StyleName = C_STYLENAME_DELCHK
                sv.Cells(0, 93, sv.RowCount - 1, 93).StyleName = C_STYLENAME_DELCHK

                ' Columns 94, 95, 98 and 99 stay text but are right-aligned, while 96 and 100 keep
                ' the plain text style.
                sv.Cells(0, 94, sv.RowCount - 1, 94).StyleName = C_STYLENAME_TEXT_RIGHT
                sv.Cells(0, 95, sv.RowCount - 1, 95).StyleName = C_STYLENAME_TEXT_RIGHT

                sv.Cells(0, 97, sv.RowCount - 1, 97).StyleName = C_STYLENAME_DELCHK
                sv.Cells(0, 98, sv.RowCount - 1, 98).StyleName = C_STYLENAME_TEXT_RIGHT
                sv.Cells(0, 99, sv.RowCount - 1, 99).StyleName = C_STYLENAME_TEXT_RIGHT

                sv.Cells(0, 101, sv.RowCount - 1, 101).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 134, sv.RowCount - 1, 134).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 136, sv.RowCount - 1, 136).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 138, sv.RowCount - 1, 138).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 140, sv.RowCount - 1, 140).StyleName = C_STYLENAME_TANKA

                sv.Cells(0, 102, sv.RowCount - 1, 102).StyleName = C_STYLENAME_TANKA
                ' Together with the range on the later line, this leaves columns 101 through 104
                ' all in the unit-price style. Columns 102 and 103 are assigned more than once
                ' with the same style, so the order does not change the result.
                sv.Cells(0, 101, sv.RowCount - 1, 103).StyleName = C_STYLENAME_TANKA


                ' Columns 124 and 125 take the unit-price style, like 101 to 123, except 113,
                ' which is never re-styled and keeps the text style.
                sv.Cells(0, 124, sv.RowCount - 1, 124).StyleName = C_STYLENAME_TANKA

                sv.Cells(0, 102, sv.RowCount - 1, 104).StyleName = C_STYLENAME_TANKA

                sv.Cells(0, 125, sv.RowCount - 1, 125).StyleName = C_STYLENAME_TANKA

                sv.Cells(0, 105, sv.RowCount - 1, 105).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 106, sv.RowCount - 1, 106).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 107, sv.RowCount - 1, 107).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 108, sv.RowCount - 1, 108).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 109, sv.RowCount - 1, 109).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 110, sv.RowCount - 1, 110).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 111, sv.RowCount - 1, 111).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 112, sv.RowCount - 1, 112).StyleName = C_STYLENAME_TANKA

                sv.Cells(0, 114, sv.RowCount - 1, 114).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 115, sv.RowCount - 1, 115).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 116, sv.RowCount - 1, 116).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 117, sv.RowCount - 1, 117).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 118, sv.RowCount - 1, 118).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 119, sv.RowCount - 1, 119).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 120, sv.RowCount - 1, 120).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 121, sv.RowCount - 1, 121).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 122, sv.RowCount - 1, 122).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 123, sv.RowCount - 1, 123).StyleName = C_STYLENAME_TANKA

                ' Columns 126 and 127 receive the stock unit prices in the fill loop below.
                sv.Cells(0, 126, sv.RowCount - 1, 126).StyleName = C_STYLENAME_TANKA
                sv.Cells(0, 127, sv.RowCount - 1, 127).StyleName = C_STYLENAME_TANKA

                ' Column 144 holds the counter value, written as a number, so it uses the integer
                ' style rather than text.
                sv.Cells(0, 144, sv.RowCount - 1, 144).StyleName = C_STYLENAME_INTEGER

                ' Column positions here must match the indexes used by the style ranges above and
                ' by the per-row lock loop further down.
                For i As Integer = 0 To m_hinData.Count - 1

                    ' The two counts are stored as raw values, and the lock loop later reads them
                    ' again from m_hinData rather than from these cells.
                    sv.Cells(i, 1).Value = m_hinData(i).DEN_CNT
                    sv.Cells(i, 2).Value = m_hinData(i).KANSEIHIN_CNT

                    ' Trim removes leading and trailing spaces from each string, so padded values
                    ' appear without them in the grid.
                    sv.Cells(i, 4).Text = Trim(m_hinData(i).CD)
                    sv.Cells(i, 5).Text = Trim(m_hinData(i).NM1)
                    sv.Cells(i, 6).Text = Trim(m_hinData(i).NM2)
                    ' CBool turns the flag into the Boolean the check-column style expects; for a
                    ' numeric flag, 0 gives False and any other value gives True.
                    sv.Cells(i, 7).Value = CBool(m_hinData(i).SUNPOU_INJI_FL)


                    sv.Cells(i, 26).Value = CBool(m_hinData(i).KANSEIHIN_FL)
                    sv.Cells(i, 8).Text = Trim(m_hinData(i).KM)
                    sv.Cells(i, 9).Text = Trim(m_hinData(i).RM)
                    sv.Cells(i, 10).Text = Trim(m_hinData(i).SUR_TANI_NM)


                    sv.Cells(i, 11).Value = m_hinData(i).SUNPOU_1
                    sv.Cells(i, 13).Value = m_hinData(i).SUNPOU_2
                    sv.Cells(i, 15).Value = m_hinData(i).SUNPOU_3
                    sv.Cells(i, 17).Value = m_hinData(i).SUNPOU_4


                    sv.Cells(i, 32).Text = Trim(m_hinData(i).JIGYOU_CD)
                    sv.Cells(i, 33).Text = Trim(m_hinData(i).JIGYOU_RM)

                    sv.Cells(i, 19).Text = Trim(m_hinData(i).KOUSYU_CD)
                    sv.Cells(i, 20).Text = Trim(m_hinData(i).KOUSYU_NM)

                    sv.Cells(i, 21).Text = Trim(m_hinData(i).KEIJOU_CD)
                    sv.Cells(i, 22).Text = Trim(m_hinData(i).KEIJOU_NM)


                    sv.Cells(i, 23).Text = Trim(m_hinData(i).HYOMEN_CD)
                    sv.Cells(i, 24).Text = Trim(m_hinData(i).HYOMEN_NM)
                    ' Unlike the other numeric columns, this value is written as text through CStr
                    ' into a cell that has the METUKE style.
                    sv.Cells(i, 25).Text = CStr(m_hinData(i).METUKE)

                    sv.Cells(i, 34).Text = Trim(m_hinData(i).HIN_BNR_CD1)
                    sv.Cells(i, 35).Text = Trim(m_hinData(i).HIN_BNR_NM1)
                    sv.Cells(i, 36).Text = Trim(m_hinData(i).HIN_BNR_CD2)
                    sv.Cells(i, 37).Text = Trim(m_hinData(i).HIN_BNR_NM2)
                    sv.Cells(i, 38).Text = Trim(m_hinData(i).HIN_BNR_CD3)
                    sv.Cells(i, 39).Text = Trim(m_hinData(i).HIN_BNR_NM3)
                    sv.Cells(i, 40).Text = Trim(m_hinData(i).HIN_BNR_CD4)
                    sv.Cells(i, 41).Text = Trim(m_hinData(i).HIN_BNR_NM4)
                    sv.Cells(i, 42).Text = Trim(m_hinData(i).HIN_BNR_CD5)
                    sv.Cells(i, 43).Text = Trim(m_hinData(i).HIN_BNR_NM5)
                    sv.Cells(i, 44).Text = Trim(m_hinData(i).HIN_BNR_CD6)
                    sv.Cells(i, 45).Text = Trim(m_hinData(i).HIN_BNR_NM6)

                    sv.Cells(i, 46).Text = Trim(m_hinData(i).KAZEI_URICD)
                    sv.Cells(i, 47).Text = Trim(m_hinData(i).KAZEI_URIRM)

                    sv.Cells(i, 48).Text = Trim(m_hinData(i).KAZEI_SIRCD)
                    sv.Cells(i, 49).Text = Trim(m_hinData(i).KAZEI_SIRRM)


                    sv.Cells(i, 50).Text = Trim(m_hinData(i).HIN_SYU_CD_HTU)
                    sv.Cells(i, 51).Text = Trim(m_hinData(i).HIN_SYU_RM_HTU)

                    sv.Cells(i, 52).Text = Trim(m_hinData(i).HIN_SYU_CD_SIR)
                    sv.Cells(i, 53).Text = Trim(m_hinData(i).HIN_SYU_RM_SIR)

                    sv.Cells(i, 54).Text = Trim(m_hinData(i).HIN_SYU_CD_JYU)
                    sv.Cells(i, 55).Text = Trim(m_hinData(i).HIN_SYU_RM_JYU)

                    sv.Cells(i, 56).Text = Trim(m_hinData(i).HIN_SYU_CD_URI)
                    sv.Cells(i, 57).Text = Trim(m_hinData(i).HIN_SYU_RM_URI)

                    sv.Cells(i, 58).Text = Trim(m_hinData(i).HIN_SYU_CD_NSK)
                    sv.Cells(i, 59).Text = Trim(m_hinData(i).HIN_SYU_RM_NSK)

                    sv.Cells(i, 60).Text = Trim(m_hinData(i).HIN_SYU_CD_PRD)
                    sv.Cells(i, 61).Text = Trim(m_hinData(i).HIN_SYU_RM_PRD)

                    sv.Cells(i, 62).Text = Trim(m_hinData(i).HIN_KBN1)
                    sv.Cells(i, 63).Text = Trim(m_hinData(i).HIN_KBN2)
                    sv.Cells(i, 64).Text = Trim(m_hinData(i).HIN_KBN3)
                    sv.Cells(i, 65).Text = Trim(m_hinData(i).HIN_KBN4)
                    sv.Cells(i, 66).Text = Trim(m_hinData(i).HIN_KBN5)


                    sv.Cells(i, 27).Value = m_hinData(i).TANI_JUR
                    sv.Cells(i, 92).Value = m_hinData(i).LEAD_TIME


                    ' Code and name are written as a pair: the code column shows the numeric code,
                    ' and the name column shows the matching entry from m_listSurKanriKbn via
                    ' GetValListNm. For example, a code of 1 writes "1" here and the list's name
                    ' for 1 next to it.
                    sv.Cells(i, 67).Text = CStr(CInt(m_hinData(i).SUR_KANRI_KBN))
                    sv.Cells(i, 68).Text = GetValListNm(m_listSurKanriKbn, CInt(m_hinData(i).SUR_KANRI_KBN))

                    sv.Cells(i, 69).Text = CStr(m_hinData(i).TANKA_KBN)
                    ' Only an exact "P" gets the quantity-times-price label. Any other value,
                    ' including "K", an empty string or lower-case "p", is shown with the
                    ' weight-times-price label.
                    If sv.Cells(i, 69).Text = "P" Then
                        sv.Cells(i, 70).Text = "P:員数×単価"
                    Else
                        sv.Cells(i, 70).Text = "K:重量×単価"
                    End If

                    ' Follows the same P/else rule as the previous pair, applied to G_TANKA_KBN in
                    ' columns 71 and 72.
                    sv.Cells(i, 71).Text = CStr(m_hinData(i).G_TANKA_KBN)
                    If sv.Cells(i, 71).Text = "P" Then
                        sv.Cells(i, 72).Text = "P:員数×単価"
                    Else
                        sv.Cells(i, 72).Text = "K:重量×単価"
                    End If


                    sv.Cells(i, 73).Text = CStr(CInt(m_hinData(i).KNG_HSU_FL))
                    sv.Cells(i, 74).Text = GetValListNm(m_listKngHsuFl, CInt(m_hinData(i).KNG_HSU_FL))

                    ' Pairs are not written in column order; columns 28-29 and 30-31 lie well
                    ' before 67, but each code/name pair still uses its own lookup list.
                    sv.Cells(i, 28).Text = CStr(CInt(m_hinData(i).JUR_HSU_FL))
                    sv.Cells(i, 29).Text = GetValListNm(m_listJurHsuFl, CInt(m_hinData(i).JUR_HSU_FL))


                    sv.Cells(i, 77).Text = CStr(CInt(m_hinData(i).KAKERITU_YOUHI))
                    sv.Cells(i, 78).Text = GetValListNm(m_listKakerituYouhi, CInt(m_hinData(i).KAKERITU_YOUHI))

                    sv.Cells(i, 79).Text = CStr(CInt(m_hinData(i).ZAIKO_YOUHI))
                    sv.Cells(i, 80).Text = GetValListNm(m_listZaikoYouhi, CInt(m_hinData(i).ZAIKO_YOUHI))

                    sv.Cells(i, 81).Text = CStr(CInt(m_hinData(i).TANA_HOU))
                    sv.Cells(i, 82).Text = GetValListNm(m_listTanaHou, CInt(m_hinData(i).TANA_HOU))

                    sv.Cells(i, 83).Text = CStr(CInt(m_hinData(i).GENKA_HOU))
                    sv.Cells(i, 84).Text = GetValListNm(m_listGenkaHou, CInt(m_hinData(i).GENKA_HOU))


                    ' The lock loop below checks this same LOT_FL field to decide whether columns
                    ' 79 and 80 stay editable.
                    sv.Cells(i, 30).Text = CStr(CInt(m_hinData(i).LOT_FL))
                    sv.Cells(i, 31).Text = GetValListNm(m_listLotFl, CInt(m_hinData(i).LOT_FL))


                    sv.Cells(i, 85).Text = CStr(CInt(m_hinData(i).YOTEI_SUR_YOUHI))
                    sv.Cells(i, 86).Text = GetValListNm(m_listYoteiSurYouhi, CInt(m_hinData(i).YOTEI_SUR_YOUHI))

                    sv.Cells(i, 87).Value = m_hinData(i).YOTEI_SUR

                    sv.Cells(i, 88).Text = Trim(CStr(m_hinData(i).TOKSK_CD))
                    sv.Cells(i, 89).Text = Trim(CStr(m_hinData(i).TOKSK_RM))
                    sv.Cells(i, 90).Text = Trim(CStr(m_hinData(i).SIRSK_CD))
                    sv.Cells(i, 91).Text = Trim(CStr(m_hinData(i).SIRSK_RM))

                    ' Unlike columns 7 and 26, this flag and YAYOI_KARI_HJO_FL are assigned
                    ' without CBool.
                    sv.Cells(i, 93).Value = m_hinData(i).SYOKEIHI_FL

                    sv.Cells(i, 94).Text = Trim(CStr(m_hinData(i).BUGYO_KARI_KMK))
                    sv.Cells(i, 95).Text = Trim(CStr(m_hinData(i).DAIJIN_KARI_KMK))
                    sv.Cells(i, 96).Text = Trim(CStr(m_hinData(i).YAYOI_KARI_KMK))

                    sv.Cells(i, 97).Value = m_hinData(i).YAYOI_KARI_HJO_FL

                    sv.Cells(i, 98).Text = Trim(CStr(m_hinData(i).BUGYO_KARI_HJO))
                    sv.Cells(i, 99).Text = Trim(CStr(m_hinData(i).DAIJIN_KARI_HJO))
                    sv.Cells(i, 100).Text = Trim(CStr(m_hinData(i).YAYOI_KARI_HJO))

                    ' Prices are assigned through Value rather than Text, so the unit-price style
                    ' set above handles their formatting.
                    sv.Cells(i, 101).Value = m_hinData(i).SUR_HGEN_TNK_NUKI
                    sv.Cells(i, 102).Value = m_hinData(i).JUR_HGEN_TNK_NUKI
                    sv.Cells(i, 103).Value = m_hinData(i).SUR_HURI_TNK_NUKI
                    sv.Cells(i, 104).Value = m_hinData(i).JUR_HURI_TNK_NUKI
                    sv.Cells(i, 105).Value = m_hinData(i).SUR_URI_TNK1_NUKI
                    sv.Cells(i, 106).Value = m_hinData(i).SUR_URI_TNK2_NUKI
                    sv.Cells(i, 107).Value = m_hinData(i).SUR_URI_TNK3_NUKI
                    sv.Cells(i, 108).Value = m_hinData(i).SUR_URI_TNK4_NUKI
                    sv.Cells(i, 109).Value = m_hinData(i).JUR_URI_TNK1_NUKI
                    sv.Cells(i, 110).Value = m_hinData(i).JUR_URI_TNK2_NUKI
                    sv.Cells(i, 111).Value = m_hinData(i).JUR_URI_TNK3_NUKI
                    sv.Cells(i, 112).Value = m_hinData(i).JUR_URI_TNK4_NUKI

                    ' Column 113 has no style of its own, so this date value is shown with the
                    ' text style from the column-4-onward range.
                    sv.Cells(i, 113).Value = m_hinData(i).CHG_TNK_YMD
                    sv.Cells(i, 114).Value = m_hinData(i).SUR_HURI_TNK_NUKI_BF
                    sv.Cells(i, 115).Value = m_hinData(i).JUR_HURI_TNK_NUKI_BF
                    sv.Cells(i, 116).Value = m_hinData(i).SUR_URI_TNK1_NUKI_BF
                    sv.Cells(i, 117).Value = m_hinData(i).SUR_URI_TNK2_NUKI_BF
                    sv.Cells(i, 118).Value = m_hinData(i).SUR_URI_TNK3_NUKI_BF
                    sv.Cells(i, 119).Value = m_hinData(i).SUR_URI_TNK4_NUKI_BF

                    sv.Cells(i, 120).Value = m_hinData(i).JUR_URI_TNK1_NUKI_BF
                    sv.Cells(i, 121).Value = m_hinData(i).JUR_URI_TNK2_NUKI_BF
                    sv.Cells(i, 122).Value = m_hinData(i).JUR_URI_TNK3_NUKI_BF
                    sv.Cells(i, 123).Value = m_hinData(i).JUR_URI_TNK4_NUKI_BF

                    sv.Cells(i, 124).Value = m_hinData(i).SUR_HSIR_TNK_NUKI
                    sv.Cells(i, 125).Value = m_hinData(i).JUR_HSIR_TNK_NUKI


                    ' The date columns 133, 135, 137 and 139 pass through Com06_DayFmt and keep
                    ' the text style, while the price columns between them use the unit-price
                    ' style.
                    sv.Cells(i, 133).Text = Com06_DayFmt(m_hinData(i).SUR_ENDU_DAY)
                    sv.Cells(i, 134).Value = m_hinData(i).SUR_ENDU_TNK_NUKI
                    sv.Cells(i, 135).Text = Com06_DayFmt(m_hinData(i).JUR_ENDU_DAY)
                    sv.Cells(i, 136).Value = m_hinData(i).JUR_ENDU_TNK_NUKI
                    sv.Cells(i, 137).Text = Com06_DayFmt(m_hinData(i).SUR_ENDS_DAY)
                    sv.Cells(i, 138).Value = m_hinData(i).SUR_ENDS_TNK_NUKI
                    sv.Cells(i, 139).Text = Com06_DayFmt(m_hinData(i).JUR_ENDS_DAY)
                    sv.Cells(i, 140).Value = m_hinData(i).JUR_ENDS_TNK_NUKI


                    sv.Cells(i, 126).Value = m_hinData(i).SUR_ZAI_TNK
                    sv.Cells(i, 127).Value = m_hinData(i).JUR_ZAI_TNK


                    sv.Cells(i, 128).Text = Trim(m_hinData(i).BIKOU)
                    sv.Cells(i, 129).Text = Trim(m_hinData(i).BIKOU2)
                    sv.Cells(i, 130).Text = Trim(m_hinData(i).BIKOU3)

                    ' Unit labels go into the even columns 12 to 18, each directly right of its
                    ' dimension value in 11 to 17.
                    sv.Cells(i, 12).Text = Trim(m_hinData(i).SUNPOU_1_TANI)
                    sv.Cells(i, 14).Text = Trim(m_hinData(i).SUNPOU_2_TANI)
                    sv.Cells(i, 16).Text = Trim(m_hinData(i).SUNPOU_3_TANI)
                    sv.Cells(i, 18).Text = Trim(m_hinData(i).SUNPOU_4_TANI)

                    sv.Cells(i, 131).Text = CStr((CInt(m_hinData(i).SIYO_KBN)))
                    sv.Cells(i, 132).Text = GetValListNm(m_listSiyoKbn, CInt(m_hinData(i).SIYO_KBN))

                    ' Registration and maintenance dates are written with CStr directly and do not
                    ' go through Com06_DayFmt.
                    sv.Cells(i, 141).Text = CStr(m_hinData(i).TRK_YMD)
                    sv.Cells(i, 142).Text = CStr(m_hinData(i).MNT_YMD)

                    sv.Cells(i, 143).Text = CStr(m_hinData(i).INPMAN)
                    sv.Cells(i, 144).Value = m_hinData(i).CNTER

                Next


                ' General locking covers every loaded row. A negative result skips the per-row
                ' locks, SpdAddRow and the mode switch, and the Finally block shows strMsg if it
                ' is non-empty after the call.
                If SetSpdCellLock(0, sv.RowCount - 1, strMsg) < 0 Then
                    Exit Try
                End If


                ' This second pass runs after the general locking, so these per-row restrictions
                ' are the last state written to their cells.
                For i As Integer = 0 To m_hinData.Count - 1

                    ' A row with a nonzero DEN_CNT keeps its lot-flag code and name (columns
                    ' 30-31) read-only and skipped. For example, a count of 3 locks them, and 0
                    ' leaves them as the general lock set them.
                    If m_hinData(i).DEN_CNT <> 0 Then
                        With spdMaster
                            Call SpdComm.SetCellState(.ActiveSheet, i, 30, i, 31, SpdComm.genmCellState.UnEditable_Skip)
                        End With
                    End If

                    ' LOT_FL is converted to the lot-flag enumeration. Only the LOT value locks
                    ' the stock-flag code and name pair in columns 79 and 80.
                    If CType(m_hinData(i).LOT_FL, FKDef.genmLotFl) = FKDef.genmLotFl.LOT Then

                        With spdMaster
                            Call SpdComm.SetCellState(.ActiveSheet, i, 79, i, 80, SpdComm.genmCellState.UnEditable_Skip)
                        End With
                    End If

                    ' A nonzero KANSEIHIN_CNT locks only the finished-goods check cell in column
                    ' 26 for that row.
                    If m_hinData(i).KANSEIHIN_CNT <> 0 Then

                        With spdMaster
                            Call SpdComm.SetCellState(.ActiveSheet, i, 26, i, 26, SpdComm.genmCellState.UnEditable_Skip)
                        End With
                    End If


                Next
            End If


            'シートのコメント(色)セット
            If SpdAddRow() < 0 Then
                ' SpdAddRow runs even when no records were loaded. A negative result skips the
                ' cursor placement and the switch to list mode.
                Exit Try
            End If

            '入力を可とする
            Me.Enabled = True
            ' The Finally block re-enables the form as well; this earlier copy makes sure the form
            ' is usable before the editor is shown below.
            Me.Cursor = Cursors.Default

            'Progress終了
            Ani_ProgressRev1.EndDsp()
            ' ActiveRowIndex is read before the active cell moves below, so the name reflects the
            ' row that was active when loading finished.
            Call SetCurrentName(spdMaster.ActiveSheet.ActiveRowIndex)


            ' Selecting column 6 with Top/Left scrolls the grid to its first row and left edge.
            ' Moving back to column 3 with Nearest then activates the delete check cell without
            ' scrolling again.
            spdMaster.ActiveSheet.SetActiveCell(0, 6)
            spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
            spdMaster.ActiveSheet.SetActiveCell(0, 3)
            spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            'エディタの表示
            Call ShowEditor(0, 3)

            '画面の状態の設定（状態に合わせて、表示 / 非表示制御）
            SubChangeMode(MyMode.ItiranInit, False)

        Catch ex As Exception

            ' Frame 0 of a StackTrace created here is this method, so the message carries the
            ' form's type and this handler's name after the exception text.
            Dim st As New StackTrace()
            strMsg = ex.Message + vbCrLf + vbCrLf + _
                     st.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + _
                     st.GetFrame(0).GetMethod.Name

            ' Leaving through Exit Try goes to the Finally block, which restores the form and
            ' shows the built message.
            Exit Try

        Finally

            '入力を可とする
            Me.Enabled = True
            ' Finally runs whichever way the Try was left, including the early exits and the
            ' Catch, so the form is enabled and the wait cursor cleared on every path.
            Me.Cursor = Cursors.Default
            'Progress終了
            Ani_ProgressRev1.EndDsp()

            ' An empty strMsg (normal completion or the Result < 0 exit) shows no box; anything
            ' else appears with the screen title as its caption.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region "FK01体系の関数のオーバーライド処理"
    ''' <summary>
    ''' Handles F5 by validating the current view and, only if validation passes, starting the
    ''' update on bgWorkerKousin. The editor and explanation label are cleared first, and the form
    ''' stays disabled while the worker runs.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        Dim strMsg As String = ""
        ' Records whether the update worker was started; the Finally block re-enables the form
        ' only when it is still False.
        Dim blnWorker As Boolean = False

        Try
            '表示されているエディタを非表示にする
            Call HideEditor(True)

            '画面解説をクリアする
            lblSetumei.Text = ""

            '画面の状態によりチェック
            '一覧の場合は、エラーありの場合表示変更しない


            '入力不可にして砂時計にする
            Me.Enabled = False
            ' The form is disabled and the progress display started before validation. Every exit
            ' that does not start the worker must undo this, which the Finally block does.
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' The check depends on which view is active. A value other than Itiran or Kobetu skips
            ' validation and goes straight to starting the worker.
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    ' A negative result leaves the method with blnWorker still False, so the
                    ' Finally block restores the form. strMsg is empty there, so no message box is
                    ' shown from this method.
                    If FncErrCheckItiran() < 0 Then
                        Exit Try
                    End If
                Case enmTaisyo.Kobetu
                    If FncErrCheckKobetu() < 0 Then
                        Exit Try
                    End If
            End Select

            ' Once the flag is True, the Finally block leaves the form disabled and the progress
            ' display running.
            blnWorker = True

            ' RunWorkerAsync returns immediately and the update runs on another thread, so this
            ' method ends while the form is still disabled.
            bgWorkerKousin.RunWorkerAsync()


            '正常

        Catch ex As Exception

            ' Frame 0 is SubF5Syori itself, so the message names this form type and this method.
            Dim st As New StackTrace()
            strMsg = ex.Message + vbCrLf + vbCrLf + _
                     st.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + _
                     st.GetFrame(0).GetMethod.Name

            Exit Try

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' When validation failed or an exception occurred before the worker started, input,
            ' cursor and progress display are restored here.
            If blnWorker = False Then
                '入力可にして通常にする
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                'Progress終了
                Ani_ProgressRev1.EndDsp()
            End If

        End Try

    End Sub
#End Region


End Class
