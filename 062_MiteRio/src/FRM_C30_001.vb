Option Strict Off
Option Explicit On

''' <summary>
''' データ削除処理 メイン画面
''' 削除基準日と削除する伝票を選び、F5(実行)で削除する。
''' 在庫を再作成する場合は、削除の前に基準日までの在庫を残高として登録し(StockRebuilder.SetZaikoZan)、
''' 削除の後に標準仕入単価を更新する(StockRebuilder.UpdateM52_HSIR_TNK)。
''' 処理はひとつのトランザクションで行い、伝票ごとの削除件数を画面に表示する。
''' </summary>
Public Class FRM_C30_001

    ''' <summary>
    ''' 伝票ごとのチェックボックスと件数ラベル。並びは削除の順で、受注は売上より、発注は仕入より先に削除する
    ''' (受注、発注の削除対象は、その売上、仕入の締日で決まるため)。
    ''' </summary>
    Private m_chkDenpyo() As CheckBox
    ''' <summary>
    ''' m_lblCnt, m_DenpyoNm and m_DenBnrCd are parallel to m_chkDenpyo, so index i in all four
    ''' arrays must mean the same voucher; all four must keep the same length and order.
    ''' </summary>
    Private m_lblCnt() As Label
    ''' <summary>
    ''' These names become the checkbox texts in New and the progress captions in SubF5Syori, and
    ''' they are passed to DelDenpyo. Changing a name therefore changes what DelDenpyo receives.
    ''' </summary>
    Private ReadOnly m_DenpyoNm() As String = {C_DENPYO_NM_MIT, C_DENPYO_NM_JYU, C_DENPYO_NM_URI, C_DENPYO_NM_NYK, C_DENPYO_NM_HTU,
                                               C_DENPYO_NM_SIR, C_DENPYO_NM_SHA, C_DENPYO_NM_NSK, C_DENPYO_NM_PRD, C_DENPYO_NM_CUT}
    ''' <summary>削除ワーク(WC30_DEL_DENPYO)の伝票分類コード(VoucherDeleterの各削除処理と同じ)</summary>
    Private ReadOnly m_DenBnrCd() As String = {"C", "4", "5", "6", "0", "1", "3", "7", "A", "D"}

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Dim ERR_MSG As String = ""
        Try
            Me.Text = Me.lblFrmTitle.Text

            ' The controls are listed in the same order as m_DenpyoNm. For example, index 2 pairs
            ' chkUri, lblCntUri, the third name and class code "5".
            m_chkDenpyo = New CheckBox() {chkMit, chkJyu, chkUri, chkNyk, chkHtu, chkSir, chkSha, chkNsk, chkPrd, chkCut}
            m_lblCnt = New Label() {lblCntMit, lblCntJyu, lblCntUri, lblCntNyk, lblCntHtu, lblCntSir, lblCntSha, lblCntNsk, lblCntPrd, lblCntCut}
            For i As Integer = 0 To m_chkDenpyo.Length - 1
                m_chkDenpyo(i).Text = m_DenpyoNm(i)
                ' Count labels start blank and get text only after a run has been committed.
                m_lblCnt(i).Text = ""
            Next

            '前回の削除基準日を表示する
            ShowZenkaiYmd()
            ' The date box starts empty, so every run needs a date typed in; the previous date
            ' appears separately in lblZenkaiYmd.
            txtDelSetlYmd.Text = ""

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ERR_MSG = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            ' If setup throws, the message is shown and the form's result becomes Abort.
            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_C30_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ERR_MSG As String = ""
        Try
            ' Every function key except F12 starts disabled. F5 is enabled only after
            ' FK01_UpdateActivePG returns zero or more, so if that call fails only 終了 stays
            ' usable.
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F12, SyoriBtnState.CanUse)      '終了

            If FK01_UpdateActivePG(gstrPgID, Me.Handle, ERR_MSG) < 0 Then
                Exit Sub
            End If

            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)       '実行

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ERR_MSG = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If ERR_MSG <> "" Then
                ' Show is called before the message box, so the form is on screen when the Load
                ' error is reported.
                Show()
                MessageBox.Show(ERR_MSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub FRM_C30_001_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Any exception from the log write is swallowed here, so logging cannot stop the form
            ' from closing.
            FK01_WriteOpeLog("終了", "")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' F5:実行
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        Dim ERR_MSG As String = ""
        Dim strYmd As String
        Dim blnSel As Boolean = False
        Dim blnTrans As Boolean = False
        Dim blnEnd As Boolean = False
        Dim intStep As Integer = 0
        ' There is one count slot per checkbox, indexed like m_chkDenpyo. Slots for unchecked
        ' vouchers stay 0 and are never displayed.
        Dim intCnt(m_chkDenpyo.Length - 1) As Integer
        Dim lstSyoriNm As New List(Of String)

        Try
            '入力チェック
            strYmd = txtDelSetlYmd.Text.Trim().Replace("/", "")
            If strYmd = "" Then
                ERR_MSG = "削除基準日を入力してください。"
                txtDelSetlYmd.Focus()
                ' Exit Sub inside Try still runs Finally, which shows ERR_MSG. blnTrans is still
                ' False at this point, so nothing is rolled back.
                Exit Sub
            End If
            If Com06_CheckYmd(strYmd) <> 0 Then
                ERR_MSG = "削除基準日が正しくありません。"
                txtDelSetlYmd.Focus()
                Exit Sub
            End If
            For i As Integer = 0 To m_chkDenpyo.Length - 1
                If m_chkDenpyo(i).Checked Then blnSel = True
            Next
            ' The stock checkbox on its own is enough to run. With no voucher checked, the run
            ' still rebuilds stock, updates the price and records the date.
            If blnSel = False AndAlso chkZaiko.Checked = False Then
                ERR_MSG = "削除する伝票を選択してください。"
                Exit Sub
            End If

            If MessageBox.Show(Com06_DayFmt(strYmd) & " 以前のデータを削除します。" & vbNewLine &
                               "削除したデータは元に戻せません。実行しますか？",
                               C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            ' The date is stored only after the user confirms. The same value is written to
            ' C15_UNYO and, after the commit, to the globals.
            m_DelSetlYmd = strYmd
            For i As Integer = 0 To m_lblCnt.Length - 1
                m_lblCnt(i).Text = ""
            Next

            '処理名(進捗表示)
            If chkZaiko.Checked Then lstSyoriNm.Add("在庫を再作成しています")
            For i As Integer = 0 To m_chkDenpyo.Length - 1
                If m_chkDenpyo(i).Checked Then lstSyoriNm.Add(m_DenpyoNm(i) & "データを削除しています")
            Next
            If chkZaiko.Checked Then lstSyoriNm.Add("標準仕入単価を更新しています")
            lstSyoriNm.Add("運用設定を更新しています")

            Me.Enabled = False
            m_frmSyori = New FRM_COM09_001(Me, False, lstSyoriNm.ToArray())
            m_frmSyori.SetBarValue(lstSyoriNm.Count)

            ' Every step from here to Commit runs in one transaction. blnTrans stays True until
            ' Commit succeeds, so any Exit Sub or exception in between is rolled back in Finally.
            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                ERR_MSG = "トランザクションの開始に失敗しました。"
                Exit Sub
            End If
            blnTrans = True

            '在庫の再作成(削除前の伝票で基準日までの在庫を集計する)
            If chkZaiko.Checked Then
                m_frmSyori.CountUp(intStep) : intStep += 1
                If SetZaikoZan(ERR_MSG) <> 0 Then Exit Sub
            End If

            '伝票の削除
            For i As Integer = 0 To m_chkDenpyo.Length - 1
                If m_chkDenpyo(i).Checked Then
                    m_frmSyori.CountUp(intStep) : intStep += 1
                    If DelDenpyo(m_DenpyoNm(i), ERR_MSG) <> 0 Then Exit Sub
                    ' Each count is read right after its own DelDenpyo call, inside the same
                    ' transaction, and is filtered by that voucher's class code.
                    If GetDelCnt(m_DenBnrCd(i), intCnt(i), ERR_MSG) <> 0 Then Exit Sub
                End If
            Next

            '標準仕入単価の更新(仕入の削除後、在庫ワークの最終仕入単価で更新する)
            If chkZaiko.Checked Then
                m_frmSyori.CountUp(intStep) : intStep += 1
                If UpdateM52_HSIR_TNK(ERR_MSG) <> 0 Then Exit Sub
            End If

            '運用設定の削除基準日を更新
            m_frmSyori.CountUp(intStep) : intStep += 1
            If UpdateDltSetlYmd(m_DelSetlYmd, ERR_MSG) <> 0 Then Exit Sub

            If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                ERR_MSG = "コミットに失敗しました。"
                Exit Sub
            End If
            ' Once the commit succeeds, blnTrans is cleared so Finally does not roll back work
            ' that is already committed.
            blnTrans = False

            ' The globals and the screen change only after the commit. gunyZAIKO_KAISI_YMD moves
            ' only when stock was rebuilt.
            gunyDLT_SETL_YMD = m_DelSetlYmd
            If chkZaiko.Checked Then gunyZAIKO_KAISI_YMD = m_DelSetlYmd
            ShowZenkaiYmd()
            For i As Integer = 0 To m_chkDenpyo.Length - 1
                If m_chkDenpyo(i).Checked Then m_lblCnt(i).Text = intCnt(i).ToString("#,##0") & " 件"
            Next

            FK01_WriteOpeLog("実行", "削除基準日:" & m_DelSetlYmd)
            ' blnEnd tells a finished run apart from a quiet exit. Answering No at the
            ' confirmation leaves ERR_MSG empty and blnEnd False, so no message appears.
            blnEnd = True

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ERR_MSG = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            ' The rollback happens before the progress form is closed and this form is re-enabled.
            If blnTrans Then
                gcnnMain.RollBack()
            End If
            ' This runs on every path, including the early input-check exits, so the form is
            ' always enabled again.
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori.Dispose()
                m_frmSyori = Nothing
            End If
            Me.Enabled = True
            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf blnEnd Then
                MessageBox.Show("データ削除処理が終了しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 削除ワークに登録された伝票の件数(直前のDelDenpyoで削除した件数)を取得する
    ''' </summary>
    Private Function GetDelCnt(ByVal PI_DenBnrCd As String, ByRef PO_Cnt As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim ds As DataSet = Nothing
        GetDelCnt = -255

        Try
            PO_ErrMsg = ""
            ' PO_Cnt is reset first, so a failed call reports 0 together with -255.
            PO_Cnt = 0
            ds = New DataSet
            ' COUNT(DISTINCT DATA_NO) counts vouchers, not rows. Three work rows that share one
            ' DATA_NO count as 1.
            Select Case gcnnMain.ExecuteAdapter("SELECT COUNT(DISTINCT DATA_NO) AS CNT FROM WC30_DEL_DENPYO WHERE KAISYA_CD = @KAISYA_CD AND DEN_BNR_CD = @DEN_BNR_CD",
                                                ds, "",
                                                New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd),
                                                                                          New System.Data.SqlClient.SqlParameter("@DEN_BNR_CD", PI_DenBnrCd)})
                Case Com01Def.Com01Err.Ok
                    PO_Cnt = CInt(ds.Tables(0).Rows(0).Item("CNT"))
                ' An Inv result is taken as zero vouchers rather than as an error.
                Case Com01Def.Com01Err.Inv
                    PO_Cnt = 0
                Case Else
                    PO_ErrMsg = "削除件数の取得に失敗しました"
                    Exit Function
            End Select

            GetDelCnt = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            ' The DataSet is disposed on every path, including the early Exit Function.
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' 運用設定(C15_UNYO)の決算データ削除年月日(DLT_SETL_YMD)に今回の削除基準日を記録する
    ''' </summary>
    Private Function UpdateDltSetlYmd(ByVal PI_Ymd As String, ByRef PO_ErrMsg As String) As Integer

        UpdateDltSetlYmd = -255

        Try
            PO_ErrMsg = ""
            ' Only the company-wide row, with empty PG_ID and TAN_CD and key DLT_SETL_YMD, is
            ' updated. MNT_YMD comes from the database server's clock through GETDATE().
            If gcnnMain.RunSql("UPDATE C15_UNYO SET UNYO_VAL = @UNYO_VAL, MNT_YMD = GETDATE(), INPMAN = @INPMAN " &
                               "WHERE KAISYA_CD = @KAISYA_CD AND PG_ID = '' AND TAN_CD = '' AND UNYO_KEY = 'DLT_SETL_YMD'", 0,
                               New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@UNYO_VAL", PI_Ymd),
                                                                         New System.Data.SqlClient.SqlParameter("@INPMAN", gstrInpMan),
                                                                         New System.Data.SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd)}) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "運用設定の更新に失敗しました"
                Exit Function
            End If

            UpdateDltSetlYmd = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        End Try
    End Function

    Private Sub ShowZenkaiYmd()
        lblZenkaiYmd.Text = ""
        ' A stored value that fails Com06_CheckYmd leaves the label blank instead of being
        ' displayed.
        If Com06_CheckYmd(gunyDLT_SETL_YMD) = 0 Then
            lblZenkaiYmd.Text = Com06_DayFmt(gunyDLT_SETL_YMD)
        End If
    End Sub

End Class
