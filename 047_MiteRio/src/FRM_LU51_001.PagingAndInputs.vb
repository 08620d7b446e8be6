Partial Public Class FRM_LU51_001
    Inherits FRM_COM01_001

    Public Structure KeiStruct
        Dim JyuKin As Decimal ' 受注金額
        Dim SirKin As Decimal ' 仕入金額
        Dim SyukkoKin As Decimal ' 出庫金額
        Dim cutKin As Decimal   ' 切断金額
        Dim prdKin As Decimal   ' 製品金額
        Dim macKin As Decimal   ' 機械金額
        Dim GenkaKin As Decimal   '原価
        Public Sub Initialize()
            JyuKin = 0D
            SirKin = 0D
            SyukkoKin = 0D
            cutKin = 0D
            prdKin = 0D
            macKin = 0D
            GenkaKin = 0D
        End Sub
    End Structure

    Private Enum enmCol_G
        DataNo = 0 ' 固定
        JyuNo
        HinNm
        JyuYmd
        TokskRm
        TanRm
        JyuKin
        SirKin
        SyukkoKin
        cutKin
        prdKin
        macKin
        GenkaKin
        Arari
        ArariRitu
        ListEnd
    End Enum
    Private Enum enmCol_M1
        DataNoJyu = 0 ' 固定
        DenBnrCd_1
        DataNoSirNsk_1
        GoukeiFl
        JyuNo
        TokskRm
        Blank_1
        Blank_2
        Blank_3
        JyuYmd
        TanRm
        Blank_4
        Blank_5
        Blank_6
        Blank_7
        Blank_8
        Blank_9
        Blank_10
        Blank_11
        Blank_12
        Blank_13
        ListEnd
    End Enum
    Private Enum enmCol_M2
        DataNoJyu = 0 ' 固定
        DenBnrCd_2
        DataNoSirNsk_2
        GoukeiFl
        Blank1
        JyuHinNm
        JyuInsu
        JyuJur
        JyuTankaKbn
        JyuTnk
        JyuKin
        DenBnrNm
        DenYmd
        TorihikiRm
        GenkaHinNm
        GenkaHinSyuRm
        GenkaInsu
        GenkaJur
        GenkaG_TankaKbn
        GenkaTnk
        Genka
        ListEnd
    End Enum
    Private Enum enmSht
        Gokei = 0
        Meisai = 1
    End Enum

    Private Enum MyMode As Integer ' 0:未初期化、1:初期化済、2:ＩＮＩ読込済
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

    ''' <summary>
    ''' 出力処理
    ''' </summary>
    ''' <param name="PI_MustKaiPage">[in] どのような状況においても改頁して良いか</param>
    ''' <returns>True:改頁した  False:改頁していない</returns>
    ''' <remarks></remarks>
    Private Function KaiPage(ByVal PI_MustKaiPage As Boolean, ByVal PI_ForExcel As Boolean, ByRef PO_firstPrnRow As Integer) As Boolean

        Dim strMsg As String = ""
        Dim bolRet As Boolean = False
        Try
            '＜１１＞
            '印字行数をカウントアップする
            ''   '１行印字する前に、常に１行更新する、と考える
            Dim intWk As Integer = m_xlsOutRowCount + m_Design_StartRow

            With Me.XlsxReport1
                If PI_MustKaiPage = True _
                    Or intWk >= m_Design_PageRow Then
                    ' The count is stepped back by one so that PrintKeisen boxes only the rows
                    ' already written, not the row that triggered the break.
                    m_xlsOutRowCount -= 1

                    ' PrintKeisen returns a negative value only after it has caught an exception
                    ' and shown its own message. In that case the function leaves with False and
                    ' without turning the page or writing headings.
                    If PrintKeisen(PO_firstPrnRow, PI_ForExcel) < 0 Then
                        Exit Function
                    End If

                    .Page.Next(True)  '改ページ実行
                    .Page.Repeat(1, m_Design_PageRow)
                    '①タイトル
                    Select Case m_Joken.Tyohyo
                        Case TyohyoSyu.JyuLineNoGokei
                            If m_Joken.UriTiahi Then
                                .Cell("**タイトル").Value = "受注行No別売上・原価表（合計表）"
                            Else
                                .Cell("**タイトル").Value = "受注行No別原価表（合計表）"
                            End If
                        Case TyohyoSyu.JyuLineNoMeisai
                            If m_Joken.UriTiahi Then
                                .Cell("**タイトル").Value = "受注行No別売上・原価表（明細表）"
                            Else
                                .Cell("**タイトル").Value = "受注行No別原価表（明細表）"
                            End If
                        Case TyohyoSyu.JyuNoGokei
                            If m_Joken.UriTiahi Then
                                .Cell("**タイトル").Value = "受注No別売上・原価表（合計表）"
                            Else
                                .Cell("**タイトル").Value = "受注No別原価表（合計表）"
                            End If
                        Case Else
                            If m_Joken.UriTiahi Then
                                .Cell("**タイトル").Value = "受注No別売上・原価表（明細表）"
                            Else
                                .Cell("**タイトル").Value = "受注No別原価表（明細表）"
                            End If
                    End Select
                    '②会社コード
                    .Cell("**会社コード").Value = FK01.gstrKaiCd
                    '③会社略名
                    .Cell("**会社略名").Value = FK01.gstrKaiRyk
                    '④条件
                    .Cell("**条件").Value = m_prtJoken
                    '⑤作成日
                    .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                    ' Only the line-number detail report gets the combined "No-行No" column
                    ' heading; the line-number total report gets the plain one.
                    If m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai Then
                        .Cell("**受注Noタイトル").Value = "受注No-行No"
                    Else
                        .Cell("**受注Noタイトル").Value = "受注No"
                    End If
                    ' UriTiahi relabels the date, quantity, unit price and amount column headings
                    ' together, so all four headings always follow the same wording.
                    If m_Joken.UriTiahi Then
                        .Cell("**受注日タイトル").Value = "売上日"
                        .Cell("**受注数量タイトル").Value = "売上数量"
                        .Cell("**受注単価タイトル").Value = "売上単価"
                        .Cell("**受注金額タイトル").Value = "売上金額"
                    Else
                        .Cell("**受注日タイトル").Value = "受注日"
                        .Cell("**受注数量タイトル").Value = "受注数量"
                        .Cell("**受注単価タイトル").Value = "受注単価"
                        .Cell("**受注金額タイトル").Value = "受注金額"
                    End If
                    ''   テーブル内書き込み位置印字行数クリア
                    m_xlsOutRowCount = 0
                    ' Both counters are reset so that the next page writes from the design start
                    ' row, and its box in PrintKeisen begins at the first data row.
                    PO_firstPrnRow = 0
                    ''   改行が発生した場合、True が戻る
                    bolRet = True
                End If
            End With
        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method. The message therefore names this class
            ' and this method.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name
        Finally
            ' The message box appears only when the catch filled strMsg. The exception is not
            ' rethrown, so the caller simply sees False.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注No別原価表",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        ''
        Return bolRet
    End Function

    ''' <summary>
    ''' Draws the box borders around the rows written since the last call and returns 0. It returns
    ''' -255 if any exception was caught. It reads m_xlsOutRowCount, m_Design_StartRow and
    ''' m_Design_Cols, which KaiPage and the row writer maintain.
    ''' </summary>
    Private Function PrintKeisen(ByVal PI_firstPrnRow As Integer, ByVal PI_ForExcel As Boolean) As Integer

        Dim strMsg As String = ""
        Dim intRet As Integer = -255

        Try
            ''   罫線書き込み（表縦線）
            With Me.XlsxReport1

                Const c_xlDouble As AdvanceSoftware.VBReport.BorderStyle = 16777216
                Const c_xlThin As AdvanceSoftware.VBReport.BorderStyle = 33554432

                ''
                ''   テーブル内　左列
                Dim intLeft As Integer = 1
                ''   テーブル内　上行
                Dim intTop As Integer
                ''   テーブル内　右列
                Dim intRight As Integer
                ''   テーブル内　下行
                Dim intBottom As Integer
                ''
                ''   罫線書き込み（表縦線）

                If m_Joken.Tyohyo = TyohyoSyu.JyuNoGokei Or
                   m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei Then
                    ' Total reports box a single row, the one just written. With start row 5 and
                    ' count 3, both top and bottom are row 7, spanning columns 1 to m_Design_Cols.
                    intTop = m_Design_StartRow + m_xlsOutRowCount - 1
                    intRight = intLeft + m_Design_Cols - 1
                    intBottom = intTop
                Else
                    ' Detail reports box the span from the block's first printed row to the last
                    ' written row. With start row 5, PI_firstPrnRow 2 and count 6, the box covers
                    ' rows 6 to 10.
                    intTop = m_Design_StartRow + PI_firstPrnRow - 1
                    intRight = intLeft + m_Design_Cols - 1
                    intBottom = m_Design_StartRow + (m_xlsOutRowCount - 1)
                End If

                .Pos(intLeft, intTop, intRight, intBottom).Attr.LineRight _
                    (c_xlDouble, &H70000008)
                '' 罫線書き込み（表横線：最上部）
                If PI_ForExcel = False _
                    Or m_Joken.Tyohyo = TyohyoSyu.JyuNoGokei _
                    Or m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei Then
                    ' Top and bottom edges are always closed for non-Excel output and for either
                    ' total report.
                    .Pos(intLeft, intTop, intRight, intTop).Attr.LineTop _
                    (c_xlDouble, &H70000008)
                    '' 罫線書き込み（表横線：最終行）
                    .Pos(intLeft, intBottom, intRight, intBottom).Attr.LineBottom _
                    (c_xlDouble, &H70000008)
                Else
                    ' For Excel detail output, the top edge is drawn only when the block does not
                    ' start at offset 0, which is the page's first data row.
                    If PI_firstPrnRow <> 0 Then
                        .Pos(intLeft, intTop, intRight, intTop).Attr.LineTop _
                        (c_xlDouble, &H70000008)
                    End If
                    ' The bottom edge is skipped when intBottom is two rows above
                    ' m_Design_PageRow. For example, with a page row of 40, it is skipped when the
                    ' bottom is row 38.
                    If m_Design_PageRow - 1 <> intBottom + 1 Then
                        '' 罫線書き込み（表横線：最終行）
                        .Pos(intLeft, intBottom, intRight, intBottom).Attr.LineBottom _
                            (c_xlDouble, &H70000008)
                    End If
                End If

                '' 罫線書き込み（表縦線：左部）
                .Pos(intLeft, intTop, intLeft, intBottom).Attr.LineLeft _
                    (c_xlDouble, &H70000008)
                '' 罫線書き込み（表縦線：右部）
                .Pos(intRight, intTop, intRight, intBottom).Attr.LineRight _
                    (c_xlDouble, &H70000008)
                ' Detail reports also get a thin left line on the column named **伝票No. The loop
                ' uses row offsets -1 through count-2 from that named cell, giving one line per
                ' written row. A count of 0 runs no iterations.
                If m_Joken.Tyohyo = TyohyoSyu.JyuNoMeisai Or
                   m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai Then
                    For i As Integer = -1 To m_xlsOutRowCount - 2
                        .Cell("**伝票No", 0, i).Attr.LineLeft _
                            (c_xlThin, &H70000008)
                    Next

                End If
            End With

            ' This is reached only if no exception occurred, so -255 remains the result of any
            ' failure.
            intRet = 0
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注No別原価表",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return intRet
    End Function
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error

        ' Every error event from the report component is passed, with the component, to
        ' Com02.Com02_JudgeVBReportError; nothing else happens here.
        Com02.Com02_JudgeVBReportError(Me.XlsxReport1, e)
    End Sub

    Private Sub txtJyuYmdFr_Validated(sender As Object, e As EventArgs) Handles txtJyuYmdFr.Validated
        With Me.txtJyuYmdFr
            With Me.txtJyuYmdTo
                ' Inside the inner With, the dot refers to the To box. Trimmed texts are compared
                ' as strings, which orders fixed-width date text correctly. An empty To sorts
                ' below any non-blank From, so it is filled with the From value.
                If Trim(.Text) < Trim(Me.txtJyuYmdFr.Text) Then
                    .Text = Me.txtJyuYmdFr.Text
                End If
            End With
        End With
    End Sub

    ''' <summary>
    ''' 受注No	ドロップダウン処理(DropDownOpening)
    ''' </summary>
    Private Sub txtJyuNo_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) _
                                    Handles txtJyuNoFr.DropDownOpening,
                                            txtJyuNoTo.DropDownOpening
        ' The built-in dropdown is cancelled and replaced by the same lookup that the F4 key runs
        ' in txtJyuNo_KeyDown.
        e.Cancel = True
        txtJyuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub

    ''' <summary>
    ''' 受注No	ｷｰ押下処理(KeyDown)
    ''' </summary>
    Private Sub txtJyuNo_KeyDown(sender As Object, e As KeyEventArgs) _
                                    Handles txtJyuNoFr.KeyDown,
                                            txtJyuNoTo.KeyDown
        Dim strMsg As String = ""

        Try
            ' Both handled boxes arrive here as sender. A sender of another type throws, and the
            ' exception ends in the catch's message box.
            Dim ctl As Ctl_GcColorText = DirectCast(sender, Ctl_GcColorText)
            ' A read-only box ignores both keys and the dropdown button.
            If ctl.ReadOnly Then Exit Sub

            Dim lstJyuData As New List(Of OrderLookup.OrderRecord)
            Select Case e.KeyCode
                Case Keys.Space, Keys.F4
                    e.Handled = True
                    ' The previous lookup is ended before a new one is shown. The box is changed
                    ' only when ShowSansyo returns 0, and then it takes the first returned
                    ' record's JYU_NO even if more records came back.
                    OrderLookup.EndSansyo()
                    If OrderLookup.ShowSansyo(Me, lstJyuData, OrderLookup.genmFK03InitialCond_SyukkaFl.Any, False, False, OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse, False) = 0 Then
                        ctl.Text = lstJyuData(0).JYU_NO
                    End If

                Case Else
                    '処理なし
            End Select
            ' Exit Try skips to Finally, which shows nothing because strMsg is still empty.
            Exit Try

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注No別原価表",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' 受注No(開始)	ﾌｫｰｶｽ消失処理(Validated)
    ''' </summary>
    Private Sub txtJyuNoFr_Validated(sender As Object, e As EventArgs) _
                                    Handles txtJyuNoFr.Validated
        Me.txtJyuNoFr.Text = Trim(Me.txtJyuNoFr.Text)
        ' PadLeft(9) right-aligns both values so that numbers of different length compare by size.
        ' For example, From "123" and To "45" become "      123" and "       45", so To is raised
        ' to "123", whereas an unpadded comparison would keep "45". An empty To pads to spaces and
        ' is also filled.
        If Me.txtJyuNoTo.Text.PadLeft(9) < Me.txtJyuNoFr.Text.PadLeft(9) Then
            ' 受注No(終了)が受注No(開始)より小さい場合
            Me.txtJyuNoTo.Text = Me.txtJyuNoFr.Text
        End If

    End Sub

    ''' <summary>
    ''' 受注No(終了)	ﾌｫｰｶｽ消失処理(Validated)
    ''' </summary>
    Private Sub txtJyuNoTo_Validated(sender As Object, e As EventArgs) _
                                    Handles txtJyuNoTo.Validated

        ' Only trimming happens here; the From handler performs the range check.
        Me.txtJyuNoTo.Text = Trim(Me.txtJyuNoTo.Text)

    End Sub
    ''' <summary>
    ''' 設定ファイル読込み
    ''' </summary>
    ''' <returns>0:成功 -1:失敗</returns>
    Private Function ReadIni() As Integer
        ' The result stays at -255 only when an exception reaches the catch; otherwise it is 0.
        Dim strMsg As String = ""
        Dim intRet As Integer = -255

        Try

            intRet = 0
            Exit Try

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注No別原価表",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return intRet
    End Function

    ''' <summary>
    ''' 設定ファイル書込み
    ''' </summary>
    ''' <returns>0:成功 -1:失敗</returns>
    Private Function WriteIni() As Integer
        ' The same rule applies as in ReadIni: 0 unless an exception is caught, in which case it
        ' is -255.
        Dim strMsg As String = ""
        Dim intRet As Integer = -255

        Try

            intRet = 0
            Exit Try

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注No別原価表",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return intRet
    End Function
    ''' <summary>
    ''' One handler serves all four report-type buttons and reads the final checked state, so it
    ''' does not matter which button's event fired first.
    ''' </summary>
    Private Sub radJyuNoGokei_CheckedChanged(sender As Object, e As EventArgs) Handles radJyuNoGokei.CheckedChanged,
                                                                                      radJyuNoMeisai.CheckedChanged,
                                                                                      radJyuLineNoMeisai.CheckedChanged,
                                                                                      radJyuLineNoGokei.CheckedChanged
        ' The item-code box is editable and reachable by Tab only for the two line-number report
        ' types.
        If Me.radJyuLineNoGokei.Checked Or Me.radJyuLineNoMeisai.Checked Then
            Me.txtHinCd.ReadOnly = False
            Me.txtHinCd.TabStop = True

        Else
            ' For any other type the box is locked and skipped by Tab, and both the code and its
            ' name label are cleared, so a code entered under a line-number type does not remain.
            Me.txtHinCd.ReadOnly = True
            Me.txtHinCd.TabStop = False
            Me.txtHinCd.Text = ""
            Me.lblHinRm.Text = ""

        End If


    End Sub
    ''' <summary>
    ''' Scans the direct children of each container passed in. On each Ctl_GcColorText whose first
    ''' side button is shown in some form, it enables drop onto the dropdown. Panels and GroupBoxes
    ''' are searched recursively, while any other control type, including other containers, is left
    ''' alone.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)

        For intCtnCnt = 0 To PI_Container.Length - 1
            For Each myCtl As Control In PI_Container(intCtnCnt).Controls
                Select Case True
                    Case TypeOf myCtl Is Ctl_GcColorText
                        '---  ｶﾗｰ 現在ｺﾝﾄﾛｰﾙのText値を取得します 
                        If DirectCast(myCtl,
                                      Ctl_GcColorText).SideButtons.Count > 0 Then

                            If DirectCast(myCtl,
                                          Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                                DirectCast(myCtl, Ctl_GcColorText).DropDown.AllowDrop = True
                            End If
                        End If
                    Case TypeOf myCtl Is Panel,
                         TypeOf myCtl Is GroupBox
                        '---  パネル、通常のグループボックスは、子を持つことができるので再帰処理する 
                        '再帰処理
                        If myCtl.HasChildren Then
                            ' The recursion passes a single control, which the ParamArray takes as
                            ' a one-element array.
                            Me.InitChildCtrlAllowDrop(myCtl)
                        End If
                        '---  それ以外のコントロールは何もしない 
                End Select
            Next
        Next intCtnCnt

    End Sub
End Class
