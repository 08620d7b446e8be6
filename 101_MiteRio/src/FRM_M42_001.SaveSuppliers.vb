' Saves supplier master records from one screen, either from many rows of a FarPoint Spread grid
' or from the single-record entry panel, and resets that panel for a new entry. KousinSirsk
' gathers one gtypSirsk per row to write, tagging each with an add, update or delete action and
' writing an operation log line for it. It then passes the whole list to SirskWriteList, which
' applies it inside one transaction through MDL_M42_Main.m_clsSirsk and commits only if every item
' succeeds. Both save methods return 0 on success and -255 on failure. KousinSirsk shows any error
' text in a message box. KobetuInitControl puts the entry panel back into new-record state; its
' "新規" mode label and "0回" counter text are later read back by KousinSirsk.
Imports LornefenCmnLb
Imports FarPoint.Win
Imports System.ComponentModel
Imports EPPlus = OfficeOpenXml

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Builds the write list from the screen section named by m_curTaisyo and hands it to
    ''' SirskWriteList. Returns 0 when the save succeeds and -255 otherwise. PO_ErrMsg collects the
    ''' error text from either this method's Catch block or from SirskWriteList (it is passed
    ''' ByRef), and the Finally block shows it.
    ''' </summary>
    Private Function KousinSirsk() As Integer
        Dim PO_ErrMsg As String
        Dim iRow As Integer
        Dim wkSirsk As CLS_M42_Sirsk.gtypSirsk
        Dim listSirsk As List(Of CLS_M42_Sirsk.gtypSirsk)
        Dim sht As FarPoint.Win.Spread.SheetView

        PO_ErrMsg = ""
        listSirsk = New List(Of CLS_M42_Sirsk.gtypSirsk)
        wkSirsk = New CLS_M42_Sirsk.gtypSirsk
        ' The failure value is set up front, so every early exit (Exit Try or an exception)
        ' returns -255; only a completed save reaches the assignment to 0.
        KousinSirsk = -255

        Try
            ' Only the Itiran and Kobetu cases do anything; any other m_curTaisyo value leaves the
            ' list empty, and SirskWriteList treats an empty list as success.
            Select Case m_curTaisyo
                Case FRM_M42_001.enmTaisyo.Itiran
                    sht = spdMaster.ActiveSheet
                    ' Stops at RowCount - 2, so the sheet's last row is never read.
                    For iRow = 0 To sht.RowCount - 2
                        wkSirsk.Initialize(False)

                        ' The action is chosen from three cells. An empty m_trkCol text becomes
                        ' Add unless the delete cell is checked. A non-empty text becomes Del when
                        ' the delete cell is checked, otherwise Upd when m_chgCol holds 1.
                        ' Example: an empty m_trkCol with delete checked gets no action, so that
                        ' row is not written. Example: a filled m_trkCol with delete unchecked and
                        ' m_chgCol = 1 becomes Upd.
                        Select Case sht.Cells(iRow, m_trkCol).Text
                            Case ""
                                If CBool(sht.Cells(iRow, m_delCol).Value) = False Then
                                    wkSirsk.KousinSiji = MstDef.defKousin.Add
                                End If
                            Case Else
                                If CBool(sht.Cells(iRow, m_delCol).Value) Then
                                    wkSirsk.KousinSiji = MstDef.defKousin.Del
                                ElseIf CInt(sht.Cells(iRow, m_chgCol).Value) = 1 Then
                                    wkSirsk.KousinSiji = MstDef.defKousin.Upd
                                End If
                        End Select

                        ' A KousinSiji of 0 means no action, so only rows that got Add, Upd or Del
                        ' are logged and collected.
                        If wkSirsk.KousinSiji <> 0 Then
                            ' A Del row carries only the code; the remaining fields are read only
                            ' for Add and Upd.
                            wkSirsk.CD = sht.Cells(iRow, 2).Text

                            If wkSirsk.KousinSiji = MstDef.defKousin.Add _
                            Or wkSirsk.KousinSiji = MstDef.defKousin.Upd Then
                                ' Cells are read by fixed column index, and the indices are not
                                ' contiguous (for example 23, 25, 27). Adding or moving a sheet
                                ' column means renumbering each index here. CInt and CDec throw on
                                ' text that cannot be converted; the Catch block turns that into a
                                ' message.
                                wkSirsk.NM1 = sht.Cells(iRow, 3).Text
                                wkSirsk.NM2 = sht.Cells(iRow, 4).Text
                                wkSirsk.KEISYO_NM = sht.Cells(iRow, 5).Text
                                wkSirsk.RM = sht.Cells(iRow, 6).Text
                                wkSirsk.KM = sht.Cells(iRow, 7).Text
                                wkSirsk.POST_NO = sht.Cells(iRow, 8).Text
                                wkSirsk.ADR1 = sht.Cells(iRow, 9).Text
                                wkSirsk.ADR2 = sht.Cells(iRow, 10).Text
                                wkSirsk.TELNO = sht.Cells(iRow, 11).Text
                                wkSirsk.FAXNO = sht.Cells(iRow, 12).Text
                                wkSirsk.MAIL = sht.Cells(iRow, 13).Text
                                wkSirsk.URL = sht.Cells(iRow, 14).Text
                                wkSirsk.BIKOU = sht.Cells(iRow, 15).Text
                                wkSirsk.BIKOU2 = sht.Cells(iRow, 16).Text
                                wkSirsk.BIKOU3 = sht.Cells(iRow, 17).Text
                                ' SIYO_KBN comes from column 76, out of sequence with its
                                ' neighbouring fields.
                                wkSirsk.SIYO_KBN = CInt(sht.Cells(iRow, 76).Value)
                                wkSirsk.SIRSK_KBN1 = sht.Cells(iRow, 18).Text
                                wkSirsk.SIRSK_KBN2 = sht.Cells(iRow, 19).Text
                                wkSirsk.SIRSK_KBN3 = sht.Cells(iRow, 20).Text
                                wkSirsk.SIRSK_KBN4 = sht.Cells(iRow, 21).Text
                                wkSirsk.SIRSK_KBN5 = sht.Cells(iRow, 22).Text
                                wkSirsk.JIGYOU_CD = sht.Cells(iRow, 23).Text
                                wkSirsk.SIRSK_BNR_CD = sht.Cells(iRow, 25).Text
                                wkSirsk.EIG_TNT_CD = sht.Cells(iRow, 27).Text
                                wkSirsk.SIRSK_SYUBETU = CInt(sht.Cells(iRow, 29).Value)
                                wkSirsk.TIKU_CD = sht.Cells(iRow, 31).Text
                                wkSirsk.OYA_FL = CInt(sht.Cells(iRow, 33).Value)
                                wkSirsk.SIHSK_CD = sht.Cells(iRow, 35).Text
                                wkSirsk.SIME_TYPE = CInt(sht.Cells(iRow, 36).Value)
                                wkSirsk.KAISYU_CD_TUDO = sht.Cells(iRow, 38).Text
                                wkSirsk.SIME_YMD1 = CInt(sht.Cells(iRow, 40).Value)
                                wkSirsk.KAISYU_CD1 = sht.Cells(iRow, 41).Text
                                wkSirsk.SIME_YMD2 = CInt(sht.Cells(iRow, 43).Value)
                                wkSirsk.KAISYU_CD2 = sht.Cells(iRow, 44).Text
                                wkSirsk.SIME_YMD3 = CInt(sht.Cells(iRow, 46).Value)
                                wkSirsk.KAISYU_CD3 = sht.Cells(iRow, 47).Text
                                wkSirsk.TAX_PROC_FL = CInt(sht.Cells(iRow, 49).Value)
                                wkSirsk.GENKAKE_FL = CInt(sht.Cells(iRow, 51).Value)
                                wkSirsk.TAX_HSU_FL = CInt(sht.Cells(iRow, 53).Value)
                                wkSirsk.KNG_HSU_FL = CInt(sht.Cells(iRow, 55).Value)
                                wkSirsk.TKA_SYURUI = CInt(sht.Cells(iRow, 57).Value)
                                wkSirsk.TKA_KAKE_RATE = CInt(sht.Cells(iRow, 59).Value)
                                wkSirsk.KAKOU_PRN_FL = CInt(sht.Cells(iRow, 60).Value)
                                wkSirsk.CHU_PRN_FL = CInt(sht.Cells(iRow, 62).Value)
                                wkSirsk.SOKUDEN_FL = CInt(sht.Cells(iRow, 64).Value)
                                wkSirsk.TESUURYO_FL = CInt(sht.Cells(iRow, 66).Value)
                                wkSirsk.TEGATA_SITE = CInt(sht.Cells(iRow, 68).Value)
                                wkSirsk.KOZA_CD = sht.Cells(iRow, 69).Text
                                wkSirsk.SOUSAI_TOKSK_CD = sht.Cells(iRow, 71).Text
                                wkSirsk.YAYOI_HJO = sht.Cells(iRow, 73).Text
                                wkSirsk.BUGYO_TORISK = sht.Cells(iRow, 75).Text
                                wkSirsk.DAIJIN_HJO = sht.Cells(iRow, 74).Text
                                wkSirsk.FB_FL = CInt(sht.Cells(iRow, 78).Value)
                                wkSirsk.FB_BANK_CD = sht.Cells(iRow, 80).Text
                                wkSirsk.FB_BANK_NM = sht.Cells(iRow, 81).Text
                                wkSirsk.FB_BANK_KN = sht.Cells(iRow, 82).Text
                                wkSirsk.FB_SITEN_CD = sht.Cells(iRow, 83).Text
                                wkSirsk.FB_SITEN_NM = sht.Cells(iRow, 84).Text
                                wkSirsk.FB_SITEN_KN = sht.Cells(iRow, 85).Text
                                wkSirsk.FB_KOZA_NO = sht.Cells(iRow, 86).Text
                                wkSirsk.FB_KOZA_SYU = CInt(sht.Cells(iRow, 87).Value)
                                wkSirsk.FB_KOZA_KN = sht.Cells(iRow, 89).Text
                                wkSirsk.FB_TAKO_FL = CInt(sht.Cells(iRow, 90).Value)
                                wkSirsk.FB_TESURYO_FL = CInt(sht.Cells(iRow, 92).Value)
                                wkSirsk.FB_TESURYO = CDec(sht.Cells(iRow, 94).Value)
                                wkSirsk.FB_FURI_HOU_FL = CInt(sht.Cells(iRow, 95).Value)
                                ' The saving user is taken from FK01.gstrInpMan, not from the
                                ' sheet.
                                wkSirsk.INPMAN = FK01.gstrInpMan
                                ' CNTER is copied from column 102 of the row, so the stored
                                ' counter value goes to the write call.
                                wkSirsk.CNTER = CInt(sht.Cells(iRow, 102).Value)
                            End If

                            '行更新種別に応じたログ出力
                            Select Case wkSirsk.KousinSiji
                                ' Each collected row writes one log line that includes the office
                                ' combo's text and the supplier code.
                                Case MstDef.defKousin.Del
                                    FK01.FK01_WriteOpeLog("登録", "削除" & _
                                                          ", 事業所：" & cboItiranJigyou.Text & _
                                                          ", 仕入先コード: " & wkSirsk.CD)
                                Case MstDef.defKousin.Upd
                                    FK01.FK01_WriteOpeLog("登録", "更新" & _
                                                          ", 事業所：" & cboItiranJigyou.Text & _
                                                          ", 仕入先コード: " & wkSirsk.CD)
                                Case MstDef.defKousin.Add
                                    FK01.FK01_WriteOpeLog("登録", "追加" & _
                                                          ", 事業所：" & cboItiranJigyou.Text & _
                                                          ", 仕入先コード: " & wkSirsk.CD)
                            End Select

                            ' The row is added to the list only after it has been logged, so every
                            ' listed row has a log line.
                            listSirsk.Add(wkSirsk)
                        End If

                    Next
                    sht = Nothing

                ' The entry panel always produces exactly one record, and only Add or Upd;
                ' deletion is never done from here.
                Case FRM_M42_001.enmTaisyo.Kobetu
                    wkSirsk.Initialize(False)

                    ' The mode is taken from the label text, which KobetuInitControl sets to "新規"
                    ' for a new record. Any other text is treated as an update.
                    If lblMode.Text = "新規" Then
                        wkSirsk.KousinSiji = MstDef.defKousin.Add
                    Else
                        wkSirsk.KousinSiji = MstDef.defKousin.Upd
                    End If
                    ' Text boxes are trimmed, but the code, classification, area and account code
                    ' fields are copied untrimmed.
                    wkSirsk.CD = txtCd.Text
                    wkSirsk.NM1 = Trim(txtNm1.Text)
                    wkSirsk.NM2 = Trim(txtNm2.Text)
                    wkSirsk.KEISYO_NM = Trim(cboKeisyoNm.Text)
                    wkSirsk.RM = Trim(txtRm.Text)
                    wkSirsk.KM = Trim(txtKm.Text)
                    wkSirsk.POST_NO = Trim(txtPostNo.Text)
                    wkSirsk.ADR1 = Trim(txtAdr1.Text)
                    wkSirsk.ADR2 = Trim(txtAdr2.Text)
                    wkSirsk.TELNO = Trim(txtTelno.Text)
                    wkSirsk.FAXNO = Trim(txtFaxno.Text)
                    wkSirsk.MAIL = Trim(txtMail.Text)
                    wkSirsk.URL = Trim(txtUrl.Text)
                    wkSirsk.BIKOU = Trim(txtBikou.Text)
                    wkSirsk.BIKOU2 = Trim(txtBikou2.Text)
                    wkSirsk.BIKOU3 = Trim(txtBikou3.Text)
                    ' These combo conversions assume an item is selected. If nothing is selected,
                    ' SelectedItem is Nothing and this line throws, which the Catch block reports.
                    wkSirsk.SIYO_KBN = CInt(cboSiyoKbn.SelectedItem.Tag)
                    wkSirsk.SIRSK_KBN1 = Trim(txtSirskKbn1.Text)
                    wkSirsk.SIRSK_KBN2 = Trim(txtSirskKbn2.Text)
                    wkSirsk.SIRSK_KBN3 = Trim(txtSirskKbn3.Text)
                    wkSirsk.SIRSK_KBN4 = Trim(txtSirskKbn4.Text)
                    wkSirsk.SIRSK_KBN5 = Trim(txtSirskKbn5.Text)
                    wkSirsk.JIGYOU_CD = cboJigyou.SelectedItem.Tag
                    wkSirsk.SIRSK_BNR_CD = txtSirskBnrCd.Text
                    wkSirsk.EIG_TNT_CD = txtEigTntCd.Text
                    ' The stored value is looked up by SelectedIndex in the module-level list, so
                    ' the combo's items must be in the same order as that list. A SelectedIndex of
                    ' -1 throws an out-of-range error.
                    wkSirsk.SIRSK_SYUBETU = MDL_M42_Main.m_listSirskSyubetu.Item(cboSirskSyubetu.SelectedIndex).value

                    wkSirsk.TIKU_CD = txtTikuCd.Text
                    If chkOyaFl.Checked Then
                        wkSirsk.OYA_FL = FKDef.genmOyaFl.Oya
                    Else
                        wkSirsk.OYA_FL = FKDef.genmOyaFl.Ko
                    End If
                    wkSirsk.SIHSK_CD = txtSihskCd.Text
                    If radSimeTuki.Checked Then
                        wkSirsk.SIME_TYPE = FKDef.genmSimeType.Tuki
                    ElseIf radSimeSyu.Checked Then
                        wkSirsk.SIME_TYPE = FKDef.genmSimeType.Syu
                    Else
                        wkSirsk.SIME_TYPE = FKDef.genmSimeType.Tudo
                    End If
                    wkSirsk.KAISYU_CD_TUDO = txtKaisyuCdTudo.Text
                    ' The combo text is assigned to an Integer field, so text that is not a number
                    ' throws an invalid cast here.
                    wkSirsk.SIME_YMD1 = cboSimeYmd1.Text
                    wkSirsk.KAISYU_CD1 = txtKaisyuCd1.Text
                    wkSirsk.SIME_YMD2 = cboSimeYmd2.Text
                    wkSirsk.KAISYU_CD2 = txtKaisyuCd2.Text
                    wkSirsk.SIME_YMD3 = cboSimeYmd3.Text
                    wkSirsk.KAISYU_CD3 = txtKaisyuCd3.Text
                    wkSirsk.TAX_PROC_FL = MDL_M42_Main.m_listTaxProcFl.Item(cboTaxProcFl.SelectedIndex).value
                    wkSirsk.GENKAKE_FL = MDL_M42_Main.m_listGenkakeFl.Item(cboGenkakeFl.SelectedIndex).value
                    wkSirsk.TAX_HSU_FL = MDL_M42_Main.m_listTaxHsuFl.Item(cboTaxHsuFl.SelectedIndex).value
                    wkSirsk.KNG_HSU_FL = MDL_M42_Main.m_listKngHsuFL.Item(cboKngHsuFl.SelectedIndex).value
                    wkSirsk.TKA_SYURUI = MDL_M42_Main.m_listTkaSyurui.Item(cboTkaSyurui.SelectedIndex).value
                    ' Numeric inputs supply their Value directly rather than their Text.
                    wkSirsk.TKA_KAKE_RATE = txtTkaKakeRate.Value
                    wkSirsk.KAKOU_PRN_FL = MDL_M42_Main.m_listKakouPrnFl.Item(cboKakouPrnFl.SelectedIndex).value
                    wkSirsk.CHU_PRN_FL = MDL_M42_Main.m_listChuPrnFl.Item(cboChuPrnFl.SelectedIndex).value
                    wkSirsk.SOKUDEN_FL = MDL_M42_Main.m_listSokudenFl.Item(cboSokudenFl.SelectedIndex).value
                    wkSirsk.TESUURYO_FL = MDL_M42_Main.m_listTesuuryoFl.Item(cboTesuuryoFl.SelectedIndex).value
                    wkSirsk.TEGATA_SITE = txtTegataSite.Value
                    wkSirsk.KOZA_CD = txtKozaCd.Text
                    wkSirsk.SOUSAI_TOKSK_CD = txtSousaiTokskCd.Text
                    wkSirsk.YAYOI_HJO = txtYayoiHjo.Text
                    wkSirsk.BUGYO_TORISK = txtBugyoTorisk.Text
                    wkSirsk.DAIJIN_HJO = txtDaijinHjo.Text
                    If chkFbFl.Checked Then
                        wkSirsk.FB_FL = FKDef.genmFbFl.Suru
                    Else
                        wkSirsk.FB_FL = FKDef.genmFbFl.Sinai
                    End If
                    wkSirsk.FB_BANK_CD = txtFbBankCd.Text
                    wkSirsk.FB_BANK_NM = txtFbBankNm.Text
                    wkSirsk.FB_BANK_KN = txtFbBankkn.Text
                    wkSirsk.FB_SITEN_CD = txtFbSitenCd.Text
                    wkSirsk.FB_SITEN_NM = txtFbSitenNm.Text
                    wkSirsk.FB_SITEN_KN = txtFbSitenKn.Text
                    wkSirsk.FB_KOZA_NO = txtFbKozaNo.Text
                    wkSirsk.FB_KOZA_SYU = MDL_M42_Main.m_listFbKozaSyu.Item(cboFbKozaSyu.SelectedIndex).value
                    wkSirsk.FB_KOZA_KN = txtFbKozaKn.Text
                    wkSirsk.FB_TAKO_FL = MDL_M42_Main.m_listFbTakoFl.Item(cboFbTakoFl.SelectedIndex).value
                    wkSirsk.FB_TESURYO_FL = MDL_M42_Main.m_listFbTesuryoFl.Item(cboFbTesuryoFl.SelectedIndex).value
                    wkSirsk.FB_TESURYO = txtFbTesuryo.Value
                    wkSirsk.FB_FURI_HOU_FL = MDL_M42_Main.m_listFbFuriHouFl.Item(cboFbFuriHouFl.SelectedIndex).value
                    wkSirsk.INPMAN = FK01.gstrInpMan
                    ' lblCnter shows the counter with a "回" suffix. For example, "3回" becomes 3.
                    ' KobetuInitControl sets it to "0回" for a new record.
                    wkSirsk.CNTER = CInt(Replace(lblCnter.Text, "回", ""))

                    ' Only Add and Upd can occur here, so there is no Del log line.
                    Select Case wkSirsk.KousinSiji
                        Case MstDef.defKousin.Add
                            FK01.FK01_WriteOpeLog("追加", _
                                                  "仕入先コード: " & wkSirsk.CD)
                        Case MstDef.defKousin.Upd
                            FK01.FK01_WriteOpeLog("修正", _
                                                  "仕入先コード: " & wkSirsk.CD)
                    End Select

                    listSirsk.Add(wkSirsk)
            End Select

            ' A negative result leaves the return value at -255. PO_ErrMsg already holds
            ' SirskWriteList's message for the Finally block to show.
            If SirskWriteList(listSirsk, PO_ErrMsg) < 0 Then
                Exit Try
            End If

            KousinSirsk = 0
        Catch ex As Exception
            ' Frame 0 is the current method, so the message adds its class and method name below
            ' the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod().ReflectedType.ToString & vbCrLf & _
                        st.GetMethod().Name
        Finally
            ' The message box appears for any failure that set a message, whether it came from
            ' this method or from SirskWriteList. A failure that leaves PO_ErrMsg empty returns
            ' -255 without any message.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Applies every item in one transaction. Del calls FncDelete with the code, Add calls
    ''' FncInsert and Upd calls FncUpdate; items with any other action are skipped. The first call
    ''' that returns non-zero stops the loop, and the Finally block rolls back everything done so
    ''' far. Returns 0 on commit or when there is nothing to write, and -255 otherwise.
    ''' </summary>
    Private Function SirskWriteList(ByRef PI_WriteData As List(Of CLS_M42_Sirsk.gtypSirsk), _
                                   ByRef PO_ErrMsg As String) As Integer
        Dim iRow As Integer
        Dim wkSirsk As CLS_M42_Sirsk.gtypSirsk
        Dim bBeginTran As Boolean

        SirskWriteList = -255
        Try
            PO_ErrMsg = ""

            ' An empty or missing list counts as success, and no transaction is opened.
            If PI_WriteData Is Nothing Then
                SirskWriteList = 0
                Exit Try
            End If

            If PI_WriteData.Count = 0 Then
                SirskWriteList = 0
                Exit Try
            End If

            ' If the transaction cannot be started, the flag stays False, so the Finally block
            ' does not try to roll back a transaction that was never opened.
            If MDL_M42_Main.m_clsSirsk.DataAccess.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            bBeginTran = True

            For iRow = 0 To PI_WriteData.Count - 1
                wkSirsk = PI_WriteData.Item(iRow)
                Select Case wkSirsk.KousinSiji
                    Case MstDef.defKousin.Del
                        ' Exit Try keeps the return value at -255, and the message set by
                        ' FncDelete, FncInsert or FncUpdate is passed back to the caller
                        ' unchanged.
                        If MDL_M42_Main.m_clsSirsk.FncDelete(wkSirsk.CD, False, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If
                    Case MstDef.defKousin.Add
                        If MDL_M42_Main.m_clsSirsk.FncInsert(wkSirsk, False, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If
                    Case MstDef.defKousin.Upd
                        If MDL_M42_Main.m_clsSirsk.FncUpdate(wkSirsk, False, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If
                End Select
            Next

            ' The flag is cleared only after Commit returns. If Commit throws, the flag is still
            ' True and the return value is still -255, so the Finally block rolls back.
            MDL_M42_Main.m_clsSirsk.DataAccess.Commit()
            bBeginTran = False

            SirskWriteList = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod().ReflectedType.ToString & vbCrLf & _
                        st.GetMethod().Name
        Finally
            ' A rollback needs both conditions to be true: the transaction was opened, and the
            ' method did not reach its success assignment.
            If SirskWriteList <> 0 And bBeginTran = True Then
                MDL_M42_Main.m_clsSirsk.DataAccess.RollBack()
                bBeginTran = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' Reacts only when the grid's current column is 37 and the second item (index 1) was picked
    ''' when the dropdown closed; it then opens the sub screen from ShowSimeTypeSubGamen.
    ''' </summary>
    Private Sub cboItiranCombo_DropDownClose(sender As Object, e As EventArgs) Handles cboItiranCombo.DropDownClosed
        If m_curCol = 37 AndAlso _
           cboItiranCombo.SelectedIndex = 1 Then _
            ShowSimeTypeSubGamen()

    End Sub

    ''' <summary>
    ''' Puts the entry panel into new-record state. The mode becomes "新規" and the counter "0回",
    ''' which KousinSirsk later reads back as Add and 0. Most fields get defaults from configuration
    ''' or from a gtypSirsk built with Initialize(True).
    ''' </summary>
    Private Sub KobetuInitControl()
        Dim wkSirsk As CLS_M42_Sirsk.gtypSirsk
        wkSirsk = New CLS_M42_Sirsk.gtypSirsk

        lblMode.Text = "新規"
        lblMode.BackColor = FK01.gcolorModeNew
        ' The mode label and the panel body are hidden here; this method does not make them
        ' visible again.
        lblMode.Visible = False

        pnlKobetuBody.Visible = False

        InitContainer(pnlKobetuBody)

        txtCd.Text = ""
        ' The code box is editable only for a new record.
        txtCd.ReadOnly = False
        txtCd.TabStop = True

        ' Combo defaults are turned into indexes through GetValListIdx against the same module
        ' lists that KousinSirsk later indexes by SelectedIndex.
        cboSiyoKbn.SelectedIndex = MstDef.GetValListIdx _
                                              (MDL_M42_Main.m_listSiyoKbn, FKDef.genmSiyoKbn.SiyoOn)

        ' The office combo is preselected to the login office only when that option is configured;
        ' otherwise it keeps whatever selection it had.
        If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
            FK04.FK04_GetComboSelectIndex(cboJigyou, FK01.gstrInpJigyou, True, 0, 0)
        End If

        txtSirskBnrCd.Text = m_DefaultSirskBnrCd
        txtSirskBnrCd.CdCheck()
        lblTanRm.Text = ""

        cboSirskSyubetu.SelectedIndex = MstDef.GetValListIdx _
                                              (MDL_M42_Main.m_listSirskSyubetu, 0)
        lblTikuRm.Text = ""

        chkOyaFl.Checked = True
        ' The parent flag is set to checked, and then the dependent controls are updated to match
        ' it.
        SetStatusOyaIzonKoumoku(chkOyaFl.Checked)
        lblSihskRm.Text = ""
        lblShaSim.Text = ""

        radSimeTuki.Checked = True
        ' The handler is called directly because setting Checked may not raise CheckedChanged if
        ' the button was already checked. Calling it makes sure the controls that depend on the
        ' closing type match the monthly default.
        radSimeTuki_CheckedChanged(radSimeTuki, Nothing)

        cboKakouPrnFl.SelectedIndex = MstDef.GetValListIdx _
                                              (MDL_M42_Main.m_listKakouPrnFl, FKDef.genmKakouPrnFl.Common)

        cboChuPrnFl.SelectedIndex = MstDef.GetValListIdx _
                                              (MDL_M42_Main.m_listChuPrnFl, FKDef.genmChuPrnFL.Common)

        cboTkaSyurui.SelectedIndex = MstDef.GetValListIdx _
                                              (MDL_M42_Main.m_listTkaSyurui, FKDef.genmSirskTkaSyurui.HyojunSir)
        ' The rate defaults to 100.
        txtTkaKakeRate.Value = 100
        lblKozaNm.Text = ""
        lblSousaiTokskRm.Text = ""
        txtEigTntCd.Text = ""
        txtKozaCd.Text = ""
        txtTikuCd.Text = ""
        txtSousaiTokskCd.Text = ""

        ' The panel for the FB fields is shown only when FK01.gunyMIHARAI_OPTION is Ari; the FB
        ' fields are still reset and still saved either way.
        If FK01.gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then
            pnlKobetu_Fb.Visible = True
        Else
            pnlKobetu_Fb.Visible = False
        End If

        chkFbFl.Checked = False
        txtFbTesuryo.ReadOnly = True
        FK04.FK04_GetComboSelectIndex(cboFbTakoFl, FKDef.genmFbTakoFl.Tako, True, 0, 0)
        FK04.FK04_GetComboSelectIndex(cboFbKozaSyu, FKDef.genmKozaSyu.Futu, True, 0, 0)
        ' The handler is called with Nothing arguments, so it must not depend on sender or e.
        cboTesuuryoFl_SelectedIndexChanged(Nothing, Nothing)

        lblMntYmd.Text = ""
        lblInpman.Text = ""
        ' This must stay a number followed by "回", because KousinSirsk removes "回" and converts
        ' the rest with CInt.
        lblCnter.Text = "0回"
        ' The honorific and the three tax combos take their defaults from a record built by
        ' Initialize(True).
        wkSirsk.Initialize(True)
        cboKeisyoNm.Text = wkSirsk.KEISYO_NM
        FK04.FK04_GetComboSelectIndex(cboTaxProcFl, wkSirsk.TAX_PROC_FL, True, 0, 0)
        FK04.FK04_GetComboSelectIndex(cboTaxHsuFl, wkSirsk.TAX_HSU_FL, True, 0, 0)
        FK04.FK04_GetComboSelectIndex(cboKngHsuFl, wkSirsk.KNG_HSU_FL, True, 0, 0)

        ' This is called last, after all the defaults above have been set.
        InitKobetuModified()
    End Sub
End Class
