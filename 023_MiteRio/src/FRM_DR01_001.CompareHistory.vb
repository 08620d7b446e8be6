' Shows one entry at a time from a quotation's change history (m_Rireki) on the form, and builds
' the list that lets a user pick a quotation from several candidates. RefreshRireki reads the
' entry at m_nRirekiPos and writes it to the header labels, the detail spread (through
' SetSpdFromList), the amount labels and the navigation buttons. It uses SetZeiKbnText and
' SetNumericLabelText as formatting helpers. CompareDataList compares two history records field by
' field and returns a status code instead of a Boolean. m_nRirekiPos must index an existing entry
' of m_Rireki before RefreshRireki is called. RefreshRireki also stores the raw memo in g_sMemo.
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.Design
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Buttons
Imports FarPoint.Win.Spread.KeyboardProvider

Partial Public Class FRM_DR01_001
    Inherits FRM_COM01_001

    ' PI_OneHd1とPI_OneHd2を比較：同じなら0、異なれば50、エラーなら-255
    Private Function CompareDataList(ByRef PI_OneHd1 As typHd, ByRef PI_OneHd2 As typHd, ByRef PO_ErrMsg As String) As Integer

        ' The result starts at 50 so that every early Exit Function on the first mismatch returns
        ' "different" without setting anything else; the result becomes 0 only after the last
        ' check has passed.
        CompareDataList = 50
        Try
            PO_ErrMsg = ""

            ' The order of the header checks changes only how soon the function exits, not the
            ' result. Fields that RefreshRireki only displays, such as TOKSK_NM1, TIKU_NM, TAN_RM,
            ' INPMAN_RM, MNT_YMD and LOG_FL, are not compared. Two records that differ only in
            ' those fields therefore return 0.
            If PI_OneHd1.MIT_NO <> PI_OneHd2.MIT_NO Then
                Exit Function
            End If
            If PI_OneHd1.DEN_YMD <> PI_OneHd2.DEN_YMD Then
                Exit Function
            End If
            If PI_OneHd1.TIKU_CD <> PI_OneHd2.TIKU_CD Then
                Exit Function
            End If
            If PI_OneHd1.MIT_STATE <> PI_OneHd2.MIT_STATE Then
                Exit Function
            End If
            If PI_OneHd1.JYU_KAKUDO <> PI_OneHd2.JYU_KAKUDO Then
                Exit Function
            End If
            If PI_OneHd1.JYU_RELAY_FL <> PI_OneHd2.JYU_RELAY_FL Then
                Exit Function
            End If
            If PI_OneHd1.SHIHA_HOU <> PI_OneHd2.SHIHA_HOU Then
                Exit Function
            End If
            If PI_OneHd1.NOUNYU_KIGEN <> PI_OneHd2.NOUNYU_KIGEN Then
                Exit Function
            End If
            If PI_OneHd1.YUKO_KIGEN <> PI_OneHd2.YUKO_KIGEN Then
                Exit Function
            End If
            If PI_OneHd1.GOTANTOU <> PI_OneHd2.GOTANTOU Then
                Exit Function
            End If
            If PI_OneHd1.TAX_PROC_FL <> PI_OneHd2.TAX_PROC_FL Then
                Exit Function
            End If
            If PI_OneHd1.TAN_CD <> PI_OneHd2.TAN_CD Then
                Exit Function
            End If
            If PI_OneHd1.JIGYOU_CD <> PI_OneHd2.JIGYOU_CD Then
                Exit Function
            End If

            If PI_OneHd1.KENMEI <> PI_OneHd2.KENMEI Then
                Exit Function
            End If
            If PI_OneHd1.NOUNYU_CD <> PI_OneHd2.NOUNYU_CD Then
                Exit Function
            End If
            If PI_OneHd1.NOUNYU_NM1 <> PI_OneHd2.NOUNYU_NM1 Then
                Exit Function
            End If
            If PI_OneHd1.NOUNYU_NM2 <> PI_OneHd2.NOUNYU_NM2 Then
                Exit Function
            End If
            If PI_OneHd1.POST_NO <> PI_OneHd2.POST_NO Then
                Exit Function
            End If
            If PI_OneHd1.ADR1 <> PI_OneHd2.ADR1 Then
                Exit Function
            End If
            If PI_OneHd1.ADR2 <> PI_OneHd2.ADR2 Then
                Exit Function
            End If
            If PI_OneHd1.TELNO <> PI_OneHd2.TELNO Then
                Exit Function
            End If
            If PI_OneHd1.TEKI_CD <> PI_OneHd2.TEKI_CD Then
                Exit Function
            End If
            If PI_OneHd1.TEKI_NM1 <> PI_OneHd2.TEKI_NM1 Then
                Exit Function
            End If
            If PI_OneHd1.TEKI_NM2 <> PI_OneHd2.TEKI_NM2 Then
                Exit Function
            End If
            If PI_OneHd1.MEMO <> PI_OneHd2.MEMO Then
                Exit Function
            End If
            If PI_OneHd1.IMPORT_FL <> PI_OneHd2.IMPORT_FL Then
                Exit Function
            End If
            If PI_OneHd1.ArariGak <> PI_OneHd2.ArariGak Then
                Exit Function
            End If
            If PI_OneHd1.ArariRit <> PI_OneHd2.ArariRit Then
                Exit Function
            End If
            If PI_OneHd1.KIN_Sum <> PI_OneHd2.KIN_Sum Then
                Exit Function
            End If
            If PI_OneHd1.ZEI_Denpyo <> PI_OneHd2.ZEI_Denpyo Then
                Exit Function
            End If
            If PI_OneHd1.GokeiKin <> PI_OneHd2.GokeiKin Then
                Exit Function
            End If

            ' 明細を比較
            If PI_OneHd1.Bd.Count <> PI_OneHd2.Bd.Count Then
                ' The count check must run before the loop, because the loop reads PI_OneHd2.Bd(i)
                ' with indexes taken from PI_OneHd1. If the second list were shorter, that read
                ' would throw and the result would be -255 instead of 50.
                Exit Function
            End If
            ' Detail rows are paired by position, not by LINE_NO. The same rows in a different
            ' order count as a difference. Two records with no detail rows skip the loop and are
            ' equal if their headers match.
            For i As Integer = 0 To PI_OneHd1.Bd.Count - 1
                If PI_OneHd1.Bd(i).LINE_NO <> PI_OneHd2.Bd(i).LINE_NO Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).LOSS_FL <> PI_OneHd2.Bd(i).LOSS_FL Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).CUT_KBN <> PI_OneHd2.Bd(i).CUT_KBN Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).DENKU_CD <> PI_OneHd2.Bd(i).DENKU_CD Then
                    Exit Function
                End If

                If PI_OneHd1.Bd(i).JYU_SUMI_FL <> PI_OneHd2.Bd(i).JYU_SUMI_FL Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).HIN_CD <> PI_OneHd2.Bd(i).HIN_CD Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).HIN_NM1 <> PI_OneHd2.Bd(i).HIN_NM1 Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).KIKAKU <> PI_OneHd2.Bd(i).KIKAKU Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).SUNPOU_1 <> PI_OneHd2.Bd(i).SUNPOU_1 Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).SUNPOU_2 <> PI_OneHd2.Bd(i).SUNPOU_2 Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).SUNPOU_3 <> PI_OneHd2.Bd(i).SUNPOU_3 Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).SUNPOU_4 <> PI_OneHd2.Bd(i).SUNPOU_4 Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).KOUSA_1_P <> PI_OneHd2.Bd(i).KOUSA_1_P Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).KOUSA_1_N <> PI_OneHd2.Bd(i).KOUSA_1_N Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).KOUSA_2_P <> PI_OneHd2.Bd(i).KOUSA_2_P Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).KOUSA_2_N <> PI_OneHd2.Bd(i).KOUSA_2_N Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).KOUSA_3_P <> PI_OneHd2.Bd(i).KOUSA_3_P Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).KOUSA_3_N <> PI_OneHd2.Bd(i).KOUSA_3_N Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).KOUSA_4_P <> PI_OneHd2.Bd(i).KOUSA_4_P Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).KOUSA_4_N <> PI_OneHd2.Bd(i).KOUSA_4_N Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).SOUKO_CD <> PI_OneHd2.Bd(i).SOUKO_CD Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).INSU <> PI_OneHd2.Bd(i).INSU Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).SUR_TANI_NM <> PI_OneHd2.Bd(i).SUR_TANI_NM Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).JUR <> PI_OneHd2.Bd(i).JUR Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).MIT_NAGASA <> PI_OneHd2.Bd(i).MIT_NAGASA Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).SUR <> PI_OneHd2.Bd(i).SUR Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).G_TANKA_KBN <> PI_OneHd2.Bd(i).G_TANKA_KBN Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).GENTANKA <> PI_OneHd2.Bd(i).GENTANKA Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).GENKA <> PI_OneHd2.Bd(i).GENKA Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).TANKA_KBN <> PI_OneHd2.Bd(i).TANKA_KBN Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).TANKA <> PI_OneHd2.Bd(i).TANKA Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).KIN <> PI_OneHd2.Bd(i).KIN Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).BIKOU <> PI_OneHd2.Bd(i).BIKOU Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).SIRSK_CD <> PI_OneHd2.Bd(i).SIRSK_CD Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).CHECK_MK <> PI_OneHd2.Bd(i).CHECK_MK Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).HIN_SYU_CD <> PI_OneHd2.Bd(i).HIN_SYU_CD Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).TANI_JUR <> PI_OneHd2.Bd(i).TANI_JUR Then
                    Exit Function
                End If
                If PI_OneHd1.Bd(i).KAZEI_RM <> PI_OneHd2.Bd(i).KAZEI_RM Then
                    Exit Function
                End If
            Next

            ' Reached only when every header field and every paired detail field matched.
            CompareDataList = 0

        Catch ex As Exception
            ' StackTrace().GetFrame(0) is the frame of this method, so the message ends with the
            ' class and method name. Any exception, for example from a Nothing Bd list, ends as
            ' -255, kept apart from the ordinary "different" result 50.
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                        & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & stFrame.GetMethod().Name
            CompareDataList = -255
        End Try

    End Function

    ''' <summary>
    ''' A Nothing label is ignored. A non-numeric value leaves the label empty and black. A negative
    ''' number turns the text red. The percent label is recognised by its control Name and gets CInt
    ''' with a "%" suffix; CInt rounds half to even, so 12.5 becomes "12%" and 13.5 becomes "14%".
    ''' Every other label gets a thousands-separated whole number, so -1234.6 shows as "-1,235" in
    ''' red.
    ''' </summary>
    Private Sub SetNumericLabelText(PI_Label As Label, PI_Value As Object)
        If PI_Label Is Nothing Then
            Return
        End If
        With PI_Label
            If IsNumeric(PI_Value) AndAlso CDec(PI_Value) < 0 Then
                .ForeColor = Color.Red
            Else
                .ForeColor = Color.Black
            End If
            .Text = ""
            If IsNumeric(PI_Value) Then
                If PI_Label.Name = lblArariRitu.Name Then
                    .Text = CInt(PI_Value) & "%"
                Else
                    .Text = Format(CDec(PI_Value), "#,##0")
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Four tax-handling values have their own caption. Every other value, including one not in the
    ''' enumeration, shows 不課税. w_Str starts empty, so &amp;= works as a plain assignment here.
    ''' </summary>
    Private Sub SetZeiKbnText(PI_TaxProcFl As FKDef.genmTaxProcFl)
        Dim w_Str As String = ""
        Select Case PI_TaxProcFl
            Case FKDef.genmTaxProcFl.SeiqSoto
                w_Str &= "請求時－外税"
            Case FKDef.genmTaxProcFl.DenSoto
                w_Str &= "伝票毎－外税"
            Case FKDef.genmTaxProcFl.DenUti
                w_Str &= "伝票毎－内税"
            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                w_Str &= "明細毎－外税"
            Case Else
                w_Str &= "不課税"
        End Select
        lblZeiKbn.Text = w_Str
    End Sub

    ''' <summary>
    ''' Builds a seven-column grid of candidate quotations and hands it to FK05.ShowSansyo.
    ''' PO_SelIdx is reset to 0 and then passed to that call, so its value afterwards is whatever
    ''' that call leaves. Returns 0 only when ShowSansyo returns 0. Exceptions are reported in a
    ''' message box here, not returned to the caller.
    ''' </summary>
    Private Function ShowSansyoForMitNo(PI_DataLst As List(Of FK03Mit.gtypFK03Mit), ByRef PO_SelIdx As Integer) As Integer
#Region "照会処理"
        ShowSansyoForMitNo = -255
        Dim w_ErrMsg As String = ""
        Dim w_fk05ColStyles As New FK05.gtypFK05ColStyles
        Dim w_fk05Datas As New List(Of FK05.gtypFK05Data)
        Dim w_fk05Data As FK05.gtypFK05Data = New FK05.gtypFK05Data
        Try
            PO_SelIdx = 0
            w_fk05ColStyles.Initialize()
            ' The first four columns (delete mark, data number, quotation number, date) stay fixed
            ' while the rest scroll sideways.
            w_fk05ColStyles.FrozenColCnt = 4 '固定する列数

            With w_fk05ColStyles.Col_0
                .Title = "削除"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 40
                .Visible = True
            End With
            With w_fk05ColStyles.Col_1
                .Title = "データNo"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            With w_fk05ColStyles.Col_2
                .Title = "見積No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            With w_fk05ColStyles.Col_3
                .Title = "見積日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With w_fk05ColStyles.Col_4
                .Title = "件名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 200
                ' The subject column is shown only when FK01.gunyUSE_KENMEI converts to True,
                ' meaning any nonzero value.
                .Visible = CBool(FK01.gunyUSE_KENMEI)
            End With
            With w_fk05ColStyles.Col_5
                .Title = "得意先略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With w_fk05ColStyles.Col_6
                .Title = "納入先名１"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With

            '明細を作る
            With w_fk05Datas
                .Clear()
                For i As Integer = 0 To PI_DataLst.Count - 1
                    ' One variable is refilled for every row, and Initialize is called at the top
                    ' of each pass before its fields are set.
                    w_fk05Data.Initialize()
                    ' A filled square marks an entry whose log type is Delete; all other log types
                    ' get an empty square.
                    If PI_DataLst(i).LOG_FL = FKDef.genmLogKbn.Delete Then
                        w_fk05Data.Fld_0 = "■"
                    Else
                        w_fk05Data.Fld_0 = "□"
                    End If
                    w_fk05Data.Fld_1 = PI_DataLst(i).MDATA_NO
                    w_fk05Data.Fld_2 = PI_DataLst(i).MIT_NO
                    w_fk05Data.Fld_3 = PI_DataLst(i).DEN_YMD
                    ' Only an 8-character date is converted to slash form with ToYMDFormat. Any
                    ' other length, including an empty value, is shown exactly as stored.
                    If w_fk05Data.Fld_3.Length = 8 Then
                        w_fk05Data.Fld_3 = Com06.ToYMDFormat(w_fk05Data.Fld_3, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    w_fk05Data.Fld_4 = PI_DataLst(i).KENMEI
                    w_fk05Data.Fld_5 = PI_DataLst(i).TOKSK_RM
                    w_fk05Data.Fld_6 = PI_DataLst(i).NOUNYU_NM1
                    .Add(w_fk05Data)
                Next
            End With

            If FK05.ShowSansyo( _
                        Me _
                        , "見積No" _
                        , w_fk05ColStyles _
                        , w_fk05Datas _
                        , PO_SelIdx _
                        , False) <> 0 Then
                Exit Function
            End If

            ShowSansyoForMitNo = 0
        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            w_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                       & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
                       & stFrame.GetMethod().Name
        Finally
            ' The Finally block also runs after the Exit Function above. Because only the Catch
            ' fills w_ErrMsg, a nonzero result from ShowSansyo returns -255 without any message
            ' box.
            If w_ErrMsg <> "" Then
                MessageBox.Show(w_ErrMsg, "見積更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

#End Region
    End Function

    ' m_Rireki の編集
    Private Function RefreshRireki(ByRef PO_ErrMsg As String) As Integer
#Region "リスト（履歴）の編集"
        ' The result stays -255 unless the end is reached. An m_nRirekiPos outside 0 to Count-1
        ' makes the first index throw, and the Catch turns that into PO_ErrMsg with -255 before
        ' any control is changed.
        RefreshRireki = -255

        Try
            PO_ErrMsg = ""

            With m_Rireki(m_nRirekiPos)
                lblTokskNm1.Text = .TOKSK_NM1
                lblTokskNm2.Text = .TOKSK_NM2

                SetZeiKbnText(.TAX_PROC_FL)

                ' Unlike the selection list, the date is passed to ToYMDFormat here without a
                ' length check.
                lblDenYmd.Text = Com06.ToYMDFormat(.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                lblJyukakudo.Text = .JYU_KAKUDO
                ' Any state other than Sittyu or KariMitumori checks the Mit radio button, so
                ' exactly one of the three buttons is always set.
                Select Case .MIT_STATE
                    Case FKDef.genmMitState.Sittyu
                        radMitState_Sit.Checked = True
                    Case FKDef.genmMitState.KariMitumori
                        radMitState_Kari.Checked = True
                    Case Else
                        radMitState_Mit.Checked = True
                End Select
                ' The relay label appears only for the Ari value. Any other flag value hides it.
                lblJyuRelayFl.Visible = (.JYU_RELAY_FL = FKDef.genmJyuRelayFl.Ari)
                lblTanCd.Text = .TAN_CD
                lblTanRm.Text = .TAN_RM
                lblJigyouRm.Text = .JIGYOU_RM
                lblGotantou.Text = .GOTANTOU

                lblNounyuCd.Text = .NOUNYU_CD
                lblNounyuNm1.Text = .NOUNYU_NM1
                lblNounyuNm2.Text = .NOUNYU_NM2
                lblPostNo.Text = .POST_NO
                lblAdr1.Text = .ADR1
                lblAdr2.Text = .ADR2
                lblTelNo.Text = .TELNO

                lblTikuCd.Text = .TIKU_CD
                lblTikuNm.Text = .TIKU_NM

                lblKenmei.Text = .KENMEI
                lblTekiCd.Text = .TEKI_CD
                lblTekiNm1.Text = .TEKI_NM1
                lblTekiNm2.Text = .TEKI_NM2
                lblShihahou.Text = .SHIHA_HOU
                lblNounyuKigen.Text = .NOUNYU_KIGEN
                lblYukoKigen.Text = .YUKO_KIGEN

                ' g_sMemo keeps the memo exactly as stored, including line breaks. The button
                ' state uses the trimmed text, so a memo of only spaces shows as "no memo". The
                ' one-line label replaces CR and LF separately, so a CRLF pair becomes two spaces.
                g_sMemo = .MEMO
                If .MEMO.Trim() = "" Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                lblMemo.Text = .MEMO.Trim().Replace(vbCr, " ").Replace(vbLf, " ")

                ' IMPORT_FL is used directly as the Boolean visibility of the import marker.
                lblImportFl.Visible = (.IMPORT_FL)
            End With

            'スプレッド設定
            If SetSpdFromList(m_Rireki(m_nRirekiPos).Bd, PO_ErrMsg) <> 0 Then
                ' If the spread cannot be filled, PO_ErrMsg from SetSpdFromList is passed on and
                ' -255 is returned. The header labels have already been updated, but the amount,
                ' position and log labels still show the previous entry.
                Exit Function
            End If

            '金額情報表示
            With m_Rireki(m_nRirekiPos)
                ' The gross-profit rate goes through the same helper as the money amounts. It
                ' still gets a "%" suffix, because the helper matches lblArariRitu by name.
                Call SetNumericLabelText(lblArariGak, .ArariGak)
                Call SetNumericLabelText(lblArariRitu, .ArariRit)
                Call SetNumericLabelText(lblInpKinSum, .KIN_Sum)
                Call SetNumericLabelText(lblZeiSum, .ZEI_Denpyo)

                ' The tax total and its title are shown only for per-slip or per-line exclusive
                ' tax (外税計) and per-slip inclusive tax (内税計). For invoice-time tax and untaxed
                ' entries both are hidden, even though lblZeiSum already received a value above.
                Select Case .TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                        With lblZeiSum_Title
                            .Text = "外税計"
                            .Visible = True
                            lblZeiSum.Visible = True
                        End With
                    Case FKDef.genmTaxProcFl.DenUti
                        With lblZeiSum_Title
                            .Text = "内税計"
                            .Visible = True
                            lblZeiSum.Visible = True
                        End With
                    Case Else
                        With lblZeiSum_Title
                            .Text = ""
                            .Visible = False
                            lblZeiSum.Visible = False
                        End With
                End Select
                Call SetNumericLabelText(lblGokeiKin, .GokeiKin)
            End With

            '履歴位置
            lblRirekiPos.Text = m_nRirekiPos + 1

            '入力担当者
            lblInpManRm.Text = m_Rireki(m_nRirekiPos).INPMAN_RM

            '更新日時
            lblMntYmd.Text = m_Rireki(m_nRirekiPos).MNT_YMD

            'ログ区分
            With lblLogFl
                ' Each log type gets its own caption and colour. Any unlisted value shows (不明) in
                ' black, so an unexpected code is still visible.
                Select Case m_Rireki(m_nRirekiPos).LOG_FL
                    Case FKDef.genmLogKbn.Insert
                        .Text = "新規"
                        .ForeColor = Color.Green
                    Case FKDef.genmLogKbn.Update
                        .Text = "修正後"
                        .ForeColor = Color.Blue
                    Case FKDef.genmLogKbn.Delete
                        .Text = "削除前"
                        .ForeColor = Color.Red
                    Case FKDef.genmLogKbn.Current
                        .Text = "現在"
                        .ForeColor = Color.Black
                    Case Else
                        .Text = "(不明)"
                        .ForeColor = Color.Black
                End Select
            End With

            '履歴移動ボタン
            If m_nRirekiPos > 0 Then
                ' A movement button is bold only when a move in its direction is possible. For
                ' example, with three entries, position 0 has First and Previous normal and Next
                ' and Last bold; position 2 is the reverse. With a single entry, all four buttons
                ' are normal.
                btnMoveFirst.Font = m_fntBold
                btnMovePrevious.Font = m_fntBold
            Else
                btnMoveFirst.Font = m_fntUnBold
                btnMovePrevious.Font = m_fntUnBold
            End If
            If m_nRirekiPos < m_Rireki.Count - 1 Then
                btnMoveLast.Font = m_fntBold
                btnMoveNext.Font = m_fntBold
            Else
                btnMoveLast.Font = m_fntUnBold
                btnMoveNext.Font = m_fntUnBold
            End If

            'プログラムＩＤ（見積）
            lblMntPgId.Text = m_Rireki(m_nRirekiPos).MNT_PG_ID

            'ＰＣ名（見積）
            lblMntPcNm.Text = m_Rireki(m_nRirekiPos).MNT_PC_NM

            ' Reached only after every control, including the spread, has been filled from the
            ' current entry.
            RefreshRireki = 0

        Catch ex As Exception
            ' Same error format as CompareDataList: the exception text followed by this class and
            ' method name. The result stays -255, and controls set before the failure keep their
            ' new values.
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                         & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
                         & stFrame.GetMethod().Name
        End Try

#End Region
    End Function
End Class
