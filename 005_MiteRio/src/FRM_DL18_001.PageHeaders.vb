Option Explicit On
Imports AdvanceSoftware.VBReport

'*******************************************************************************
'　請求書の改ページと消費税明細の印字
'*******************************************************************************
Partial Public Class FRM_DL18_001

    ''' <summary>
    ''' 請求書の新しいページを開き、請求先 m_drSeqsk の見出し（請求先・前回請求額～今回請求額）を印字する。
    ''' 明細位置と明細数はページの先頭に戻す。戻り値 0:正常 -255:異常
    ''' </summary>
    Private Function MakeNewPage() As Integer
        Dim msg As String = ""
        ' Stays -255 unless the end of the Try is reached, so any exception in the page setup
        ' returns -255 to the caller.
        MakeNewPage = -255
        Try
            With XlsxReport1
                ' pageNo is 0 after Initialize, so the first call opens a page without ending one,
                ' and every later call closes the open page first.
                If m_SeiqNow.pageNo > 0 Then .Page.End()
                m_SeiqNow.pageNo += 1
                ' m_nowDocNm selects between the invoice sheet and the copy sheet, so both
                ' documents share the same header cells.
                If m_nowDocNm = C_XLS_SHEET_NM_SEI Then
                    .Page.Start(C_XLS_SHEET_NM_SEI, "1")
                Else
                    .Page.Start(C_XLS_SHEET_NM_HIKAE, "1")
                End If
                .Page.Repeat(1, C_DSN_PAGEROW)

                ' The header cells are written at offset 0 on every new page, so each continuation
                ' page repeats the billing customer and the totals.
                .Cell("**請求先コード", 0, 0).Value = m_drSeqsk("SEQSK_CD")
                .Cell("**請求先名１", 0, 0).Value = m_drSeqsk("SEQSK_NM1")
                .Cell("**請求先名２", 0, 0).Value = m_drSeqsk("SEQSK_NM2")
                ' When only sales totals are wanted, the previous balance, payment, adjustment and
                ' carry-over cells are left unwritten.
                If m_Joken.gokeiUriOnly = False Then
                    .Cell("**前回請求額", 0, 0).Value = m_drSeqsk("ZENZAN")
                    .Cell("**御入金額", 0, 0).Value = m_drSeqsk("NYU_KIN")
                    .Cell("**調整額", 0, 0).Value = m_drSeqsk("NYU_TYOSEI")
                    .Cell("**差引繰越額", 0, 0).Value = m_drSeqsk("KURIKOSI")
                End If
                .Cell("**今回御買上額", 0, 0).Value = m_drSeqsk("URI_KIN")
                .Cell("**消費税", 0, 0).Value = m_drSeqsk("IKKATUZEI")
                .Cell("**今回請求合計額", 0, 0).Value = m_drSeqsk("KONZAN")
            End With
            ' Resetting cy to 0 and meisaiCnt to 1 puts the next detail row at the top of the new
            ' page, which restarts the "= 16" page-break checks in the Print_ functions.
            m_SeiqNow.cy = 0
            m_SeiqNow.meisaiCnt = 1
            MakeNewPage = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' A message box appears only for an exception, so the caller sees -255 after a single
            ' message.
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' 合計請求書の新しいページ（PI_PageNo ページ目）を開く。明細位置の初期化は呼出し側が行う。
    ''' 戻り値 0:正常 -255:異常
    ''' </summary>
    Private Function MakeNewPage_GokeiSeq(ByVal PI_PageNo As Integer, ByRef PI_dr() As DataRow) As Integer
        Dim msg As String = ""
        MakeNewPage_GokeiSeq = -255
        Try
            With XlsxReport1
                ' Page number 1 opens the first summary page without ending one, and any other
                ' number closes the open page first. Unlike MakeNewPage, this leaves cy and
                ' meisaiCnt to the caller.
                If PI_PageNo <> 1 Then .Page.End()
                If m_nowDocNm = C_XLS_SHEET_NM_SEI Then
                    .Page.Start(C_XLS_SHEET_NM_GOKEI_SEI, "1")
                Else
                    .Page.Start(C_XLS_SHEET_NM_GOKEI_HIKAE, "1")
                End If
                .Page.Repeat(1, C_DSN_PAGEROW_GOKEI_SEQ)
            End With
            MakeNewPage_GokeiSeq = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>売上伝票の消費税行を印字する。戻り値 0:正常 -255:異常</summary>
    Private Function Print_MeisaiUriTax(ByRef PI_dr As DataRow) As Integer
        Dim msg As String = ""
        Print_MeisaiUriTax = -255
        Try
            ' The tax row goes on the current detail row. The caller advances cy and meisaiCnt
            ' after it prints.
            Dim o_MAIN As Integer = m_SeiqNow.cy
            With XlsxReport1
                ' Only a fixed label, the amount and the remarks are written, so the date, slip
                ' number and dimension cells stay blank on a tax row.
                .Cell("**明細_品名", 0, o_MAIN).Value = "消費税"
                .Cell("**明細_金額", 0, o_MAIN).Value = ToCurrency(PI_dr("KIN").ToString)
                .Cell("**明細_備考", 0, o_MAIN).Value = PI_dr("BIKOU").ToString
            End With
            Print_MeisaiUriTax = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

End Class
