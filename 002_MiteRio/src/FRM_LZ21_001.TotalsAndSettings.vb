' Writes the group-total rows of the product profit and loss report into the XlsxReport1 workbook,
' and keeps the report's option flags in an INI file. PrintTotalLine takes a typTotal value, calls
' KaiPage, fills the named cells on the current output row and makes the block bold. It then calls
' PrintKeisen to draw borders around the same block, and only then moves m_xlsOutRowCount forward
' by m_Design_Rows. ReadIni and WriteIni map five m_Joken flags to "1"/"0" values under the form's
' own section. The Validated handlers keep each range's To code from sorting below its From code.
Option Explicit On

Imports AdvanceSoftware.VBReport
Imports System.Data.SqlClient

Partial Public Class FRM_LZ21_001
    Inherits MiteRio.FRM_COM01_001

    '******************************************************************************
    '## 機能   : 商品損益一覧表
    '##
    '## 戻り値 : 0：成功　    0以外：失敗
    '##
    '## 機能説明 : 
    '##
    '## 備考 : なし
    '##
    '******************************************************************************
#Region "変数定義"

    'デザイン終了行(0行目を加算)

#End Region

#Region "処理モード"

    ''' <summary>
    ''' Mode values run 0 to 2, with InitErr as 0.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

#End Region

#Region "スプレッド定義"

    ''' <summary>
    ''' Members take 0 upward in declaration order, HinCD = 0 through Ritu = 20. Here the Si_
    ''' columns come before Ur_, while PrintTotalLine writes the sales cells before the purchase
    ''' cells.
    ''' </summary>
    Private Enum enmCol
        HinCD
        HinRm
        TanaHou
        Fr_Sur
        Fr_Jur
        Fr_Kin
        Si_Sur
        Si_Jur
        Si_Kin

        Ur_Sur
        Ur_Jur
        Ur_Kin

        Ot_Sur
        Ot_Jur
        Ot_Kin
        To_Sur
        To_Jur
        To_Kin
        Genka
        Soneki
        Ritu

        ''' <summary>
        ''' With no explicit values, ListEnd is 21, the count of the members before it.
        ''' </summary>
        ListEnd
    End Enum
#End Region

