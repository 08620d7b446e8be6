' Fills the active sheet of spdMain with ledger lines. Each line is a pair of rows: every Add
' method first calls AddSpdRow, then writes into the last two rows of the sheet, with `row` as the
' upper row and `row + 1` as the lower one. AddRowMeisai writes a detail pair from a DataRow and
' can add a running balance. AddRowKei writes a subtotal or grand-total pair from m_denKei or
' m_tokKei. AddRowKurikosi writes a carried-forward pair. SpdWriteKeisen draws borders around and
' inside a cell range. The m_Joken flags decide which amount columns are filled. m_denKei.LineSu,
' counted per detail, decides whether the date and slip number are printed. Column 16 carries the
' data type on the upper row and the data number on the lower row.
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread

Partial Public Class FRM_LU31_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 明細行の追加
    ''' </summary>
    ''' <param name="PI_row">書き込む行</param>
    ''' <param name="PO_ErrMsg">エラー内容</param>
    ''' <returns>0：正常、0以外：マイナスエラー、プラスワーニング</returns>
    ''' <remarks></remarks>
    Private Function AddRowMeisai(ByRef PI_row As DataRow, ByRef PO_ErrMsg As String) As Integer

        Dim row As Integer
        ' Wret starts at -255. If AddSpdRow fails (Exit Try) or any cell write throws, the caller
        ' gets -255, and PO_ErrMsg holds either the AddSpdRow message or the exception text.
        Dim Wret As Integer = -255

        Try
            PO_ErrMsg = ""

            With spdMain.ActiveSheet
                ''行追加
                If AddSpdRow(PO_ErrMsg) < 0 Then Exit Try

                ' The upper row gets codes, dates and tax; the lower row gets names, amounts and
                ' remarks. LineSu is bumped right after this. Only when it equals 1 after the bump
                ' (the first detail counted) are the date and the slip number written, so later
                ' lines of the same slip leave those cells blank.
                row = .RowCount - 2         '項目行に設定
                '印字された行数
                m_denKei.LineSu += 1

                ' DATA_TYPE "5" rows carry quantities, prices, tax and balances. Any other type
                ' writes only the identifying fields, names, remarks and the payment amount in
                ' column 11.
                If CStr(PI_row("DATA_TYPE")) = "5" Then
                    '売掛計
                    ''日付
                    If m_denKei.LineSu = 1 Then
                        ' The date is formatted by Com06_DayFmt and appears only on the first
                        ' counted line.
                        .Cells(row, 0).Text = Com06_DayFmt(PI_row("DEN_YMD"))
                    End If
                    ''行NO
                    .Cells(row, 1).Value = PI_row("LINE_NO")
                    ''品名ｺｰﾄﾞ
                    .Cells(row, 2).Text = PI_row("HIN_CD")
                    ''規格
                    .Cells(row, 3).Text = PI_row("KIKAKU")
                    ''入数以降
                    .Cells(row, 5).Value = PI_row("INSU")
                    .Cells(row, 6).Value = PI_row("SUR_TANI_NM")
                    ' Column 4 gets the text built by MakeSunpouMoji from the whole row. Column 8
                    ' then gets URI_KAZEI_RM, a space and the tax rate with "%". For example, rate
                    ' 10 gives "<remark> 10%", while rate 0 leaves only the remark and a trailing
                    ' space.
                    .Cells(row, 4).Text = MakeSunpouMoji(PI_row)

                    '摘要
                    .Cells(row, 8).Value =
                        CStr(PI_row("URI_KAZEI_RM")) & " " & If(CInt(PI_row("URI_ZEIRIT")) = 0, "", CStr(PI_row("URI_ZEIRIT")) & "%")

                    '2023.06.07 windows11対応++++++++++++++++++++++++++++++++++++++++++++++
                    '   取引先＞納入先（納品書あて）に変更
                    '   備考上に移動＞取引区分
                    If m_Joken.Bikou_Up = 0 Then
                        If CInt(PI_row("LINE_NO")) = 1 Then
                            .Cells(row, 13).Text = Trim(PI_row("NOUNYU_NM1"))
                        End If
                    Else
                        If CInt(PI_row("LINE_NO")) = 1 Then
                            .Cells(row, 13).Text = Trim(PI_row("TOKSK_CD")) & " " & Trim(PI_row("TOKSK_RM"))
                        End If
                    End If
                    ' The upper row's column 16 holds DATA_TYPE, and the lower row's column 16
                    ' later receives DATA_NO, so the pair can be traced back to its source row.
                    .Cells(row, 16).Value = PI_row("DATA_TYPE")

                    '(現掛)売掛金計のみの時（摘要に"諸口"と記述されるラインは印字しない）
                    If m_denKei.Genkake_Fl = 1 Then  '（現掛）
                        '締日
                        .Cells(row, 10).Value = Com06_DayFmt(PI_row("MAX_KESI_YMD"))
                    End If

                    ' The slip number goes on the lower row of the first counted line only, under
                    ' the date.
                    If m_denKei.LineSu = 1 Then
                        '伝票番号addrow
                        .Cells(row + 1, 0).Text = PI_row("DEN_NO")
                    End If
                    ''伝票区分
                    .Cells(row + 1, 1).Text = PI_row("DENKU_RM")
                    ''品名
                    .Cells(row + 1, 2).Text = PI_row("HIN_NM1")
                    ' JUR (quantity) goes to column 5 of the lower row, under INSU on the upper
                    ' row.
                    .Cells(row + 1, 5).Value = PI_row("JUR")

                    ' Only CHOKUSO_FL equal to 1 writes "直送" in column 6; any other value leaves
                    ' that cell as AddSpdRow created it.
                    If CInt(PI_row("CHOKUSO_FL")) = 1 Then
                        ''直送なら項目
                        .Cells(row + 1, 6).Text = "直送"
                    End If
                    ''単価区分
                    .Cells(row + 1, 7).Text = PI_row("TANKA_KBN")
                    ''単価
                    .Cells(row + 1, 8).Value = PI_row("TANKA")

                    ''ロットNo
                    If CStr(PI_row("LOT_NO")).Trim <> "" Then  '2004.10.07Add
                        ' The lot number is written only when it is non-blank after trimming, so
                        ' blank lots leave column 4 of the lower row empty.
                        .Cells(row + 1, 4).Value = CStr(PI_row("LOT_NO")).Trim
                    End If

                    '売上額・消費税の表示
                    If CInt(PI_row("TAX_PROC_FL")) = 2 Or CInt(PI_row("TAX_PROC_FL")) = 9 Then
                        ''消費税明細時
                        .Cells(row + 1, 9).Value = PI_row("URI_KIN")
                        '2004.11.04 Add_End

                    ElseIf m_Joken.ZeiSyutuHou = 0 Then
                        ''一括消費税法時
                        ''消費税を最後の行に移す!

                        If CDbl(PI_row("LINE_NO")) >= gunyTAX_LAST_LINE_NO Then
                            '消費税は、伝票中最後の項（明細行）に記載する。
                            .Cells(row, 9).Value = Format(PI_row("URI_IKKATUZEI"), "#,##0")

                        Else
                            ' Column 9 selection: TAX_PROC_FL 2 or 9 takes precedence and writes
                            ' only URI_KIN on the lower row. Otherwise, with ZeiSyutuHou 0, a line
                            ' whose LINE_NO is at or above gunyTAX_LAST_LINE_NO shows the
                            ' formatted URI_IKKATUZEI on the upper row and no sales amount, while
                            ' earlier lines show URI_KIN here.
                            .Cells(row + 1, 9).Value = PI_row("URI_KIN")

                        End If
                    Else
                        ''明細消費税法時            
                        If CDbl(PI_row("LINE_NO")) >= gunyTAX_LAST_LINE_NO Then
                            '消費税は、伝票中最後の項（明細行）に記載する。
                            If CInt(PI_row("TAX_PROC_FL")) = 0 Then   ''内税
                                ' Under per-line tax, a line at or above gunyTAX_LAST_LINE_NO
                                ' writes only URI_ZEI, e.g. 1234 becomes "1,234". Earlier lines
                                ' write that tax and also URI_KIN on the lower row.
                                .Cells(row, 9).Value = Format(PI_row("URI_ZEI"), "#,##0")
                            Else                                ''外税・非課税等
                                .Cells(row, 9).Value = Format(PI_row("URI_ZEI"), "#,##0")
                            End If

                        Else
                            '明細消費税法時の処理
                            ''現掛以外
                            .Cells(row, 9).Value = Format(PI_row("URI_ZEI"), "#,##0")
                            ''売上金額
                            .Cells(row + 1, 9).Value = PI_row("URI_KIN")

                        End If

                    End If

                    ''【現掛】の場合で、売掛金残高がないならば【金融】の場合、表示しない
                    If m_denKei.Genkake_Fl = 1 AndAlso CDec(PI_row("KESI_TAISYO")) - CDec(PI_row("KESI_KIN")) <> 0 Then      '（現掛）
                        ''売掛金残高
                        .Cells(row + 1, 10).Value = CDec(PI_row("KESI_TAISYO")) - CDec(PI_row("KESI_KIN"))
                    End If

                    ''備考
                    .Cells(row + 1, 13).Text = PI_row("BIKOU")
                    ''仮表示の有無
                    If CInt(PI_row("CHECK_MK")) = 1 Then
                        ' The column 10 balance just above (KESI_TAISYO minus KESI_KIN) is written
                        ' only for Genkake_Fl 1 and a non-zero difference, so 5000 - 5000 leaves
                        ' the cell empty. CHECK_MK 1 marks column C_DSN_COLS_KESINASI with "○".
                        .Cells(row + 1, C_DSN_COLS_KESINASI).Text = "○"
                    End If
                    ''品種名()
                    .Cells(row + 1, 14).Value = CStr(PI_row("HIN_SYU_RM"))
                    ' DATA_NO on the lower row pairs with DATA_TYPE on the upper row.
                    .Cells(row + 1, 16).Value = PI_row("DATA_NO")


                Else
                    ''その他時'''''
                    ''日付付番
                    If m_denKei.LineSu = 1 Then
                        ' Non-"5" rows follow the same first-line rule: the date only when LineSu
                        ' is 1.
                        .Cells(row, 0).Text = Com06_DayFmt(PI_row("DEN_YMD"))
                    End If
                    ''行NO付番
                    .Cells(row, 1).Value = PI_row("LINE_NO")
                    ''品名ｺｰﾄﾞ
                    .Cells(row, 2).Text = PI_row("HIN_CD")
                    ''規格
                    .Cells(row, 3).Text = PI_row("KIKAKU")
                    .Cells(row, 16).Value = PI_row("DATA_TYPE")

                    ' These rows carry no quantity, price or tax. NYK_KIN is written to column 11
                    ' of the lower row, and the remarks and product-kind name follow as for type
                    ' "5".
                    If m_denKei.LineSu = 1 Then
                        ''伝票番号付番
                        .Cells(row + 1, 0).Text = PI_row("DEN_NO")
                    End If
                    ''伝票区分付番
                    .Cells(row + 1, 1).Text = PI_row("DENKU_RM")
                    ''品名付番
                    .Cells(row + 1, 2).Text = PI_row("HIN_NM1")
                    ''入金付番
                    ''2023.06.07 windows11対応++++++++++++++++++++++++++++++++++++++++++++++
                    ''入金位置変更
                    .Cells(row + 1, 11).Value = PI_row("NYK_KIN")
                    ''2023.06.07 windows11対応--------------------------------------------------
                    ''備考
                    .Cells(row + 1, 13).Text = PI_row("BIKOU")

                    ''品種名()
                    .Cells(row + 1, 14).Value = CStr(PI_row("HIN_SYU_RM"))
                    ''仮表示の有無
                    If CInt(PI_row("CHECK_MK")) = 1 Then
                        ' Same check-mark rule as the type "5" branch.
                        .Cells(row + 1, C_DSN_COLS_KESINASI).Text = "○"
                    End If
                    ' DATA_NO on the lower row, as in the type "5" branch.
                    .Cells(row + 1, 16).Value = PI_row("DATA_NO")

                End If

                ''明細で最終行の処理
                If m_Joken.DenKei = DenpyoKei.Meisai AndAlso CStr(PI_row("LAST_LINE")) = "1" Then  '1貸出計        '（現掛）
                    ' A running balance is written only in Meisai mode and only on a row whose
                    ' LAST_LINE is "1". workAmount stays 0 unless that row's own GENKAKE_FL is 1.
                    ' This is a different flag from m_denKei.Genkake_Fl used above.
                    Dim workAmount As Decimal = 0
                    '2023.06.07 windows11対応++++++++++++++++++++++++++++++++++++++++++++++
                    ''入金位置変更''
                    '''売掛金計（①+②+③-⑨）+消費税繰越''
                    ''売掛計の項目なのに消費税が多かった。
                    '２重に入金を加算していた。
                    If CInt(PI_row("GENKAKE_FL")) = 1 Then        '（現掛）－ｶ
                        '2004.12.20 Mod
                        If m_Joken.ZeiSyutuHou = 0 Then
                            ' With ZeiSyutuHou 0 the lump-sum tax is added, otherwise the per-line
                            ' tax. For example, URI_ZEIOFF 10000 plus URI_IKKATUZEI 1000 gives a
                            ' workAmount of 11000.
                            workAmount = CDec(PI_row("URI_ZEIOFF")) + CDec(PI_row("URI_IKKATUZEI"))
                        Else
                            workAmount = CDec(PI_row("URI_ZEIOFF")) + CDec(PI_row("URI_ZEI"))
                        End If
                    End If
                    ''2023.06.07 windows11対応--------------------------------------------------

                    If Not m_Joken.chkToksk_Out Then        '得意先毎
                        '直前得意先毎-------------------------------------------------------
                        If m_Joken.Taisyo = Taisyo.All Then      ''（現掛）
                            ''繰越を含む
                            If CInt(PI_row("URIK_FUGO")) = 1 Then
                                ' Written only when chkToksk_Out is false. URIK_FUGO 1 adds
                                ' workAmount and NYK_KIN to UriStartZan + UriZeikomi + UriNykKin.
                                ' For example, 50000 + 11000 + (-3000) + 0 + (-2000) = 56000.
                                .Cells(row + 1, 12).Value =
                                    m_denKei.UriStartZan + m_denKei.UriZeikomi + m_denKei.UriNykKin + workAmount + CDec(PI_row("NYK_KIN"))

                            ElseIf CInt(PI_row("URIK_FUGO")) = -1 Then
                                ' URIK_FUGO -1 subtracts workAmount and this row's NYK_KIN
                                ' instead. With the figures above that gives 50000 + 11000 - 3000
                                ' - 0 + 2000 = 60000.
                                .Cells(row + 1, 12).Value =
                                    m_denKei.UriStartZan + m_denKei.UriZeikomi + m_denKei.UriNykKin - workAmount - CDec(PI_row("NYK_KIN"))

                            Else
                                ' Any URIK_FUGO other than 1 or -1 shows only the opening balance.
                                .Cells(row + 1, 12).Value =
                                    m_denKei.UriStartZan

                            End If
                        Else                                                ''（現掛） 
                            ''繰越を含まない
                            If CInt(PI_row("URIK_FUGO")) = 1 Then
                                .Cells(row + 1, 12).Value =
                                    m_denKei.UriStartZan + m_denKei.UriZeikomi + m_denKei.UriNykKin + workAmount + CDec(PI_row("NYK_KIN"))

                            ElseIf CInt(PI_row("URIK_FUGO")) = -1 Then
                                .Cells(row + 1, 12).Value =
                                    m_denKei.UriStartZan + m_denKei.UriZeikomi + m_denKei.UriNykKin - workAmount - CDec(PI_row("NYK_KIN"))

                            Else
                                .Cells(row + 1, 12).Value =
                                    m_denKei.UriStartZan

                            End If
                        End If
                        '-------------------------------------------------------------------
                    End If

                End If
            End With

            ' Reached only after every cell write succeeded.
            Wret = 0 '' 正常処理 

        Catch ex As Exception

            Dim st As New StackTrace()
            ' The StackTrace is created inside the Catch, so frame 0 is this method. The message
            ' therefore ends with its declaring class and method name.
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name

        End Try

Bye_End:
        ' The return value is either 0 or -255; no path here produces a positive value.
        AddRowMeisai = Wret

    End Function

    ''' <summary>
    ''' 計行の追加
    ''' </summary>
    ''' <param name="PI_AllKei">部門全体計の処理か</param>
    ''' <param name="PO_ErrMsg">エラー内容</param>
    ''' <returns>0：正常、0以外：マイナスエラー、プラスワーニング</returns>
    ''' <remarks></remarks>
    Private Function AddRowKei(ByVal PI_AllKei As Boolean, ByRef PO_ErrMsg As String) As Integer

        Dim row As Integer
        Dim Wret As Integer = -255
        ' The same code writes both total kinds through keiInfo, chosen below from m_tokKei or
        ' m_denKei.
        Dim keiInfo As KeiStruct

        Try
            PO_ErrMsg = ""

            With spdMain.ActiveSheet
                ''行追加
                If AddSpdRow(PO_ErrMsg) < 0 Then Exit Try

                ' Same two-row layout as the detail lines.
                row = .RowCount - 2        '項目行に設定
                'タイトル色着け
                If PI_AllKei Then
                    ' Grand totals colour both rows across every column, from `row` to the last
                    ' row and column of the sheet.
                    .Cells(row, 0, .RowCount - 1, .ColumnCount - 1).BackColor = gcolorGokeiBack
                    .Cells(row, 0, .RowCount - 1, .ColumnCount - 1).ForeColor = gcolorGokeiFore
                End If

                ' PI_AllKei selects the whole-range totals (m_tokKei); otherwise the current slip
                ' totals (m_denKei) are used.
                keiInfo = If(PI_AllKei, m_tokKei, m_denKei)

                .Cells(row, 16).Value = keiInfo.DataType

                ''PI_AllKei：全体計or DATA_TYPE：5 売掛金計のみ
                If PI_AllKei Or keiInfo.DataType = "5" Then
                    '消費税額
                    If keiInfo.TaxProcFl <> genmTaxProcFl.Nasi Then
                        ' Sales tax plus cash tax is shown only when TaxProcFl is not Nasi. DenUti
                        ' wraps it in parentheses, so 800 + 200 becomes "(1,000)"; other settings
                        ' show "1,000".
                        If keiInfo.TaxProcFl = genmTaxProcFl.DenUti Then
                            .Cells(row, 9).Value = "(" & Format(keiInfo.UriZei + keiInfo.GenZei, "#,##0") & ")"
                        Else
                            .Cells(row, 9).Value = Format(keiInfo.UriZei + keiInfo.GenZei, "#,##0")
                        End If
                    End If

                    If keiInfo.Genkake_Fl = 1 Then       '（現掛）
                        '現掛---------------------------------------
                        If keiInfo.ExistOtherKesiYmd Then
                            ' "他" is appended when ExistOtherKesiYmd is set, showing that more
                            ' than one settlement date lies behind KesiYmd.
                            .Cells(row, 10).Value = Com06_DayFmt(keiInfo.KesiYmd) & "他"
                        Else
                            .Cells(row, 10).Value = Com06_DayFmt(keiInfo.KesiYmd)
                        End If
                    End If
                End If


                .Cells(row + 1, 2).Value = "＊　" & keiInfo.KeiNm & "計　＊"

                ''PI_AllKei：全体計or DATA_TYPE：5 売掛金計のみ
                If PI_AllKei Or keiInfo.DataType = "5" Then

                    ' DenUti shows tax-included sales plus cash amounts; all other settings show
                    ' the tax-excluded sums.
                    If keiInfo.TaxProcFl = genmTaxProcFl.DenUti Then
                        .Cells(row + 1, 9).Value = keiInfo.UriZeikomi + keiInfo.GenZeikomi
                    Else
                        .Cells(row + 1, 9).Value = keiInfo.UriZeiOff + keiInfo.GenZeiOff
                    End If

                    ''総売掛金残高
                    If keiInfo.MiKesiKin <> 0 Then
                        ' The outstanding balance is written only when it is non-zero.
                        .Cells(row + 1, 10).Value = keiInfo.MiKesiKin
                    End If
                End If

                ''(現掛)かつ（現金売上ならば）（売掛金計のみ以外）入金額を印字

                If m_Joken.UrikakeUri OrElse Not m_Joken.GenkinUri Then '（現掛）


                    ' Payments appear only for grand totals or DataType "6", just as sales appear
                    ' only for grand totals or "5". They are shown negated, so UriNykKin 3000
                    ' prints as -3000 whichever Genkake_Fl or Taisyo branch runs.
                    If PI_AllKei Or keiInfo.DataType = "6" Then
                        '入金額------------------------------------------------------------------------------
                        If keiInfo.Genkake_Fl = 1 Then       '（現掛）ｶ
                            '（現掛）－ｶ
                            ''2023.06.07 windows11対応++++++++++++++++++++++++++++++++++++++++++++++
                            ''マイナスで表示する
                            .Cells(row + 1, 11).Value = keiInfo.UriNykKin * (-1)

                            ''2023.06.07 windows11対応--------------------------------------------------
                        Else
                            ''（現掛）でない
                            If m_Joken.Taisyo = Taisyo.All Then
                                ''繰越を含む
                                ''2023.06.07 windows11対応++++++++++++++++++++++++++++++++++++
                                ''マイナスで表示する
                                .Cells(row + 1, 11).Value = keiInfo.UriNykKin * (-1)
                            Else
                                ''繰越を含まない
                                .Cells(row + 1, 11).Value = keiInfo.UriNykKin * (-1)
                            End If
                        End If
                    End If
                End If

                '売掛金残高
                If m_Joken.UrikakeUri OrElse Not m_Joken.GenkinUri Then '（現掛）
                    ' The balance is UriStartZan + UriZeikomi + UriNykKin. For example, 50000 +
                    ' 11000 + (-3000) = 58000. It is written only when chkToksk_Out is false.
                    If Not m_Joken.chkToksk_Out Then      '得意先毎
                        '直前得意先毎---------------------------------------------------------
                        If m_Joken.Taisyo = Taisyo.All Then      ''（現掛）
                            ''繰越を含む
                            '''２重に加算していたのを修正
                            .Cells(row + 1, 12).Value = keiInfo.UriStartZan + keiInfo.UriZeikomi + keiInfo.UriNykKin
                        Else
                            '''２重に加算していたのを修正
                            .Cells(row + 1, 12).Value = keiInfo.UriStartZan + keiInfo.UriZeikomi + keiInfo.UriNykKin
                        End If
                        '----------------------------------------------------------------------
                    End If
                End If

                ''DataNO
                .Cells(row + 1, 16).Value = keiInfo.DataNo

            End With
            ' Reached only after every cell write succeeded.
            Wret = 0 '' 正常処理 

        Catch ex As Exception

            Dim st As New StackTrace()
            ' Frame 0 is this method, so its name goes into PO_ErrMsg.
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name


        End Try

