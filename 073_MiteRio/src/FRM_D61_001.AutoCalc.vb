' Computes derived quantities and amounts for the records in spd1_Main and starts the insert of
' the entered data. AutoCalc_TaniJur derives a unit quantity from dimensions, specific gravity
' and, for Coil, a lot record. AutoCalc_Jur multiplies a unit quantity by a count under one of
' four rounding rules, and AutoCalc_Kin prices a count or a weight. Each AutoCalc method works on
' locals, turns an out-of-range result or an OverflowException into 0, shows any other exception
' in a message box, and writes its ByRef outputs only after the Try ends. A record spans
' m_SpdInfo.DanSuu spread rows, each field sitting Fld(n).Dan rows below the record's first row in
' column Fld(n).Retu; SpdReNumber and ZeroClearWhenOverFlow address cells this way, and
' SubDataInsert validates in a fixed order and then either starts bgwKousin or reports failure
' through m_BgKousin and SubAfterKousinBtn.
Partial Public Class FRM_D61_001

    Inherits FRM_COM01_001

#Region "定数宣言"
    'ウィンドウタイトル
#End Region

#Region "メンバー変数"

    '   ボタンの活性／非活性の制御に必要な現在の状態を保存し、各状態になるための操作を制御するフラグ

    'UPDATE（新規、更新、削除）用
    '2016/07/07 GetNextCode関数の内容吸収 START
    '同時複数データ入力の可/不可
    '設定された行の同時複数データ入力の可/不可
    '2016/07/07 GetNextCode関数の内容吸収 END

#End Region