#Region "構造体"
    ''' <summary>
    ''' Accumulates one group's totals, three values for each of five sections plus cost and profit,
    ''' 17 fields in all. As a Structure it is copied when passed ByVal, so PrintTotalLine cannot
    ''' change the caller's totals.
    ''' </summary>
    Structure typTotal
        Dim Fr_Sur As Decimal
        Dim Fr_Jur As Decimal
        Dim Fr_Zeioff As Decimal

        Dim To_Sur As Decimal
        Dim To_Jur As Decimal
        Dim To_Zeioff As Decimal

        Dim Ur_Sur As Decimal
        Dim Ur_Jur As Decimal
        Dim Ur_Zeioff As Decimal

        Dim Si_Sur As Decimal
        Dim Si_Jur As Decimal
        Dim Si_Zeioff As Decimal

        Dim Ot_Sur As Decimal
        Dim Ot_Jur As Decimal
        Dim Ot_Zeioff As Decimal

        Dim Genka As Decimal
        Dim Soneki As Decimal

        ''' <summary>
        ''' A new typTotal already holds zeros, so this is needed only to reuse a variable for the
        ''' next group. It clears all 17 fields.
        ''' </summary>
        Public Sub Initialize()
            Fr_Sur = 0
            Fr_Jur = 0
            Fr_Zeioff = 0

            To_Sur = 0
            To_Jur = 0
            To_Zeioff = 0

            Ur_Sur = 0
            Ur_Jur = 0
            Ur_Zeioff = 0

            Si_Sur = 0
            Si_Jur = 0
            Si_Zeioff = 0

            Ot_Sur = 0
            Ot_Jur = 0
            Ot_Zeioff = 0

            Genka = 0
            Soneki = 0
        End Sub
    End Structure
#End Region

    '******************************************************************************
    '## 機能   :グループ計行を印刷
    '##
    '## 戻り値 : 
    '##
    '## 機能説明 : 
    '##
    '## 備考 : 
    '##
    '## 依存関係 : 
    '##
    '******************************************************************************
    Private Function PrintTotalLine(ByVal PI_typTotal As FRM_LZ21_001.typTotal, ByVal PI_GroupNm As String) As Integer

        Const FTN As String = "PrintTotalLine"

        Dim myErrMsg As String = ""
        ' Stays -255 unless the Try block reaches its success line, so any exception or a failed
        ' PrintKeisen returns -255.
        Dim myRtn As Integer = -255
        ' The 18 cell names that get the font and alignment below. "**商品略名" is left out, so the
        ' group label keeps the template's styling.
        Dim strSheetName As String() = {"**繰越員数", "**繰越重量", "**繰越金額", "**売上員数", "**売上重量", "**売上金額", _
                                        "**仕入員数", "**仕入重量", "**仕入金額", "**その他員数", "**その他重量", "**その他金額", _
                                        "**残高員数", "**残高重量", "**残高金額", "**売上原価", "**損益", "**利益率"}


        Try
            ' Removes the page-break prefix so that only the group name is printed, as "name計".
            PI_GroupNm = PI_GroupNm.Replace("改ページ：", "")

            With Me.XlsxReport1

                ' KaiPage may handle a page break, so the row index has to be read after it
                ' returns.
                Call KaiPage(PI_GroupNm, False) '改ページ処理含んでいるため変更
                Dim intMyRow As Integer = m_xlsOutRowCount

                'セルの設定(仮)
                .Cell("**繰越員数", 0, intMyRow).Attr.Format = gstrFmtSurSyosuDisp
                .Cell("**繰越重量", 0, intMyRow).Attr.Format = gstrFmtJurSyosuDisp
                ' Amount, cost and profit cells use whole-number comma format, and the rate uses
                ' one decimal. Count and weight cells take the shared global format strings.
                .Cell("**繰越金額", 0, intMyRow).Attr.Format = "#,##0"
                .Cell("**売上員数", 0, intMyRow).Attr.Format = gstrFmtSurSyosuDisp
                .Cell("**売上重量", 0, intMyRow).Attr.Format = gstrFmtJurSyosuDisp
                .Cell("**売上金額", 0, intMyRow).Attr.Format = "#,##0"
                .Cell("**仕入員数", 0, intMyRow).Attr.Format = gstrFmtSurSyosuDisp
                .Cell("**仕入重量", 0, intMyRow).Attr.Format = gstrFmtJurSyosuDisp
                .Cell("**仕入金額", 0, intMyRow).Attr.Format = "#,##0"
                .Cell("**その他員数", 0, intMyRow).Attr.Format = gstrFmtSurSyosuDisp
                .Cell("**その他重量", 0, intMyRow).Attr.Format = gstrFmtJurSyosuDisp
                .Cell("**その他金額", 0, intMyRow).Attr.Format = "#,##0"
                .Cell("**残高員数", 0, intMyRow).Attr.Format = gstrFmtSurSyosuDisp
                .Cell("**残高重量", 0, intMyRow).Attr.Format = gstrFmtJurSyosuDisp
                .Cell("**残高金額", 0, intMyRow).Attr.Format = "#,##0"
                .Cell("**売上原価", 0, intMyRow).Attr.Format = "#,##0"
                .Cell("**損益", 0, intMyRow).Attr.Format = "#,##0"
                .Cell("**利益率", 0, intMyRow).Attr.Format = "#,##0.0"

                'Font関連を設定
                Dim lngFont As Integer = 13
                ' Every listed cell on this row is set to 13 point and right-aligned.
                For i As Integer = 0 To strSheetName.Length - 1
                    .Cell(strSheetName(i), 0, intMyRow).Attr.FontPoint = lngFont
                    .Cell(strSheetName(i), 0, intMyRow).Attr.FontName = "ＭＳ Ｐゴシック"
                    .Cell(strSheetName(i), 0, intMyRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                Next

                'データ設定
                .Cell("**商品略名", 0, intMyRow).Value = PI_GroupNm & "計"
                ' The Zeioff fields fill the amount (金額) cells of each section.
                .Cell("**繰越員数", 0, intMyRow).Value = PI_typTotal.Fr_Sur
                .Cell("**繰越重量", 0, intMyRow).Value = PI_typTotal.Fr_Jur
                .Cell("**繰越金額", 0, intMyRow).Value = PI_typTotal.Fr_Zeioff
                .Cell("**売上員数", 0, intMyRow).Value = PI_typTotal.Ur_Sur
                .Cell("**売上重量", 0, intMyRow).Value = PI_typTotal.Ur_Jur
                .Cell("**売上金額", 0, intMyRow).Value = PI_typTotal.Ur_Zeioff
                .Cell("**仕入員数", 0, intMyRow).Value = PI_typTotal.Si_Sur
                .Cell("**仕入重量", 0, intMyRow).Value = PI_typTotal.Si_Jur
                .Cell("**仕入金額", 0, intMyRow).Value = PI_typTotal.Si_Zeioff
                .Cell("**その他員数", 0, intMyRow).Value = PI_typTotal.Ot_Sur
                .Cell("**その他重量", 0, intMyRow).Value = PI_typTotal.Ot_Jur
                .Cell("**その他金額", 0, intMyRow).Value = PI_typTotal.Ot_Zeioff
                ' The To_ fields go into the balance (残高) cells.
                .Cell("**残高員数", 0, intMyRow).Value = PI_typTotal.To_Sur
                .Cell("**残高重量", 0, intMyRow).Value = PI_typTotal.To_Jur
                .Cell("**残高金額", 0, intMyRow).Value = PI_typTotal.To_Zeioff
                .Cell("**売上原価", 0, intMyRow).Value = PI_typTotal.Genka
                .Cell("**損益", 0, intMyRow).Value = PI_typTotal.Soneki

                ' The rate is profit over sales amount as a percentage, rounded to one decimal by
                ' COM07_RoundDecimal. For example, Soneki 1250 and Ur_Zeioff 10000 give 12.5. Zero
                ' sales prints 0, which avoids a Decimal division-by-zero exception.
                If PI_typTotal.Ur_Zeioff <> 0 Then
                    .Cell("**利益率", 0, intMyRow).Value = _
                        Com07.COM07_RoundDecimal((CDec(PI_typTotal.Soneki / PI_typTotal.Ur_Zeioff) * 100), 1, Com07.Com07_RoundKbn.UpDown, False)
                Else
                    .Cell("**利益率", 0, intMyRow).Value = 0
                End If


                '罫線
                Dim intFirstRow As Integer = m_Design_StartRow + m_xlsOutRowCount
                ' Bolds the whole design block of this total row, columns 1 to m_Design_Cols + 1
                ' and m_Design_Rows rows deep, starting at the same row that intMyRow points to.
                .Pos(1, intFirstRow, m_Design_Cols + 1, intFirstRow + m_Design_Rows - 1).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold

                ' PrintKeisen reads m_xlsOutRowCount, so it must run before the counter advances.
                ' If it fails, the method returns -255 without advancing the row, and PrintKeisen
                ' shows its own message.
                If Me.PrintKeisen() < 0 Then
                    Exit Try
                End If

                ' Moves the output position past this block, so the next line is written below it.
                m_xlsOutRowCount += m_Design_Rows

            End With

            myRtn = 0
            Exit Try

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            myErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod().ReflectedType.ToString + vbNewLine + st.GetMethod().Name
        Finally
            If myErrMsg <> "" Then
                ' The message is shown only when an exception was caught. A failed return from
                ' PrintKeisen shows nothing here.
                MessageBox.Show(myErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return myRtn

    End Function

    '******************************************************************************
    '## 機能   :罫線を引く
    '##
    '## 戻り値 : 0：成功　    0以外：失敗
    '##
    '## 機能説明 : 
    '##
    '## 備考 : 
    '##
    '## 依存関係 : 
    '##
    '******************************************************************************
    Private Function PrintKeisen() As Integer

        Const FTN As String = "PrintKeisen"

        Dim myErrMsg As String = ""
        Dim myRtn As Integer = -255

        Try

            ' Every line covers the rows m_Design_StartRow + m_xlsOutRowCount through that plus
            ' m_Design_Rows - 1. For example, start 5, count 10 and 2 design rows give rows 15 to
            ' 16.
            With Me.XlsxReport1

                '表の罫線
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount, m_Design_Cols + 1, m_Design_StartRow + m_xlsOutRowCount + m_Design_Rows - 1).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                ' A thin black top line goes only on the block's first row.
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount, m_Design_Cols + 1, m_Design_StartRow + m_xlsOutRowCount).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                ' The bottom line goes only on the block's last row.
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount + m_Design_Rows - 1, m_Design_Cols + 1, m_Design_StartRow + m_xlsOutRowCount + m_Design_Rows - 1).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                '---------------------------
                '縦方向罫線
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount, 1, m_Design_StartRow + m_xlsOutRowCount + m_Design_Rows - 1).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                ' Left and right edges are drawn on column 1 and column m_Design_Cols + 1 across
                ' all rows of the block.
                .Pos(m_Design_Cols + 1, m_Design_StartRow + m_xlsOutRowCount, m_Design_Cols + 1, m_Design_StartRow + m_xlsOutRowCount + m_Design_Rows - 1).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)

            End With

            ' Success here means no exception was raised while drawing.
            myRtn = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            myErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod().ReflectedType.ToString + vbNewLine + st.GetMethod().Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return myRtn
    End Function

    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Report library errors are passed to the shared handler with the report object.
        Call Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    Private Sub txtHinCdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHinCdFr.Validated

        ' The codes compare as text, not as numbers. From "10" with To "9" leaves To unchanged,
        ' because "9" sorts after "10".
        If txtHinCdTo.Text < txtHinCdFr.Text Then
            txtHinCdTo.Text = txtHinCdFr.Text
            lblHinRmTo.Text = lblHinRmFr.Text
        End If

    End Sub

    Private Sub txtKousyuCdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKousyuCdFr.Validated

        ' Same text comparison as the product range: a To code that sorts below the From code is
        ' replaced by it.
        If txtKousyuCdTo.Text < txtKousyuCdFr.Text Then
            txtKousyuCdTo.Text = txtKousyuCdFr.Text
            lblHinRmTo.Text = lblHinRmFr.Text
        End If

    End Sub

    Private Sub txtKeijouCdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKeijouCdFr.Validated

        ' Same text-ordered correction for this range's To code.
        If txtKeijouCdTo.Text < txtKeijouCdFr.Text Then
            txtKeijouCdTo.Text = txtKeijouCdFr.Text
            lblHinRmTo.Text = lblHinRmFr.Text
        End If

    End Sub

    '******************************************************************************
    '## 機能   :INIファイル読込み
    '##
    '## 戻り値 : 0：成功　    0以外：失敗
    '##
    '## 機能説明 : 
    '##
    '## 備考 : 
    '##
    '## 依存関係 : 
    '##
    '******************************************************************************
    Private Function ReadIni() As Integer

        Const FTN As String = "ReadIni"
        Dim myErrMsg As String = ""
        Dim strBuff As String = ""
        Dim myRtn As Integer = -255

        Try

            ' Each key is read from section Me.Name of gstrMyPgIniFullPath. A return of 0 counts
            ' as found. Only the value 1 sets the flag, and any other integer clears it.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "KaiPage_Kousyu", strBuff) = 0 Then
                ' A value that is not numeric makes CType throw. The error message is shown, -255
                ' is returned and the keys after this one are not read.
                If CType(strBuff, Integer) = 1 Then
                    m_Joken.KaiPage_Kousyu = True
                Else
                    m_Joken.KaiPage_Kousyu = False
                End If
            Else
                ' A key that cannot be read turns the option off.
                m_Joken.KaiPage_Kousyu = False
            End If

            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "KaiPage_Keijou", strBuff) = 0 Then
                If CType(strBuff, Integer) = 1 Then
                    m_Joken.KaiPage_Keijou = True
                Else
                    m_Joken.KaiPage_Keijou = False
                End If
            Else
                m_Joken.KaiPage_Keijou = False
            End If

            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_AllZero", strBuff) = 0 Then
                If CType(strBuff, Integer) = 1 Then
                    m_Joken.Jogai_AllZero = True
                Else
                    m_Joken.Jogai_AllZero = False
                End If
            Else
                m_Joken.Jogai_AllZero = False
            End If

            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Hyojo_Insu", strBuff) = 0 Then
                If CType(strBuff, Integer) = 1 Then
                    m_Joken.Hyojo_Insu = True
                Else
                    m_Joken.Hyojo_Insu = False
                End If
            Else
                m_Joken.Hyojo_Insu = False
            End If

            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Hyojo_Jur", strBuff) = 0 Then
                If CType(strBuff, Integer) = 1 Then
                    m_Joken.Hyojo_Jur = True
                Else
                    m_Joken.Hyojo_Jur = False
                End If
            Else
                m_Joken.Hyojo_Jur = False
            End If

            ' Reached only after all five keys have been processed without an exception.
            myRtn = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            myErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod().ReflectedType.ToString + vbNewLine + st.GetMethod().Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return myRtn

    End Function

    '******************************************************************************
    '## 機能   :INIファイル書き込み
    '##
    '## 戻り値 : 0：成功　    0以外：失敗
    '##
    '## 機能説明 : 
    '##
    '## 備考 : 
    '##
    '## 依存関係 : 
    '##
    '******************************************************************************
    Private Function WriteIni() As Integer

        Const FTN As String = "WriteIni"

        Dim myErrMsg As String = ""
        Dim myRtn As Integer = -255

        Try

            ' Writes each flag as "1" or "0", the same encoding ReadIni expects, so a save
            ' followed by a load returns the same settings.
            If m_Joken.KaiPage_Kousyu = True Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "KaiPage_Kousyu", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "KaiPage_Kousyu", "0")
            End If

            If m_Joken.KaiPage_Keijou = True Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "KaiPage_Keijou", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "KaiPage_Keijou", "0")
            End If

            If m_Joken.Jogai_AllZero = True Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_AllZero", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_AllZero", "0")
            End If

            If m_Joken.Hyojo_Insu Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyojo_Insu", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyojo_Insu", "0")
            End If

            If m_Joken.Hyojo_Jur Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyojo_Jur", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Hyojo_Jur", "0")
            End If

            ' The results of Com05_IniSet are not checked, so 0 means only that no exception
            ' occurred.
            myRtn = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            myErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod().ReflectedType.ToString + vbNewLine + st.GetMethod().Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return myRtn

    End Function


End Class