Bye_End:
        ' Returns 0 on success and -255 on any failure.
        AddRowKei = Wret

    End Function

    ''' <summary>
    ''' 繰越行の追加
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラー内容</param>
    ''' <returns>0：正常、0以外：マイナスエラー、プラスワーニング</returns>
    ''' <remarks></remarks>
    Private Function AddRowKurikosi(ByRef PO_ErrMsg As String) As Integer

        Dim row As Integer
        Dim Wret As Integer = -255

        Try
            PO_ErrMsg = ""

            With spdMain.ActiveSheet
                ''行追加
                If AddSpdRow(PO_ErrMsg) < 0 Then Exit Try

                ' Same two-row layout as the detail lines.
                row = .RowCount - 2        '項目行に設定

                ' The upper row's column 16 is blanked and the lower row's column 16 is set to 0,
                ' so a carried-forward pair never matches a real DATA_NO.
                .Cells(row, 16).Value = ""
                If m_Joken.UrikakeUri OrElse Not m_Joken.GenkinUri Then '（現掛）
                    ' The label and the opening balance m_tokKei.UriStartZan in column 12 are
                    ' written only when UrikakeUri is set or GenkinUri is not set.
                    .Cells(row + 1, 2).Value = "　　　　　　　　　　　　　　【繰越】"

                    ''売掛金残高
                    If m_Joken.Taisyo = Taisyo.All Then  '（現掛）
                        ''繰越を含む
                        .Cells(row + 1, 12).Value = m_tokKei.UriStartZan
                    Else
                        '''繰越を含まない
                        .Cells(row + 1, 12).Value = m_tokKei.UriStartZan
                    End If
                End If
                ''DataNO
                .Cells(row + 1, 16).Value = 0

            End With

            ' Reached only after every cell write succeeded.
            Wret = 0 '' 正常処理 

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name

        End Try

Bye_End:
        ' Returns 0 on success and -255 on any failure.
        AddRowKurikosi = Wret

    End Function

    ''' <summary>
    ''' 罫線を書く
    ''' </summary>
    ''' <param name="PI_Kei">計行の罫線か</param>
    ''' <param name="PI_TopRow">先頭行位置</param>
    ''' <param name="PI_LeftCol">先頭列位置</param>
    ''' <param name="PI_RowCount">行数</param>
    ''' <param name="PI_ColCount">列数</param>
    ''' <param name="PI_LineTop">上部に罫線を書くか</param>
    ''' <param name="PI_LineLeft">左部に罫線を書くか</param>
    ''' <param name="PI_LineRight">右部に罫線を書くか</param>
    ''' <param name="PI_LineBottom">下部に罫線を書くか</param>
    ''' <returns>0：正常、0以外：マイナスエラー、プラスワーニング</returns>
    ''' <remarks></remarks>
    Private Function SpdWriteKeisen(ByVal PI_Kei As Boolean, _
        ByVal PI_TopRow As Integer, ByVal PI_LeftCol As Integer, _
        ByVal PI_RowCount As Integer, ByVal PI_ColCount As Integer, _
        ByVal PI_LineTop As Boolean, ByVal PI_LineLeft As Boolean, _
        ByVal PI_LineRight As Boolean, ByVal PI_LineBottom As Boolean) As Integer

        ' This method has no message parameter. An exception text is collected here and shown in
        ' the Finally block, and the caller gets only the code.
        Dim ErrMsg As String = ""
        Dim Wret As Integer = -255

        Try
            ' Each side stays Nothing unless its flag is set, and all four are passed to one
            ' ComplexBorder below.
            Dim blTop As FarPoint.Win.ComplexBorderSide = Nothing
            Dim blLeft As FarPoint.Win.ComplexBorderSide = Nothing
            Dim blRight As FarPoint.Win.ComplexBorderSide = Nothing
            Dim blBottom As FarPoint.Win.ComplexBorderSide = Nothing

            With spdMain.ActiveSheet
                ' CellRange takes a start row and column plus a row count and column count,
                ' matching the parameters. For example, (10, 0, 2, 17) covers rows 10 to 11 and
                ' columns 0 to 16.
                Dim Range As New FarPoint.Win.Spread.Model.CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount)
                'Top
                If PI_LineTop Then
                    ' PI_Kei switches top and bottom to style 13. Without it, the top uses 1 and
                    ' the bottom uses 6. Left and right use 6 in both cases.
                    If PI_Kei Then
                        blTop = New FarPoint.Win.ComplexBorderSide(CType(13, FarPoint.Win.ComplexBorderSideStyle))
                    Else
                        blTop = New FarPoint.Win.ComplexBorderSide(CType(1, FarPoint.Win.ComplexBorderSideStyle))
                    End If
                End If
                'Left
                If PI_LineLeft Then
                    blLeft = New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle))
                End If
                'Right
                If PI_LineRight Then
                    blRight = New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle))
                End If
                'Bottom
                If PI_LineBottom Then
                    If PI_Kei Then
                        blBottom = New FarPoint.Win.ComplexBorderSide(CType(13, FarPoint.Win.ComplexBorderSideStyle))
                    Else
                        blBottom = New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle))
                    End If
                End If
                ' ComplexBorder takes its sides in the order left, top, right, bottom, which
                ' differs from the order they were built above.
                .SetOutlineBorder(Range, New FarPoint.Win.ComplexBorder(blLeft, blTop, blRight, blBottom))

                'Inside 
                Dim blIn As FarPoint.Win.ComplexBorderSide = _
                    New FarPoint.Win.ComplexBorderSide(CType(1, FarPoint.Win.ComplexBorderSideStyle))
                ' Inner lines use style 1 in the first (left) position only; the other three
                ' positions are Nothing.
                .SetInsideBorder(Range, New FarPoint.Win.ComplexBorder(blIn, Nothing, Nothing, Nothing))

            End With

            Wret = 0 '' 正常処理

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name

        Finally
            ' ErrMsg is non-empty only when the Catch ran, so a normal call shows no dialog.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

Bye_End:
        ' Returns 0 on success and -255 on any failure.
        SpdWriteKeisen = Wret
    End Function

End Class