#Region "オリジナル関数：Spread関連処理"
    ''' <summary>
    ''' Numbers the row header of each record's first row with a running count that skips records
    ''' whose check column (field 0) is set, leaving those headers blank so the visible numbers stay
    ''' contiguous.
    ''' </summary>
    Private Sub SpdReNumber()
        Dim strMSG As String = ""
        Dim bDelChk As Boolean = False
        Dim i As Integer    ' Spreadのアクティブ行のインデックス：0～
        Dim lngRowMax As Integer
        Dim intDisp As Integer  ' Spreadの表示用行番号：1～
        Const C_COL_RENBAN_CHECK As Integer = 0 'チェック列

        Try
            lngRowMax = spd1_Main.RowCount - 1

            ' When rows can be added, the last record block is left out of the numbering.
            If m_GamenKyoka.RowAdd Then
                lngRowMax = lngRowMax - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo

                ' Steps one whole record at a time. Example: RowCount 9, DanSuu 3, RowAdd on gives
                ' lngRowMax = 8 - 3 = 5, the loop end is 5 - 3 + 1 = 3, so i takes 0 and 3 and the
                ' trailing three-row block gets no number.
                For i = 0 To lngRowMax - .DanSuu + 1 Step .DanSuu

                    ' i is the record's first row; adding field 0's Dan offset picks the row of
                    ' the check cell inside the block.
                    bDelChk = GetCellValue_Boolean(spd1_Main, i + .Fld(C_COL_RENBAN_CHECK).Dan, _
                                                  .Fld(C_COL_RENBAN_CHECK).Retu)

                    If bDelChk Then
                        spd1_Main.RowHeader.Cells(i, 0).Value = ""
                    Else
                        ' intDisp starts at 0, so the first unchecked record shows 1 whatever its
                        ' position.
                        intDisp = intDisp + 1
                        spd1_Main.RowHeader.Cells(i, 0).Value = intDisp
                    End If
                Next
            End With

        Catch ex As Exception
            ' Builds the message from the exception plus the type and name of the method that
            ' caught it; Finally shows it only when non-empty, so a normal pass shows nothing.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------
    '機能：Spreadを一部ゼロクリアする
    '引数：PI_FirstRow   ：spd1_Mainのアクティブ行
    '返値：
    '備考：
    '----------------------------------------------------------------------
    Private Sub ZeroClearWhenOverFlow(ByVal PI_FirstRow As Integer)
        ' Writes 0 to each listed field of the record whose first row is PI_FirstRow, at row
        ' PI_FirstRow + Fld(n).Dan and column Fld(n).Retu. The list is explicit and not in index
        ' order, so a field not named here keeps its current value.
        With m_SpdInfo
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(20).Dan), .Fld(20).Retu, 0, False) ''マイナス素材歩留
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(21).Dan), .Fld(21).Retu, 0, False) ''マイナス素材員数
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(22).Dan), .Fld(22).Retu, 0, False) ''マイナス素材重量
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(23).Dan), .Fld(23).Retu, 0, False) ''生産員数
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(12).Dan), .Fld(12).Retu, 0, False) ''生産重量
            Call SetCellValue_Decimal(spd1_Main, _
                                 (PI_FirstRow + .Fld(25).Dan), .Fld(25).Retu, 0, False) ''有償賃率
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(26).Dan), .Fld(26).Retu, 0, False) ' 有償賃金
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(28).Dan), .Fld(28).Retu, 0, False) ''賃率
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(29).Dan), .Fld(29).Retu, 0, False) ' 賃金
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(24).Dan), .Fld(24).Retu, 0, False) ''マイナス素材賃金
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(7).Dan), .Fld(7).Retu, 0, False)   ' 素材員数
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(8).Dan), .Fld(8).Retu, 0, False)   ' 素材重量
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(9).Dan), .Fld(9).Retu, 0, False) ' マイナス素材員数
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(10).Dan), .Fld(10).Retu, 0, False) ' マイナス素材重量
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(13).Dan), .Fld(13).Retu, 0, False) ' 原単価
            Call SetCellValue_Decimal(spd1_Main, _
                                      (PI_FirstRow + .Fld(14).Dan), .Fld(14).Retu, 0, False) ' 原価
            Call SetCellValue_Decimal(spd1_Main, _
                                        (PI_FirstRow + .Fld(16).Dan), .Fld(16).Retu, 0, False) '下請単価２
            Call SetCellValue_Decimal(spd1_Main, _
                                        (PI_FirstRow + .Fld(17).Dan), .Fld(17).Retu, 0, False) '下請金額２
            Call SetCellValue_Decimal(spd1_Main, _
                                        (PI_FirstRow + .Fld(11).Dan), .Fld(11).Retu, 0, False) '下請単価
            ' 現在員数等追加 -- start --
            Call SetCellValue_Decimal(spd1_Main, _
                                        (PI_FirstRow + .Fld(32).Dan), .Fld(32).Retu, 0, False) '現在員数
            Call SetCellValue_Decimal(spd1_Main, _
                                        (PI_FirstRow + .Fld(33).Dan), .Fld(33).Retu, 0, False) '現在重量
            Call SetCellValue_Decimal(spd1_Main, _
                                        (PI_FirstRow + .Fld(34).Dan), .Fld(34).Retu, 0, False) '素材員数
            Call SetCellValue_Decimal(spd1_Main, _
                                        (PI_FirstRow + .Fld(35).Dan), .Fld(35).Retu, 0, False) '素材員数
            Call SetCellValue_Decimal(spd1_Main, _
                                          (PI_FirstRow + .Fld(37).Dan), .Fld(37).Retu, 0, False) '素材員数
            Call SetCellValue_Decimal(spd1_Main, _
                                        (PI_FirstRow + .Fld(38).Dan), .Fld(38).Retu, 0, False) '素材員数
            Call SetCellValue_Decimal(spd1_Main, _
                                          (PI_FirstRow + .Fld(40).Dan), .Fld(40).Retu, 0, False) '素材員数
            Call SetCellValue_Decimal(spd1_Main, _
                                        (PI_FirstRow + .Fld(41).Dan), .Fld(41).Retu, 0, False) '素材員数
            Call SetCellValue_Decimal(spd1_Main, _
                                          (PI_FirstRow + .Fld(36).Dan), .Fld(36).Retu, 0, False)
        End With
        ' 現在員数等追加 -- end -- 
    End Sub
    'Parameter:
    'PI_Sunpou1     :素材寸法１
    'PI_Sunpou2     :素材寸法２
    'PI_Sunpou3     :素材寸法3
    'PI_Sunpou4     :素材寸法4
    'PI_Hijyu       :素材寸法比重
    'PI_Metuke      :メッキ面積
    'PI_LotRenban   :ロット登録済み内部連番
    'PI_JurKeiFl    :マスター変数（樹脂計算区分）
    'PI_LotFl       :マスター変数（ロット管理フラグ）

    'PO_TaniJur     :計算された単位樹脂量を保持するための変数
    'PO_LOT_SUNPOU_2: ロットから算出された寸法２
    '戻り値：
    '機能：単位樹脂量を算出する
    '備考：PI_JurKeiFlで指定する寸法にの寸法をPO_TaniJurにセットする
    '
    Private Sub AutoCalc_TaniJur(ByVal PI_Sunpou1 As Decimal, _
                                 ByVal PI_Sunpou2 As Decimal, _
                                 ByVal PI_Sunpou3 As Decimal, _
                                 ByVal PI_Sunpou4 As Decimal, _
                                 ByVal PI_Hijyu As Decimal, _
                                 ByVal PI_Metuke As Decimal, _
                                 ByVal PI_LotRenban As Integer, _
                                 ByVal PI_JurKeiFl As genmJurKeiFl, _
                                 ByVal PI_LotFl As genmLotFl, _
                                 ByRef PO_TaniJur As Decimal, _
                                 Optional ByRef PO_LOT_SUNPOU_2 As Decimal = 0, _
                                 Optional ByRef PO_LOT_INSU As Decimal = 0, _
                                 Optional ByRef PO_LOT_JUR As Decimal = 0)
        Dim strMSG As String = ""
        'Overflowフラグ
        Dim blnOverFlow As Boolean = False
        Dim lngTaniJur As Decimal = 0
        Dim lngSunpou1 As Decimal = 0
        Dim lngSunpou2 As Decimal = 0
        Dim lngSunpou4 As Decimal = 0
        Dim lngHijyu As Decimal = 0
        'ロット寸法取得用
        Dim typLotInfo As gtypeLotInputInfo = Nothing

        Try

            ' Works on local copies so the ByRef output is touched only once, after the Try.
            ' typLotInfo is initialized before any branch, so the lot values copied out at the end
            ' hold its initialized contents whenever the Coil lot read is not reached.
            lngSunpou1 = PI_Sunpou1
            lngSunpou2 = PI_Sunpou2
            lngSunpou4 = PI_Sunpou4
            lngHijyu = PI_Hijyu
            'ロット寸法取得用初期化
            typLotInfo.Initialize()
            '丸め計算方法で計算内容を分けておく
            If gunyMARUME_KEI_HOU = genmMarumeKeiHou.Jis Then

                'マスター変数から樹脂計算区分をセット
                Select Case PI_JurKeiFl

                    Case genmJurKeiFl.Kan
                        ' Only when gunyMARUME_KEI_HOU is Jis is a value computed; in the Else
                        ' branch and for JurNagasaSur and JurSur the caller's PO_TaniJur passes
                        ' through. For Kan the specific gravity is first scaled by 3.1416 / 1000
                        ' and rounded with digit argument 4.
                        lngHijyu = COM07_MarumeEx(((lngHijyu * 3.1416) / 1000), 4, True)

                        ' Kan: (s1 - s2) * s2 * scaled gravity, rounded with argument 3, then
                        ' times s4 / 1000 and rounded again. Example before rounding: s1 = 10, s2
                        ' = 1, s4 = 1000 gives 9 * 1 * g * 1000 / 1000 = 9g.
                        lngTaniJur = COM07_MarumeEx(((CDec(COM07_MarumeEx((((lngSunpou1 - lngSunpou2) * lngSunpou2) * lngHijyu), 3, True)) * lngSunpou4) / 1000), 3, True)

                    Case genmJurKeiFl.Maru
                        lngHijyu = COM07_MarumeEx((lngHijyu * 3.1416 / 1000), 4, True)

                        ' Maru replaces (s1 - s2) * s2 with (s1 / 2) squared, keeping the same
                        ' scaled gravity and the same s4 / 1000 step.
                        lngTaniJur = COM07_MarumeEx(((CDec(COM07_MarumeEx((((lngSunpou1 / 2) * (lngSunpou1 / 2)) * lngHijyu), 3, True)) * lngSunpou4) / 1000), 3, True)

                    Case genmJurKeiFl.FlatBar
                        ' FlatBar has no 3.1416 factor: s1 * s2 * gravity / 1000 is rounded with
                        ' argument 3, then multiplied by s4 / 1000.
                        lngTaniJur = COM07_MarumeEx(((CDec(COM07_MarumeEx(((lngSunpou1 * lngSunpou2) * lngHijyu) / 1000, 3, True)) * lngSunpou4) / 1000), 3, True)

                    Case genmJurKeiFl.Ita
                        '2010.07.09 ITAの計算方法が間違っていたため
                        Dim lngItaTani As Decimal = 0
                        ' Ita overwrites the local lngSunpou4 with s2 * s4 / 1000000; the result
                        ' is that figure times (s1 * gravity + PI_Metuke). Example before
                        ' rounding: s1 = 2, gravity 8, PI_Metuke 0, s2 = 500, s4 = 1000 gives 0.5
                        ' * 16 = 8.
                        lngSunpou4 = COM07_MarumeEx(((lngSunpou2 * lngSunpou4) / 1000000), 4, True)
                        lngItaTani = COM07_MarumeEx((lngSunpou1 * lngHijyu), 4, True)
                        lngItaTani = lngItaTani + PI_Metuke
                        lngTaniJur = COM07_MarumeEx((lngSunpou4 * lngItaTani), 3, True)

                    Case genmJurKeiFl.Rokkaku
                        ' Rokkaku: (s1 / 2) squared times 3.464 times gravity / 1000, rounded with
                        ' argument 3, then scaled by s4 / 1000 and rounded again on the next line.
                        lngTaniJur = COM07_MarumeEx((((lngSunpou1 / 2) * (lngSunpou1 / 2)) * 3.464 * lngHijyu / 1000), 3, True)

                        lngTaniJur = COM07_MarumeEx(((lngTaniJur * lngSunpou4) / 1000), 3, True)

                    Case genmJurKeiFl.Coil

                        ' Coil reads the lot only for lot-managed items with a nonzero lot number.
                        ' A failed read leaves the Try with lngTaniJur still 0, so 0 is returned
                        ' instead of the incoming value, and any text placed in strMSG is shown in
                        ' Finally.
                        If PI_LotFl = genmLotFl.LOT And PI_LotRenban <> 0 Then

                            'ロット入力情報の読込
                            If FK13Lot.GetLotInputInfo(PI_LotRenban, typLotInfo, strMSG, "") <> 0 Then
                                Exit Try
                            Else
                                ' Both divisors are checked, so a zero count or zero dimension 2
                                ' skips the division instead of raising. Example: s2 = 50, LOT_JUR
                                ' = 1000, LOT_INSU = 10, LOT_SUNPOU_2 = 500 gives 50 * 1000 / 10 /
                                ' 500 = 10.
                                If Not (typLotInfo.LOT_INSU = 0 Or typLotInfo.LOT_SUNPOU_2 = 0) Then

                                    lngTaniJur = COM07_MarumeEx((lngSunpou2 * typLotInfo.LOT_JUR) / typLotInfo.LOT_INSU / typLotInfo.LOT_SUNPOU_2, 3, True)

                                End If

                            End If

                        End If

                        ' A zero result, from a skipped lot read or from zero lot values, falls
                        ' back to the caller's PO_TaniJur.
                        If lngTaniJur <> 0 Then

                        Else
                            '計算できないときは元の値をセット
                            lngTaniJur = PO_TaniJur
                        End If

                    Case genmJurKeiFl.JurNagasaSur
                        '単位樹脂量直接入力時はそのまま
                        lngTaniJur = PO_TaniJur

                    Case genmJurKeiFl.JurSur
                        '単位樹脂量直接入力時はそのまま
                        lngTaniJur = PO_TaniJur
                End Select

            Else
                lngTaniJur = PO_TaniJur
            End If

            'OVERFLOWチェック
            If Not (0 <= lngTaniJur And lngTaniJur <= 999999.999999) Then
                ' Negative results are caught by this range check as well as values above
                ' 999999.999999; both become 0 in Finally with no message.
                blnOverFlow = True
                Exit Try
            End If

        Catch exOverFlow As OverflowException
            'OverFlowはExitTry
            blnOverFlow = True
            ' An OverflowException from the Decimal arithmetic is handled the same way as the
            ' range check: the result becomes 0 and no message is shown.
            Exit Try
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If blnOverFlow Then
                lngTaniJur = 0
            End If

            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        'パラメータにセット
        PO_TaniJur = lngTaniJur
        'ロット入力情報:計算結果
        PO_LOT_SUNPOU_2 = typLotInfo.LOT_SUNPOU_2
        ' The lot fields are copied out on every path, even when the Coil branch was not taken or
        ' the calculation failed.
        PO_LOT_INSU = typLotInfo.LOT_INSU
        PO_LOT_JUR = typLotInfo.LOT_JUR

    End Sub

    'Parameter:
    '
    'PI_Insu        :員数
    'PI_Jur         :重量
    'PI_GenTanka    :原単価
    'PO_Genka       :計算された値を保持するための変数

    '戻り値：
    '機能：金額を算出する
    '備考：
    '
    Private Sub AutoCalc_Kin(ByVal PI_GTankaKbn As String, _
                                ByVal PI_Insu As Decimal, _
                                ByVal PI_Jur As Decimal, _
                                ByVal PI_GenTanka As Decimal, _
                                ByRef PO_Genka As Decimal)
        Dim strMSG As String = ""
        'Overflowフラグ
        Dim blnOverFlow As Boolean = False
        Dim lngGenka As Decimal = 0

        Try

            ' "K" prices the weight and any other value prices the count; both products round to 0
            ' digits in the UpDown mode. Example: "K", weight 12.5, price 80 gives 1000; otherwise
            ' count 3, price 120 gives 360.
            If PI_GTankaKbn = "K" Then

                lngGenka = COM07_RoundDecimal(PI_Jur * PI_GenTanka, 0, Com07_RoundKbn.UpDown, _
                                                                       False)

            Else

                lngGenka = COM07_RoundDecimal(PI_Insu * PI_GenTanka, 0, Com07_RoundKbn.UpDown, _
                                                                        False)

            End If

            'OVERFLOWチェック
            If Not (-999999999 <= lngGenka And lngGenka <= 9999999999) Then
                ' Results below -999999999 or above 9999999999 are treated as overflow.
                blnOverFlow = True
                Exit Try
            End If

        Catch exOverFlow As OverflowException
            'OverFlowはExitTry
            blnOverFlow = True
            Exit Try
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If blnOverFlow Then
                lngGenka = 0
                ' Unlike the other two calculations, overflow here replaces any message with a
                ' fixed prompt to re-enter count, weight and unit price, so overflow is always
                ' reported to the user.
                strMSG = "金額の自動計算でオーバーフローしました。" & vbCrLf & "員数、重量、原単価を再入力して下さい。"
            End If

            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        'パラメータにセット
        PO_Genka = lngGenka
    End Sub
    '----------------------------------------------------------------------
    'Parameter:
    'PI_JurKeiFl    :マスター変数（樹脂計算区分）
    'PI_TaniJur     :単位樹脂量
    'PI_Sunpou4     :樹脂を算出するための素材寸法４
    'PI_Insu        :員数
    'PI_JurHsuFl    :マスター変数（樹脂端数区分）
    'PO_Jur         :計算された樹脂量を保持するための変数

    '戻り値：
    '機能：樹脂量を算出する
    '備考：
    '
    Private Sub AutoCalc_Jur(ByVal PI_JurKeiFl As genmJurKeiFl, _
                               ByVal PI_TaniJur As Decimal, _
                               ByVal PI_Sunpou4 As Decimal, _
                               ByVal PI_Insu As Decimal, _
                               ByVal PI_JurHsuFl As genmJurHsuFl, _
                               ByRef PO_Jur As Decimal)


        Dim strMSG As String = ""
        'Overflowフラグ
        Dim blnOverFlow As Boolean = False
        Dim lngJur As Decimal = 0


        Try


            ' For every listed kind the quantity is PI_TaniJur * PI_Insu; JurNagasaSur first
            ' scales the unit value by length. A kind or rounding flag that matches no case leaves
            ' lngJur at 0.
            Select Case PI_JurKeiFl
                Case genmJurKeiFl.Kan, _
                     genmJurKeiFl.Maru, _
                     genmJurKeiFl.Ita, _
                     genmJurKeiFl.JurSur, _
                     genmJurKeiFl.Rokkaku, _
                     genmJurKeiFl.FlatBar, _
                     genmJurKeiFl.Coil


                    ' MarumeJis rounds via COM07_MarumeEx with argument 1, MarumeUpDown via
                    ' COM07_RoundDecimal at 0 digits, and the two Unyou modes use
                    ' gKetaJUR_SYOSU_CALC digits, the second with the Down mode.
                    Select Case PI_JurHsuFl
                        Case genmJurHsuFl.MarumeJis

                            lngJur = COM07_MarumeEx(PI_TaniJur * PI_Insu, 1, True)
                        Case genmJurHsuFl.MarumeUpDown

                            lngJur = COM07_RoundDecimal(PI_TaniJur * PI_Insu, 0, Com07_RoundKbn.UpDown, False)

                        Case genmJurHsuFl.UnyouJis
                            lngJur = COM07_MarumeEx(PI_TaniJur * PI_Insu, gKetaJUR_SYOSU_CALC, False)
                        Case genmJurHsuFl.UnyouDown
                            lngJur = COM07_RoundDecimal(PI_TaniJur * PI_Insu, gKetaJUR_SYOSU_CALC, Com07_RoundKbn.Down, False)
                    End Select


                Case genmJurKeiFl.JurNagasaSur

                    Dim lngJurNagasa As Decimal = 0

                    ' Example: PI_TaniJur 2.5, PI_Sunpou4 400, PI_Insu 10 gives 2.5 * 400 / 1000 =
                    ' 1, then 1 * 10 = 10 before the chosen rounding.
                    lngJurNagasa = COM07_MarumeEx((PI_TaniJur * PI_Sunpou4) / 1000, 3, True)

                    Select Case PI_JurHsuFl
                        Case genmJurHsuFl.MarumeJis
                            lngJur = COM07_MarumeEx(lngJurNagasa * PI_Insu, 1, True)
                        Case genmJurHsuFl.MarumeUpDown
                            lngJur = COM07_RoundDecimal(lngJurNagasa * PI_Insu, 0, Com07_RoundKbn.UpDown, False)

                        Case genmJurHsuFl.UnyouJis
                            lngJur = COM07_MarumeEx(lngJurNagasa * PI_Insu, gKetaJUR_SYOSU_CALC, False)

                        Case genmJurHsuFl.UnyouDown
                            lngJur = COM07_RoundDecimal(lngJurNagasa * PI_Insu, gKetaJUR_SYOSU_CALC, Com07_RoundKbn.Down, False)
                    End Select
            End Select


            'OVERFLOWチェック
            If Not (-9999999 <= lngJur And lngJur <= 9999999) Then
                ' Results outside -9999999 to 9999999 become 0 in Finally, with no message.
                blnOverFlow = True
                Exit Try
            End If

        Catch exOverFlow As OverflowException
            'OverFlowはExitTry
            blnOverFlow = True
            Exit Try
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If blnOverFlow Then
                lngJur = 0
            End If

            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        'パラメータにセット
        PO_Jur = lngJur

    End Sub


#End Region

#Region "オリジナル関数：データ操作"

    ''' <summary>
    ''' Runs the insert: checks the spread, then the header controls, prepares the update list, and
    ''' hands the database work to bgwKousin. Every failure, including an exception, leaves through
    ''' Finally.
    ''' </summary>
    Private Sub SubDataInsert()
        'GetCellValue系関数でエラーの場合A行にエラー行を表示する
        Dim strErr As String = ""

        Dim strMSG As String = ""
        Dim ctlFocus As Control = Nothing   'フォーカス移動先(なければNothing)
        Dim lngFocusRow As Integer = -1     'フォーカスを移すセルの行
        Dim lngFocusCol As Integer = -1     'フォーカスを移すセルの列
        Dim blnOK As Boolean = False        '処理成功判断

        ' Per-run state is reset first: m_nSokudenType to None, m_bLetDoujiHtu to False and
        ' m_DoujiHtuSiji to a one-element array, so values from an earlier attempt do not carry
        ' over.
        Try
            '各種初期化
            m_nSokudenType = enmSokudenType.None
            '2016/07/07 GetNextCode関数の内容吸収 START
            m_bLetDoujiHtu = False
            '設定された行の同時複数データ入力の可/不可
            m_DoujiHtuSiji = New typDoujiHtuSiji(0) {}

            ' Runs before the form is disabled and before ReadSpdToList reads spd1_Main.
            CellUpdateFromEditor(btnF5)
            ' Disabled before any check, so every exit path, early Exit Try included, ends either
            ' in RunWorkerAsync or in the Finally hand-off.
            Me.Enabled = False
            '2016/07/07 GetNextCode関数の内容吸収 END

            FK01.FK01_WriteOpeLog("追加", "完成品コード: " & txtKanseihinCd.Text & ", " & "伝票日付: " & txtDenYmd.Text.Trim)

            'スプレッドの入力内容をチェックする（2）
            If ReadSpdToList(strErr) <> 0 Then
                ' Each check returns nonzero on failure with its text in strErr; Exit Try skips
                ' the rest, blnOK stays False and Finally passes strErr on.
                Exit Try

            End If

            'エラーチェック（1）
            If ErrCheck_2(ctlFocus, lngFocusRow, lngFocusCol, strErr) <> 0 Then
                ' ErrCheck_2 can also fill ctlFocus, lngFocusRow and lngFocusCol, which Finally
                ' copies into m_BgKousin.
                Exit Try
            End If

            'コントロール群の入力内容をチェックする

            If ReadHdControlsToStruct(strErr) <> 0 Then
                Exit Try
            End If

            '更新データ(請求先マスター)を準備する
            If UpdateBdList(strErr) <> 0 Then
                Exit Try
            End If

            '未定UI実装
            If strMSG <> "" Then
                If MessageBox.Show(strMSG & "この内容で登録しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then

                    Exit Try

                End If
            End If

            ' 現場生産指示ONであれば
            If chkSokuden_PrdSiji.Checked Then
                ' Set only after all checks pass; otherwise m_nSokudenType stays None from the
                ' reset above.
                m_nSokudenType = enmSokudenType.PrdLst
            End If


            'DBを更新する
            'BGの引数を設定
            With m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataInsert
                ' The maintenance timestamp comes from server time via gcnnMain, not the local
                ' clock.
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With

            'マルチスレッドの引数を設定
            m_BgKick.Initialize()

            '事前設定は終了
            Me.bgwKousin.RunWorkerAsync()
            ' Set only after RunWorkerAsync returns without throwing, so Finally does not also
            ' report a failure for a worker that has started.
            blnOK = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' On failure m_BgKousin is rebuilt as a DataInsert task with Result Err, the message
            ' and the focus target, and SubAfterKousinBtn is called directly in place of the
            ' background worker.
            If Not blnOK Then
                'キャッチしたエラーがあればBG処理に渡し、後続処理する
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataInsert
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErr
                    .FocusRow = lngFocusRow
                    .FocusCol = lngFocusCol
                    .FocusCtl = ctlFocus
                End With
                SubAfterKousinBtn()
            End If

        End Try
    End Sub

#End Region

End Class
