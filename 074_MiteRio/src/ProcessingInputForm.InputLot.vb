' Handles a Lot number typed into a row of the input spread grid spd1_Main. It reads the row's
' cells, looks the lot up through GetLotRenban and, on a hit, fills the row from the lot: item
' code, dimensions, warehouse, serial number, quantity and unit cost. Each write is followed by
' the matching SpdInput_On_* handler, so the cells that depend on it are worked out again. A
' lookup result of 100 opens a lot stock search box through ShowLotZaikoBox; a lot picked there
' goes through the same fill, but its Lot number is passed through the editor text box. Cell
' positions all come from m_SpdInfo.Fld(n): Dan is added to the row's first row and Retu gives the
' column.
Imports FarPoint.Win.Spread

'''--------------------------------------------------------------------------------------------
'''　クラス  : ProcessingInputForm
'''　機能  　：工程入力従（直接原価）
'''--------------------------------------------------------------------------------------------

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region "スプレッドの列定義"
    '--------------------------------------------------------------------------------------------

#End Region

    '''概要：入力サプレッドのLot№列入力時の処理
    '''要素：
    '''     PO_bIsUpdCell → 書換え有（またはCancel）か、書換え無によらず戻る
    Private Sub SpdInput_On_LotNo(ByVal PI_FirstRow As Integer, ByRef PO_bIsUpdCell As Boolean)

        ' This stays empty unless something sets it. Only a non-empty value raises the message box
        ' in Finally. It is also passed to GetLotRenban.
        Dim sMSGCBT As String = ""

        ' Everything up to Exit Sub runs inside this Try, so an exception at any step is turned
        ' into a message in Catch and shown in Finally, and is not passed on to the caller.
        Try
            '出力
            Dim GenNm_Inp As String
            Dim LotNo_Inp As String
            Dim LotRenBan_Inp As String
            Dim HinCd_Inp As String
            Dim TaniJur_Inp As Decimal
            Dim TaniGen_Inp As Decimal
            Dim Suryo_Inp As Decimal
            ' JurKei_FL and LOT_FL are enum-typed but are filled from GetCellValue_Decimal, so the
            ' cell's decimal value is converted to the enum's underlying value by an implicit
            ' conversion.
            Dim JurKei_FL As FKDef.genmJurKeiFl
            Dim LOT_FL As FKDef.genmLotFl

            ' All nine values are read before any cell is written, so they reflect the row as it
            ' stood on entry; the found-item branches read several of them again after handlers
            ' have changed the row.
            GenNm_Inp = SpdComm.GetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(30).Dan _
                                         , m_SpdInfo.Fld(30).Retu)
            LotNo_Inp = SpdComm.GetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan _
                                         , m_SpdInfo.Fld(2).Retu)
            LotRenBan_Inp = SpdComm.GetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan _
                                             , m_SpdInfo.Fld(3).Retu)
            HinCd_Inp = SpdComm.GetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan _
                                         , m_SpdInfo.Fld(22).Retu)
            TaniJur_Inp = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(35).Dan _
                                           , m_SpdInfo.Fld(35).Retu)
            TaniGen_Inp = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(36).Dan _
                                           , m_SpdInfo.Fld(36).Retu)
            Suryo_Inp = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(C_ZAIFIELD_COLS).Dan _
                                         , m_SpdInfo.Fld(C_ZAIFIELD_COLS).Retu)
            JurKei_FL = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(37).Dan _
                                         , m_SpdInfo.Fld(37).Retu)
            LOT_FL = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan _
                                          , m_SpdInfo.Fld(33).Retu)

            ' An empty Lot number skips the lookup entirely and goes to the clearing branch at the
            ' end.
            If LotNo_Inp <> "" Then
                ' The lookup runs only when the serial number held from the last lookup differs
                ' from the serial cell, compared as text. Example: LOT_RENBAN 3 with cell "3"
                ' gives "3" = "3", so nothing is fetched and only the final refresh runs; a cell
                ' holding "(自動採番)" never equals a number, so the lookup runs.
                If CStr(m_MeisaiInput_LotNo.LOT_RENBAN) <> LotRenBan_Inp Then
                    'データを取得
                    Select Case GetLotRenban(PI_FirstRow, False, LotNo_Inp, m_MeisaiInput_LotNo, sMSGCBT)
                        ' Result 0 means the lot was found; from here on the fields of
                        ' m_MeisaiInput_LotNo are used as that lot's data.
                        Case 0 '	正常終了
                            ' The search result is left in the shared FK02.gusrFK02_Hin. It
                            ' is copied into m_MeisaiInput_Hin right after a 0 result, before any
                            ' other call.
                            Select Case FK02.FK02_Search_Hin(m_MeisaiInput_LotNo.HIN_CD _
                                           , False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, -1, 1, 0, 0, 0, 0)
                                ' On a master hit, the item code goes into Fld(4) and
                                ' SpdInput_On_HinCd_Input runs first, so every cell written
                                ' further down is written after, and overrides, whatever that
                                ' handler set.
                                Case 0 '   マスタにデータが取得される
                                    m_MeisaiInput_Hin = FK02.gusrFK02_Hin      '品名マスター
                                    '品種コードを表示と変数へ設定
                                    SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan _
                                                     , m_SpdInfo.Fld(4).Retu _
                                                     , m_MeisaiInput_Hin.HIN_CD, False)
                                    '品名コードの後処理（共通処理）
                                    SpdInput_On_HinCd_Input(PI_FirstRow, m_MeisaiInput_Hin, True)

                                    ' These cells are read again because SpdInput_On_HinCd_Input
                                    ' has just worked on this row. The weight calculation and the
                                    ' "K" test below must see the row as it is now, not as it was
                                    ' on entry.
                                    HinCd_Inp = SpdComm.GetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan _
                                               , m_SpdInfo.Fld(22).Retu)

                                    TaniJur_Inp = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(35).Dan _
                                                                     , m_SpdInfo.Fld(35).Retu)
                                    TaniGen_Inp = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(36).Dan _
                                                                     , m_SpdInfo.Fld(36).Retu)
                                    Suryo_Inp = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(C_ZAIFIELD_COLS).Dan _
                                                                     , m_SpdInfo.Fld(C_ZAIFIELD_COLS).Retu)
                                    JurKei_FL = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(37).Dan _
                                                         , m_SpdInfo.Fld(37).Retu)
                                    LOT_FL = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan _
                                                   , m_SpdInfo.Fld(33).Retu)
                                ' If the item is not in the master, the item data is reset and the
                                ' item cells are cleared, while the values read on entry are kept
                                ' for the weight calculation below.
                                Case Else
                                    m_MeisaiInput_Hin.Initialize()
                                    '品種コードを表示へ設定
                                    SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan _
                                                     , m_SpdInfo.Fld(4).Retu, "", False) '入力なし
                                    SpdInput_On_HinCd_Clear(PI_FirstRow, True)
                            End Select


                            'Lot№から取得した以下の物はOUT側の規格を使用
                            '単位寸法1,2,4、(3)
                            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan _
                                                 , m_SpdInfo.Fld(8).Retu _
                                                 , m_MeisaiInput_LotNo.SUNPOU_1, False)
                            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan _
                                                 , m_SpdInfo.Fld(11).Retu _
                                                 , m_MeisaiInput_LotNo.SUNPOU_2, False)
                            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan _
                                                 , m_SpdInfo.Fld(14).Retu _
                                                 , m_MeisaiInput_LotNo.SUNPOU_4, False)

                            ' SpdInput_On_Sunpou runs once all three dimension cells are set, so
                            ' it sees them together. Dimension 3 is not written to a cell here,
                            ' but SUNPOU_3 is still passed to AutoCalc_TaniJur. The Lot number
                            ' cell is then overwritten with LOT_NO from the lookup.
                            SpdInput_On_Sunpou(PI_FirstRow, True)
                            'Lot№
                            SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan _
                                                 , m_SpdInfo.Fld(2).Retu _
                                                 , m_MeisaiInput_LotNo.LOT_NO, True)

                            ' For GenNm "K14" the warehouse code and rank come from the lot
                            ' itself; for any other value they come from m_Tanto.
                            If GenNm_Inp = "K14" Then

                                '倉庫コード入力
                                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan _
                                                     , m_SpdInfo.Fld(18).Retu _
                                                     , m_MeisaiInput_LotNo.SOUKO_CD, False)
                                '倉庫ランク入力
                                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan _
                                                     , m_SpdInfo.Fld(19).Retu _
                                                     , m_MeisaiInput_LotNo.SOUKO_RM, False)

                                ' A serial number that is not numeric is shown as "(自動採番)" and a
                                ' numeric one is kept as typed. Example: "" gives "(自動採番)", "12"
                                ' stays "12".
                                If Not IsNumeric(LotRenBan_Inp) Then LotRenBan_Inp = "(自動採番)"

                                ' The caller's PO_bIsUpdCell is passed on as the last argument of
                                ' this write, whereas the other cell writes pass a fixed True or
                                ' False.
                                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan _
                                                     , m_SpdInfo.Fld(3).Retu _
                                                     , LotRenBan_Inp, PO_bIsUpdCell)
                            Else


                                '倉庫コード入力
                                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan _
                                                     , m_SpdInfo.Fld(18).Retu _
                                                     , m_Tanto.SOUKO_CD, False)
                                '倉庫ランク入力
                                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan _
                                                     , m_SpdInfo.Fld(19).Retu _
                                                     , m_Tanto.SOUKO_RM, False)

                                ' Same serial rule as in the K14 branch: any non-numeric text,
                                ' empty included, becomes "(自動採番)".
                                If Not IsNumeric(LotRenBan_Inp) Then LotRenBan_Inp = "(自動採番)"

                                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan _
                                                     , m_SpdInfo.Fld(3).Retu _
                                                     , LotRenBan_Inp, PO_bIsUpdCell)

                            End If

                            '単位重量の計算・・計量単位ーgが実質入力中心のため
                            AutoCalc_TaniJur(m_MeisaiInput_LotNo.SUNPOU_1 _
                                             , m_MeisaiInput_LotNo.SUNPOU_2 _
                                             , m_MeisaiInput_LotNo.SUNPOU_3 _
                                             , m_MeisaiInput_LotNo.SUNPOU_4 _
                                             , TaniJur_Inp _
                                             , TaniGen_Inp _
                                             , m_MeisaiInput_LotNo.LOT_NO _
                                             , m_MeisaiInput_LotNo.LOT_RENBAN _
                                             , JurKei_FL _
                                             , LOT_FL _
                                             , Suryo_Inp)

                            '単位重量と数量の関連から評価必要数量再計算
                            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(C_ZAIFIELD_COLS).Dan _
                                                 , m_SpdInfo.Fld(C_ZAIFIELD_COLS).Retu _
                                                 , Suryo_Inp, True)
                            '------------------------------------------------------------------------
                            '単位重量によって、重量での原単価のセルを変える

                            SpdInput_On_TaniJur(PI_FirstRow, True)
                            ' By this point the quantity cell has been rewritten from Suryo_Inp
                            ' after AutoCalc_TaniJur, so it holds whatever value the variable has
                            ' after that call, and SpdInput_On_TaniJur has run. HinCd_Inp is
                            ' Fld(22) as read on entry, or as read again after the item handler;
                            ' "K" picks the weight-based cost LOT_JUR_GENTANKA.
                            If HinCd_Inp = "K" Then
                                'Ｋ品目
                                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan _
                                                     , m_SpdInfo.Fld(24).Retu _
                                                     , m_MeisaiInput_LotNo.LOT_JUR_GENTANKA, True)
                            Else

                                ' Any HinCd_Inp other than "K", empty included, takes the
                                ' quantity-based cost LOT_SUR_GENTANKA. Both branches write the
                                ' same cell, Fld(24), and SpdInput_On_GenTanka then acts on
                                ' whichever value was written.
                                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan _
                                                     , m_SpdInfo.Fld(24).Retu _
                                                     , m_MeisaiInput_LotNo.LOT_SUR_GENTANKA, True)

                            End If
                            '------------------------------------------------------------------------
                            SpdInput_On_GenTanka(PI_FirstRow, True)

                        ' Result 100 means the lot is not in stock. The stock search box opens,
                        ' seeded with the typed Lot number and m_MeisaiInput_LotNo.
                        Case 100 '	在庫に存在しない
                            '在庫検索を行ってもらいたい
                            Select Case ShowLotZaikoBox(PI_FirstRow, False, True _
                                                  , m_MeisaiInput_LotNo, LotNo_Inp)
                                ' Result 0 from the box means a lot was picked;
                                ' m_MeisaiInput_LotNo is used as the chosen lot from here on.
                                Case 0 '正常

                                    ' The chosen Lot number goes into the editor text box, marked
                                    ' as modified, and not straight into cell Fld(2) as in the
                                    ' found-lot path. The flag is set back to False after
                                    ' CellUpdateFromEditor at the end of this branch.
                                    With Me.txtEditorStr_Cd
                                        .Text = m_MeisaiInput_LotNo.LOT_NO
                                        .Modified = True
                                    End With
                                    ' Repeats the master lookup and the reading of cells from the
                                    ' found-lot path, this time starting from the lot picked in
                                    ' the box; the copy out of FK02.gusrFK02_Hin must still come
                                    ' first.
                                    Select Case FK02.FK02_Search_Hin(m_MeisaiInput_LotNo.HIN_CD _
                                                                 , False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, -1, 1, 0, 0, 0, 0)
                                        Case 0 '   マスタにデータが取得される
                                            m_MeisaiInput_Hin = FK02.gusrFK02_Hin      '品名マスター

                                            '品種コードを表示と変数へ設定
                                            SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan _
                                                                  , m_SpdInfo.Fld(4).Retu, m_MeisaiInput_Hin.HIN_CD, False)
                                            '品名コードの後処理（共通処理）
                                            SpdInput_On_HinCd_Input(PI_FirstRow, m_MeisaiInput_Hin, True)

                                            ' Read again after SpdInput_On_HinCd_Input for the
                                            ' same reason as in the found-lot path: that handler
                                            ' has worked on this row.
                                            HinCd_Inp = SpdComm.GetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan _
                                               , m_SpdInfo.Fld(22).Retu)

                                            TaniJur_Inp = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(35).Dan _
                                                                             , m_SpdInfo.Fld(35).Retu)
                                            TaniGen_Inp = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(36).Dan _
                                                                             , m_SpdInfo.Fld(36).Retu)
                                            Suryo_Inp = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(C_ZAIFIELD_COLS).Dan _
                                                                             , m_SpdInfo.Fld(C_ZAIFIELD_COLS).Retu)
                                            JurKei_FL = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(37).Dan _
                                                                 , m_SpdInfo.Fld(37).Retu)
                                            LOT_FL = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan _
                                                           , m_SpdInfo.Fld(33).Retu)
                                        ' If the item is not in the master, the item data is reset
                                        ' and the item cells are cleared; the values read on entry
                                        ' stay in use.
                                        Case Else
                                            m_MeisaiInput_Hin.Initialize()

                                            '品種コードを表示へ設定
                                            SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan _
                                                                  , m_SpdInfo.Fld(4).Retu, "", False) '入力なし
                                            SpdInput_On_HinCd_Clear(PI_FirstRow, True)
                                    End Select

                                    'Lot№から取得した以下の物はOUT側の規格を使用
                                    '単位寸法1,2,4、(3)
                                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan _
                                                         , m_SpdInfo.Fld(8).Retu _
                                                         , m_MeisaiInput_LotNo.SUNPOU_1, False)
                                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan _
                                                         , m_SpdInfo.Fld(11).Retu _
                                                         , m_MeisaiInput_LotNo.SUNPOU_2, False)
                                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan _
                                                         , m_SpdInfo.Fld(14).Retu _
                                                         , m_MeisaiInput_LotNo.SUNPOU_4, False)

                                    ' Unlike the found-lot path, no direct write to Fld(2) follows
                                    ' SpdInput_On_Sunpou here; the Lot number was put in the
                                    ' editor box above.
                                    SpdInput_On_Sunpou(PI_FirstRow, True)

                                    ' The warehouse source depends on GenNm exactly as in the
                                    ' found-lot path: the lot for "K14", m_Tanto otherwise.
                                    If GenNm_Inp = "K14" Then

                                        '倉庫コードに入力
                                        SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan _
                                                         , m_SpdInfo.Fld(18).Retu _
                                                         , m_MeisaiInput_LotNo.SOUKO_CD, False)
                                        '倉庫ランクに入力
                                        SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan _
                                                         , m_SpdInfo.Fld(19).Retu _
                                                         , m_MeisaiInput_LotNo.SOUKO_RM, False)

                                        ' Non-numeric serial becomes "(自動採番)"; the caller's
                                        ' PO_bIsUpdCell is passed on with it.
                                        If Not IsNumeric(LotRenBan_Inp) Then LotRenBan_Inp = "(自動採番)"

                                        SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan _
                                                             , m_SpdInfo.Fld(3).Retu _
                                                              , LotRenBan_Inp, PO_bIsUpdCell)
                                    Else

                                        '倉庫コードに入力
                                        SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan _
                                                         , m_SpdInfo.Fld(18).Retu _
                                                         , m_Tanto.SOUKO_CD, False)
                                        '倉庫ランクに入力
                                        SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan _
                                                         , m_SpdInfo.Fld(19).Retu _
                                                         , m_Tanto.SOUKO_RM, False)

                                        ' Same serial rule for the m_Tanto warehouse branch.
                                        If Not IsNumeric(LotRenBan_Inp) Then LotRenBan_Inp = "(自動採番)"

                                        SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan _
                                                             , m_SpdInfo.Fld(3).Retu _
                                                              , LotRenBan_Inp, PO_bIsUpdCell)

                                    End If


                                    '単位重量の計算・・計量単位ーgが実質入力中心のため
                                    AutoCalc_TaniJur(m_MeisaiInput_LotNo.SUNPOU_1 _
                                                     , m_MeisaiInput_LotNo.SUNPOU_2 _
                                                     , m_MeisaiInput_LotNo.SUNPOU_3 _
                                                     , m_MeisaiInput_LotNo.SUNPOU_4 _
                                                     , TaniJur_Inp _
                                                     , TaniGen_Inp _
                                                     , m_MeisaiInput_LotNo.LOT_NO _
                                                     , m_MeisaiInput_LotNo.LOT_RENBAN _
                                                     , JurKei_FL _
                                                     , LOT_FL _
                                                     , Suryo_Inp)

                                    ' The quantity cell gets Suryo_Inp as it stands after
                                    ' AutoCalc_TaniJur, as in the found-lot path.
                                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(C_ZAIFIELD_COLS).Dan _
                                                         , m_SpdInfo.Fld(C_ZAIFIELD_COLS).Retu _
                                                         , Suryo_Inp, True)
                                    '------------------------------------------------------------------------
                                    '単位重量によって、重量での原単価のセルを変える

                                    SpdInput_On_TaniJur(PI_FirstRow, True)
                                    ' "K" picks the weight-based lot cost and anything else the
                                    ' quantity-based one, into the same cell, Fld(24).
                                    If HinCd_Inp = "K" Then
                                        'Ｋ品目
                                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan _
                                                             , m_SpdInfo.Fld(24).Retu _
                                                             , m_MeisaiInput_LotNo.LOT_JUR_GENTANKA, True)
                                    Else

                                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan _
                                                             , m_SpdInfo.Fld(24).Retu _
                                                             , m_MeisaiInput_LotNo.LOT_SUR_GENTANKA, True)

                                    End If
                                    '------------------------------------------------------------------------
                                    SpdInput_On_GenTanka(PI_FirstRow, True)

                                    '確定ボタンの活性制御
                                    CellUpdateFromEditor(Nothing)
                                    Me.txtEditorStr_Cd.Modified = False
                                ' Cancelling, or any other result from the box, leaves the row
                                ' untouched apart from the final refresh.
                                Case Else '戻る
                            End Select
                        ' Any other GetLotRenban result counts as a failed lookup. For "K14" the
                        ' Lot number, serial and item code cells are emptied and the item cells
                        ' cleared; otherwise only the serial cell is normalised and the typed Lot
                        ' number stays.
                        Case Else
                            If GenNm_Inp = "K14" Then
                                'ｸﾘｱ
                                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan _
                                                     , m_SpdInfo.Fld(2).Retu _
                                                     , "", True)
                                ' The serial cell is emptied outright here, not set to "(自動採番)".
                                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan _
                                                     , m_SpdInfo.Fld(3).Retu _
                                                     , "", True)
                                '品種コードを表示へ設定
                                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan _
                                                     , m_SpdInfo.Fld(4).Retu, "", True)
                                ' SpdInput_On_HinCd_Clear runs after the item code cell is
                                ' emptied, so it works on the row with no item.
                                SpdInput_On_HinCd_Clear(PI_FirstRow, True)
                            Else

                                ' Without "K14" the typed Lot number stays; only the serial cell
                                ' is set to the typed value or "(自動採番)".
                                If Not IsNumeric(LotRenBan_Inp) Then LotRenBan_Inp = "(自動採番)"

                                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan _
                                                     , m_SpdInfo.Fld(3).Retu _
                                                     , LotRenBan_Inp, PO_bIsUpdCell)

                            End If

                    End Select
                End If
            Else
                ' With no Lot number the serial cell is always emptied. The item code and item
                ' cells are cleared only when GenNm is "K14"; for other values the item stays as
                ' it was.
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan _
                                    , m_SpdInfo.Fld(3).Retu _
                                    , "", True)
                If GenNm_Inp = "K14" Then
                    '品種コードを表示へ設定
                    SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan _
                                         , m_SpdInfo.Fld(4).Retu, "", True)
                    SpdInput_On_HinCd_Clear(PI_FirstRow, True)
                End If
            End If

            '単位重量を変更した可能性もあるので・・
            Call RefreshScrapJur_Genka()
            ' Reached on every path that does not throw, after RefreshScrapJur_Genka; Exit Sub
            ' still passes through Finally, which shows a box only if sMSGCBT is non-empty by
            ' then.
            Exit Sub

        Catch ex As Exception
            ' Frame 0 of a StackTrace made here is this method, so the message names this form
            ' class and SpdInput_On_LotNo.
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            ' The message is laid out as the exception text, a blank line, the type name and then
            ' the method name.
            sMSGCBT = ex.Message & vbNewLine & vbNewLine _
            & stFrame.GetMethod.ReflectedType.ToString & vbNewLine _
            & stFrame.GetMethod.Name
        Finally
            ' Shown with the form title C_GAMEN_NAME. Nothing is rethrown, so the caller carries
            ' on as if the handler had ended normally; cells written before the error stay
            ' written.
            If sMSGCBT <> "" Then
                MessageBox.Show(sMSGCBT, C_GAMEN_NAME, MessageBoxButtons.OK _
                , MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
