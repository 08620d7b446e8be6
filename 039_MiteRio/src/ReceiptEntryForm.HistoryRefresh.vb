' Shows one stored history entry of a slip on the form's read-only labels and grid, compares two
' slip snapshots, and offers a slip-number picker list. RefreshRireki reads the entry at
' m_nRirekiPos in m_Rireki. It fills the header labels with help from SetZeiKbnText, hands the
' detail lines to SetSpdFromList, and formats the totals through SetNumericLabelText.
' CompareDataList reports whether two SlipHeader values match on a fixed set of header and detail
' fields. ShowSansyoForDenNo turns a list of FK03Uri records into rows and column styles for
' FK05.ShowSansyo. The functions return 0 on success; CompareDataList and RefreshRireki return
' -255 with the exception text in PO_ErrMsg on failure.
Imports System.Data.OleDb
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class ReceiptEntryForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Returns 0 when both headers match on every field tested below, 50 at the first mismatch, and
    ''' -255 with PO_ErrMsg filled if an exception occurs. Only the listed fields count: TOKSK_NM1
    ''' and TAN_RM, for example, are not compared. Detail lines are paired by index, so the same
    ''' lines in a different order count as different. Two headers whose Details hold 3 and 4 lines
    ''' return 50 without any line being examined.
    ''' </summary>
    Private Function CompareDataList(ByRef PI_OneHd1 As SlipHeader,
                                     ByRef PI_OneHd2 As SlipHeader,
                                     ByRef PO_ErrMsg As String) As Integer

        ' 50 is the "differs" result: every Exit Try below leaves it in place, and only a full
        ' pass reaches the assignment of 0.
        CompareDataList = 50
        Try
            PO_ErrMsg = ""

            If PI_OneHd1.DEN_YMD <> PI_OneHd2.DEN_YMD Then Exit Try
            If PI_OneHd1.HAIT_YMD <> PI_OneHd2.HAIT_YMD Then Exit Try
            If PI_OneHd1.TIKU_CD <> PI_OneHd2.TIKU_CD Then Exit Try
            If PI_OneHd1.GOTANTOU <> PI_OneHd2.GOTANTOU Then Exit Try
            If PI_OneHd1.GENKAKE_FL <> PI_OneHd2.GENKAKE_FL Then Exit Try
            If PI_OneHd1.TAX_PROC_FL <> PI_OneHd2.TAX_PROC_FL Then Exit Try
            If PI_OneHd1.TOKSK_TNO <> PI_OneHd2.TOKSK_TNO Then Exit Try
            If PI_OneHd1.TAN_CD <> PI_OneHd2.TAN_CD Then Exit Try
            If PI_OneHd1.JIGYOU_CD <> PI_OneHd2.JIGYOU_CD Then Exit Try
            If PI_OneHd1.KENMEI <> PI_OneHd2.KENMEI Then Exit Try
            If PI_OneHd1.NOUNYU_CD <> PI_OneHd2.NOUNYU_CD Then Exit Try
            If PI_OneHd1.NOUNYU_NM1 <> PI_OneHd2.NOUNYU_NM1 Then Exit Try
            If PI_OneHd1.NOUNYU_NM2 <> PI_OneHd2.NOUNYU_NM2 Then Exit Try
            If PI_OneHd1.POST_NO <> PI_OneHd2.POST_NO Then Exit Try
            If PI_OneHd1.ADR1 <> PI_OneHd2.ADR1 Then Exit Try
            If PI_OneHd1.ADR2 <> PI_OneHd2.ADR2 Then Exit Try
            If PI_OneHd1.TELNO <> PI_OneHd2.TELNO Then Exit Try
            If PI_OneHd1.SIME_YMD <> PI_OneHd2.SIME_YMD Then Exit Try
            If PI_OneHd1.KEIJO_FL <> PI_OneHd2.KEIJO_FL Then Exit Try
            If PI_OneHd1.TEKI_CD <> PI_OneHd2.TEKI_CD Then Exit Try
            If PI_OneHd1.TEKI_NM1 <> PI_OneHd2.TEKI_NM1 Then Exit Try
            If PI_OneHd1.TEKI_NM2 <> PI_OneHd2.TEKI_NM2 Then Exit Try
            If PI_OneHd1.MEMO <> PI_OneHd2.MEMO Then Exit Try
            If PI_OneHd1.IMPORT_FL <> PI_OneHd2.IMPORT_FL Then Exit Try
            If PI_OneHd1.ArariGak <> PI_OneHd2.ArariGak Then Exit Try
            If PI_OneHd1.ArariRit <> PI_OneHd2.ArariRit Then Exit Try
            If PI_OneHd1.KIN_Sum <> PI_OneHd2.KIN_Sum Then Exit Try
            If PI_OneHd1.ZEI_Denpyo <> PI_OneHd2.ZEI_Denpyo Then Exit Try
            If PI_OneHd1.GokeiKin <> PI_OneHd2.GokeiKin Then Exit Try
            ' Checking the counts first guarantees that PI_OneHd2.Details(i) exists for every i
            ' the loop visits.
            If PI_OneHd1.Details.Count <> PI_OneHd2.Details.Count Then Exit Try
            For i As Integer = 0 To PI_OneHd1.Details.Count - 1
                If PI_OneHd1.Details(i).LINE_NO <> PI_OneHd2.Details(i).LINE_NO Then Exit Try
                If PI_OneHd1.Details(i).JYU_NO <> PI_OneHd2.Details(i).JYU_NO Then Exit Try
                If PI_OneHd1.Details(i).JLINE_NO <> PI_OneHd2.Details(i).JLINE_NO Then Exit Try
                If PI_OneHd1.Details(i).DENKU_CD <> PI_OneHd2.Details(i).DENKU_CD Then Exit Try
                If PI_OneHd1.Details(i).HIN_CD <> PI_OneHd2.Details(i).HIN_CD Then Exit Try
                If PI_OneHd1.Details(i).CUT_KBN <> PI_OneHd2.Details(i).CUT_KBN Then Exit Try
                If PI_OneHd1.Details(i).CHOKUSO_FL <> PI_OneHd2.Details(i).CHOKUSO_FL Then Exit Try
                If PI_OneHd1.Details(i).HIN_NM1 <> PI_OneHd2.Details(i).HIN_NM1 Then Exit Try
                If PI_OneHd1.Details(i).KIKAKU <> PI_OneHd2.Details(i).KIKAKU Then Exit Try
                If PI_OneHd1.Details(i).SUNPOU_1 <> PI_OneHd2.Details(i).SUNPOU_1 Then Exit Try
                If PI_OneHd1.Details(i).SUNPOU_2 <> PI_OneHd2.Details(i).SUNPOU_2 Then Exit Try
                If PI_OneHd1.Details(i).SUNPOU_3 <> PI_OneHd2.Details(i).SUNPOU_3 Then Exit Try
                If PI_OneHd1.Details(i).SUNPOU_4 <> PI_OneHd2.Details(i).SUNPOU_4 Then Exit Try
                If PI_OneHd1.Details(i).KOUSA_1_P <> PI_OneHd2.Details(i).KOUSA_1_P Then Exit Try
                If PI_OneHd1.Details(i).KOUSA_1_N <> PI_OneHd2.Details(i).KOUSA_1_N Then Exit Try
                If PI_OneHd1.Details(i).KOUSA_2_P <> PI_OneHd2.Details(i).KOUSA_2_P Then Exit Try
                If PI_OneHd1.Details(i).KOUSA_2_N <> PI_OneHd2.Details(i).KOUSA_2_N Then Exit Try
                If PI_OneHd1.Details(i).KOUSA_3_P <> PI_OneHd2.Details(i).KOUSA_3_P Then Exit Try
                If PI_OneHd1.Details(i).KOUSA_3_N <> PI_OneHd2.Details(i).KOUSA_3_N Then Exit Try
                If PI_OneHd1.Details(i).KOUSA_4_P <> PI_OneHd2.Details(i).KOUSA_4_P Then Exit Try
                If PI_OneHd1.Details(i).KOUSA_4_N <> PI_OneHd2.Details(i).KOUSA_4_N Then Exit Try
                If PI_OneHd1.Details(i).SOUKO_CD <> PI_OneHd2.Details(i).SOUKO_CD Then Exit Try
                If PI_OneHd1.Details(i).LOT_NO <> PI_OneHd2.Details(i).LOT_NO Then Exit Try
                If PI_OneHd1.Details(i).LOT_RENBAN <> PI_OneHd2.Details(i).LOT_RENBAN Then Exit Try
                If PI_OneHd1.Details(i).INSU <> PI_OneHd2.Details(i).INSU Then Exit Try
                If PI_OneHd1.Details(i).SUR_TANI_NM <> PI_OneHd2.Details(i).SUR_TANI_NM Then Exit Try
                If PI_OneHd1.Details(i).JUR <> PI_OneHd2.Details(i).JUR Then Exit Try
                If PI_OneHd1.Details(i).URI_NAGASA <> PI_OneHd2.Details(i).URI_NAGASA Then Exit Try
                If PI_OneHd1.Details(i).SUR <> PI_OneHd2.Details(i).SUR Then Exit Try
                If PI_OneHd1.Details(i).G_TANKA_KBN <> PI_OneHd2.Details(i).G_TANKA_KBN Then Exit Try
                If PI_OneHd1.Details(i).GENTANKA <> PI_OneHd2.Details(i).GENTANKA Then Exit Try
                If PI_OneHd1.Details(i).GENKA <> PI_OneHd2.Details(i).GENKA Then Exit Try
                If PI_OneHd1.Details(i).TANKA_KBN <> PI_OneHd2.Details(i).TANKA_KBN Then Exit Try
                If PI_OneHd1.Details(i).TANKA <> PI_OneHd2.Details(i).TANKA Then Exit Try
                If PI_OneHd1.Details(i).KIN <> PI_OneHd2.Details(i).KIN Then Exit Try
                If PI_OneHd1.Details(i).BIKOU <> PI_OneHd2.Details(i).BIKOU Then Exit Try
                If PI_OneHd1.Details(i).SIRSK_CD <> PI_OneHd2.Details(i).SIRSK_CD Then Exit Try
                If PI_OneHd1.Details(i).CHECK_MK <> PI_OneHd2.Details(i).CHECK_MK Then Exit Try
                If PI_OneHd1.Details(i).HIN_SYU_CD <> PI_OneHd2.Details(i).HIN_SYU_CD Then Exit Try
                If PI_OneHd1.Details(i).TANI_JUR <> PI_OneHd2.Details(i).TANI_JUR Then Exit Try
                If PI_OneHd1.Details(i).KAZEI_RM <> PI_OneHd2.Details(i).KAZEI_RM Then Exit Try
            Next

            ' Reached only when no header field, the line count and no field of any line differed.
            CompareDataList = 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace taken here is this method, so the message ends with the
            ' declaring class and the method name.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
            CompareDataList = -255
        End Try

    End Function

    ''' <summary>
    ''' Does nothing for a Nothing label. A negative number turns the text red; anything else turns
    ''' it black. A value that is not numeric leaves the text empty. For the gross-margin-rate
    ''' label, CInt rounds half to even and appends "%", so 12.5 shows "12%" and 13.5 shows "14%".
    ''' All other labels use "#,##0", so -1234.6 shows "-1,235" in red.
    ''' </summary>
    Private Sub SetNumericLabelText(ByVal PI_Label As Label, ByVal PI_Value As Object)
        If PI_Label IsNot Nothing Then
            With PI_Label
                If IsNumeric(PI_Value) AndAlso CDec(PI_Value) < 0 Then
                    .ForeColor = Color.Red
                Else
                    .ForeColor = Color.Black
                End If

                ' Clearing first ensures a non-numeric value leaves the label blank rather than
                ' showing the previous entry's figure.
                .Text = ""
                If IsNumeric(PI_Value) Then
                    ' The rate label is identified by comparing control names, not object
                    ' references.
                    If PI_Label.Name = Me.lblArariRitu.Name Then
                        .Text = CInt(PI_Value) & "%"
                    Else
                        .Text = Format(CDec(PI_Value), "#,##0")
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Builds "&lt;cash/credit kind&gt;－&lt;tax handling&gt;" for lblZeiKbn. For example, Kake with
    ''' DenUti gives "掛売上－伝票毎－内税". An unknown cash/credit flag is replaced by six spaces. Any tax
    ''' flag other than the four listed is shown as "不課税".
    ''' </summary>
    Private Sub SetZeiKbnText(ByVal PI_GenkakeFl As genmGenKakeFl,
                              ByVal PI_TaxProcFl As genmTaxProcFl)
        Dim strText As String

        strText = ""

        Select Case PI_GenkakeFl
            Case genmGenKakeFl.Kake
                strText = "掛売上"
            Case genmGenKakeFl.Cash
                strText = "現金売"
            Case Else
                strText = "      "
        End Select

        strText = strText & "－"
        Select Case PI_TaxProcFl
            Case genmTaxProcFl.SeiqSoto
                strText = strText & "請求時－外税"
            Case genmTaxProcFl.DenSoto
                strText = strText & "伝票毎－外税"
            Case genmTaxProcFl.DenUti
                strText = strText & "伝票毎－内税"
            Case genmTaxProcFl.DenMeisaiSoto
                strText = strText & "明細毎－外税"
            Case Else
                strText = strText & "不課税"
        End Select

        Me.lblZeiKbn.Text = strText

    End Sub

    ''' <summary>
    ''' Fills the picker with one row per PI_DataLst entry, in list order, and passes PO_SelIdx by
    ''' reference to FK05.ShowSansyo. Returns 0 only if ShowSansyo returns 0. A nonzero result from
    ''' ShowSansyo yields -255 with no message. An exception yields -255 and a message box shown
    ''' here, so callers receive no error text.
    ''' </summary>
    Private Function ShowSansyoForDenNo(ByVal PI_DataLst As List(Of FK03Uri.gtypFK03Uri),
                                        ByRef PO_SelIdx As Integer) As Integer
        Dim sErrMsg As String
        Dim typColStyles As FK05.gtypFK05ColStyles
        Dim lstData As List(Of FK05.gtypFK05Data)
        Dim oneData As FK05.gtypFK05Data

        ShowSansyoForDenNo = -255

        sErrMsg = ""
        typColStyles = Nothing
        lstData = New List(Of FK05.gtypFK05Data)
        oneData = Nothing
        Try
            ' Reset before anything can fail, so the caller never reads a stale index from an
            ' earlier call.
            PO_SelIdx = 0

            ' typColStyles starts as Nothing and is set up through Initialize before any column is
            ' configured, along with a frozen-column count of 4 for the layout.
            With typColStyles
                .Initialize()
                .FrozenColCnt = 4

                With .Col_0
                    .Title = "データNo"
                    .HAlign = CellHorizontalAlignment.Right
                    ' The DATA_NO column is marked visible but given zero width, unlike every
                    ' other column.
                    .Width = 0
                    .Visible = True
                End With

                With .Col_1
                    .Title = "削除"
                    .HAlign = CellHorizontalAlignment.Center
                    .Width = 40
                    .Visible = True
                End With
                With .Col_2
                    .Title = "伝票No"
                    .HAlign = CellHorizontalAlignment.Right
                    .Width = 70
                    .Visible = True
                End With
                With .Col_3
                    .Title = "売上日"
                    .HAlign = CellHorizontalAlignment.Center
                    .Width = 80
                    .Visible = True
                End With
                With .Col_4
                    .Title = "計上"
                    .HAlign = CellHorizontalAlignment.Center
                    .Width = 40
                    .Visible = True
                End With
                With .Col_5
                    .Title = "受注No"
                    .HAlign = CellHorizontalAlignment.Right
                    .Width = 70
                    .Visible = True
                End With
                With .Col_6
                    .Title = "件名"
                    .HAlign = CellHorizontalAlignment.Left
                    .Width = 200
                    ' The subject column is shown unless gunyUSE_KENMEI is Nasi; every other
                    ' column is always visible.
                    .Visible = (gunyUSE_KENMEI <> genmKyokaKbn.Nasi)
                End With
                With .Col_7
                    .Title = "得意先略名"
                    .HAlign = CellHorizontalAlignment.Left
                    .Width = 120
                    .Visible = True
                End With
                With .Col_8
                    .Title = "納入先名１"
                    .HAlign = CellHorizontalAlignment.Left
                    .Width = 120
                    .Visible = True
                End With
            End With

            With lstData
                .Clear()

                For i As Integer = 0 To PI_DataLst.Count - 1
                    ' oneData is reused for every row; Initialize clears the previous row's values
                    ' before the new ones are filled in.
                    oneData.Initialize()
                    oneData.Fld_0 = PI_DataLst.Item(i).DATA_NO
                    ' A filled square marks history records logged as deletions; all other log
                    ' kinds get an empty square.
                    If PI_DataLst(i).LOG_FL = genmLogKbn.Delete Then
                        oneData.Fld_1 = "■"
                    Else
                        oneData.Fld_1 = "□"
                    End If
                    oneData.Fld_2 = PI_DataLst.Item(i).DEN_NO
                    oneData.Fld_3 = PI_DataLst.Item(i).DEN_YMD
                    ' Only an eight-character date is converted to slash format; a value of any
                    ' other length, including blank, is shown as stored.
                    If oneData.Fld_3.Length = Len("yyyymmdd") Then
                        oneData.Fld_3 = Com06.ToYMDFormat(oneData.Fld_3, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    ' A filled square means the KEIJO_FL value is Sumi; any other value shows an
                    ' empty square.
                    If PI_DataLst(i).KEIJO_FL = genmKeijoFl.Sumi Then
                        oneData.Fld_4 = "■"
                    Else
                        oneData.Fld_4 = "□"
                    End If
                    oneData.Fld_5 = PI_DataLst.Item(i).JYU_NO
                    oneData.Fld_6 = PI_DataLst.Item(i).KENMEI
                    oneData.Fld_7 = PI_DataLst.Item(i).TOKSK_RM
                    oneData.Fld_8 = PI_DataLst.Item(i).NOUNYU_NM1

                    .Add(oneData)
                Next
            End With

            ' A nonzero result from the dialog leaves the return at -255. Because sErrMsg is still
            ' empty, no message box follows.
            If FK05.ShowSansyo(Me, "伝票No", typColStyles, lstData, PO_SelIdx, False) <> 0 Then Exit Try

            ShowSansyoForDenNo = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            ' Runs on every exit path but shows a box only when the Catch block filled sErrMsg.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "売上参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Displays m_Rireki(m_nRirekiPos). m_nRirekiPos must lie between 0 and m_Rireki.Count - 1;
    ''' otherwise the indexing throws and the function returns -255 with the message. The order of
    ''' steps is: header labels, the optional grid column, grid lines via SetSpdFromList, totals,
    ''' then position, log kind, button fonts and maintenance info. If SetSpdFromList fails, the
    ''' steps after it are skipped, so totals and position still show the previous entry.
    ''' </summary>
    Private Function RefreshRireki(ByRef PO_ErrMsg As String) As Integer
        Dim typOneHd As SlipHeader
        Dim dtmYmd As DateTime

        RefreshRireki = -255

        Try
            PO_ErrMsg = ""

            typOneHd = Me.m_Rireki(Me.m_nRirekiPos)
            With typOneHd
                '受注№
                Me.lblJyuNo.Text = .JYU_NO
                '得意先名
                Me.lblTokskNm1.Text = .TOKSK_NM1
                Me.lblTokskNm2.Text = .TOKSK_NM2
                '課対区分
                Me.SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                '計上
                Me.chkKeijoFl.Checked = (.KEIJO_FL <> genmKeijoFl.Mi)
                '売上年月日
                If m_Toksk.SIME_TYPE = genmSimeType.Syu Then
                    dtmYmd = Com06.Com06_ToDate(.DEN_YMD, Com06.DATESTR_TYPE.YMD)
                    Me.lblDenYmd.Text = dtmYmd.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & _
                                        dtmYmd.ToString("(ddd)")
                Else
                    Me.lblDenYmd.Text = Com06.ToYMDFormat(.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                End If

                '締年月日
                If m_Toksk.SIME_TYPE = genmSimeType.Syu Then
                    ' SIME_YMD goes through Com06_99toDD in both branches before it is parsed or
                    ' formatted.
                    dtmYmd = Com06.Com06_ToDate(Com06.Com06_99toDD(.SIME_YMD), Com06.DATESTR_TYPE.YMD)
                    Me.lblSimeYmd.Text = dtmYmd.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & _
                                        dtmYmd.ToString("(ddd)")
                Else
                    Me.lblSimeYmd.Text = Com06.ToYMDFormat(Com06.Com06_99toDD(.SIME_YMD), Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                End If
                '納品年月日
                If Trim(.HAIT_YMD) = "" Then
                    Me.lblHaitYmd.Text = ""
                Else
                    dtmYmd = Com06.Com06_ToDate(.HAIT_YMD, Com06.DATESTR_TYPE.YMD)
                    Me.lblHaitYmd.Text = dtmYmd.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & _
                                        dtmYmd.ToString("(ddd)")
                End If
                '担当者
                Me.lblTanCd.Text = .TAN_CD
                Me.lblTanRm.Text = .TAN_RM

                '事業
                Me.lblJigyouRm.Text = .JIGYOU_RM

                '御担当
                Me.lblGotantou.Text = .GOTANTOU

                '納入先コード
                Me.lblNounyuCd.Text = .NOUNYU_CD
                '納入先名1
                Me.lblNounyuNm1.Text = .NOUNYU_NM1
                '納入先名2
                Me.lblNounyuNm2.Text = .NOUNYU_NM2
                '郵便番号
                Me.lblPostNo.Text = .POST_NO
                '住所1
                Me.lblAdr1.Text = .ADR1
                '住所2
                Me.lblAdr2.Text = .ADR2
                '電話番号
                Me.lblTelNo.Text = .TELNO

                '地区
                Me.lblTikuCd.Text = .TIKU_CD
                Me.lblTikuNm.Text = .TIKU_NM

                '工事№
                Me.lblTokskTno.Text = .TOKSK_TNO

                '件名
                Me.lblKenmei.Text = .KENMEI

                '摘要コード
                Me.lblTekiCd.Text = .TEKI_CD
                '摘要名1
                Me.lblTekiNm1.Text = .TEKI_NM1
                '摘要名2
                Me.lblTekiNm2.Text = .TEKI_NM2

                ' Any value other than Cash selects the Kake radio button, including unknown
                ' values.
                Select Case .GENKAKE_FL
                    Case genmGenKakeFl.Cash
                        Me.radGenkakeFl_Cash.Checked = True
                    Case Else
                        Me.radGenkakeFl_Kake.Checked = True
                End Select

                ' g_sMemo keeps the raw memo, line breaks included, while the button shows only
                ' whether the trimmed memo is non-empty.
                g_sMemo = .MEMO
                If .MEMO.Trim = "" Then
                    Me.btnMemo.Text = "メモ 無"
                    Me.btnMemo.BackColor = btnColorMemoOff
                Else
                    Me.btnMemo.Text = "メモ 有"
                    Me.btnMemo.BackColor = btnColorMemoOn
                End If
                ' CR and LF are each replaced separately, so a CRLF pair becomes two spaces on the
                ' single-line label.
                Me.lblMemo.Text = .MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                '販発取込フラグ
                Me.lblImportFl.Visible = (.IMPORT_FL <> 0)
            End With
            typOneHd = Nothing

            ' The grid column is shown only when the entry has a nonzero JDATA_NO. When
            ' gkinoURI_USE_JYUNOMEISAI is off, the column's visibility is left as it was.
            If gkinoURI_USE_JYUNOMEISAI = True Then
                With m_SpdInfo.Fld(1)
                    Me.spd1_Main.Columns(.Retu).Visible = (m_Rireki(m_nRirekiPos).JDATA_NO <> 0)
                End With
            End If

            ' Any error text from SetSpdFromList is passed up unchanged in PO_ErrMsg, and the
            ' return stays -255.
            If Me.SetSpdFromList(Me.m_Rireki(Me.m_nRirekiPos).Details, PO_ErrMsg) <> 0 Then Exit Try

            With Me.m_Rireki(Me.m_nRirekiPos)
                '荒利額
                SetNumericLabelText(lblArariGak, .ArariGak)
                '荒利率
                SetNumericLabelText(lblArariRitu, .ArariRit)
                '金額計
                SetNumericLabelText(lblInpKinSum, .KIN_Sum)
                '--消費税額 ----------------
                SetNumericLabelText(lblZeiSum, .ZEI_Denpyo)
                ' The tax amount is written above in every case, but label and title are shown
                ' only for the external-tax modes ("外税計") and DenUti ("内税計"). Every other mode
                ' hides both.
                Select Case .TAX_PROC_FL
                    Case genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto
                        With lblZeiSum_Title
                            .Text = "外税計"
                            .Visible = True
                        End With
                        Me.lblZeiSum.Visible = True
                    Case genmTaxProcFl.DenUti
                        With lblZeiSum_Title
                            .Text = "内税計"
                            .Visible = True
                        End With
                        Me.lblZeiSum.Visible = True
                    Case Else
                        With lblZeiSum_Title
                            .Text = ""
                            .Visible = False
                        End With
                        Me.lblZeiSum.Visible = False
                End Select
                '------------------------
                '合計額
                SetNumericLabelText(lblGokeiKin, .GokeiKin)
            End With

            ' Shown 1-based, so position 0 appears as "1".
            Me.lblRirekiPos.Text = CStr(Me.m_nRirekiPos + 1)    '履歴№
            Me.lblInpManRm.Text = Me.m_Rireki(Me.m_nRirekiPos).INPMAN_RM '入力者名
            Me.lblMntYmd.Text = Me.m_Rireki(Me.m_nRirekiPos).MNT_YMD 'データ変更日時
            ' Text and colour follow the log kind of the entry; an unrecognised value shows "(不明)"
            ' in black.
            With lblLogFl
                Select Case Me.m_Rireki(Me.m_nRirekiPos).LOG_FL
                    Case genmLogKbn.Insert
                        .Text = "新規"
                        .ForeColor = Color.Green
                    Case genmLogKbn.Update
                        .Text = "修正後"
                        .ForeColor = Color.Blue
                    Case genmLogKbn.Delete
                        .Text = "削除前"
                        .ForeColor = Color.Red
                    Case genmLogKbn.Current
                        .Text = "現在"
                        .ForeColor = Color.Black
                    Case Else
                        .Text = "(不明)"
                        .ForeColor = Color.Black
                End Select
            End With
            '履歴が１件以上ある場合、最古ボタン／古いボタンはボールド表示する。
            If Me.m_nRirekiPos > 0 Then
                ' With three entries, position 0 leaves First/Previous plain and makes Last/Next
                ' bold; position 2 does the reverse. A single entry leaves all four buttons plain.
                Me.btnMoveFirst.Font = Me.m_fntBold
                Me.btnMovePrevious.Font = Me.m_fntBold
            Else
                Me.btnMoveFirst.Font = Me.m_fntUnBold
                Me.btnMovePrevious.Font = Me.m_fntUnBold
            End If
            '履歴が１件以上ある場合、最新ボタン／新しいボタンはボールド表示する。
            If Me.m_nRirekiPos < Me.m_Rireki.Count - 1 Then
                Me.btnMoveLast.Font = Me.m_fntBold
                Me.btnMoveNext.Font = Me.m_fntBold
            Else
                Me.btnMoveLast.Font = Me.m_fntUnBold
                Me.btnMoveNext.Font = Me.m_fntUnBold
            End If
            '起動画面
            Me.lblMntPgId.Text = Me.m_Rireki(Me.m_nRirekiPos).MNT_PG_ID
            'PC名
            Me.lblMntPcNm.Text = Me.m_Rireki(Me.m_nRirekiPos).MNT_PC_NM

            ' Set only after every label has been written, so any earlier exit or exception keeps
            ' the -255 result.
            RefreshRireki = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

End Class
