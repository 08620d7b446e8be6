' Saves customer (得意先) master records from this form to the database. They come either from every
' changed row of the list grid or from the single-record panel. KousinToksk turns the input into a
' list of records, each tagged with an add, update or delete instruction, and writes an operation
' log entry for each one. It then passes the whole list to TokskWriteList, which applies the
' records in order inside one transaction and rolls back if any write fails. KobetuInitControl
' resets the single-record panel to new-record defaults, and the lblMode text "新規" it sets is what
' later makes KousinToksk choose an add. A grid combo handler opens a sub-screen when the cell on
' column 47 is set to its second entry.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_M32_001
	Inherits MiteRio.FRM_COM01_001

#Region "インタフェース(更新ボタンクリック)"
    ''' <summary>
    ''' Returns 0 only when TokskWriteList reports success. Every failure returns -255, and any
    ''' message left in strErrMsg, from a caught exception or from TokskWriteList, is shown once by
    ''' the Finally block.
    ''' </summary>
    Private Function KousinToksk() As Integer

        Dim strErrMsg As String = ""
        Dim i As Integer
        ' All records are collected here first so that TokskWriteList can write them in a single
        ' transaction instead of one row at a time.
        Dim listToksk As List(Of CLS_M32_Toksk.gtypToksk) = New List(Of CLS_M32_Toksk.gtypToksk)
        Dim gtypWriteData As New CLS_M32_Toksk.gtypToksk


        ' Starts as the failure value, so an early Exit Function or an exception leaves -255 as
        ' the result.
        KousinToksk = -255
        Try

            ' Any value other than the two handled cases adds nothing to the list, and
            ' TokskWriteList returns 0 for an empty list, so the result is then a success that
            ' writes nothing.
            Select Case m_curTaisyo

                Case enmTaisyo.Itiran '一覧

                    With spdMaster.ActiveSheet

                        ' The loop stops one row before the last row of the sheet, so the final
                        ' grid row is never turned into a write record.
                        For i = 0 To .RowCount - 2

                            '初期化
                            gtypWriteData.Initialize(False)


                            ' Empty text in m_trkCol marks a row with no stored record. Such a row
                            ' becomes an add unless its delete box is ticked. In that case
                            ' KousinSiji keeps the value Initialize(False) gave it and is expected
                            ' to take the Skip branch below.
                            If .Cells(i, m_trkCol).Text = "" Then

                                '追加

                                If CBool(.Cells(i, m_delCol).Value) Then
                                Else
                                    gtypWriteData.KousinSiji = MstDef.defKousin.Add

                                End If

                            Else

                                ' For a row that already exists, the delete tick wins over the
                                ' change flag. A row with neither set keeps its initialized
                                ' instruction and is skipped.
                                If CBool(.Cells(i, m_delCol).Value) Then

                                    '削除
                                    gtypWriteData.KousinSiji = MstDef.defKousin.Del


                                ElseIf CInt(.Cells(i, m_chgCol).Value) = 1 Then

                                    '更新
                                    gtypWriteData.KousinSiji = MstDef.defKousin.Upd

                                End If

                            End If

                            ' Skipped rows are neither logged nor added to the list.
                            If gtypWriteData.KousinSiji = MstDef.defKousin.Skip Then

                                '更新なし

                            Else

                                ' The code from column 2 is set for every action, including
                                ' delete, because FncDelete later receives only this code.
                                gtypWriteData.CD = .Cells(i, 2).Text

                                ' Only adds and updates copy the remaining columns, so a delete
                                ' record carries just its code and the initialized values.
                                If gtypWriteData.KousinSiji = MstDef.defKousin.Add Or gtypWriteData.KousinSiji = MstDef.defKousin.Upd Then

                                    '2006/07/19 upd start 自由入力項目追加時データセット
                                    gtypWriteData.NM1 = .Cells(i, 3).Text
                                    gtypWriteData.NM2 = .Cells(i, 4).Text
                                    gtypWriteData.KEISYO_NM = .Cells(i, 5).Text
                                    gtypWriteData.RM = .Cells(i, 6).Text
                                    gtypWriteData.KM = .Cells(i, 7).Text
                                    '2006/07/19 upd end

                                    '2007/04/09 add start
                                    gtypWriteData.POST_NO = .Cells(i, 8).Text
                                    gtypWriteData.ADR1 = .Cells(i, 9).Text
                                    gtypWriteData.ADR2 = .Cells(i, 10).Text
                                    gtypWriteData.TELNO = .Cells(i, 11).Text
                                    gtypWriteData.FAXNO = .Cells(i, 12).Text
                                    gtypWriteData.MAIL = .Cells(i, 13).Text
                                    gtypWriteData.URL = .Cells(i, 14).Text
                                    gtypWriteData.BIKOU = .Cells(i, 15).Text
                                    gtypWriteData.BIKOU2 = .Cells(i, 16).Text
                                    gtypWriteData.BIKOU3 = .Cells(i, 17).Text
                                    '2007/04/09 add end


                                    '2007/02/16 add start
                                    gtypWriteData.SIYO_KBN = CInt(.Cells(i, 105).Value)
                                    ' Each field is read from a fixed grid column index, so
                                    ' inserting or moving a grid column means renumbering these
                                    ' reads. Text columns are copied as shown, without trimming,
                                    ' unlike the panel path.
                                    gtypWriteData.TOKSK_KBN1 = .Cells(i, 18).Text
                                    gtypWriteData.TOKSK_KBN2 = .Cells(i, 19).Text
                                    gtypWriteData.TOKSK_KBN3 = .Cells(i, 20).Text
                                    gtypWriteData.TOKSK_KBN4 = .Cells(i, 21).Text
                                    gtypWriteData.TOKSK_KBN5 = .Cells(i, 22).Text
                                    gtypWriteData.JIGYOU_CD = .Cells(i, 23).Text
                                    gtypWriteData.TOKSK_BNR_CD = .Cells(i, 25).Text
                                    gtypWriteData.EIG_TNT_CD = .Cells(i, 27).Text
                                    ' Numeric fields are converted from the cell Value. A value
                                    ' that cannot be converted throws, and the Catch below reports
                                    ' it.
                                    gtypWriteData.TOKSK_SYUBETU = CInt(.Cells(i, 69).Value)
                                    gtypWriteData.TIKU_CD = .Cells(i, 103).Text
                                    '2007/02/16 add end

                                    '2007/08/03 add start
                                    gtypWriteData.OYA_FL = CInt(.Cells(i, 42).Value)
                                    gtypWriteData.SEQSK_CD = .Cells(i, 44).Text
                                    gtypWriteData.NYUKIN_GRP_KBN = .Cells(i, 45).Text
                                    gtypWriteData.SIME_TYPE = CInt(.Cells(i, 46).Value)
                                    gtypWriteData.KAISYU_CD_TUDO = .Cells(i, 48).Text
                                    gtypWriteData.SIME_YMD1 = CInt(.Cells(i, 50).Value)
                                    gtypWriteData.KAISYU_CD1 = .Cells(i, 51).Text
                                    gtypWriteData.SIME_YMD2 = CInt(.Cells(i, 53).Value)
                                    gtypWriteData.KAISYU_CD2 = .Cells(i, 54).Text
                                    gtypWriteData.SIME_YMD3 = CInt(.Cells(i, 56).Value)
                                    gtypWriteData.KAISYU_CD3 = .Cells(i, 57).Text
                                    gtypWriteData.CHUKET_MD = .Cells(i, 59).Text
                                    gtypWriteData.CHUKET_KAISYU_CD = .Cells(i, 60).Text
                                    gtypWriteData.HONKET_MD = .Cells(i, 62).Text
                                    gtypWriteData.HONKET_KAISYU_CD = .Cells(i, 63).Text
                                    ' VB Replace returns Nothing for an empty input string, so an
                                    ' empty date cell is stored as "" rather than Nothing.
                                    ' Otherwise the slashes are removed, so a cell showing 1/2 is
                                    ' stored as 12.
                                    If Replace(.Cells(i, 65).Text, "/", "") Is Nothing Then
                                        gtypWriteData.YSN_T_DAY = ""
                                    Else
                                        gtypWriteData.YSN_T_DAY = Replace(.Cells(i, 65).Text, "/", "")
                                    End If
                                    ' The amount is taken from the cell Value as a Decimal, not
                                    ' from its displayed text.
                                    gtypWriteData.YSN_T_GAK = CDec(.Cells(i, 66).Value)
                                    If Replace(.Cells(i, 67).Text, "/", "") Is Nothing Then
                                        gtypWriteData.YSN_R_DAY = ""
                                    Else
                                        gtypWriteData.YSN_R_DAY = Replace(.Cells(i, 67).Text, "/", "")
                                    End If
                                    gtypWriteData.YSN_R_GAK = CDec(.Cells(i, 68).Value)
                                    '2008/10/15 add end

                                    '2010/07/06 add start
                                    gtypWriteData.TAX_PROC_FL = CInt(.Cells(i, 31).Value)
                                    '2010/07/06 add end

                                    '2010/09/03 add start
                                    gtypWriteData.GENKAKE_FL = CInt(.Cells(i, 33).Value)
                                    '2010/09/03 add end

                                    '2010/12/11 add start
                                    gtypWriteData.TAX_HSU_FL = CInt(.Cells(i, 35).Value)
                                    '2010/12/11 add end

                                    '2011/01/05 add start
                                    gtypWriteData.KNG_HSU_FL = CInt(.Cells(i, 37).Value)
                                    '2011/01/05 add end

                                    '2012/06/09 add start
                                    gtypWriteData.TKA_SYURUI = CInt(.Cells(i, 39).Value)
                                    gtypWriteData.TKA_KAKE_RATE = CInt(.Cells(i, 41).Value)
                                    '2012/06/09 add end

                                    '2013/07/09 add start
                                    gtypWriteData.NHN_PRN_FL = CInt(.Cells(i, 95).Value)
                                    '2013/07/09 add end

                                    '2013/07/09 add start
                                    gtypWriteData.SOKUDEN_FL = CInt(.Cells(i, 97).Value)
                                    '2013/07/09 add end

                                    '2014/03/28 add start
                                    gtypWriteData.SEK_PRN_FL = CInt(.Cells(i, 71).Value)
                                    gtypWriteData.UNSOU_CD = .Cells(i, 99).Text
                                    gtypWriteData.SOUFU_CD = .Cells(i, 101).Text
                                    gtypWriteData.TESUURYO_FL = CInt(.Cells(i, 73).Value)
                                    gtypWriteData.TEGATA_SITE = CInt(.Cells(i, 75).Value)
                                    gtypWriteData.KOZA_CD = .Cells(i, 76).Text
                                    '2015/09/30 add start
                                    gtypWriteData.TOKSK_RANK_CD = .Cells(i, 29).Text
                                    '2015/09/30 add end
                                    '2016/10/13 add start
                                    gtypWriteData.SOUSAI_SIRSK_CD = .Cells(i, 78).Text
                                    '2016/10/13 add end
                                    '2018/03/29 add start
                                    gtypWriteData.YAYOI_HJO = .Cells(i, 80).Text
                                    gtypWriteData.BUGYO_TORISK = .Cells(i, 81).Text
                                    gtypWriteData.DAIJIN_HJO = .Cells(i, 82).Text
                                    gtypWriteData.IRAININ_NM = .Cells(i, 83).Text
                                    ' The checkbox cell value is stored as 1 when ticked and 0
                                    ' otherwise, matching what the panel path writes for the same
                                    ' field.
                                    gtypWriteData.JIDO_HIKI_YOUHI = If(CBool(.Cells(i, 84).Value), 1, 0)
                                    gtypWriteData.JIDO_HIKI_KOZA_FL = CInt(.Cells(i, 85).Value)
                                    gtypWriteData.JIDO_BANK_CD = .Cells(i, 87).Text
                                    gtypWriteData.JIDO_BANK_NM = .Cells(i, 88).Text
                                    gtypWriteData.JIDO_SITEN_CD = .Cells(i, 89).Text
                                    gtypWriteData.JIDO_SITEN_NM = .Cells(i, 90).Text
                                    gtypWriteData.JIDO_KOZA_SYU = CInt(.Cells(i, 91).Value)
                                    gtypWriteData.JIDO_KOZA_NO = .Cells(i, 93).Text
                                    gtypWriteData.JIDO_MEIGI = .Cells(i, 94).Text
                                    '2018/03/29 add end

                                    '2014/03/28 add end

                                    gtypWriteData.INPMAN = FK01.gstrInpMan


                                    ' The counter is read from column 113 and passed through to
                                    ' FncInsert or FncUpdate with the rest of the record.
                                    gtypWriteData.CNTER = CInt(.Cells(i, 113).Value)

                                End If

                                ' The log entry is written before the database write, so it stays
                                ' even if TokskWriteList later rolls the whole batch back.
                                Select Case gtypWriteData.KousinSiji
                                    Case MstDef.defKousin.Del
                                        FK01_WriteOpeLog("登録", "削除, 事業所：" & cboItiranJigyou.Text _
                                                         & ", " & "得意先コード:" & gtypWriteData.CD)
                                    Case MstDef.defKousin.Upd
                                        FK01_WriteOpeLog("登録", "更新, 事業所：" & cboItiranJigyou.Text _
                                                         & ", " & "得意先コード:" & gtypWriteData.CD)
                                    Case MstDef.defKousin.Add
                                        FK01_WriteOpeLog("登録", "追加, 事業所：" & cboItiranJigyou.Text _
                                                         & ", " & "得意先コード:" & gtypWriteData.CD)
                                End Select

                                ' A record is added only after its instruction is decided and
                                ' logged, and rows are kept in grid order.
                                listToksk.Add(gtypWriteData)

                            End If

                        Next i
                    End With

                ' The panel path always produces exactly one record, and it is either an add or an
                ' update, never a delete.
                Case enmTaisyo.Kobetu '個別

                    '初期化
                    gtypWriteData.Initialize(False)


                    ' Only the exact label text "新規", as set by KobetuInitControl, produces an
                    ' add. Any other label text is treated as an update.
                    If lblMode.Text = "新規" Then

                        '追加
                        gtypWriteData.KousinSiji = MstDef.defKousin.Add

                    Else

                        '更新
                        gtypWriteData.KousinSiji = MstDef.defKousin.Upd

                    End If

                    gtypWriteData.CD = txtCd.Text

                    ' Panel text is trimmed before saving, while several code fields further down
                    ' are copied untrimmed.
                    gtypWriteData.NM1 = Trim(txtNm1.Text)
                    gtypWriteData.NM2 = Trim(txtNm2.Text)
                    gtypWriteData.KEISYO_NM = Trim(cboKeisyoNm.Text)        '2010/07/15 
                    gtypWriteData.RM = Trim(txtRm.Text)
                    gtypWriteData.KM = Trim(txtKm.Text)

                    gtypWriteData.POST_NO = Trim(txtPostNo.Text)
                    gtypWriteData.ADR1 = Trim(txtAdr1.Text)
                    gtypWriteData.ADR2 = Trim(txtAdr2.Text)
                    gtypWriteData.TELNO = Trim(txtTelno.Text)
                    gtypWriteData.FAXNO = Trim(txtFaxno.Text)
                    gtypWriteData.MAIL = Trim(txtMail.Text)
                    gtypWriteData.URL = Trim(txtUrl.Text)
                    gtypWriteData.BIKOU = Trim(txtBikou.Text)
                    gtypWriteData.BIKOU2 = Trim(txtBikou2.Text)
                    gtypWriteData.BIKOU3 = Trim(txtBikou3.Text)

                    '2007/02/16 add start
                    gtypWriteData.SIYO_KBN = CInt(cboSiyoKbn.SelectedItem.Tag)
                    gtypWriteData.TOKSK_KBN1 = Trim(txtTokskKbn1.Text)
                    gtypWriteData.TOKSK_KBN2 = Trim(txtTokskKbn2.Text)
                    gtypWriteData.TOKSK_KBN3 = Trim(txtTokskKbn3.Text)
                    gtypWriteData.TOKSK_KBN4 = Trim(txtTokskKbn4.Text)
                    gtypWriteData.TOKSK_KBN5 = Trim(txtTokskKbn5.Text)
                    gtypWriteData.JIGYOU_CD = CStr(cboJigyou.SelectedItem.Tag)
                    gtypWriteData.TOKSK_BNR_CD = txtTokskBnrCd.Text
                    gtypWriteData.EIG_TNT_CD = txtEigTntCd.Text
                    gtypWriteData.TOKSK_SYUBETU = CInt(cboTokskSyubetu.SelectedItem.Tag)
                    gtypWriteData.TIKU_CD = txtTikuCd.Text
                    '2007/02/16 add end

                    '2007/08/03 add start
                    If chkOyaFl.Checked Then
                        gtypWriteData.OYA_FL = FKDef.genmOyaFl.Oya
                    Else
                        gtypWriteData.OYA_FL = FKDef.genmOyaFl.Ko
                    End If
                    gtypWriteData.SEQSK_CD = txtSeqskCd.Text
                    gtypWriteData.NYUKIN_GRP_KBN = cboNyukinGrpKbn.Text.Trim


                    ' Only the month and week radios are tested, so any other state, including
                    ' none checked, saves the Tudo type.
                    If radSimeTuki.Checked Then
                        gtypWriteData.SIME_TYPE = FKDef.genmSimeType.Tuki
                    ElseIf radSimeSyu.Checked Then
                        gtypWriteData.SIME_TYPE = FKDef.genmSimeType.Syu
                    Else
                        gtypWriteData.SIME_TYPE = FKDef.genmSimeType.Tudo
                    End If

                    gtypWriteData.KAISYU_CD_TUDO = txtKaisyuCdTudo.Text
                    ' The closing-day combos must contain numeric text, because CInt on empty or
                    ' non-numeric text throws.
                    gtypWriteData.SIME_YMD1 = CInt(cboSimeYmd1.Text)
                    gtypWriteData.KAISYU_CD1 = txtKaisyuCd1.Text
                    gtypWriteData.SIME_YMD2 = CInt(cboSimeYmd2.Text)
                    gtypWriteData.KAISYU_CD2 = txtKaisyuCd2.Text
                    gtypWriteData.SIME_YMD3 = CInt(cboSimeYmd3.Text)
                    gtypWriteData.KAISYU_CD3 = txtKaisyuCd3.Text

                    ' Month and day combo texts are joined without a separator, so "03" and "15"
                    ' give "0315".
                    gtypWriteData.CHUKET_MD = cboChuketM.Text & cboChuketD.Text
                    gtypWriteData.CHUKET_KAISYU_CD = txtChuketKaisyuCd.Text
                    gtypWriteData.HONKET_MD = cboHonketM.Text & cboHonketD.Text
                    gtypWriteData.HONKET_KAISYU_CD = txtHonketKaisyuCd.Text
                    '2008/10/15 add end


                    gtypWriteData.YSN_T_DAY = Trim(txtYsn_t_day.Text)
                    gtypWriteData.YSN_T_GAK = CDec(txtYsn_t_gak.Value)
                    gtypWriteData.YSN_R_DAY = Trim(txtYsn_r_day.Text)
                    gtypWriteData.YSN_R_GAK = CDec(txtYsn_r_gak.Value)

                    '2010/07/06 add start
                    gtypWriteData.TAX_PROC_FL = CInt(cboTaxProcFl.SelectedItem.Tag)
                    '2010/07/06 add end

                    '2010/09/03 add start
                    gtypWriteData.GENKAKE_FL = CInt(cboGenkakeFl.SelectedItem.Tag)
                    '2010/09/03 add end

                    '2010/12/11 add start
                    gtypWriteData.TAX_HSU_FL = CInt(cboTaxHsuFl.SelectedItem.Tag)
                    '2010/12/11 add end

                    '2011/01/05 add start
                    gtypWriteData.KNG_HSU_FL = CInt(cboKngHsuFl.SelectedItem.Tag)
                    '2011/01/05 add end

                    '2012/06/09 add start
                    gtypWriteData.TKA_SYURUI = CInt(cboTkaSyurui.SelectedItem.Tag)
                    gtypWriteData.TKA_KAKE_RATE = CInt(txtTkaKakeRate.Value)
                    '2012/06/09 add end

                    '2013/07/09 add start
                    gtypWriteData.NHN_PRN_FL = CInt(cboNhnPrnFl.SelectedItem.Tag)
                    '2013/07/09 add end

                    '2013/07/09 add start
                    gtypWriteData.SOKUDEN_FL = CInt(cboSokudenFl.SelectedItem.Tag)
                    '2013/07/09 add end

                    '2014/03/28 add start
                    gtypWriteData.SEK_PRN_FL = CInt(cboSekPrnFl.SelectedItem.Tag)
                    gtypWriteData.UNSOU_CD = txtUnsouCd.Text
                    gtypWriteData.SOUFU_CD = txtSoufuCd.Text
                    gtypWriteData.TESUURYO_FL = CInt(cboTesuuryoFl.SelectedItem.Tag)
                    gtypWriteData.TEGATA_SITE = CInt(txtTegataSite.Value)
                    gtypWriteData.KOZA_CD = txtKozaCd.Text
                    '2015/09/30 add start
                    gtypWriteData.TOKSK_RANK_CD = txtTokskRankCd.Text
                    '2015/09/30 add end
                    '2016/10/13 add start
                    gtypWriteData.SOUSAI_SIRSK_CD = txtSousaiSirskCd.Text
                    '2016/10/13 add end
                    '2018/03/29 add start
                    gtypWriteData.YAYOI_HJO = txtYayoiHjo.Text
                    gtypWriteData.BUGYO_TORISK = txtBugyoTorisk.Text
                    gtypWriteData.DAIJIN_HJO = txtDaijinHjo.Text
                    gtypWriteData.IRAININ_NM = txtIraininNm.Text.Trim
                    gtypWriteData.JIDO_HIKI_YOUHI = If(chkJidoHikiYouhi.Checked, 1, 0)
                    ' The radio state is encoded as 0 for the account-code option and 1 otherwise.
                    ' The grid path reads the same number directly from column 85.
                    gtypWriteData.JIDO_HIKI_KOZA_FL = If(radJidoHikiKozaFl_KozaCd.Checked, 0, 1)
                    gtypWriteData.JIDO_BANK_CD = txtJidoBankCd.Text
                    gtypWriteData.JIDO_BANK_NM = txtJidoBankNm.Text
                    gtypWriteData.JIDO_SITEN_CD = txtJidoSitenCd.Text
                    gtypWriteData.JIDO_SITEN_NM = txtJidoSitenNm.Text
                    ' The normal account type radio saves 1 and anything else saves 2, the same
                    ' numbers the grid holds in column 91.
                    gtypWriteData.JIDO_KOZA_SYU = If(radJidoKozaSyu_Futu.Checked, 1, 2)
                    gtypWriteData.JIDO_KOZA_NO = txtJidoKozaNo.Text
                    gtypWriteData.JIDO_MEIGI = txtJidoMeigi.Text
                    '2018/03/29 add end

                    gtypWriteData.INPMAN = FK01.gstrInpMan


                    ' The label shows the counter followed by 回, so "3回" becomes 3 and a new
                    ' record's "0回" becomes 0. Any other non-numeric text makes CInt throw.
                    gtypWriteData.CNTER = CInt(Replace(lblCnter.Text, "回", ""))

                    ' The delete case is empty because this path never sets delete. Panel saves
                    ' use their own log operation names, not the grid's 登録 entries.
                    Select Case gtypWriteData.KousinSiji
                        Case MstDef.defKousin.Del
                        Case MstDef.defKousin.Upd
                            '2016/01/25 ADD START
                            FK01_WriteOpeLog("修正", "得意先コード: " & gtypWriteData.CD)
                        Case MstDef.defKousin.Add
                            FK01_WriteOpeLog("追加", "得意先コード: " & gtypWriteData.CD)
                    End Select

                    listToksk.Add(gtypWriteData)

            End Select

            ' On failure TokskWriteList has already rolled back and left its message in strErrMsg,
            ' which the Finally block shows.
            If TokskWriteList(listToksk, strErrMsg) < 0 Then
                Exit Function
            End If

            KousinToksk = 0

        Catch ex As Exception

            ' Frame 0 is this method, so the message names this class and KousinToksk under the
            ' exception text.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine _
                 & sf.GetMethod.ReflectedType.ToString & vbNewLine _
                 & sf.GetMethod.Name

        Finally
            'エラーメッセージがある場合、表示する
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
    '
    Private Function TokskWriteList(ByRef PI_WriteData As List(Of CLS_M32_Toksk.gtypToksk),
                                   ByRef PO_ErrMsg As String) As Integer

        'データベース更新を行う

        '引数　　：PI_WriteData データ内容
        '         ：PO_ErrMsg  エラーメッセージ
        '戻り値　　：0 = 正常
        'その他　　：-255 = 致命的なエラー

        Dim blnTran As Boolean   'トランザクション開始フラグ

        ' Holds the return of each FncDelete, FncInsert or FncUpdate call, where anything other
        ' than 0 means that write failed.
        Dim intRtn As Integer '0=OK, 0<NG
        Dim i As Integer
        Dim gtypWriteData As CLS_M32_Toksk.gtypToksk

        ' Stays -255 until every record is written and committed. The Finally block uses this
        ' value to decide whether to roll back.
        TokskWriteList = -255


        Try

            PO_ErrMsg = ""
            ' A missing or empty list counts as success and returns before any transaction is
            ' opened.
            If PI_WriteData Is Nothing Then
                TokskWriteList = 0
                Exit Function
            ElseIf PI_WriteData.Count = 0 Then
                TokskWriteList = 0
                Exit Function
            End If

            ' If the transaction cannot start, blnTran stays False, so the Finally block does not
            ' try to roll back.
            If m_clsToksk.m_Com01.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            Else
                blnTran = True
            End If

            'データ登録処理
            For i = 0 To PI_WriteData.Count - 1

                ' Records are applied in list order, so on the grid path deletes, adds and updates
                ' run interleaved in row order.
                gtypWriteData = PI_WriteData.Item(i)

                Select Case gtypWriteData.KousinSiji

                    Case MstDef.defKousin.Del '削除
                        ' A failed write exits right away with the result still -255. The rest of
                        ' the list is not attempted, and PO_ErrMsg holds whatever the write method
                        ' reported.
                        intRtn = m_clsToksk.FncDelete(gtypWriteData.CD, False, PO_ErrMsg)
                        If intRtn <> 0 Then
                            'キャンセル
                            Exit Function
                        End If

                    Case MstDef.defKousin.Add '追加

                        '共通部
                        intRtn = m_clsToksk.FncInsert(gtypWriteData, False, PO_ErrMsg)
                        If intRtn <> 0 Then
                            'キャンセル
                            Exit Function
                        End If

                    Case MstDef.defKousin.Upd '更新

                        '共通部
                        intRtn = m_clsToksk.FncUpdate(gtypWriteData, False, PO_ErrMsg)
                        If intRtn <> 0 Then
                            'キャンセル
                            Exit Function
                        End If


                End Select

            Next i

            'コミット
            m_clsToksk.m_Com01.Commit()
            ' Clearing the flag after Commit stops the Finally block from rolling back a committed
            ' batch. If Commit throws, the flag is still set and the result still -255, so a
            ' rollback is attempted.
            blnTran = False

            TokskWriteList = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                   & sf.GetMethod.ReflectedType.ToString & vbNewLine _
                   & sf.GetMethod.Name

        Finally

            ' Rollback happens only when a transaction is open and the function has not reached
            ' success. This covers both a failed write and a caught exception.
            If TokskWriteList <> 0 And blnTran Then
                'ロールバック
                m_clsToksk.m_Com01.RollBack()
                blnTran = False
            End If

        End Try

    End Function

#End Region


#Region "インタフェース(仮保存、更新キャンセルボタンクリック)"

    ''' <summary>
    ''' Closing the grid combo while the current column is 47 and the second entry (index 1) is
    ''' selected opens the closing-type sub-screen. Other columns and entries do nothing.
    ''' </summary>
    Private Sub cboItiranCombo_DropDownClosed(sender As Object, e As EventArgs) Handles cboItiranCombo.DropDownClosed
        If m_curCol = 47 Then
            If cboItiranCombo.SelectedIndex = 1 Then
                ShowSimeTypeSubGamen()
            End If
        End If
    End Sub

#End Region

#Region "別画面の設定"

    ''' <summary>
    ''' Puts the single-record panel into new-record state with default values. The panel and its
    ''' mode label are left hidden. Any message produced along the way, including one from the
    ''' deposit-group combo fill, is shown once in the Finally block.
    ''' </summary>
    Private Sub KobetuInitControl()

        Dim strErrMsg As String = ""
        Dim gtypWriteData As New CLS_M32_Toksk.gtypToksk


        Try

            With Me

                ' KousinToksk treats this exact text as the signal to insert rather than update.
                .lblMode.Text = "新規"
                .lblMode.BackColor = FK01.gcolorModeNew
                .lblMode.Visible = False

                .pnlKobetuBody.Visible = False


                ' The container is initialized first, and the specific defaults below are then set
                ' on top of it.
                InitContainer(.pnlKobetuBody)


                .txtCd.Text = ""

                ' The code box is made editable and reachable by Tab, because a new record's code
                ' is typed by the user.
                .txtCd.ReadOnly = False
                .txtCd.TabStop = True

                '2003/02/18 add start
                '標準値の設定
                '利用区分
                .cboSiyoKbn.SelectedIndex = MstDef.GetValListIdx(m_listSiyoKbn, 1)    '2005/06/23
                '事業所
                If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                    FK04_GetComboSelectIndex(.cboJigyou, gstrInpJigyou, True, 0, 0)
                End If

                .txtTokskBnrCd.Text = m_DefaultTokskBnrCd
                ' CdCheck is run on the default classification code right after it is assigned.
                .txtTokskBnrCd.CdCheck()

                .lblTanRm.Text = ""

                '2003/02/18 add end

                '得意先分類
                .cboTokskSyubetu.SelectedIndex = MstDef.GetValListIdx(m_listTokskSyubetu, 0)    '2005/06/23


                .lblTikuRm.Text = ""


                '2011/10/04 add start
                .cboNyukinGrpKbn.Items.Clear()
                ' The deposit-group combo is refilled each time and then left with empty text and
                ' no selection. A panel save therefore stores an empty NYUKIN_GRP_KBN unless the
                ' user picks one.
                FK04.FK04_SetCombo_NyukinGrp(True, strErrMsg, .cboNyukinGrpKbn)
                .cboNyukinGrpKbn.Text = ""
                .cboNyukinGrpKbn.SelectedIndex = -1

                '2011/10/04 add end

                '2007/08/02 add start
                .chkOyaFl.Checked = True
                ' The dependent controls are updated directly from the default checked state, so
                ' they match the ticked box.
                SetStatusSeqKoumoku(.chkOyaFl.Checked)

                .lblSeqskRm.Text = ""

                .lblSeiqSim.Text = ""

                .lblSeiqKakutei.Text = ""

                '2008/11/08 add start
                .radSimeTuki.Checked = True
                ' The handler is called directly with Nothing as its event argument, so the month
                ' radio's dependent controls are set up even if the Checked change raised no
                ' event.
                radSimeTuki_CheckedChanged(.radSimeTuki, Nothing)
                '2008/11/08 add end

                '2007/08/02 add end

                '2010/05/17 add start
                .cboNhnPrnFl.SelectedIndex = MstDef.GetValListIdx(m_listNhnPrnFl, 1)    '2005/06/23
                '2010/05/17 add end

                '2016/04/13 add start
                .cboSekPrnFl.SelectedIndex = MstDef.GetValListIdx(m_listSekPrnFl, 1)
                '2016/04/13 add end

                '2012/06/19 add start
                .txtTkaKakeRate.Value = 100
                '2012/06/19 add end

                '2014/03/28 add start
                '運賃
                .lblUnsouRm.Text = ""

                '送付先
                .lblSoufuRm.Text = ""

                '口座
                .txtKozaCd.Text = ""
                .lblKozaNm.Text = ""
                '相殺
                .lblSousaiSirskRm.Text = ""

                '2015/09/30 add start
                .txtTokskRankCd.Text = ""
                .lblTokskRank.Text = ""
                '2015/09/30 add end
                '営業担当
                .txtEigTntCd.Text = ""
                '地区コード
                .txtTikuCd.Text = ""
                '相殺充当支払先
                .txtSousaiSirskCd.Text = ""
                '2014/03/28 add end

                '2020/02/04 add start
                .chkJidoHikiYouhi.Checked = False
                .radJidoHikiKozaFl_Toksk.Checked = True
                radSiyoOn_CheckedChanged(.radJidoHikiKozaFl_Toksk, Nothing)
                .radJidoKozaSyu_Futu.Checked = True
                '2020/02/04 add end

                If FK01.gunyFB_HIKI_NYUKIN_OPTION = 0 Then
                    .lblTitle_IraininNm.Visible = False
                    .txtIraininNm.Visible = False
                    .pnlFurikae.Visible = False
                End If

                .lblMntYmd.Text = ""
                .lblInpman.Text = ""
                ' The "0回" text is what KousinToksk parses back into a counter of 0 for a new
                ' record.
                .lblCnter.Text = "0回"

            End With

            ' Initialize(True) supplies the default honorific and three tax-related values, and
            ' each combo is selected to match its default.
            gtypWriteData.Initialize(True)
            With gtypWriteData
                Me.cboKeisyoNm.Text = .KEISYO_NM

                FK04_GetComboSelectIndex(Me.cboTaxProcFl, CStr(.TAX_PROC_FL), True, 0, 0)

                FK04_GetComboSelectIndex(Me.cboTaxHsuFl, CStr(.TAX_HSU_FL), True, 0, 0)

                FK04_GetComboSelectIndex(Me.cboKngHsuFl, CStr(.KNG_HSU_FL), True, 0, 0)

            End With

            ' Called last, after every default on the panel is in place.
            Me.InitKobetuModified()

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine _
                 & sf.GetMethod.ReflectedType.ToString & vbNewLine _
                 & sf.GetMethod.Name

        Finally
            'エラーメッセージがある場合、表示する
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

End Class
