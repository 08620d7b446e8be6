' Fills the screen's production-state radio buttons and numeric labels, picks the reference dates
' for reports and stock, checks for an order header record, and works out actual and available
' stock for one warehouse and item. CalcGenZaiko is the main calculation. It reads stock limits
' from the stock master and gets cumulative stock totals and the order backlog through FK11 calls.
' It then subtracts the matching quantities entered in the grid, which GetMeisaiPrdSur sums. The
' calculation and lookup methods report failure through an Integer return code and an
' error-message ByRef parameter, while ResetKjnDate shows its error in a message box.
Partial Public Class FRM_D61_001
    Inherits MiteRio.FRM_COM01_001

#Region " 定数定義 "
#End Region

#Region " 変数定義 "

#End Region

#Region " コントロール "
#End Region

#Region " コントロールイベント "

    ''' <summary>
    ''' Only a change to checked enables the update button; unchecking the box does nothing in this
    ''' handler.
    ''' </summary>
    Private Sub chkSokuden_PrdSiji_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkSokuden_PrdSiji.CheckedChanged

        If chkSokuden_PrdSiji.Checked = True Then
            Call ChangeKosinBtnStateToCanUse()
        End If
    End Sub

#End Region

#Region " 画面 "

    ''' <summary>
    ''' 生産状況を設定する
    ''' </summary>
    ''' <param name="PI_PrdStateFl">生産状況フラグ</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub SetRadPrdStateFl(ByVal PI_PrdStateFl As FKDef.genmPrdState)
        ' Any flag other than Mi or Start, including a value outside the enum, falls to Finish, so
        ' every call checks one of the three buttons.
        Select Case PI_PrdStateFl
            Case FKDef.genmPrdState.Mi
                radPrdState_Mi.Checked = True
            Case FKDef.genmPrdState.Start
                radPrdState_Start.Checked = True
            Case Else
                radPrdState_Finish.Checked = True
        End Select
        ' TabStop is only cleared here and this method never sets it back to True, so the buttons
        ' stay out of the tab order after a skipped call.
        If m_IsSkip_PrdState = True Then
            radPrdState_Mi.TabStop = False
            radPrdState_Start.TabStop = False
            radPrdState_Finish.TabStop = False
        End If
    End Sub

    ''' <summary>
    ''' 数値系ラベルコントロールに表示する内容を設定する
    ''' </summary>
    ''' <param name="PI_Label"></param>
    ''' <param name="PI_Value"></param>
    ''' <param name="PI_Format"></param>
    ''' <remarks>
    ''' マイナスの場合、赤色文字で表示する。
    ''' </remarks>
    Private Sub SetNumericLabelText(ByVal PI_Label As System.Windows.Forms.Label, _
                                    ByVal PI_Value As Object, _
                                    Optional ByVal PI_Format As String = "")
        ' A Nothing label is ignored without error.
        If PI_Label IsNot Nothing Then
            With PI_Label
                ' Colour is decided before the text: a negative numeric value turns red, while
                ' zero, positive values and non-numeric input such as Nothing or text are black.
                If IsNumeric(PI_Value) AndAlso CDec(PI_Value) < 0 Then
                    .ForeColor = Color.Red
                Else
                    .ForeColor = Color.Black
                End If
                ' Text is cleared first so a non-numeric value leaves the label blank instead of
                ' keeping the previous number.
                .Text = ""
                If IsNumeric(PI_Value) Then
                    ' Labels are matched by Name: the two unit-price labels get the unit-price
                    ' format in FK01.gstrFmtTankaSyosuDisp, and any other label shows a rounded
                    ' integer with separators, e.g. 1234.56 gives "1,235" and -1200 gives "-1,200"
                    ' in red.
                    Select Case PI_Label.Name
                        Case lblUkeireTanka_Insu.Name, _
                             lblUkeireTanka_Jur.Name
                            .Text = Format(CDec(PI_Value), FK01.gstrFmtTankaSyosuDisp)
                        Case Else
                            .Text = Format(CDec(PI_Value), "#,##0")
                    End Select
                End If
            End With
        End If
    End Sub

#End Region

#Region " データ初期化処理 "

    ''' <summary>
    ''' EXCEL帳票出力日付の初期設定
    ''' </summary>
    ''' <param name="PI_YoteiYmd">運転日付</param>
    ''' <param name="PI_StartYmd">起動日付</param>
    ''' <remarks>
    ''' 運転日付が存在 → 運転日付
    ''' 運転日付がない場合
    '''       起動日付が存在 → 起動日付
    '''       起動日付がない場合 → システム日付
    ''' </remarks>
    Private Sub ResetKjnDate(ByVal PI_YoteiYmd As String, _
                             ByVal PI_StartYmd As String, _
                             Optional ByVal PI_ResetGentnk_AllLine As Boolean = True, _
                             Optional ByVal PI_RefreshGenZaiko As Boolean = True)
        Dim wMsg As String = ""

        Try
            ' Both arguments must not be Nothing; Trim on Nothing throws, the exception is caught
            ' below and reported, and m_KjnDate is left unchanged.
            PI_YoteiYmd = PI_YoteiYmd.Trim
            PI_StartYmd = PI_StartYmd.Trim
            ' The start date is tested first, despite the order in the header text. A non-blank
            ' start date wins, then a non-blank scheduled date, then StartUpSysYmd. For example, a
            ' blank start date and a set scheduled date give the scheduled date. Both fields
            ' follow the same chain, so after a successful call GenkaKjnYmd and ZaikoKjnYmd always
            ' hold the same value.
            With m_KjnDate

                'EXCEL帳票出力日付
                '　運転日付が存在 → 運転日付
                '　運転日付がない場合
                '　　　起動日付が存在 → 起動日付
                '　　　起動日付がない場合 → システム日付
                If PI_StartYmd <> "" Then .GenkaKjnYmd = PI_StartYmd _
                Else If PI_YoteiYmd <> "" Then .GenkaKjnYmd = PI_YoteiYmd _
                Else .GenkaKjnYmd = .StartUpSysYmd

                '在庫基準日付
                If PI_StartYmd <> "" Then .ZaikoKjnYmd = PI_StartYmd _
                Else If PI_YoteiYmd <> "" Then .ZaikoKjnYmd = PI_YoteiYmd _
                Else .ZaikoKjnYmd = .StartUpSysYmd
            End With
        Catch ex As Exception
            ' Frame 0 of a StackTrace(0) is this method, so the message ends with the class and
            ' method name where the error was caught.
            Dim st As New System.Diagnostics.StackTrace(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            ' wMsg is set only in the Catch block, so the message box appears only when an
            ' exception occurred.
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region " DB-SEEK処理 "

    ''' <summary>
    ''' 発注データヘッダのレコード存在確認処理
    ''' </summary>
    ''' <param name="PI_HtuDataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常: 0以外=異常</returns>
    ''' <remarks></remarks>
    Private Function Seek_D31_SIR_HD_2(ByVal PI_HtuDataNo As Integer, _
                                       ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Seek_D31_SIR_HD_2", wPROCUCT_NAME As String = "発注データヘッダ", wTABLE_NAME As String = "D31_SIR_HD"

        ' -255 remains the result on every path that does not reach the end: exceptions and read
        ' errors other than Inv.
        Dim wRtn As Integer = -255
        Dim wErr As Com01Def.Com01Err
        Dim wSQL As String
        Dim wDs As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            '----------------------------------------------------------------------------------------
            'SQL編集
            '----------------------------------------------------------------------------------------
            wSQL = ""
            wSQL &= "SELECT "
            wSQL &= " SH.DATA_NO "
            wSQL &= "FROM "
            wSQL &= " D31_SIR_HD AS SH "
            wSQL &= "WHERE "
            ' The data number is an Integer and goes in unquoted; the company code has its single
            ' quotes doubled so it stays inside the SQL string literal.
            wSQL &= " SH.DATA_NO = " & PI_HtuDataNo & " AND "
            wSQL &= " SH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            '----------------------------------------------------------------------------------------
            '検索実行
            '----------------------------------------------------------------------------------------
            wDs = New DataSet
            ' Existence is judged only from the error code ExecuteAdapter returns; the rows loaded
            ' into wDs are never read.
            wErr = FK01.gcnnMain.ExecuteAdapter(wSQL, wDs, "")

            '----------------------------------------------------------------------------------------
            'エラー判定
            '----------------------------------------------------------------------------------------
            If wErr <> Com01Def.Com01Err.Ok Then
                ' Inv gives 15 with an empty message, so a caller can tell it from a read failure,
                ' which keeps -255 and sets PO_ErrMsg; Exit Try still runs the Finally block.
                If wErr = Com01Def.Com01Err.Inv Then
                    wRtn = 15
                Else
                    PO_ErrMsg = wPROCUCT_NAME & "の読み込みに失敗しました。"
                End If
                Exit Try
            End If

            '----------------------------------------------------------------------------------------
            '正常終了
            '----------------------------------------------------------------------------------------
            wRtn = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            ' Errors during disposal are swallowed so they cannot replace the result or message
            ' already set.
            Try
                If wDs IsNot Nothing Then
                    wDs.Dispose()
                    wDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return wRtn
    End Function

#End Region

#Region " SET ソース元で使用される処理 "

    ''' <summary>
    ''' 現在庫・残庫数の算出
    ''' </summary>
    ''' <param name="PI_SoukoCd">倉庫コード</param>
    ''' <param name="PI_HinCd">品名コード</param>
    ''' <param name="PI_Sunpou1">尺法1</param>
    ''' <param name="PI_Sunpou2">尺法2</param>
    ''' <param name="PI_Sunpou3">尺法3</param>
    ''' <param name="PI_Sunpou4">尺法4</param>
    ''' <param name="PI_KjnYmd">基準日付</param>
    ''' <param name="PO_GenZaiko">現在庫数／残庫数</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常: 0以外=異常</returns>
    ''' <remarks></remarks>
    Private Function CalcGenZaiko(ByVal PI_SoukoCd As String, _
                                  ByVal PI_HinCd As String, _
                                  ByVal PI_Sunpou1 As Decimal, _
                                  ByVal PI_Sunpou2 As Decimal, _
                                  ByVal PI_Sunpou3 As Decimal, _
                                  ByVal PI_Sunpou4 As Decimal, _
                                  ByVal PI_KjnYmd As String, _
                                  ByRef PO_GenZaiko As typGenZaiko, _
                                  ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "CalcGenZaiko"

        ' Results: 0 on success, -150 for a blank warehouse or item code (no message), and -255
        ' for any helper failure or exception, with PO_ErrMsg holding the helper's or the
        ' exception's text.
        Dim wRtn As Integer = -255
        Dim wZaikoM As New FK11.gtypFK11ZaikoM
        Dim wLastZaiko As New FK11.gtypFK11RuikeiSum
        Dim wLastZaikoMoto As New FK11.gtypFK11RuikeiSum
        Dim wHatyuZanSur As Decimal = 0           '発注残数
        Dim wHatyuZanJur As Decimal = 0           '発注残重量
        Dim wYokoHatyuZanSur As Decimal = 0       '容庫発注残数
        Dim wYokoHatyuZanJur As Decimal = 0       '容庫発注残重量
        Dim wMoto_Mi_Sur As Decimal = 0
        Dim wMoto_Mi_Jur As Decimal = 0
        Dim wMyDataNo As Integer = 0
        Dim wPrdSur As Decimal = 0
        Dim wPrdJur As Decimal = 0
        Dim w_JogaiMeisaiList As New List(Of FK11.gtypFK11JogaiMeisai)

        Try
            PO_ErrMsg = ""
            ' The output is initialized before any check, so an early exit returns it in that
            ' state rather than with values from an earlier call.
            PO_GenZaiko.Initialize()

            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            'キーチェック
            If PI_SoukoCd = "" OrElse _
               PI_HinCd = "" Then
                wRtn = -150
                Exit Try
            End If

            '----------------------------------------------------------------------------------------
            '在庫マスタ読込
            '----------------------------------------------------------------------------------------
            If FK11.GetZaikoMst(PI_SoukoCd, PI_HinCd, wZaikoM, PO_ErrMsg) < 0 Then Exit Try

            ' The minimum and maximum limits are copied only after the stock master read succeeds;
            ' a negative result from that read exits with -255.
            PO_GenZaiko.SaiteiZai_Sur = wZaikoM.SAITEI_ZAI_SUR
            PO_GenZaiko.SaidaiZai_Sur = wZaikoM.SAIDAI_ZAI_SUR
            PO_GenZaiko.SaiteiZai_Jur = wZaikoM.SAITEI_ZAI_JUR
            PO_GenZaiko.SaidaiZai_Jur = wZaikoM.SAIDAI_ZAI_JUR

            ' In Add_1 and Add_2 wMyDataNo stays 0; in every other mode the data number of the
            ' record in m_PrdOld is passed to both cumulative-sum lookups.
            Select Case m_Mode
                Case MyMode.Add_1, _
                     MyMode.Add_2

                Case Else

                    wMyDataNo = m_PrdOld.DATA_NO

            End Select

            '----------------------------------------------------------------------------------------
            '現場出庫依頼データを対象外に含める
            '----------------------------------------------------------------------------------------

            '実在庫レコード読み込み
            If FK11.GetRuikeiSum(PI_SoukoCd, PI_HinCd, _
                                 PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, _
                                 FK01.gunyZAIKO_KAISI_YMD, _
                                 PI_KjnYmd, _
                                 wLastZaiko, _
                                 PO_ErrMsg, "A", wMyDataNo, True, True, "", 0) < 0 Then Exit Try

            '容庫在庫加算数取得
            If FK11.GetRuikeiSum_Moto(PI_SoukoCd, PI_HinCd, _
                                      PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, _
                                      FK01.gunyZAIKO_KAISI_YMD, _
                                      PI_KjnYmd, _
                                      wLastZaikoMoto, _
                                      PO_ErrMsg, "A", wMyDataNo) < 0 Then Exit Try

            '容庫在庫加算数及び発注残数取得
            '発注残数DB-Seek
            '「発注残は差引く」オプションか？
            If FK11.GetHtuZanSur(PI_SoukoCd, PI_HinCd, _
                                 PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, _
                                 PI_KjnYmd, _
                                 PI_KjnYmd, _
                                 wHatyuZanSur, wHatyuZanJur, 0, PO_ErrMsg, 0, 0) < 0 Then Exit Try

            ' By here, the actual and container cumulative totals cover FK01.gunyZAIKO_KAISI_YMD
            ' through the reference date. The order backlog was read with the reference date as
            ' both bounds. A negative result from any of those calls has already exited with -255.
            wYokoHatyuZanSur += wMoto_Mi_Sur
            wYokoHatyuZanJur += wMoto_Mi_Jur

            '------------------------------------------------------------------------------------
            '生産明細数量取得
            '------------------------------------------------------------------------------------
            If GetMeisaiPrdSur(PI_SoukoCd, PI_HinCd, wPrdSur, wPrdJur, PO_ErrMsg) < 0 Then Exit Try

            '現在庫（処理日付）
            wLastZaiko.SUR -= wPrdSur
            ' The grid quantities from GetMeisaiPrdSur come off both the actual and the container
            ' totals, so the actual stock below already excludes them.
            wLastZaiko.JUR -= wPrdJur
            wLastZaikoMoto.SUR -= wPrdSur
            wLastZaikoMoto.JUR -= wPrdJur

            '実在庫（処理日付）
            PO_GenZaiko.JituSur = wLastZaiko.SUR
            PO_GenZaiko.JituJur = wLastZaiko.JUR

            '有在庫（処理日付）
            If FK01.gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                ' Worked example: container total 120, grid quantity 30, backlog 20 and
                ' wYokoHatyuZanSur 0 give a container value of 90. With the option set to Yes,
                ' YukoSur is 90 + 20 - 0 = 110; otherwise it is 90.
                PO_GenZaiko.YukoSur = (wLastZaikoMoto.SUR + wHatyuZanSur) - (wYokoHatyuZanSur)
                PO_GenZaiko.YukoJur = (wLastZaikoMoto.JUR + wHatyuZanJur) - (wYokoHatyuZanJur)
            Else
                PO_GenZaiko.YukoSur = (wLastZaikoMoto.SUR) - (wYokoHatyuZanSur)
                PO_GenZaiko.YukoJur = (wLastZaikoMoto.JUR) - (wYokoHatyuZanJur)
            End If

            wRtn = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

        Return wRtn
    End Function

    ''' <summary>
    ''' 画面より生産数量を取得する
    ''' </summary>
    ''' <param name="PI_SoukoCd">倉庫コード</param>
    ''' <param name="PI_HinCd">品名コード</param>
    ''' <param name="PO_PrdSur">生産数(戻り値)</param>
    ''' <param name="PO_PrdJur">生産重量(戻り値)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>=0：正常、=0以外：異常</returns>
    ''' <remarks></remarks>
    Private Function GetMeisaiPrdSur(ByVal PI_SoukoCd As String, _
                                     ByVal PI_HinCd As String, _
                                     ByRef PO_PrdSur As Decimal, _
                                     ByRef PO_PrdJur As Decimal, _
                                     ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "GetMeisaiPrdSur"

        Dim wRtn As Integer = -255
        Dim iRow As Integer, lastRow As Integer
        Dim wSoukoCd As String = ""
        Dim wHinCd As String
        Dim wPrdSur As Decimal = 0
        Dim wPrdJur As Decimal = 0

        Try
            PO_ErrMsg = ""
            ' Outputs are zeroed here and assigned only after the loop, so an exception during the
            ' scan returns -255 with both still 0.
            PO_PrdSur = 0
            PO_PrdJur = 0

            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            ' Each record occupies DanSuu grid rows; when RowAdd is allowed the final DanSuu rows
            ' are the entry row and are left out.
            lastRow = spd1_Main.RowCount - 1
            '新規登録の場合、最終行は編集制御行なので、無視する
            If m_GamenKyoka.RowAdd Then
                lastRow -= m_SpdInfo.DanSuu
            End If
            With m_SpdInfo
                ' iRow lands on the first row of each record. For example, DanSuu 2, RowCount 6
                ' and RowAdd true give lastRow 3, so the loop runs 0 to 2 step 2, visits rows 0
                ' and 2, and skips entry rows 4 and 5. With no data rows the loop body never runs
                ' and both sums stay 0.
                For iRow = 0 To lastRow - .DanSuu + 1 Step .DanSuu
                    Dim wChk As Boolean
                    wChk = SpdComm.GetCellValue_Boolean(spd1_Main, iRow + .Fld(0).Dan, .Fld(0).Retu)
                    wSoukoCd = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(18).Dan, .Fld(18).Retu)
                    wHinCd = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(3).Dan, .Fld(3).Retu)

                    ' A record counts only when its field 0 check is off and its field 18 and
                    ' field 3 values equal the trimmed warehouse and item codes.
                    If wChk = False AndAlso wSoukoCd = PI_SoukoCd AndAlso wHinCd = PI_HinCd Then
                        ' Field 25 supplies the quantity and field 26 the weight, summed across
                        ' all matching records.
                        wPrdSur += SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(25).Dan, .Fld(25).Retu)
                        wPrdJur += SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(26).Dan, .Fld(26).Retu)
                    End If
                Next iRow
            End With

            '戻り値セット
            PO_PrdSur = wPrdSur
            PO_PrdJur = wPrdJur

            wRtn = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

        Return wRtn

    End Function

#End Region

End Class
