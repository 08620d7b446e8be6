' Copies a value from the in-cell editor control back into the main spread grid and runs the
' follow-up processing that the edited field needs. CellUpdateFromEditor first works out which
' field was edited from the editor's Tag, and which record block of rows holds it. It then reads
' the edited value according to the editor's control type, and stops if the editor reports no
' modification. Before dispatching on the field, it also reads the block's current quantity,
' dimension, unit-cost-type and flag cells. The product, lot, warehouse and supplier branches look
' up master data and update shared m_MeisaiInput_* structures, and the dependent cells are
' rewritten from those. Any message gathered in typMsg, whether from validation, a bad Tag or an
' exception, is shown in a single message box in the Finally block.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.CalendarEditor
Imports MiteRio.FK02
Imports MiteRio.Com06
Imports MiteRio.SpdComm
Imports MiteRio.FK04

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "メソッド"

#Region "CellUpdateFromEditor セル編集モードの編集項目から値を取得して、セルに設定"
    ''' <summary>
    ''' セル編集モードの編集項目から値を取得して、セルに設定
    ''' </summary>
    ''' <param name="PI_NewFocusCtl">新しいアクティブコントロール（省略可）</param>
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Control = Nothing)
        ' Collects any message to show the user; the Finally block displays it whenever it is
        ' non-empty, including after an early Exit Sub.
        Dim typMsg As String = ""                   'ユーザーエラーメッセージ用
        Dim intRtn As Integer

        ' Stays -1 unless the editor's Tag is numeric; -1 means the edited field cannot be
        ' identified.
        Dim intType As Integer = -1
        Dim intDan As Integer
        Dim blnMod As Boolean = False
        Dim strText As String = ""
        Dim decData As Decimal = 0D
        Dim intNew As Integer = 0
        Dim strTagNew As String = ""
        Dim strTextNew As String = ""
        Dim intLOT_JyutyuSIsuu As Integer
        Dim intLOT_JyutyuSuryo As Integer
        Dim strDENKU As String
        ' Starts False and only the ROW_NO branch sets it True. It is passed as the final argument
        ' of the cell setters, it gates the follow-up handlers, and it decides whether the update
        ' button is enabled at the end.
        Dim blnNew As Boolean = False
        Dim typJyu As New List(Of CLS_D06_Jyu.gtypJyuHd)

        Try
            ' With no active in-cell editor there is nothing to copy, so the method returns at
            ' once.
            If m_curEditor Is Nothing Then Exit Sub

            ' Focus is moved to btnF12 and then to the editor again, or to the requested control,
            ' so focus ends where the caller wants it. Moving focus off the editor also raises its
            ' leave events before Modified and the value are read.
            ActiveControl = btnF12
            If PI_NewFocusCtl Is Nothing Then
                ActiveControl = m_curEditor
            Else
                ActiveControl = PI_NewFocusCtl
            End If
            ' Rounds the current row down to the first row of its record block, since each record
            ' spans DanSuu grid rows. For example, with DanSuu = 3 and m_curRow = 7, the result is
            ' 7 - 1 = 6. Every field cell is then found at intDan plus that field's Dan offset, in
            ' column Retu.
            intDan = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            ' The editor's Tag holds the fldId of the field being edited; a non-numeric Tag leaves
            ' intType at -1.
            If IsNumeric(m_curEditor.Tag) Then
                intType = m_curEditor.Tag
            End If
            ' An unidentifiable field is reported through typMsg, and nothing is written to the
            ' grid.
            If intType = -1 Then
                typMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & _
                                "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                Exit Sub
            End If

            Dim strJGSECD As String
            Dim decLSUNPOU_1 As Decimal
            Dim decLSUNPOU_2 As Decimal
            Dim decLSUNPOU_3 As Decimal
            Dim decLSUNPOU_4 As Decimal
            Dim intLOT_JUR_HTIJTANI As Decimal
            Dim intLOT_JUR_LTI As Decimal
            Dim decTaniJur As Decimal
            Dim enmTaxProcFl As FKDef.genmJurKeiFl
            Dim enmLOT_LGENNYUFL As FKDef.genmLotFl

            ' Reads the edit according to the editor's control type. Text and date editors fill
            ' strText, and a date editor with no value leaves it empty. The numeric editor fills
            ' decData. Any other control type leaves blnMod False, which ends the method below.
            Select Case TypeName(m_curEditor)
                Case "Ctl_GcColorText"
                    With CType(m_curEditor, Ctl_GcColorText)
                        blnMod = .Modified
                        strText = Trim(.Text)
                    End With

                Case "Ctl_GcColorNum"
                    With CType(m_curEditor, Ctl_GcColorNum)
                        blnMod = .Modified

                        decData = .Value
                    End With

                Case "Ctl_GcColorDate"
                    With CType(m_curEditor, Ctl_GcColorDate)
                        blnMod = .Modified
                        If .Value IsNot Nothing Then
                            strText = Trim(.Text)
                        End If
                    End With

                Case "Ctl_GcColorCombo"
                    With CType(m_curEditor, Ctl_GcColorCombo)

                        blnMod = .Modified

                        ' A DropDownList combo yields the selected index plus the selected item's
                        ' Tag and Text, which the code-and-name fields write as a pair. A combo
                        ' that accepts typing yields only its trimmed text.
                        If .DropDownStyle = ComboBoxStyle.DropDownList Then
                            intNew = .SelectedIndex
                            strTagNew = .SelectedItem.Tag
                            strTextNew = .SelectedItem.Text
                        Else
                            strText = Trim(.Text)
                        End If
                    End With
            End Select
            ' An unmodified editor writes nothing back, so the grid and the shared input
            ' structures stay unchanged.
            If blnMod = False Then Exit Sub

            'カレントセルの順序区分を取得　ここからははるかにはやい
            intLOT_JyutyuSIsuu = SpdComm.GetCellValue_Integer(spd1_Main, intDan + m_SpdInfo.Fld(fldId.JyuInsu).Dan, m_SpdInfo.Fld(fldId.JyuInsu).Retu)

            ' These reads take the block's values as they are before this edit; several branches
            ' below compare against them or pass them on.
            intLOT_JyutyuSuryo = SpdComm.GetCellValue_Integer(spd1_Main, intDan + m_SpdInfo.Fld(fldId.JyuSur).Dan, m_SpdInfo.Fld(fldId.JyuSur).Retu)

            strDENKU = SpdComm.GetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.DENKU_CD).Dan, m_SpdInfo.Fld(fldId.DENKU_CD).Retu)
            strJGSECD = SpdComm.GetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.G_TANKA_KBN).Dan, m_SpdInfo.Fld(fldId.G_TANKA_KBN).Retu)
            decLSUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUNPOU_1).Dan, m_SpdInfo.Fld(fldId.SUNPOU_1).Retu)
            decLSUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUNPOU_2).Dan, m_SpdInfo.Fld(fldId.SUNPOU_2).Retu)
            decLSUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUNPOU_3).Dan, m_SpdInfo.Fld(fldId.SUNPOU_3).Retu)
            decLSUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUNPOU_4).Dan, m_SpdInfo.Fld(fldId.SUNPOU_4).Retu)

            FK07_GetDenkuIdx(m_DenkuUri, strDENKU)
            intLOT_JUR_HTIJTANI = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_JUR_HTIJTANI).Dan, m_SpdInfo.Fld(fldId.LOT_JUR_HTIJTANI).Retu)
            intLOT_JUR_LTI = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_JUR_LTI).Dan, m_SpdInfo.Fld(fldId.LOT_JUR_LTI).Retu)
            decTaniJur = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.TANI_JUR).Dan, m_SpdInfo.Fld(fldId.TANI_JUR).Retu)
            enmTaxProcFl = SpdComm.GetCellValue_Integer(spd1_Main, intDan + m_SpdInfo.Fld(fldId.Kei_JUR_KEI_FL).Dan, m_SpdInfo.Fld(fldId.Kei_JUR_KEI_FL).Retu)
            enmLOT_LGENNYUFL = SpdComm.GetCellValue_Integer(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_GENNYU_FL).Dan, m_SpdInfo.Fld(fldId.LOT_GENNYU_FL).Retu)

            ' Dispatches on the edited field. Each branch writes the value into its own cell at
            ' intDan plus that field's offsets, and may then refresh related cells.
            Select Case intType
                Case fldId.ROW_NO
                    'NOは空行になることがある
                    blnNew = True
                    ' A row whose selected sequence and count are both zero is cleared. A row with
                    ' a nonzero sequence is loaded from m_MeisaiInput_JLineNo. A zero sequence
                    ' with a nonzero count changes nothing.
                    If m_MeisaiInput_JLineNo.JMEI_SEQ = 0 And intLOT_JyutyuSIsuu = 0 Then
                        SpdInput_On_JLineNo_Clear(intDan, True)                       '一行クリア時の処理

                    ElseIf m_MeisaiInput_JLineNo.JMEI_SEQ <> 0 Then
                        SpdInput_On_JLineNo_Input(intDan, m_MeisaiInput_JLineNo, True)      'データがある場合は通常の入力処理

                    End If
                    ' Lets pending window messages be processed after the whole row has been
                    ' rewritten.
                    Application.DoEvents()

                Case fldId.DENKU_RM
                    ' The combo item's Tag is stored as the code, while its Text is written to the
                    ' name cell only inside the guarded block.
                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.DENKU_CD).Dan, m_SpdInfo.Fld(fldId.DENKU_CD).Retu, strTagNew, blnNew)
                    If blnNew = True Then
                        SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.DENKU_RM).Dan, m_SpdInfo.Fld(fldId.DENKU_RM).Retu, strTextNew, False)

                        SpdInput_On_Denku(intDan, True)
                    End If
                Case fldId.HIN_CD
                    ' Three cases follow. An empty entry clears the held product, an unchanged
                    ' code keeps it, and any other code is looked up in the product master.
                    If strText = "" Then
                        '商品情報クリア
                        m_MeisaiInput_Hin.Initialize()

                    ElseIf strText = m_MeisaiInput_Hin.HIN_CD Then
                        '変更がない場合は何もしない

                    Else
                        intRtn = FK02_Search_Hin(strText, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                        If intRtn = 0 Then
                            '取得した商品情報を格納
                            m_MeisaiInput_Hin = gusrFK02_Hin
                        Else
                            ' On a failed lookup, the editor text is blanked and Modified is
                            ' reset, so the rejected code is not written again. strText becomes
                            ' empty so the grid cell is cleared too.
                            With CType(m_curEditor, Ctl_GcColorText)
                                .Text = ""
                                .Modified = False
                            End With
                            '商品情報クリア
                            m_MeisaiInput_Hin.Initialize()
                            strText = ""
                        End If
                    End If

                    ' The cell receives either the confirmed code or an empty string, never an
                    ' unresolved entry.
                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu, strText, blnNew)
                    If blnNew = True Then
                        If strText = "" Then
                            SpdInput_On_HinCd_Clear(intDan, True)
                        Else
                            SpdInput_On_HinCd_Input(intDan, m_MeisaiInput_Hin, True)
                        End If

                        Application.DoEvents()
                    End If

                Case fldId.SOUKO_CD
                    ' If no warehouse code is held yet, it is looked up by the name typed in
                    ' txtEditorStr_Nm. The code and name are then copied from gusrFK02_Souko.
                    If m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD.Trim = "" Then

                        '倉庫名で倉庫コード取得
                        FK02_Search_Souko(txtEditorStr_Nm.Text.Trim, False, FK02.FK02Siyokbn.SiyoAll, "")
                        m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD = gusrFK02_Souko.SOUKO_CD
                        m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM = gusrFK02_Souko.SOUKO_RM
                    End If
                    ' The held code is written, whether it came from the earlier selection or from
                    ' the lookup by name.
                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SOUKO_CD).Dan, m_SpdInfo.Fld(fldId.SOUKO_CD).Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD, blnNew)

                    If blnNew = True Then

                        ' After a warehouse change, the name is refreshed and the lot number and
                        ' lot sequence cells are emptied, so no lot from another warehouse stays
                        ' attached to the row.
                        SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SOUKO_RM).Dan, m_SpdInfo.Fld(fldId.SOUKO_RM).Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM, False)
                        SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_NO).Dan, m_SpdInfo.Fld(fldId.LOT_NO).Retu, "", False)
                        SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_RENBAN).Dan, m_SpdInfo.Fld(fldId.LOT_RENBAN).Retu, "", False)

                        ' Reapplies the cell states of the whole record block after the warehouse
                        ' and lot cells change.
                        SpdSetCellState_OneLine(intDan)
                    End If

                Case fldId.LOT_NO
                    ' An empty lot entry clears the held lot. When the order quantity is zero, the
                    ' product cells are cleared as well.
                    If strText = "" Then
                        m_MeisaiInput_LotNo.Initialize()
                        ' A zero order quantity means the lot decides the product, so clearing the
                        ' lot also clears the product.
                        If intLOT_JyutyuSuryo = 0 Then    '入力完了データ（最終行になった）


                            SpdInput_On_HinCd_Clear(intDan, True)
                            SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu, "", False)
                        End If
                    ElseIf strText = m_MeisaiInput_LotNo.LOT_NO Then
                        '寸法合計０の初期データであれば、品番は再設定
                        If intLOT_JyutyuSuryo = 0 Then
                            'サンプルの品番をセット
                            intRtn = FK02_Search_Hin(m_MeisaiInput_LotNo.HIN_CD, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0)

                            If intRtn = 0 Then
                                '取得した商品情報を格納
                                m_MeisaiInput_Hin = gusrFK02_Hin
                                'サンプルの品番をセット
                                SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu, m_MeisaiInput_Hin.HIN_CD, False)

                                SpdInput_On_HinCd_Input(intDan, m_MeisaiInput_Hin, True)

                                ' The product handler may have rewritten these cells, so they are
                                ' read again. The lot calculations below then use the values set
                                ' for the lot's product.
                                strJGSECD = SpdComm.GetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.G_TANKA_KBN).Dan, m_SpdInfo.Fld(fldId.G_TANKA_KBN).Retu)
                                intLOT_JUR_HTIJTANI = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_JUR_HTIJTANI).Dan, m_SpdInfo.Fld(fldId.LOT_JUR_HTIJTANI).Retu)
                                intLOT_JUR_LTI = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_JUR_LTI).Dan, m_SpdInfo.Fld(fldId.LOT_JUR_LTI).Retu)
                                decTaniJur = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.TANI_JUR).Dan, m_SpdInfo.Fld(fldId.TANI_JUR).Retu)
                                enmTaxProcFl = SpdComm.GetCellValue_Integer(spd1_Main, intDan + m_SpdInfo.Fld(fldId.Kei_JUR_KEI_FL).Dan, m_SpdInfo.Fld(fldId.Kei_JUR_KEI_FL).Retu)
                                enmLOT_LGENNYUFL = SpdComm.GetCellValue_Integer(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_GENNYU_FL).Dan, m_SpdInfo.Fld(fldId.LOT_GENNYU_FL).Retu)
                            Else
                                m_MeisaiInput_Hin.Initialize()
                                SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu, "", False)
                                SpdInput_On_HinCd_Clear(intDan, True)
                            End If
                        End If

                    Else
                        'LOT履歴登録から検索　　ない場合は検索　0:登録あり、1～:検索できた
                        If m_MeisaiInput_LotNo.LOT_RENBAN <> 0 Then
                            ' If the held lot already has a sequence number, its own four
                            ' dimensions are passed to the history lookup. Otherwise, the row's
                            ' current dimensions are passed.
                            intRtn = GetLotRenban(intDan, strText, m_MeisaiInput_LotNo.SUNPOU_1, m_MeisaiInput_LotNo.SUNPOU_2, m_MeisaiInput_LotNo.SUNPOU_3, m_MeisaiInput_LotNo.SUNPOU_4, m_MeisaiInput_LotNo, typMsg)
                        Else
                            intRtn = GetLotRenban(intDan, strText, decLSUNPOU_1, decLSUNPOU_2, decLSUNPOU_3, decLSUNPOU_4, m_MeisaiInput_LotNo, typMsg)
                        End If

                        ' A return of 0 accepts the lot. Any other return clears the editor, the
                        ' held lot and the lot text, and also clears the product when the order
                        ' quantity is zero.
                        If intRtn = 0 Then

                            If intLOT_JyutyuSuryo = 0 Then    '入力完了データ（最終行になった）
                                'サンプルの品番をセット
                                intRtn = FK02_Search_Hin(m_MeisaiInput_LotNo.HIN_CD, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                                If intRtn = 0 Then
                                    '取得した商品情報を格納
                                    m_MeisaiInput_Hin = gusrFK02_Hin
                                    'サンプルの品番をセット
                                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu, m_MeisaiInput_Hin.HIN_CD, False)

                                    SpdInput_On_HinCd_Input(intDan, m_MeisaiInput_Hin, True)

                                    strJGSECD = SpdComm.GetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.G_TANKA_KBN).Dan, m_SpdInfo.Fld(fldId.G_TANKA_KBN).Retu)
                                    intLOT_JUR_HTIJTANI = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_JUR_HTIJTANI).Dan, m_SpdInfo.Fld(fldId.LOT_JUR_HTIJTANI).Retu)
                                    intLOT_JUR_LTI = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_JUR_LTI).Dan, m_SpdInfo.Fld(fldId.LOT_JUR_LTI).Retu)
                                    decTaniJur = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.TANI_JUR).Dan, m_SpdInfo.Fld(fldId.TANI_JUR).Retu)
                                    enmTaxProcFl = SpdComm.GetCellValue_Integer(spd1_Main, intDan + m_SpdInfo.Fld(fldId.Kei_JUR_KEI_FL).Dan, m_SpdInfo.Fld(fldId.Kei_JUR_KEI_FL).Retu)
                                    enmLOT_LGENNYUFL = SpdComm.GetCellValue_Integer(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_GENNYU_FL).Dan, m_SpdInfo.Fld(fldId.LOT_GENNYU_FL).Retu)
                                Else
                                    m_MeisaiInput_Hin.Initialize()

                                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu, "", False)

                                    SpdInput_On_HinCd_Clear(intDan, True)
                                End If
                            End If
                        Else
                            With CType(m_curEditor, Ctl_GcColorText)
                                .Text = ""
                                .Modified = False
                            End With
                            m_MeisaiInput_LotNo.Initialize()
                            strText = ""
                            If intLOT_JyutyuSuryo = 0 Then    '入力完了データ（最終行になった）
                                m_MeisaiInput_Hin.Initialize()
                                SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu, "", False)

                                SpdInput_On_HinCd_Clear(intDan, True)
                            End If
                        End If
                    End If

                    Dim decLOT_SUR_GENTANKA As Decimal
                    Dim decLOT_JUR_GENTANKA As Decimal
                    Dim blnCell As Boolean = False
                    ' The lot number cell is written in every outcome of the branches above, and
                    ' it is empty after a rejection.
                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_NO).Dan, m_SpdInfo.Fld(fldId.LOT_NO).Retu, strText, False)

                    'LOT連番　なければ
                    If m_MeisaiInput_LotNo.LOT_RENBAN = 0 Then
                        'LOT連番から履歴がない場合はクリア
                        SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_RENBAN).Dan, m_SpdInfo.Fld(fldId.LOT_RENBAN).Retu, "", blnNew)
                    Else

                        ' With a nonzero order quantity, the row's dimensions are fixed. A lot is
                        ' accepted only if all four of its dimensions match the row's dimensions
                        ' exactly.
                        If intLOT_JyutyuSuryo <> 0 Then

                            '寸法が変わるLOTは選択できない
                            If m_MeisaiInput_LotNo.SUNPOU_1 <> decLSUNPOU_1 OrElse m_MeisaiInput_LotNo.SUNPOU_2 <> decLSUNPOU_2 OrElse _
                            m_MeisaiInput_LotNo.SUNPOU_3 <> decLSUNPOU_3 OrElse m_MeisaiInput_LotNo.SUNPOU_4 <> decLSUNPOU_4 Then
                                ' On a mismatch, the lot is cleared in memory, in the cell and in
                                ' the editor. The method exits before any lot-derived values are
                                ' written, and the Finally block shows this message.
                                typMsg = "受注寸法と違う寸法のLOTは指定できません"
                                m_MeisaiInput_LotNo.Initialize()
                                SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_NO).Dan, m_SpdInfo.Fld(fldId.LOT_NO).Retu, "", blnNew)
                                m_curEditor.Text = ""
                                Exit Sub
                            End If

                        End If


                        ' From here on, the accepted lot's sequence, dimensions, warehouse, unit
                        ' quantity, unit cost and spec are copied into the row.
                        SpdComm.SetCellValue_Integer(spd1_Main, intDan + m_SpdInfo.Fld(fldId.LOT_RENBAN).Dan, m_SpdInfo.Fld(fldId.LOT_RENBAN).Retu, m_MeisaiInput_LotNo.LOT_RENBAN, blnNew)

                        decLOT_SUR_GENTANKA = m_MeisaiInput_LotNo.LOT_SUR_GENTANKA
                        decLOT_JUR_GENTANKA = m_MeisaiInput_LotNo.LOT_JUR_GENTANKA

                        '消費税の場合は消費税も計上
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                            Dim intShouZeiRate As Integer
                            intShouZeiRate = SpdComm.GetCellValue_Integer(spd1_Main, intDan + m_SpdInfo.Fld(fldId.ZEIRIT).Dan, m_SpdInfo.Fld(fldId.ZEIRIT).Retu)
                            ' Under DenUti tax processing, both unit costs are scaled by the row's
                            ' tax rate percentage. For example, 1000 at a rate of 10 becomes 1000
                            ' × (1 + 10/100) = 1100.
                            decLOT_SUR_GENTANKA = decLOT_SUR_GENTANKA * (1 + intShouZeiRate / 100)
                            decLOT_JUR_GENTANKA = decLOT_JUR_GENTANKA * (1 + intShouZeiRate / 100)
                        End If


                        '寸法設定　ロット設定では単位寸法の寸法は入れてはいけない。
                        SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUNPOU_1).Dan, m_SpdInfo.Fld(fldId.SUNPOU_1).Retu, m_MeisaiInput_LotNo.SUNPOU_1, True)
                        SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUNPOU_2).Dan, m_SpdInfo.Fld(fldId.SUNPOU_2).Retu, m_MeisaiInput_LotNo.SUNPOU_2, True)
                        SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUNPOU_3).Dan, m_SpdInfo.Fld(fldId.SUNPOU_3).Retu, m_MeisaiInput_LotNo.SUNPOU_3, True)
                        SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUNPOU_4).Dan, m_SpdInfo.Fld(fldId.SUNPOU_4).Retu, m_MeisaiInput_LotNo.SUNPOU_4, True)

                        ' The lot's warehouse replaces whatever warehouse the row showed before.
                        SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SOUKO_CD).Dan, m_SpdInfo.Fld(fldId.SOUKO_CD).Retu, m_MeisaiInput_LotNo.SOUKO_CD, True)
                        SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SOUKO_RM).Dan, m_SpdInfo.Fld(fldId.SOUKO_RM).Retu, m_MeisaiInput_LotNo.SOUKO_RM, True)

                        ' Dimension follow-up processing runs only when the order quantity is
                        ' zero, because in that case the lot supplied the row's dimensions.
                        If intLOT_JyutyuSuryo = 0 Then

                            SpdInput_On_Sunpou(intDan, True, False, False)

                        End If

                        Dim decLsuryo As Decimal

                        '単位受注数計算
                        AutoCalc_TaniJur(m_MeisaiInput_LotNo.SUNPOU_1, m_MeisaiInput_LotNo.SUNPOU_2, m_MeisaiInput_LotNo.SUNPOU_3, m_MeisaiInput_LotNo.SUNPOU_4, _
                        intLOT_JUR_HTIJTANI, intLOT_JUR_LTI, m_MeisaiInput_LotNo.LOT_RENBAN, enmTaxProcFl, enmLOT_LGENNYUFL, decTaniJur)

                        ' AutoCalc_TaniJur recomputes decTaniJur from the lot's dimensions, the
                        ' unit fields and the two flags. The result is then written to the unit
                        ' quantity cell.
                        SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.TANI_JUR).Dan, _
                                    m_SpdInfo.Fld(fldId.TANI_JUR).Retu, decTaniJur, True)

                        SpdInput_On_TaniJur(intDan, True)                                                                                                                                                          'セル色再設定


                        ' Unit-cost type "P" takes the unit cost of the SUR-based lot. Any other
                        ' type takes the unit cost of the JUR-based lot, with tax already added
                        ' when it applies.
                        If strJGSECD = "P" Then
                            decLsuryo = decLOT_SUR_GENTANKA
                        Else
                            decLsuryo = decLOT_JUR_GENTANKA
                        End If
                        ' blnCell is False at this point, so the unit-cost cell is written without
                        ' the follow-up handler below.
                        SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.GENTANKA).Dan, m_SpdInfo.Fld(fldId.GENTANKA).Retu, decLsuryo, blnCell)
                        If blnCell Then
                            SpdInput_On_GenTanka(intDan, True)                                                                                                                                              'セル色再設定
                        End If
                        SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.KIKAKU).Dan, m_SpdInfo.Fld(fldId.KIKAKU).Retu, m_MeisaiInput_LotNo.KIKAKU, True)

                    End If

                Case fldId.INSU
                    ' Numeric fields take decData directly from the numeric editor.
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.INSU).Dan, m_SpdInfo.Fld(fldId.INSU).Retu, decData, blnNew)

                    If blnNew = True Then
                        SpdInput_On_Insu(intDan, True)                                                                            '通常の入力処理
                    End If


                Case fldId.ROSU
                    ' The text is passed through Com06_StrCut with length argument 4 and the "L"
                    ' option, and then trimmed, before it is stored.
                    strText = Com06_StrCut(strText, 4, "L", False).Trim
                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.ROSU).Dan, m_SpdInfo.Fld(fldId.ROSU).Retu, strText, blnNew)

                Case fldId.JUR
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.JUR).Dan, m_SpdInfo.Fld(fldId.JUR).Retu, decData, blnNew)

                    If blnNew = True Then
                        SpdInput_On_Jur(intDan, True)                                                                             '通常の入力処理
                    End If

                Case fldId.SUR
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUR).Dan, m_SpdInfo.Fld(fldId.SUR).Retu, decData, blnNew)

                Case fldId.G_TANKA_KBN
                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.G_TANKA_KBN).Dan, m_SpdInfo.Fld(fldId.G_TANKA_KBN).Retu, strText, blnNew)

                    If blnNew = True Then
                        SpdInput_On_GTankaKbn(intDan, True)                                                                       '通常の入力処理
                    End If

                Case fldId.GENTANKA
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.GENTANKA).Dan, m_SpdInfo.Fld(fldId.GENTANKA).Retu, decData, blnNew)

                    If blnNew = True Then
                        SpdInput_On_GenTanka(intDan, True)                                                                        '通常の入力処理
                    End If

                Case fldId.GENKA
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.GENKA).Dan, m_SpdInfo.Fld(fldId.GENKA).Retu, decData, blnNew)

                    If blnNew = True Then
                        SpdInput_On_Genka(intDan, True)                                                                           '通常の入力処理
                    End If

                Case fldId.TANKA_KBN
                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.TANKA_KBN).Dan, m_SpdInfo.Fld(fldId.TANKA_KBN).Retu, strText, blnNew)

                    If blnNew = True Then
                        SpdInput_On_TankaKbn(intDan, True, True)
                    End If

                Case fldId.TANKA
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu, decData, blnNew)

                    If blnNew = True Then
                        SpdInput_On_Tanka(intDan, True)
                    End If

                Case fldId.KIN
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu, decData, blnNew)

                    If blnNew = True Then
                        '自動金額計算の時は、金額はカレンダー金額から計算しているので編集不可
                        If m_UriNew.DEN_NO = 999999999 Then
                            ' Instead of the usual handler, this recomputes the slip total over
                            ' all record blocks.
                            Dim intRow As Integer = 0
                            Dim decGokeiKin As Decimal = 0D
                            ' Steps one record block at a time, starting at row 0 and advancing
                            ' DanSuu rows. For example, RowCount = 9 with DanSuu = 3 visits rows
                            ' 0, 3 and 6.
                            While intRow <= spd1_Main.RowCount - m_SpdInfo.DanSuu
                                Dim decKin As Decimal = 0D
                                With m_SpdInfo.Fld(fldId.KIN)
                                    ' Only amount cells that are editable count towards the total;
                                    ' locked amounts are skipped.
                                    If SpdComm.GetCellState_Editable(spd1_Main, intRow + .Dan, .Retu) = True Then
                                        decKin = SpdComm.GetCellValue_Decimal(spd1_Main, intRow + .Dan, .Retu)
                                        decGokeiKin += decKin
                                    End If
                                End With
                                intRow = intRow + m_SpdInfo.DanSuu
                            End While
                            '伝票計計算
                            SetNumericLabelText(lblGokeiKin, decGokeiKin, "")
                        Else
                            SpdInput_On_Kin(intDan, True)                                                                             '通常の入力処理
                        End If
                    End If

                Case fldId.SIRSK_RM
                    ' Works like the product code branch, applied to the supplier master: empty
                    ' clears, an unchanged code is kept, and any other code is looked up.
                    If strText = "" Then
                        m_MeisaiInput_Sirsk.Initialize()

                    ElseIf strText = m_MeisaiInput_Sirsk.SIRSK_CD Then
                        '変更がない場合は何もしない

                    Else
                        intRtn = FK02_Search_Sirsk(strText, False, FK02.FK02Siyokbn.SiyoOn, "")
                        If intRtn = 0 Then
                            '取得した仕入先情報を格納
                            m_MeisaiInput_Sirsk = gusrFK02_Sirsk
                        Else
                            With CType(m_curEditor, Ctl_GcColorText)
                                .Text = ""
                                .Modified = False
                            End With
                            '仕入先情報クリア
                            m_MeisaiInput_Sirsk.Initialize()
                            strText = ""
                        End If

                    End If
                    ' The stored supplier code comes from the held supplier record, not from the
                    ' typed text. Its name is written only inside the guarded block.
                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SIRSK_CD).Dan, m_SpdInfo.Fld(fldId.SIRSK_CD).Retu, m_MeisaiInput_Sirsk.SIRSK_CD, blnNew)

                    If blnNew Then
                        SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SIRSK_RM).Dan, m_SpdInfo.Fld(fldId.SIRSK_RM).Retu, m_MeisaiInput_Sirsk.SIRSK_RM, False)
                    End If

                    '品種マスター
                Case fldId.HIN_SYU_RM
                    ' intNew is the combo's SelectedIndex, used directly as an index into
                    ' m_Hinsyu. The combo items must therefore be in the same order as m_Hinsyu.
                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.HIN_SYU_CD).Dan, m_SpdInfo.Fld(fldId.HIN_SYU_CD).Retu, m_Hinsyu(intNew).HIN_SYU_CD, blnNew)

                    If blnNew Then
                        SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.HIN_SYU_RM).Dan, m_SpdInfo.Fld(fldId.HIN_SYU_RM).Retu, m_Hinsyu(intNew).HIN_SYU_RM, False)
                        SpdComm.SetCellValue_Integer(spd1_Main, intDan + m_SpdInfo.Fld(fldId.HIN_SYU_BNR).Dan, m_SpdInfo.Fld(fldId.HIN_SYU_BNR).Retu, m_Hinsyu(intNew).HIN_SYU_BNR, False)
                    End If

                Case fldId.JYU_NO
                    ' The order number text is stored through the integer setter.
                    SpdComm.SetCellValue_Integer(spd1_Main, intDan + m_SpdInfo.Fld(fldId.JYU_NO).Dan, m_SpdInfo.Fld(fldId.JYU_NO).Retu, strText, blnNew)

                    If blnNew = True Then
                        SpdInput_On_CutKbn(intDan, True, True)
                    End If

                Case fldId.SUNPOU_1
                    ' The first three dimensions run the dimension handler with the third flag
                    ' False.
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUNPOU_1).Dan, m_SpdInfo.Fld(fldId.SUNPOU_1).Retu, decData, blnNew)

                    If blnNew = True Then
                        SpdInput_On_Sunpou(intDan, True, False, True)
                    End If

                Case fldId.SUNPOU_2
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUNPOU_2).Dan, m_SpdInfo.Fld(fldId.SUNPOU_2).Retu, decData, blnNew)

                    If blnNew = True Then
                        SpdInput_On_Sunpou(intDan, True, False, True)
                    End If

                Case fldId.SUNPOU_3
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUNPOU_3).Dan, m_SpdInfo.Fld(fldId.SUNPOU_3).Retu, decData, blnNew)

                    If blnNew = True Then
                        SpdInput_On_Sunpou(intDan, True, False, True)
                    End If

                Case fldId.SUNPOU_4
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.SUNPOU_4).Dan, m_SpdInfo.Fld(fldId.SUNPOU_4).Retu, decData, blnNew)

                    If blnNew = True Then
                        ' The fourth dimension is the only one that passes True as the handler's
                        ' third argument.
                        SpdInput_On_Sunpou(intDan, True, True, True)
                    End If

                ' The tolerance fields are stored as they are, with no follow-up processing.
                Case fldId.KOUSA_1_P
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.KOUSA_1_P).Dan, m_SpdInfo.Fld(fldId.KOUSA_1_P).Retu, decData, blnNew)

                Case fldId.KOUSA_1_N
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.KOUSA_1_N).Dan, m_SpdInfo.Fld(fldId.KOUSA_1_N).Retu, decData, blnNew)

                Case fldId.KOUSA_2_P
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.KOUSA_2_P).Dan, m_SpdInfo.Fld(fldId.KOUSA_2_P).Retu, decData, blnNew)

                Case fldId.KOUSA_2_N
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.KOUSA_2_N).Dan, m_SpdInfo.Fld(fldId.KOUSA_2_N).Retu, decData, blnNew)

                Case fldId.KOUSA_3_P
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.KOUSA_3_P).Dan, m_SpdInfo.Fld(fldId.KOUSA_3_P).Retu, decData, blnNew)

                Case fldId.KOUSA_3_N
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.KOUSA_3_N).Dan, m_SpdInfo.Fld(fldId.KOUSA_3_N).Retu, decData, blnNew)

                Case fldId.KOUSA_4_P
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.KOUSA_4_P).Dan, m_SpdInfo.Fld(fldId.KOUSA_4_P).Retu, decData, blnNew)

                Case fldId.KOUSA_4_N
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.KOUSA_4_N).Dan, m_SpdInfo.Fld(fldId.KOUSA_4_N).Retu, decData, blnNew)

                Case fldId.TANI_JUR
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + m_SpdInfo.Fld(fldId.TANI_JUR).Dan, m_SpdInfo.Fld(fldId.TANI_JUR).Retu, decData, blnNew)

                    If blnNew = True Then
                        SpdInput_On_TaniJur(intDan, True)
                    End If

                ' Free-text fields share one branch and use intType itself to find their cell.
                Case fldId.KIKAKU, fldId.BIKOU, fldId.BIKOU
                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(intType).Dan, m_SpdInfo.Fld(intType).Retu, strText, blnNew)

                Case fldId.KAZEI_RM
                    ' Like the slip-type field, the tax-class combo stores its Tag as the code and
                    ' its Text as the name.
                    SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.KAZEI_CD).Dan, m_SpdInfo.Fld(fldId.KAZEI_CD).Retu, strTagNew, blnNew)
                    If blnNew = True Then
                        SpdComm.SetCellValue_String(spd1_Main, intDan + m_SpdInfo.Fld(fldId.KAZEI_RM).Dan, m_SpdInfo.Fld(fldId.KAZEI_RM).Retu, strTextNew, False)

                        SpdInput_On_Kazei(intDan, True)
                    End If

                Case Else
                    ' A Tag that names a field with no branch here is reported, and nothing is
                    ' written.
                    typMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & _
                                    "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                    Exit Sub

            End Select

            ' After a completed edit that set blnNew, the update button is made available.
            If blnNew = True Then
                ChangeKosinBtnStateToCanUse()
            End If

        Catch ex As Exception

            ' Frame 0 of a new stack trace is this method, so the message names the form's type
            ' and CellUpdateFromEditor after the exception text.
            Dim trace As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = trace.GetFrame(0)
            typMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name

        Finally
            ' Single exit point for messages: validation text, unknown-field reports and exception
            ' details are all shown here, titled with the screen name.
            If typMsg <> "" Then
                MessageBox.Show(typMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

#End Region

#End Region

End Class
