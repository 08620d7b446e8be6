' Opens lookup dialogs for the order entry form and turns the user's choice into return codes and
' ByRef results. ShowZaikoBox reads one detail block of spd1_Main, adds the header dates and edit
' mode, and passes it all to the FK13 stock dialog. ShowSansyoForMitNo and ShowSansyoForJyuNo set
' up eight columns and one row per record, then open the shared FK05 selection grid.
' GetTokskStruct fills the form's m_Toksk and _sequenceCustomerInfo from m_clsToksk. Every
' function reports its own errors in a message box in Finally, so callers only test the return
' value.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "共通関数"

    '********************************************************************************
    '* [機能]  商品在庫参照フォーム呼び出し
    '*
    '* [戻値]     0：正常
    '*          100：該当データなし
    '*         -255：エラー
    '********************************************************************************
    Private Function ShowZaikoBox( _
                                 ByVal PI_FirstRow As Integer, _
                                 ByVal PI_CanSelect As Boolean, _
                                 ByRef PO_SelSouko As FK13.gtypFK13SelData _
                                 ) As Integer

        ' WwErrMsg is both the error text and the flag for Finally: only a non-empty value shows a
        ' message box, so exits that leave it empty return -255 with no message.
        Dim WwErrMsg As String = ""
        Dim WwHin_CD As String = ""
        Dim WwJigyou_CD As String = ""
        Dim WwSouko_CD As String = ""
        Dim WwKousin_Ymd As String = ""
        Dim WwZaiko_KANRI_KBN As FKDef.genmSurKanriKbn = FKDef.genmSurKanriKbn.KanriSur
        Dim typFK13ZaikoArg As FK13.gtypFK13ZaikoArg = New FK13.gtypFK13ZaikoArg
        Dim WwKijyunYMD As String = ""
        Dim WwSunpou1 As Decimal
        Dim WwSunpou2 As Decimal
        Dim WwSunpou3 As Decimal
        Dim WwSunpou4 As Decimal
        Dim WwJyuDataNo As Integer = 0
        Dim WwDtToksk As New DataTable

        Try

            PO_SelSouko.Initialize()

            ' Each field is read at PI_FirstRow plus that field's Dan offset, in column Retu, so
            ' PI_FirstRow must be the top row of the detail block being looked up.
            With m_SpdInfo
                WwHin_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu)
                WwJigyou_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(60).Dan, .Fld(60).Retu)
                WwSouko_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu)
                ' The update date cell is read only when delivery-date detail lines are in use.
                ' Otherwise WwKousin_Ymd stays empty and the base date below falls through to the
                ' header fields.
                If FK01.gkinoJYU_USE_NOUKIMEISAI Then
                    WwKousin_Ymd = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu)
                End If
                ' The cell's integer is stored straight into the quantity management enum, and the
                ' dialog later gets it as Hin_SUR_KANRI_KBN.
                WwZaiko_KANRI_KBN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(63).Dan, .Fld(63).Retu)
                WwSunpou1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu)
                WwSunpou2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)
                WwSunpou3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu)
                WwSunpou4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu)
            End With

            '基準日の設定
            If WwKousin_Ymd.Trim <> "" Then
                WwKijyunYMD = WwKousin_Ymd
            ElseIf txtNoukiYmd.Text.Trim <> "" Then
                WwKijyunYMD = txtNoukiYmd.Text
            Else
                WwKijyunYMD = txtDenYmd.Text
            End If

            '除外データ番号の設定
            Select Case m_Mode
                Case MyMode.AddNew, MyMode.Add2
                    '追加の場合（該当データを処理対象とする）
                Case Else
                    WwJyuDataNo = m_JyuOld.JDATA_NO
            End Select

            Dim ret As Integer
            ' The table is cleared before the call, so the dialog gets whatever GetMeisaiJyuZanSur
            ' leaves in WwDtToksk. A negative result exits with -255 and shows any message that
            ' call wrote into WwErrMsg.
            WwDtToksk = Nothing
            ret = GetMeisaiJyuZanSur(WwSouko_CD, WwHin_CD, WwDtToksk, WwErrMsg)
            If ret < 0 Then
                Exit Try
            End If

            'パラメータ設定()
            typFK13ZaikoArg.HIN_CD = WwHin_CD
            typFK13ZaikoArg.Hin_JIGYOU_CD = WwJigyou_CD
            typFK13ZaikoArg.SOUKO_CD = WwSouko_CD
            typFK13ZaikoArg.SUNPOU_1 = WwSunpou1
            typFK13ZaikoArg.SUNPOU_2 = WwSunpou2
            typFK13ZaikoArg.SUNPOU_3 = WwSunpou3
            typFK13ZaikoArg.SUNPOU_4 = WwSunpou4
            typFK13ZaikoArg.KIJUN_YMD = WwKijyunYMD
            ' Only the order data number can be excluded here; every other exclusion key is blank
            ' or 0.
            typFK13ZaikoArg.JogaiDEN_BNR_CD = ""
            typFK13ZaikoArg.JogaiDATA_NO = 0
            typFK13ZaikoArg.JogaiHtuDATA_NO = 0
            typFK13ZaikoArg.JogaiSirDATA_NO = 0
            typFK13ZaikoArg.JogaiJyuDATA_NO = WwJyuDataNo
            typFK13ZaikoArg.JogaiUriDATA_NO = 0

            typFK13ZaikoArg.Hin_SUR_KANRI_KBN = WwZaiko_KANRI_KBN
            typFK13ZaikoArg.CanSelect = PI_CanSelect
            ' The dialog opens with the row's current warehouse selected.
            typFK13ZaikoArg.InitSel_SOUKO_CD = WwSouko_CD
            typFK13ZaikoArg.dtMainSpdInfo = WwDtToksk

            ret = FK13.ShowSansyo(Me, typFK13ZaikoArg, PO_SelSouko)

            ' Any non-zero result clears PO_SelSouko, so the caller never gets a half-filled
            ' selection. A result of 100 (no matching data) is passed up as 100; any other code
            ' becomes -255.
            If ret <> 0 Then
                PO_SelSouko.Initialize()
                If ret = 100 Then
                    Return 100
                End If
                Exit Try
            End If

            Return 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the declaring type
            ' and the method where the exception was caught.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WwErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If WwErrMsg <> "" Then
                MessageBox.Show(WwErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Reached only after Exit Try or a caught exception; successful paths return inside Try
        ' before this line.
        Return -255
    End Function

    '********************************************************************************
    '* [機能]  見積状態番号による参照を表示する
    '*
    '* [戻値]     0：正常
    '*         -255：エラー
    '********************************************************************************
    Private Function ShowSansyoForMitNo(ByVal PI_DataLst As List(Of CLS_D01_Mit.gtypMitHd), _
                                        ByRef PO_SelIdx As Integer _
                                        ) As Integer

        Dim WwErrMsg As String = ""
        Dim typColStyles As New FK05.gtypFK05ColStyles
        Dim dgvSansyoRows As New List(Of FK05.gtypFK05Data)
        Dim WwRow As New FK05.gtypFK05Data

        Try

            ' PO_SelIdx is reset first so that an error path never leaves an earlier caller value
            ' in place.
            PO_SelIdx = 0

            '-------------------------------------------------------
            '列属性データの設定
            '-------------------------------------------------------
            typColStyles.Initialize()

            ' The first three columns (data number, quote number, date) stay fixed while the grid
            ' scrolls sideways.
            typColStyles.FrozenColCnt = 3

            With typColStyles.Col_0
                .Title = "見積データNo"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                ' Width 0 keeps the quote data number in every row while it takes no visible
                ' space.
                .Width = 0
                .Visible = True
            End With
            With typColStyles.Col_1
                .Title = "見積No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            With typColStyles.Col_2
                .Title = "見積日"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With typColStyles.Col_3
                .Title = "状況"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 40
                .Visible = True
            End With
            With typColStyles.Col_4
                .Title = "件名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 200
                ' The subject column shows only when the subject setting is on.
                .Visible = CBool(FK01.gunyUSE_KENMEI)
            End With
            With typColStyles.Col_5
                .Title = "得意先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With typColStyles.Col_6
                .Title = "納入先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With typColStyles.Col_7
                .Title = "担当者略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With

            '-------------------------------------------------------
            '行データの設定
            '-------------------------------------------------------
            With dgvSansyoRows

                .Clear()

                ' An empty list gives Wk_Max = -1, so the loop is skipped and the dialog opens
                ' with no rows.
                Dim Wk_Max As Integer = PI_DataLst.Count - 1
                For ii As Integer = 0 To Wk_Max

                    ' WwRow is reused for every record, so Initialize clears values left from the
                    ' previous record before new ones are set.
                    WwRow.Initialize()

                    WwRow.Fld_0 = CStr(PI_DataLst(ii).MDATA_NO)
                    WwRow.Fld_1 = PI_DataLst(ii).MIT_NO
                    WwRow.Fld_2 = PI_DataLst(ii).DEN_YMD
                    ' Only 8-character values (yyyyMMdd) are reformatted to the slash form; blank
                    ' or other lengths are shown as stored.
                    If WwRow.Fld_2.Length = 8 Then WwRow.Fld_2 = Com06.ToYMDFormat(WwRow.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                    ' States other than these three leave Fld_3 as Initialize set it.
                    Select Case PI_DataLst(ii).MIT_STATE
                        Case FKDef.genmMitState.Mitumori
                            WwRow.Fld_3 = "見積"
                        Case FKDef.genmMitState.Sittyu
                            WwRow.Fld_3 = "失注"
                        Case FKDef.genmMitState.KariMitumori
                            WwRow.Fld_3 = "仮見積"
                    End Select

                    WwRow.Fld_4 = PI_DataLst(ii).KENMEI
                    WwRow.Fld_5 = PI_DataLst(ii).TOKSK_NM1
                    WwRow.Fld_6 = PI_DataLst(ii).NOUNYU_NM1
                    WwRow.Fld_7 = PI_DataLst(ii).TAN_RM

                    .Add(WwRow)

                Next

            End With

            ' PO_SelIdx is filled by the dialog. A non-zero result gives -255 with no message,
            ' because WwErrMsg is still empty.
            If FK05.ShowSansyo(Me, "見積No", typColStyles, dgvSansyoRows, PO_SelIdx, False) <> 0 Then
                Exit Try
            End If

            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WwErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If WwErrMsg <> "" Then
                MessageBox.Show(WwErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return -255
    End Function
    '********************************************************************************
    '* [機能]  参照ウィンドウを表示する
    '*
    '* [戻値]     0：正常
    '*         -255：エラー
    '********************************************************************************
    Private Function ShowSansyoForJyuNo(ByVal PI_DataLst As List(Of CLS_D06_Jyu.gtypJyuHd), _
                                        ByRef PO_SelIdx As Integer _
                                        ) As Integer

        Dim WwErrMsg As String = ""
        Dim typColStyles As New FK05.gtypFK05ColStyles
        Dim dgvSansyoRows As New List(Of FK05.gtypFK05Data)
        Dim WwRow As New FK05.gtypFK05Data

        Try

            ' Same reset as in ShowSansyoForMitNo, so PO_SelIdx is 0 on every failure path.
            PO_SelIdx = 0

            '-------------------------------------------------------
            '列属性データの設定
            '-------------------------------------------------------
            typColStyles.Initialize()

            ' The data number, order number and order date columns stay fixed while scrolling.
            typColStyles.FrozenColCnt = 3

            With typColStyles.Col_0
                .Title = "データNo"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                ' Unlike the quote list, the data number here has a visible width of 70.
                .Width = 70
                .Visible = True
            End With
            With typColStyles.Col_1
                .Title = "受注No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            With typColStyles.Col_2
                .Title = "受注日"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With typColStyles.Col_3
                .Title = "件名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 200
                .Visible = CBool(FK01.gunyUSE_KENMEI)
            End With
            With typColStyles.Col_4
                .Title = "納期"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With typColStyles.Col_5
                .Title = "得意先略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With typColStyles.Col_6
                .Title = "納入先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With typColStyles.Col_7
                .Title = "担当者略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With

            '-------------------------------------------------------
            '行データの設定
            '-------------------------------------------------------
            With dgvSansyoRows

                .Clear()

                Dim Wk_Max As Integer = PI_DataLst.Count - 1
                For ii As Integer = 0 To Wk_Max

                    WwRow.Initialize()

                    WwRow.Fld_0 = CStr(PI_DataLst(ii).JDATA_NO)
                    WwRow.Fld_1 = PI_DataLst(ii).JYU_NO
                    WwRow.Fld_2 = PI_DataLst(ii).DEN_YMD
                    ' Order date and delivery date are each reformatted only when they are exactly
                    ' 8 characters long.
                    If WwRow.Fld_2.Length = 8 Then WwRow.Fld_2 = Com06.ToYMDFormat(WwRow.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                    WwRow.Fld_3 = PI_DataLst(ii).KENMEI

                    WwRow.Fld_4 = PI_DataLst(ii).NOUKI_YMD
                    If WwRow.Fld_4.Length = 8 Then WwRow.Fld_4 = Com06.ToYMDFormat(WwRow.Fld_4, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                    WwRow.Fld_5 = PI_DataLst(ii).TOKSK_RM
                    WwRow.Fld_6 = PI_DataLst(ii).NOUNYU_NM1
                    WwRow.Fld_7 = PI_DataLst(ii).TAN_RM

                    .Add(WwRow)

                Next

            End With

            ' A non-zero dialog result returns -255 with no message; otherwise PO_SelIdx holds the
            ' chosen index.
            If FK05.ShowSansyo(Me, "受注No", typColStyles, dgvSansyoRows, PO_SelIdx, False) <> 0 Then
                Exit Try
            End If

            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WwErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If WwErrMsg <> "" Then
                MessageBox.Show(WwErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return -255
    End Function

    ''' <summary>
    ''' Loads the customer into m_Toksk and works out the billing customer into
    ''' _sequenceCustomerInfo. Returns 0 on success, 15 when the customer lookup returns 15, and
    ''' -255 on any other failure. Both structures are reset first, so a failed call never leaves
    ''' values from an earlier customer.
    ''' </summary>
    Private Function GetTokskStruct(ByVal PI_TokskCd As String, ByVal PI_SeqskCd As String, Optional ByVal PI_FindSiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn) As Integer

        Dim WwErrMsg As String = ""
        Dim ret As Integer

        Try

            m_Toksk.Initialize(False)
            _sequenceCustomerInfo.Initialize(False)

            ' The customer lookup follows the caller's usage filter (default SiyoOn). A result of
            ' 15 goes straight back to the caller; Finally still shows any message the lookup put
            ' in WwErrMsg.
            ret = m_clsToksk.GetOneToksk(PI_TokskCd, WwErrMsg, PI_FindSiyoKbn)
            If ret = 0 Then
                m_Toksk = m_clsToksk.myData
            Else
                If ret = 15 Then
                    Return 15
                Else
                    Exit Try
                End If
            End If

            ' The billing customer has four cases. A blank code or a code equal to the customer's
            ' own billing code uses OyaData from the first lookup. A code equal to the customer
            ' code uses the customer itself. Any other code needs a second lookup.
            If PI_SeqskCd.Trim = "" Then
                '請求先の指定がないため、得意先を請求先とする
                _sequenceCustomerInfo = m_clsToksk.OyaData
            ElseIf PI_SeqskCd.Trim = PI_TokskCd.Trim Then
                '請求先コードと得意先コードが一緒の場合、得意先を請求先とする
                _sequenceCustomerInfo = m_Toksk
            ElseIf PI_SeqskCd.Trim = m_Toksk.SEQSK_CD.Trim Then
                '請求先コードと得意先の請求先コードが一緒の場合、親請求先を請求先とする
                _sequenceCustomerInfo = m_clsToksk.OyaData
            Else
                '上記以外の場合、指定されたコードの請求先を請求先とする
                ret = m_clsToksk.GetOneToksk(PI_SeqskCd, WwErrMsg, MstDef.defFindSiyoKbn.All)
                ' The second lookup uses All, so a billing customer is found whatever its usage
                ' state. Here result 15 is treated as an error with a fixed message, not returned
                ' as 15.
                If ret = 0 Then
                    _sequenceCustomerInfo = m_clsToksk.myData
                Else
                    If ret = 15 Then
                        WwErrMsg = "システムエラーです。" & vbCrLf & "処理対象の受注データの請求先のマスタのデータが削除されています。"
                    End If
                    Exit Try
                End If
            End If

            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WwErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If WwErrMsg <> "" Then
                MessageBox.Show(WwErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Reached after Exit Try or an exception, including a failed billing lookup whose message
        ' was set above.
        Return -255
    End Function

#End Region

End Class
