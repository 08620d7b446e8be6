' Saves a stock-taking difference slip entered on this form, and launches an external report
' program in the background. SubDataInsert runs the steps in order: it writes the counted
' quantity, weight, gaps and note from the grid into m_Meisai, checks the slip number and person
' in charge, copies the header controls into m_NskNew, and builds one detail line for each row
' whose gap is not zero. It then starts bgwKousin, which inserts the slip. The worker's outcome
' travels through the shared m_BgKousin record to the AfterBgwKousin handler, which ends in
' SubAfterKousinBtn; if any step fails before the worker starts, SubDataInsert fills m_BgKousin
' itself and calls SubAfterKousinBtn directly. The helper functions return 0 on success and -255
' otherwise, with the reason in their ByRef message argument.
Partial Public Class FRM_D51_001
    Inherits FRM_COM01_001

#Region "定数"
#End Region

#Region "メンバー変数"

#End Region

#Region "コントロール"
#End Region

    '商品・開梱の時の数量計算。パラメータは FKDefの列挙子を指定する。
    Private Sub AutoCalc_Jur( _
            ByVal PI_JurKeiFl As FKDef.genmJurKeiFl, _
            ByVal PI_TaniJur As Decimal, _
            ByVal PI_Sunpou4 As Decimal, _
            ByVal PI_Insu As Decimal, _
            ByVal PI_JurHsuFl As FKDef.genmJurHsuFl, _
            ByRef PO_Jur As Decimal)
        ' Weight is the unit weight times the piece count, rounded as PI_JurHsuFl selects; a shape
        ' not listed in either Case leaves the result at 0.
        Const THIS_METHOD_NAME As String = "AutoCalc_Jur"
        Dim wMsg As String = ""
        Dim wIsOver As Boolean = False
        Dim wVal As Decimal = 0

        Try

            Select Case PI_JurKeiFl
                Case FKDef.genmJurKeiFl.Kan, _
                     FKDef.genmJurKeiFl.Maru, _
                     FKDef.genmJurKeiFl.Ita, _
                     FKDef.genmJurKeiFl.JurSur, _
                     FKDef.genmJurKeiFl.Rokkaku, _
                     FKDef.genmJurKeiFl.FlatBar, _
                     FKDef.genmJurKeiFl.Coil
                    '寸法４を使わない場合
                    Select Case PI_JurHsuFl
                        ' The Marume options round to fixed digits (1 or 0), while the Unyou
                        ' options use the global gKetaJUR_SYOSU_CALC decimals; the True/False flag
                        ' also differs between the two MarumeEx calls.
                        Case FKDef.genmJurHsuFl.MarumeJis
                            wVal = Com07.COM07_MarumeEx(PI_TaniJur * PI_Insu, 1, True)
                        Case FKDef.genmJurHsuFl.MarumeUpDown
                            wVal = Com07.COM07_RoundDecimal(PI_TaniJur * PI_Insu, 0, Com07.Com07_RoundKbn.UpDown, False)
                        Case FKDef.genmJurHsuFl.UnyouJis
                            wVal = Com07.COM07_MarumeEx(PI_TaniJur * PI_Insu, gKetaJUR_SYOSU_CALC, False)
                        Case FKDef.genmJurHsuFl.UnyouDown
                            wVal = Com07.COM07_RoundDecimal(PI_TaniJur * PI_Insu, gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.Down, False)
                    End Select

                ' For this shape the unit weight is scaled by dimension 4 over 1000 before the
                ' piece count is applied: TaniJur 12 with Sunpou4 2500 gives 12*2500/1000 = 30
                ' (kept to 3 decimals), and 4 pieces give 120 before final rounding.
                Case FKDef.genmJurKeiFl.JurNagasaSur
                    'Zは４を使う場合
                    Dim wJur As Decimal
                    wJur = Com07.COM07_MarumeEx(PI_TaniJur * PI_Sunpou4 / 1000D, 3, True)
                    Select Case PI_JurHsuFl
                        Case FKDef.genmJurHsuFl.MarumeJis
                            wVal = Com07.COM07_MarumeEx(wJur * PI_Insu, 1, True)
                        Case FKDef.genmJurHsuFl.MarumeUpDown
                            wVal = Com07.COM07_RoundDecimal(wJur * PI_Insu, 0, Com07.Com07_RoundKbn.UpDown, False)
                        Case FKDef.genmJurHsuFl.UnyouJis
                            wVal = Com07.COM07_MarumeEx(wJur * PI_Insu, gKetaJUR_SYOSU_CALC, False)
                        Case FKDef.genmJurHsuFl.UnyouDown
                            wVal = Com07.COM07_RoundDecimal(wJur * PI_Insu, gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.Down, False)
                    End Select

            End Select

            '項目の最大～最小チェック
            If -9999999 > wVal OrElse wVal > 9999999 Then wIsOver = True

        Catch ex As System.OverflowException
            ' An overflow in the Decimal multiplications lands here and is treated like an
            ' out-of-range result, with no message shown.
            wIsOver = True
        Catch ex As Exception
            ' Any other exception is shown to the user, and the weight keeps whatever value it had
            ' reached.
            Dim st As New StackTrace(0) 'スタックトレースオブジェクトの生成
            wMsg = ex.Message & "" & vbCrLf & "" & vbCrLf _
                      & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                      & st.GetFrame(0).GetMethod.Name
        Finally
            ' An out-of-range or overflowing result is replaced by 0, so callers never receive a
            ' value outside ±9999999.
            If wIsOver Then wVal = 0
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' This assignment sits outside the Try, so PO_Jur is written on every path, including
        ' after an exception.
        PO_Jur = wVal
    End Sub

    ''' <summary>
    ''' Each preparation step returns non-zero to stop; Exit Sub inside the Try still runs the
    ''' Finally, which reports the failure, including the control, row and column to focus, through
    ''' SubAfterKousinBtn.
    ''' </summary>
    Private Sub SubDataInsert()
        Const THIS_METHOD_NAME As String = "SubDataInsert"
        Dim wMsg As String = ""
        Dim wErrCtl As Control = Nothing
        Dim wErrRow As Integer = -1
        Dim wErrCol As Integer = -1
        Dim wbgStart As Boolean = False
        Try
            CellUpdateFromEditor(btnF5)
            ' The form stays disabled here whether or not the worker starts; both paths end in
            ' SubAfterKousinBtn.
            Me.Enabled = False
            Dim wlotBuhin As String
            If radLotFl_Normal.Checked Then
                wlotBuhin = "通常商品"
            Else
                wlotBuhin = "Lot商品"
            End If
            ' The operation log is written before any validation, so an attempt is logged even if
            ' the checks below reject it.
            Call FK01_WriteOpeLog("更新", wlotBuhin & ", " & _
                                      "棚卸日: " & txtDenYmd.Text & ", " & _
                                      "倉庫コード: " & txtSoukoCd.Text)
            If ReadSpdToMeisaiList(wMsg) <> 0 Then Exit Sub

            If ErrCheck_2(wErrCtl, wErrRow, wErrCol, wMsg) <> 0 Then Exit Sub

            If ReadHdControlsToStruct(wMsg) <> 0 Then Exit Sub          '画面上のHD情報 -> HD構造体
            If MakeBdList(wMsg) <> 0 Then Exit Sub

            ' The maintenance timestamp comes from the server clock, not the client, and is handed
            ' to the insert in bgwKousin_DoWork.
            With m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataInsert
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With
            ' m_BgKick is reset before the worker starts, because AfterBgwKousin appends any
            ' exception text to m_BgKick.ErrMsg.
            Call m_BgKick.Initialize()
            bgwKousin.RunWorkerAsync()
            ' The flag is set only after RunWorkerAsync returns without throwing (for example, it
            ' throws if bgwKousin is still busy), so a failed start still reaches the error path
            ' in Finally.
            wbgStart = True
        Catch ex As Exception
            Dim st As New StackTrace(0) 'スタックトレースオブジェクトの生成
            wMsg = ex.Message & "" & vbCrLf & "" & vbCrLf _
                      & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                      & st.GetFrame(0).GetMethod.Name
        Finally
            ' ErrMsg can be empty here, for instance when the user declined to reuse an existing
            ' slip number in ErrCheck_2, which sets only the focus control.
            If wbgStart = False Then
                '直前でエラーが発生した場合は、エラー情報のセットをしてからOnAfterKousinを呼び出す（通常はBGW_Completedからコールされる）
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataInsert
                    .Result = bgKousinResult.Err
                    .ErrMsg = wMsg
                    .FocusRow = wErrRow
                    .FocusCol = wErrCol
                    .FocusCtl = wErrCtl
                End With
                Call SubAfterKousinBtn()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each record spans DanSuu grid rows; Fld(n).Dan is the row offset inside the block and .Retu
    ''' the column. With DanSuu 2 and 6 rows, rows 0, 2 and 4 map to m_Meisai entries 0, 1 and 2,
    ''' and a trailing partial block is skipped.
    ''' </summary>
    Private Function ReadSpdToMeisaiList(ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "ReadSpdToMeisaiList"
        Dim ret As Integer = -255
        Dim wMeisaiIdx As Integer
        Dim wRow As Integer
        Dim wMeisai As typMeisai = Nothing

        Try
            PO_ErrMsg = ""

            With m_SpdInfo
                For wRow = 0 To spd1_Main.RowCount - 1 - .DanSuu + 1 Step .DanSuu
                    wMeisaiIdx = wRow \ .DanSuu
                    ' Only fields 12 to 15 and 17 are refreshed; every other member of the entry
                    ' keeps the value already stored in m_Meisai.
                    wMeisai = m_Meisai(wMeisaiIdx)
                    With .Fld(12)
                        wMeisai.TANA_SUR = GetCellValue_Decimal(spd1_Main, wRow + .Dan, .Retu)
                    End With

                    With .Fld(13)
                        wMeisai.TANA_JUR = GetCellValue_Decimal(spd1_Main, wRow + .Dan, .Retu)
                    End With

                    With .Fld(14)
                        wMeisai.GAP_SUR = GetCellValue_Decimal(spd1_Main, wRow + .Dan, .Retu)
                    End With

                    With .Fld(15)
                        wMeisai.GAP_JUR = GetCellValue_Decimal(spd1_Main, wRow + .Dan, .Retu)
                    End With

                    With .Fld(17)
                        wMeisai.BIKOU = GetCellValue_String(spd1_Main, wRow + .Dan, .Retu)
                    End With

                    '一行分の見積明細をリストに書き込む。
                    m_Meisai(wMeisaiIdx) = wMeisai
                Next

            End With
            ' Success is reported only after every block has been read; an exception, such as
            ' m_Meisai holding fewer entries than the grid has blocks, leaves -255 with the
            ' message.
            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace(0) 'スタックトレースオブジェクトの生成
            PO_ErrMsg = ex.Message & "" & vbCrLf & "" & vbCrLf _
                     & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                     & st.GetFrame(0).GetMethod.Name
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Returns 0 only when every check passes; on failure it reports the control to focus and a
    ''' message, though some paths leave the message empty.
    ''' </summary>
    Private Function ErrCheck_2(ByRef PO_FocusCtl As Control, _
                                ByRef PO_ErrRow As Integer, _
                                ByRef PO_ErrCol As Integer, _
                                ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "ErrCheck_2"
        Dim ret As Integer = -255
        Dim wDenpyoLst As New List(Of CLS_D41_Nsk.gtypNskHd)

        Try

            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            ' The duplicate slip-number check applies only when adding a slip whose number is
            ' typed in by hand.
            If m_Mode = MyMode.Add_2 AndAlso _
               m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                If txtDenNo.Text = "" Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    GoTo PROC_EXIT
                Else
                    With m_clsNsk.m_Joken
                        .Initialize()
                        .DenNo_Fr = txtDenNo.Text
                        .DenNo_To = txtDenNo.Text
                        ' A return of 15 means no slip exists with this number and 0 means one
                        ' exists; any other value is a read failure.
                        Select Case m_clsNsk.GetDenpyoLst(wDenpyoLst, PO_ErrMsg, True)
                            Case 15
                                '見つからない場合は、チェックを続行
                            Case 0     '伝票が存在する場合
                                ' Answering Yes falls through to the person-in-charge check; the
                                ' default button is No, so pressing Enter declines.
                                If MessageBox.Show("入力された伝票Noは既に存在していますが、" & vbCrLf & _
                                    "この伝票Noで新規伝票の登録を続行しますか？", C_GAMEN_NAME, _
                                    MessageBoxButtons.YesNo, _
                                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                                Else
                                    ' Declining returns -255 with focus on the slip number and an
                                    ' empty message.
                                    PO_FocusCtl = txtDenNo
                                    GoTo PROC_EXIT
                                End If
                            ' Read failure returns -255 with PO_ErrMsg as GetDenpyoLst left it.
                            Case Else   'Read失敗の場合
                                GoTo PROC_EXIT
                        End Select
                    End With
                End If
            End If

            ' Trim makes a person code of only spaces count as empty.
            If Trim(txtTanCd.Text) = "" Then
                PO_FocusCtl = txtTanCd
                PO_ErrMsg = "担当者を入力して下さい。"
                GoTo PROC_EXIT
            End If

            ret = 0

' Every GoTo lands here with ret still -255; only falling through from the last check sets 0.
PROC_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace(0) 'スタックトレースオブジェクトの生成
            PO_ErrMsg = ex.Message & "" & vbCrLf & "" & vbCrLf _
                     & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                     & st.GetFrame(0).GetMethod.Name
        Finally
        End Try

        Return ret
    End Function
    'ヘッダー部分の画面上の項目から構造体に移送する
    Private Function ReadHdControlsToStruct(ByRef PO_ErrMsg As String) As Integer
        ' Fills the slip header m_NskNew from the header controls and the loaded warehouse
        ' (m_Souko) and person (m_Tanto) records; it runs after ErrCheck_2 has confirmed the slip
        ' number and person are present.
        Const THIS_METHOD_NAME As String = "ReadHdControlsToStruct"
        Dim ret As Integer = -255

        Try

            PO_ErrMsg = ""
            With m_NskNew
                .KAISYA_CD = gstrKaiCd
                .DATA_NO = 0

                ' The settlement date and monthly closing date are both derived from the slip-date
                ' text.
                Call FK01.FK01_CalcKessanYmd(txtDenYmd.Text, .SETL_YMD)
                Call FK01.FK01_CalcMonSimYmd(txtDenYmd.Text, .MON_SIMYMD)
                .DEN_YMD = txtDenYmd.Text
                ' An empty slip number is stored as 0; non-numeric text makes CInt throw, which is
                ' caught and returns -255.
                .DEN_NO = If(txtDenNo.Text = "", 0, CInt(txtDenNo.Text))
                ' The slip category literal "713" is also written to every detail line in
                ' MakeBdList, so the two must stay in step.
                .DENKU_CD = "713"
                ' Only the outgoing warehouse is filled from m_Souko; the incoming warehouse code,
                ' name and business code are blank.
                .NYUSOUKO_CD = ""
                .SYUSOUKO_CD = m_Souko.SOUKO_CD
                .TAN_CD = txtTanCd.Text
                .BUKA_CD = m_Tanto.BUKA_CD
                .JIGYOU_CD = m_Tanto.JIGYOU_CD
                .TEKI_CD = txtTekiCd.Text
                .TEKI_NM1 = txtTekiNm1.Text
                .TEKI_NM2 = txtTekiNm2.Text

                .DENH_FL = 0

                .INPMAN = gstrInpMan
                ' Marks the header for insertion, matching KousinSiji on each detail line.
                .KousinSiji = CLS_D41_Nsk.enmKouSiji.Add

                ' The category's short name is looked up in m_DenkuNskAll by the code set just
                ' above.
                .DENKU_RM = m_DenkuNskAll(FK07.FK07_GetDenkuIdx(m_DenkuNskAll, .DENKU_CD)).DENKU_RM
                .NYUSOUKO_RM = ""
                .NYUSOUKO_JIGYOU_CD = ""
                .SYUSOUKO_RM = m_Souko.SOUKO_RM
                .SYUSOUKO_JIGYOU_CD = m_Souko.JIGYOU_CD
                .TAN_RM = lblTanRm.Text
                .JIGYOU_RM = lblJigyouRm.Text
            End With

            ret = 0

PROC_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace(0) 'スタックトレースオブジェクトの生成
            PO_ErrMsg = ex.Message & "" & vbCrLf & "" & vbCrLf _
                     & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                     & st.GetFrame(0).GetMethod.Name
        Finally
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Rebuilds m_NskNew.Bd from m_Meisai after the grid has been read, emitting only rows with a
    ''' non-zero quantity or weight gap.
    ''' </summary>
    Private Function MakeBdList(ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "MakeBdList"
        Dim ret As Integer = -255
        Dim wBd As CLS_D41_Nsk.gtypNskBd = Nothing
        Dim i As Integer
        Dim wLineNo As Integer = 0       '実際に作成する明細行No.----------------------101208
        Dim wJur As Decimal, wNagasa As Decimal
        Try
            PO_ErrMsg = ""
            '余計なカウントを排除する為に追加-------------------------101208
            m_NskNew.Bd.Clear()

            For i = 0 To m_Meisai.Count - 1

                '差し引き数量が0の場合は、伝票作成をしない。---------101208
                If m_Meisai(i).GAP_SUR = 0 AndAlso m_Meisai(i).GAP_JUR = 0 Then Continue For

                wLineNo = wLineNo + 1                           '明細行No.をインクリメント-----------101208
                With wBd
                    ' wBd is reused for every row, and this Initialize clears the previous line's
                    ' values.
                    .Initialize()
                    .MEI_SEQ = wLineNo
                    .LINE_NO = wLineNo
                    .DENKU_CD = "713"
                    .JDATA_NO = 0   '伝票登録時は常に　0　で処理します
                    .JYU_NO = ""
                    .HIN_CD = m_Meisai(i).HIN_CD
                    .HIN_NM1 = m_Meisai(i).HIN_NM1
                    .KIKAKU = m_Meisai(i).KIKAKU
                    .SUNPOU_1 = m_Meisai(i).SUNPOU_1
                    .SUNPOU_2 = m_Meisai(i).SUNPOU_2
                    .SUNPOU_3 = m_Meisai(i).SUNPOU_3
                    .SUNPOU_4 = m_Meisai(i).SUNPOU_4
                    .LOT_NO = m_Meisai(i).LOT_NO
                    .LOT_RENBAN = m_Meisai(i).LOT_RENBAN
                    .Kou_HIJYU = m_Meisai(i).Kou_HIJYU
                    .Hyo_METUKE = m_Meisai(i).Hyo_METUKE
                    .HIN_SYU_CD = m_Meisai(i).HIN_SYU_CD

                    .BIKOU = m_Meisai(i).BIKOU
                    .KAZEI_CD = ""
                    .Kei_JUR_KEI_FL = m_Meisai(i).Kei_JUR_KEI_FL    '発生時の商品の重量計算形２を保存する
                    .G_TANKA_KBN = m_Meisai(i).Hin_G_TANKA_KBN
                    ' JurSur items store no unit weight and Coil and FlatBar keep the stored one.
                    ' All other shapes are recomputed from dimensions, specific gravity and lot
                    ' data, or keep the stored one where AutoCalc_TaniJur keeps what it is given.
                    Select Case m_Meisai(i).Kei_JUR_KEI_FL
                        Case FKDef.genmJurKeiFl.JurSur
                            .TANI_JUR = 0
                        Case FKDef.genmJurKeiFl.Coil, FKDef.genmJurKeiFl.FlatBar
                            .TANI_JUR = m_Meisai(i).TANI_JUR
                        Case Else       '上記以外
                            wJur = m_Meisai(i).TANI_JUR
                            ' wJur is seeded with the stored unit weight, so any case
                            ' AutoCalc_TaniJur leaves untouched falls back to it.
                            Call AutoCalc_TaniJur(m_Meisai(i).SUNPOU_1, _
                                                     m_Meisai(i).SUNPOU_2, _
                                                     m_Meisai(i).SUNPOU_3, _
                                                     m_Meisai(i).SUNPOU_4, _
                                                     m_Meisai(i).Kou_HIJYU, _
                                                     m_Meisai(i).Hyo_METUKE, _
                                                     m_Meisai(i).LOT_RENBAN, _
                                                     m_Meisai(i).Kei_JUR_KEI_FL, _
                                                     m_Meisai(i).Hin_LOT_FL, _
                                                     wJur)
                            .TANI_JUR = wJur
                    End Select

                    ' The piece count on the line is the counted-minus-recorded gap read from the
                    ' grid.
                    .INSU = m_Meisai(i).GAP_SUR

                    '差異長さ
                    If m_Meisai(i).TANA_SUR = 0 Then
                        ' When the counted quantity is 0, length, weight and amount take the
                        ' recorded running totals instead of values computed from the gap.
                        .NAGASA = m_Meisai(i).Shr_RUIKEI_NAGASA
                    Else
                        ' Otherwise the length is computed from dimension 4 and the piece-count
                        ' gap.
                        Call AutoCalc_Nagasa(.SUNPOU_4, .INSU, wNagasa)
                        .NAGASA = wNagasa
                    End If

                    '差異重量
                    If m_Meisai(i).TANA_SUR = 0 Then
                        .JUR = m_Meisai(i).Shr_RUIKEI_JUR
                    Else
                        .JUR = m_Meisai(i).GAP_JUR
                    End If

                    ' Items priced by weight ("K") carry the weight as their quantity: with JUR
                    ' 120.5 and INSU 4, SUR becomes 120.5, or 4 for other items.
                    If .G_TANKA_KBN = "K" Then
                        .SUR = .JUR
                    Else
                        .SUR = .INSU
                    End If

                    ' The unit cost source depends on the item's stock-valuation method: lot cost,
                    ' standard cost, or stock unit price.
                    Select Case m_Meisai(i).Hin_TANA_HOU
                        Case FKDef.genmTanaHou.Lot
                            .SUR_TANKA_ZEIOFF = m_Meisai(i).Hin_SUR_LOT_GENTANKA
                            .JUR_TANKA_ZEIOFF = m_Meisai(i).Hin_JUR_LOT_GENTANKA
                        Case FKDef.genmTanaHou.StandardCost
                            .SUR_TANKA_ZEIOFF = m_Meisai(i).Hin_SUR_HGEN_TNK_NUKI
                            .JUR_TANKA_ZEIOFF = m_Meisai(i).Hin_JUR_HGEN_TNK_NUKI
                        Case Else
                            .SUR_TANKA_ZEIOFF = m_Meisai(i).Hin_SUR_ZAI_TNK
                            .JUR_TANKA_ZEIOFF = m_Meisai(i).Hin_JUR_ZAI_TNK
                    End Select
                    '今回単価(税抜)
                    If m_Meisai(i).Hin_G_TANKA_KBN = "K" Then
                        .TANKA = .JUR_TANKA_ZEIOFF      '実際には原価で計算する時は重量単価(税抜)を使う
                    Else
                        .TANKA = .SUR_TANKA_ZEIOFF      '実際には原価で計算する時は数量単価(税抜)を使う
                    End If

                    If m_Meisai(i).Hin_G_TANKA_KBN = "K" Then
                        If m_Meisai(i).TANA_SUR = 0 Then
                            .KIN = m_Meisai(i).Shr_RUIKEI_ZEIOFF
                        Else
                            ' Weight-priced amount: 120.5 × 300 = 36150, rounded to 0 decimals
                            ' with the item's rounding flag.
                            .KIN = Com07.COM07_RoundDecimal(.JUR * .TANKA, 0, m_Meisai(i).Hin_KNG_HSU_FL, False)
                        End If
                    Else
                        If m_Meisai(i).TANA_SUR = 0 Then
                            .KIN = m_Meisai(i).Shr_RUIKEI_ZEIOFF
                        Else
                            .KIN = Com07.COM07_RoundDecimal(.INSU * .TANKA, 0, m_Meisai(i).Hin_KNG_HSU_FL, False)
                        End If
                    End If

                    ' The tax-exclusive amount equals the rounded amount, and tax is fixed at 0 on
                    ' these lines.
                    .ZEIOFF = .KIN

                    If m_Meisai(i).Hin_G_TANKA_KBN = "K" Then
                        If m_Meisai(i).TANA_SUR = 0 Then
                            .ZEIOFF_NOT_ROUND = m_Meisai(i).Shr_RUIKEI_ZEIOFF
                        Else
                            ' The unrounded value keeps the full product, so 120.5 × 300.5 stays
                            ' 36210.25 here while KIN is rounded.
                            .ZEIOFF_NOT_ROUND = .JUR * .TANKA
                        End If
                    Else
                        If m_Meisai(i).TANA_SUR = 0 Then
                            .ZEIOFF_NOT_ROUND = m_Meisai(i).Shr_RUIKEI_ZEIOFF
                        Else
                            .ZEIOFF_NOT_ROUND = .INSU * .TANKA
                        End If
                    End If

                    .ZEI = 0

                    ' The boolean check mark is stored as 1 or 0.
                    If m_Meisai(i).CHECK_MK = True Then
                        .CHECK_MK = 1
                    Else
                        .CHECK_MK = 0
                    End If


                    ' Flagged on the same lines whose length, weight and amount came from the
                    ' running totals.
                    If m_Meisai(i).TANA_SUR = 0 Then
                        .NOT_RECALC_GENKA_FL = 1
                    Else
                        .NOT_RECALC_GENKA_FL = 0
                    End If

                    .INPMAN = gstrInpMan
                    ' CNTER is always -1 on new lines, alongside the Add instruction.
                    .CNTER = -1
                    .KousinSiji = CLS_D41_Nsk.enmKouSiji.Add

                    m_NskNew.Bd.Add(wBd)
                End With
            Next

            ' If no row has a gap, the function returns -255 with a message, and SubDataInsert
            ' stops before starting the worker.
            If m_NskNew.Bd.Count = 0 Then
                PO_ErrMsg = "全ての行の差異数量が0の場合は、更新処理は不要です。"
                GoTo PROC_EXIT
            End If


            ret = 0

PROC_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace(0) 'スタックトレースオブジェクトの生成
            PO_ErrMsg = ex.Message & "" & vbCrLf & "" & vbCrLf _
                     & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                     & st.GetFrame(0).GetMethod.Name
        End Try

        Return ret
    End Function

    Private Sub bgwKousin_DoWork(ByVal sender As Object, _
                                 ByVal e As System.ComponentModel.DoWorkEventArgs) _
                     Handles bgwKousin.DoWork

        Const THIS_METHOD_NAME As String = "bgwKousin_DoWork"

        ' Runs on the worker thread; only DataInsert is handled, and any other task type leaves
        ' Result as Initialize set it.
        Select Case m_BgKousin.TaskType
            Case bgKousinType.DataInsert
                ' Maps the insert's return code onto m_BgKousin, which the UI thread reads only
                ' after completion: -150 and -100 become Warikomi, 0 becomes Ok, and anything else
                ' becomes Err.
                Select Case m_clsNsk.InsertOneDenpyo(m_NskNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, m_BgKousin.SaiWrnMsg)
                    Case -150, -100
                        m_BgKousin.Result = bgKousinResult.Warikomi
                    Case 0
                        m_BgKousin.Result = bgKousinResult.Ok
                    Case Else
                        m_BgKousin.Result = bgKousinResult.Err
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Progress is never reported, so this handler is empty.
    ''' </summary>
    Private Sub bgwKousin_ProgressChanged(ByVal sender As Object, _
                               ByVal e As System.ComponentModel.ProgressChangedEventArgs) _
                Handles bgwKousin.ProgressChanged
    End Sub

    Private Sub bgwKousin_RunWorkerCompleted(ByVal sender As Object, _
                                   ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
                   Handles bgwKousin.RunWorkerCompleted

        ' Raises the form's AfterBgwKousin event, which the handler below subscribes to; an
        ' exception thrown in DoWork ends up in e.Error, which this handler does not read.
        Call RaiseEvent_AfterBgwKousin()

    End Sub

    ''' <summary>
    ''' wbgKickOk is never set True in this method, so SubAfterKousinBtn runs after every
    ''' completion.
    ''' </summary>
    Private Sub FRM_D51_001_AfterBgwKousin(ByRef sender As Object) Handles Me.AfterBgwKousin
        Const THIS_METHOD_NAME As String = "FRM_D51_001_AfterBgwKousin"
        Dim wMsg As String = ""
        Dim wbgKickOk As Boolean = False
        Try

            ' The warning from the insert is shown whatever the Result is.
            If m_BgKousin.SaiWrnMsg <> "" Then
                MessageBox.Show(m_BgKousin.SaiWrnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Ensures every non-Ok result carries some message for SubAfterKousinBtn.
            If m_BgKousin.Result <> bgKousinResult.Ok AndAlso m_BgKousin.ErrMsg = "" Then
                m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。"
            End If

        Catch ex As Exception
            Dim st As New StackTrace(0) 'スタックトレースオブジェクトの生成
            wMsg = ex.Message & "" & vbCrLf & "" & vbCrLf _
                      & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                      & st.GetFrame(0).GetMethod.Name

        Finally
            If wMsg <> "" Then
                ' Exceptions from this handler are appended to m_BgKick.ErrMsg, separated from
                ' earlier text by a blank line.
                If m_BgKick.ErrMsg <> "" Then m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                m_BgKick.ErrMsg &= wMsg
            End If


            If wbgKickOk = False Then
                Call SubAfterKousinBtn()
            End If
        End Try
    End Sub
#Region "帳票プログラムをキックする時の共通処理"
    '該当するプログラムが起動中の場合に強制終了をするかを利用者に問い返す
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String, _
                                        ByVal PI_TargetPgNm As String, _
                                        ByVal PI_SyoriNm As String, _
                                        ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 once the target program is not running; if it is showing, brings it to the
        ' front and asks the user to close it, then checks again after each OK.
        Const THIS_METHOD_NAME As String = "CheckHyojiPG"
        Dim ret As Integer = -255
        Dim ptrWnd As IntPtr
        Try
            PO_ErrMsg = ""

            Do
                ' 0 means not running and 15 means running, with ptrWnd set to its window; any
                ' other code returns -255 with the checker's message.
                Select Case FK01_FncCheckHyojiPG(PI_TargetPgId, ptrWnd, PO_ErrMsg)
                    Case 0
                        '起動中では無い
                        Exit Do
                    Case 15
                        ' A failure to bring the window to the front also ends with -255.
                        If FK01_FncToTopGamen(ptrWnd, PO_ErrMsg) < 0 Then GoTo PROC_EXIT
                    Case Else
                        GoTo PROC_EXIT
                End Select

                If MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf & _
                                        PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください" _
                                        , C_GAMEN_NAME, _
                                        MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Cancel Then
                    ' Cancel returns -255 with an empty message.
                    GoTo PROC_EXIT
                End If
            Loop

            ret = 0

PROC_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace(0) 'スタックトレースオブジェクトの生成
            PO_ErrMsg = ex.Message & "" & vbCrLf & "" & vbCrLf _
                     & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                     & st.GetFrame(0).GetMethod.Name
        Finally
        End Try

        Return ret
    End Function

    '帳票プログラムをキックする処理
    Private Sub bgwKick_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork
        ' Starts the report program with its command line, then blocks this worker thread, not the
        ' UI, until the program exits.
        Const THIS_METHOD_NAME As String = "bgwKick_DoWork"
        Dim wMsg As String = ""
        Try
            Dim param As String
            param = m_BgKick.ExeCmdLine

            Dim p As System.Diagnostics.Process = _
                                System.Diagnostics.Process.Start(m_BgKick.ExeFullPath, param)

            ' IsKickOk is True only while the launched process runs; both it and IsEntryOk are
            ' cleared after exit.
            m_BgKick.IsKickOk = True

            'Escが押下される等でプリンタを選択するフォームが表示された場合は、少々の対応が必要。

            p.WaitForExit()

            m_BgKick.IsKickOk = False
            m_BgKick.IsEntryOk = False

        Catch ex As Exception
            Dim st As New StackTrace(0) 'スタックトレースオブジェクトの生成
            wMsg = ex.Message & "" & vbCrLf & "" & vbCrLf _
                      & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                      & st.GetFrame(0).GetMethod.Name

        Finally
            ' Errors are appended to m_BgKick.ErrMsg rather than shown, because this code runs off
            ' the UI thread.
            If wMsg <> "" Then
                If m_BgKick.ErrMsg <> "" Then m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                m_BgKick.ErrMsg &= wMsg
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Progress is never reported, so this handler is empty.
    ''' </summary>
    Private Sub bgwKick_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick.ProgressChanged
    End Sub

    Private Sub bgwKick_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted
        ' Raises AfterBgwKick from the completion handler, so subscribers run after the worker has
        ' finished.
        RaiseEvent_AfterBgwKick()
    End Sub

#End Region

End Class
