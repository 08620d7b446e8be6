' Validates the operational settings edited on this form before they are saved, returning 0 when
' every check passes and -255 otherwise. Settings come from the active sheet of spdMain, where
' each row holds an item name in column 0 and a value in column 4. A first pass collects the
' date-range bounds, so the second pass can compare them; the second pass only checks rows whose
' column 4 differs from column 2. The standalone controls are checked next: log retention months,
' the four checkbox/abbreviation pairs and the WebReport connection settings. Every failure jumps
' to ErrorConc, which leaves through the Finally block, where the message is shown and the
' offending cell is focused when one was recorded.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports FarPoint.CalcEngine

Imports FarPoint.Win.Spread.Model


Partial Public Class FRM_C15_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Returns 0 only when execution reaches the end of the Try block; every GoTo ErrorConc and
    ''' every caught exception leave the initial -255 in place, so callers should treat any nonzero
    ''' result as "do not save".
    ''' </summary>
    Private Function FncErrCheck() As Integer

        Dim strErrMsg As String = ""
        ' -1 means no grid cell is tied to the error; Finally opens the editor only when both row
        ' and column were set.
        Dim lngErrRow As Integer = -1, lngErrCol As Integer = -1

        Dim i As Integer
        Dim strSYS_ITEM_NM As String, strKB_VAL_STR As String

        ' Stays -255 unless all checks pass, so an early exit needs no extra assignment.
        Dim iRtn As Integer = -255
        Dim strINP_MIN_YMD As String, strINP_MAX_YMD As String
        Dim strINP_MIN_YMD_JYUHTU As String, strINP_MAX_YMD_JYUHTU As String
        Dim lngRet As Integer = -225
        Dim strLOT_YOUHI As String
        Dim strNykFuriDenku_Au As String

        Try

            Dim spdActive As SheetView = spdMain.ActiveSheet

            strINP_MIN_YMD = ""
            strINP_MAX_YMD = ""
            strINP_MIN_YMD_JYUHTU = ""
            strINP_MAX_YMD_JYUHTU = ""

            ' Collecting all four bounds first lets the range checks below see both ends,
            ' whichever row comes first in the sheet.
            With spdActive
                For i = 0 To .RowCount - 1
                    strSYS_ITEM_NM = .Cells(i, 0).Text
                    Select Case strSYS_ITEM_NM
                        Case "INP_MIN_YMD"
                            strINP_MIN_YMD = .Cells(i, 4).Text
                        Case "INP_MAX_YMD"
                            strINP_MAX_YMD = .Cells(i, 4).Text
                        Case "INP_MIN_YMD_JYUHTU"
                            strINP_MIN_YMD_JYUHTU = .Cells(i, 4).Text
                        Case "INP_MAX_YMD_JYUHTU"
                            strINP_MAX_YMD_JYUHTU = .Cells(i, 4).Text
                    End Select
                Next i
            End With

            For i = 0 To spdActive.RowCount - 1
                ' Only changed rows are validated, so an unchanged but invalid value in the grid
                ' is never reported here.
                If spdActive.Cells(i, 2).Text <> spdActive.Cells(i, 4).Text Then
                    strSYS_ITEM_NM = spdActive.Cells(i, 0).Text
                    strKB_VAL_STR = spdActive.Cells(i, 4).Text
                    Select Case strSYS_ITEM_NM
                        Case "KESSAN_MD"
                            ' KESSAN_MD must be mmdd. For "0399", month "03" gives 3 and passes,
                            ' and day "99" passes as the special value. For "0228", day 28 is
                            ' outside 1 to 27 and is rejected. Text that CInt cannot convert
                            ' throws and is reported through the Catch block.
                            If strKB_VAL_STR = "" Then
                                strErrMsg = "決算月日を指定してください"
                                lngErrRow = i : lngErrCol = 3
                                GoTo ErrorConc
                            ElseIf Not (CInt(Strings.Left(strKB_VAL_STR, 2)) >= 1 And CInt(Strings.Left(strKB_VAL_STR, 2)) <= 12) Then
                                strErrMsg = "決算月日はmmddの形式で指定してください。月部分は01～12が指定できます(例：1月15日の場合0115、3月末の場合0399）"
                                lngErrRow = i : lngErrCol = 3
                                GoTo ErrorConc
                            ElseIf Not (CInt(Mid(strKB_VAL_STR, 3)) >= 1 And CInt(Mid(strKB_VAL_STR, 3)) <= 27) _
                            And (Mid(strKB_VAL_STR, 3) <> "99") Then
                                strErrMsg = "決算月日はmmddの形式で指定してください。日部分は01～27,99が指定できます(例：1月15日の場合0115、3月末の場合0399）"
                                lngErrRow = i : lngErrCol = 3
                                GoTo ErrorConc
                            End If
                        Case "ZEI_SANSYUTU"
                            ' The notice appears each time this value is changed, before anything
                            ' else is done with the row.
                            MessageBox.Show("赤黒仕訳ありで会計連動をしている場合、税算出法を変更すると変更前に登録した" _
                                            & vbCrLf & "伝票を修正・削除した時に会計側と消費税の不一致が発生する場合があります。" _
                                            & vbCrLf & "ご注意ください", "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            If strKB_VAL_STR = "" Then
                                spdActive.Cells(i, 2).Text = "ZEIKIN"
                            End If
                        Case "INP_MIN_YMD"
                            ' The bounds are compared as strings, which matches numeric order only
                            ' for digit strings of equal length. For example, "0105" > "0103" is
                            ' correctly true, but "9" > "10" is also true.
                            If strINP_MIN_YMD > strINP_MAX_YMD Then
                                strErrMsg = "入力可能年月日の範囲が正しくありません"
                                lngErrRow = i : lngErrCol = 3
                                GoTo ErrorConc
                            End If
                        Case "INP_MAX_YMD"
                            ' The same test sits under both bound rows, so changing only one end
                            ' of the range still triggers it.
                            If strINP_MIN_YMD > strINP_MAX_YMD Then
                                strErrMsg = "入力可能年月日の範囲が正しくありません"
                                lngErrRow = i : lngErrCol = 3
                                GoTo ErrorConc
                            End If
                        Case "INP_MIN_YMD_JYUHTU"
                            If strINP_MIN_YMD_JYUHTU > strINP_MAX_YMD_JYUHTU Then
                                strErrMsg = "受発注入力可能年月日の範囲が正しくありません"
                                lngErrRow = i : lngErrCol = 3
                                GoTo ErrorConc
                            End If
                        Case "INP_MAX_YMD_JYUHTU"
                            If strINP_MIN_YMD_JYUHTU > strINP_MAX_YMD_JYUHTU Then
                                strErrMsg = "受発注入力可能年月日の範囲が正しくありません"
                                lngErrRow = i : lngErrCol = 3
                                GoTo ErrorConc
                            End If

                        Case "JYU_YOSHIN_CHECK"
                            ' Scans the whole sheet for CHECK_YOSINGAKU. The pair is rejected when
                            ' that row's new value is "0" and this row's new value is not "0".
                            For lngCount As Integer = 0 To spdActive.RowCount - 1
                                Dim str_SYS_ITEM_NM As String = spdActive.Cells(lngCount, 0).Text
                                strNykFuriDenku_Au = spdActive.Cells(lngCount, 4).Text
                                If str_SYS_ITEM_NM = "CHECK_YOSINGAKU" AndAlso strNykFuriDenku_Au = "0" AndAlso strKB_VAL_STR <> "0" Then
                                    strErrMsg = "与信限度チェックをしない場合は、" _
                                                & vbCrLf & "受注時に受注残を含めて与信限度ﾁｪｯｸを行う " _
                                                & vbCrLf & "の設定をしないに変更してください"
                                    ' The error cell is the changed row i, not the CHECK_YOSINGAKU
                                    ' row found by the scan.
                                    lngErrRow = i : lngErrCol = 3
                                    GoTo ErrorConc
                                End If
                            Next lngCount

                        Case "CHECK_YOSINGAKU"
                            ' Mirror of the JYU_YOSHIN_CHECK case: rejects this row's new value of
                            ' "0" while JYU_YOSHIN_CHECK holds anything other than "0".
                            For lngCount As Integer = 0 To spdActive.RowCount - 1
                                Dim str_SYS_ITEM_NM As String = spdActive.Cells(lngCount, 0).Text
                                strNykFuriDenku_Au = spdActive.Cells(lngCount, 4).Text
                                If str_SYS_ITEM_NM = "JYU_YOSHIN_CHECK" AndAlso strNykFuriDenku_Au <> "0" AndAlso strKB_VAL_STR = "0" Then
                                    strErrMsg = "与信限度チェックをしない場合は、" _
                                                & vbCrLf & "受注時に受注残を含めて与信限度ﾁｪｯｸを行う " _
                                                & vbCrLf & "の設定をしないに変更してください"
                                    lngErrRow = i : lngErrCol = 3
                                    GoTo ErrorConc
                                End If
                            Next lngCount

                        Case "LOT_YOUHI"
                            ' A result of 15 accepts the change, 0 triggers the LOT_YOUHI scan
                            ' below, and any other value aborts with whatever text strErrMsg holds
                            ' after the call.
                            lngRet = Seek_M52_LOT_HIN(strErrMsg)
                            Select Case lngRet
                                Case 15
                                Case 0
                                    For lngCount As Integer = 0 To spdActive.RowCount - 1
                                        Dim str_SYS_ITEM_NM As String = spdActive.Cells(lngCount, 0).Text
                                        strLOT_YOUHI = spdActive.Cells(lngCount, 4).Text
                                        If str_SYS_ITEM_NM = "LOT_YOUHI" AndAlso strLOT_YOUHI = CStr(0) Then
                                            strErrMsg = "商品マスタの「LOT区分」がLOT商品で設定している商品が存在するため、" _
                                                        & vbCrLf & "ロット管理要否を不要に変更できません。"
                                            lngErrRow = i : lngErrCol = 3
                                            GoTo ErrorConc
                                        End If
                                    Next lngCount
                                Case Else
                                    ' No error cell is recorded on this path, so Finally shows
                                    ' only the message, if any, without moving focus.
                                    GoTo ErrorConc
                            End Select


                        Case "ZAIKO_KAISI_YMD"

                            ' m_Old_sZaikoKaisiYmd is the comparison value; the prompt shows both
                            ' values through Com06_DayFmt, left-padded to 8 characters.
                            If strKB_VAL_STR <> m_Old_sZaikoKaisiYmd Then

                                If MessageBox.Show("開始在庫日が「" & Com06.Com06_DayFmt(m_Old_sZaikoKaisiYmd).PadLeft(8) & "」から「" & Com06.Com06_DayFmt(strKB_VAL_STR).PadLeft(8) & "」に変更されました。" _
                                                    & vbCrLf & "この内容で更新してもよろしいですか？", "運用設定", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                                Else
                                    ' Answering No aborts with strErrMsg still empty, so no error
                                    ' message follows the confirmation.
                                    GoTo ErrorConc
                                End If

                            End If


                    End Select
                End If
            Next i

            ' The grid checks end here; the remaining checks read form controls directly.
            spdActive = Nothing


            ' The month count must be numeric and lie between 1 and 12. For example, "13" gets the
            ' range message and "abc" gets the integer message.
            If IsNumeric(txtOpelogSaveMo.Text) Then
                If 1 > CInt(txtOpelogSaveMo.Text) Or 12 < CInt(txtOpelogSaveMo.Text) Then
                    strErrMsg = "ログ保持期間月数は1～12の範囲で入力してください"
                    GoTo ErrorConc
                End If
            Else
                strErrMsg = "ログ保持期間は1～12の整数で入力してください"
                GoTo ErrorConc
            End If

            ' An enabled slip type needs a non-blank abbreviation; this check and the three below
            ' each cover one checkbox/abbreviation pair.
            If chkNykFuriDenku_Siyo_1.Checked AndAlso txtNykFuriDenku_Rm_1.Text.Trim = "" Then
                strErrMsg = "入金伝区　振込型追加１の伝区略名を指定してください"
                GoTo ErrorConc
            End If

            If chkNykFuriDenku_Siyo_2.Checked AndAlso txtNykFuriDenku_Rm_2.Text.Trim = "" Then
                strErrMsg = "入金伝区　振込型追加２の伝区略名を指定してください"
                GoTo ErrorConc
            End If

            If chkNykNebiDenku_Siyo_1.Checked AndAlso txtNykNebiDenku_Rm_1.Text.Trim = "" Then
                strErrMsg = "入金伝区　値引型追加１の伝区略名を指定してください"
                GoTo ErrorConc
            End If

            If chkNykNebiDenku_Siyo_2.Checked AndAlso txtNykNebiDenku_Rm_2.Text.Trim = "" Then
                strErrMsg = "入金伝区　値引型追加２の伝区略名を指定してください"
                GoTo ErrorConc
            End If

            ' Each abbreviation textbox's Tag holds the comparison value. A trimmed difference in
            ' any of the four boxes asks for one confirmation covering all of them, and No aborts
            ' silently.
            If (txtNykFuriDenku_Rm_1.Text.Trim <> CStr(txtNykFuriDenku_Rm_1.Tag).Trim) _
            OrElse (txtNykFuriDenku_Rm_2.Text.Trim <> CStr(txtNykFuriDenku_Rm_2.Tag).Trim) _
            OrElse (txtNykNebiDenku_Rm_1.Text.Trim <> CStr(txtNykNebiDenku_Rm_1.Tag).Trim) _
            OrElse (txtNykNebiDenku_Rm_2.Text.Trim <> CStr(txtNykNebiDenku_Rm_2.Tag).Trim) Then
                If MessageBox.Show("入金伝区の略名を変更すると過去伝票の伝区略名も変更されます。よろしいですか？", "運用設定", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                    GoTo ErrorConc
                End If
            End If

            ' Only switching a checkbox off prompts. A box unchecked now with Tag "1" gives "0" <>
            ' "1" and Not Checked, so it asks; a box newly checked fails the Not Checked test and
            ' does not ask.
            If ((If(chkNykFuriDenku_Siyo_1.Checked, "1", "0") <> CStr(chkNykFuriDenku_Siyo_1.Tag) AndAlso Not chkNykFuriDenku_Siyo_1.Checked) _
            OrElse (If(chkNykFuriDenku_Siyo_2.Checked, "1", "0") <> CStr(chkNykFuriDenku_Siyo_2.Tag) AndAlso Not chkNykFuriDenku_Siyo_2.Checked) _
            OrElse (If(chkNykNebiDenku_Siyo_1.Checked, "1", "0") <> CStr(chkNykNebiDenku_Siyo_1.Tag) AndAlso Not chkNykNebiDenku_Siyo_1.Checked) _
            OrElse (If(chkNykNebiDenku_Siyo_2.Checked, "1", "0") <> CStr(chkNykNebiDenku_Siyo_2.Tag) AndAlso Not chkNykNebiDenku_Siyo_2.Checked)) _
            Then
                If MessageBox.Show("使用していた入金伝区を使用しないに変更すると、その伝区を使用していた入金伝票の修正はできなくなります。よろしいですか？", "運用設定", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                    GoTo ErrorConc
                End If
            End If

            ' The WebReport checks run only when the selected option item's Tag is "1".
            If CStr(cboWEB_REPORT_OPTION.SelectedItem.Tag) = "1" Then
                ' Only the trimmed length is tested; "ab1" passes and "ab" or "abcd" fail.
                If txtWEB_REPORT_OP_KeiyakuId.Text.Trim.Length <> 3 Then
                    strErrMsg = "WebReport契約者ＩＤは半角英数字３桁のみで指定してください。"
                    GoTo ErrorConc
                End If

                If txtWEB_REPORT_OP_ServerNm.Text.Trim.Length > 50 OrElse txtWEB_REPORT_OP_DBNm.Text.Trim.Length > 50 Then
                    strErrMsg = "WebReport サーバ名（またはDB名）は半角英数字５０桁以内で指定してください。"
                    GoTo ErrorConc
                End If

                Dim strCon As String = "Data Source=" & txtWEB_REPORT_OP_ServerNm.Text.Trim & ";"
                strCon &= "Initial Catalog=" & txtWEB_REPORT_OP_DBNm.Text.Trim & ";"
                strCon &= "User ID=" & txtWEB_REPORT_OP_DBUserNm.Text.Trim & ";"
                strCon &= "Password=<PASSWORD>" & ";"
                ' A new Com01 is assigned to gcnnWebReportOp on every validation and replaces any
                ' earlier instance.
                gcnnWebReportOp = New Com01
                lngRet = gcnnWebReportOp.SetConnectionString(strCon, "")
                If lngRet < 0 Then
                    strErrMsg = gcnnWebReportOp.ErrorMessage
                    GoTo ErrorConc
                Else
                    gcnnWebReportOp.m_logDir = FK01.gstrMyLogDirNm
                    lngRet = GetKeiyakuRecord(txtWEB_REPORT_OP_KeiyakuId.Text.Trim(), strErrMsg)
                    ' GetKeiyakuRecord treats a negative result and 15 as failures; its message,
                    ' if any, is shown by Finally.
                    If lngRet < 0 OrElse lngRet = 15 Then
                        GoTo ErrorConc
                    End If

                End If

            End If

            ' Reached only after every check above passed without jumping out.
            iRtn = 0

        Catch ex As System.Exception
            ' Frame 0 is this method, so the message names FncErrCheck and its class after the
            ' exception text.
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally

            ' Errors tied to a cell re-enable the form and open the editor on that cell before
            ' showing the message.
            If (lngErrRow <> -1) And (lngErrCol <> -1) Then
                Me.Enabled = True
                Me.ActiveControl = spdMain
                Call ShowEditor(lngErrRow, lngErrCol)
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Clearing the message keeps the general display below from showing it a
                    ' second time.
                    strErrMsg = ""
                End If
            End If

            ' Covers errors with no grid cell, including exceptions from the Catch block.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

' Reached both by normal fall-through and by every GoTo, each time after the Finally block has
' run.
ErrorConc:
        Return iRtn

    End Function

End Class
