''' <summary>
''' 仕入先登録　初期値設定（メニュー「初期値設定」）
''' 新規仕入先の初期値（敬称・税処理区分・税端数区分・金額端数区分）を運用設定 C15_UNYO の
''' M42Def_* に保存する。新規時は CLS_M42_Sirsk.gtypSirsk.Initialize(True) がこれを読む。
''' </summary>
Public Class FRM_M42_005

    ''' <summary>
    ''' UNYO_KEY values under which each default is stored in C15_UNYO.
    ''' </summary>
    Private Const C_KEY_KEISYO_NM As String = "M42Def_KEISYO_NM"
    Private Const C_KEY_TAX_PROC_FL As String = "M42Def_TAX_PROC_FL"
    Private Const C_KEY_TAX_HSU_FL As String = "M42Def_TAX_HSU_FL"
    Private Const C_KEY_KNG_HSU_FL As String = "M42Def_KNG_HSU_FL"

    Private Sub FRM_M42_005_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strMsg As String = ""
        Dim wkSirsk As New CLS_M42_Sirsk.gtypSirsk

        FK04.FK04_SetCombo_Keisyo(True, strMsg, Me.cboKeisyoNm)
        SetCombo(MDL_M42_Main.m_listTaxProcFl, cboTaxProcFl)
        SetCombo(MDL_M42_Main.m_listTaxHsuFl, cboTaxHsuFl)
        SetCombo(MDL_M42_Main.m_listKngHsuFL, cboKngHsuFl)

        '現在の初期値
        wkSirsk.Initialize(True)
        cboKeisyoNm.Text = wkSirsk.KEISYO_NM
        cboTaxProcFl.SelectedIndex = MstDef.GetValListIdx(MDL_M42_Main.m_listTaxProcFl, wkSirsk.TAX_PROC_FL)
        cboTaxHsuFl.SelectedIndex = MstDef.GetValListIdx(MDL_M42_Main.m_listTaxHsuFl, wkSirsk.TAX_HSU_FL)
        cboKngHsuFl.SelectedIndex = MstDef.GetValListIdx(MDL_M42_Main.m_listKngHsuFL, wkSirsk.KNG_HSU_FL)
    End Sub

    ''' <summary>
    ''' Each item keeps its value beside its display name. btnOK reads that value back from
    ''' SelectedItem.Tag.
    ''' </summary>
    Private Sub SetCombo(ByVal PI_List As List(Of MstDef.gtypValList), ByVal PO_Cbo As Ctl_GcColorCombo)
        PO_Cbo.Items.Clear()
        For i As Integer = 0 To PI_List.Count - 1
            PO_Cbo.AddList(PI_List(i).nm, PI_List(i).value)
        Next
    End Sub

    ''' <summary>
    ''' 初期値を C15_UNYO に保存する
    ''' </summary>
    ''' <returns>0:正常　0未満:異常（PO_ErrMsg に理由）</returns>
    Friend Function SaveDef(ByVal PI_KeisyoNm As String, ByVal PI_TaxProcFl As String, ByVal PI_TaxHsuFl As String,
                            ByVal PI_KngHsuFl As String, ByRef PO_ErrMsg As String) As Integer
        ' Uses the same data access object as m_clsSirsk, so this transaction runs on that object.
        Dim com As Com01 = MDL_M42_Main.m_clsSirsk.DataAccess
        ' True while a transaction is open. Any early Exit Try or exception before Commit then
        ' causes a rollback in Finally, so either all four keys are saved or none are.
        Dim bTran As Boolean = False
        Dim ret As Integer = -255
        PO_ErrMsg = ""
        Try
            If com.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            bTran = True
            ' Each entry is the key, the value, and the label stored as KEY_NM.
            Dim vals As String()() = {New String() {C_KEY_KEISYO_NM, PI_KeisyoNm, "仕入先初期値 敬称"},
                                      New String() {C_KEY_TAX_PROC_FL, PI_TaxProcFl, "仕入先初期値 税処理区分"},
                                      New String() {C_KEY_TAX_HSU_FL, PI_TaxHsuFl, "仕入先初期値 税端数区分"},
                                      New String() {C_KEY_KNG_HSU_FL, PI_KngHsuFl, "仕入先初期値 金額端数区分"}}
            For Each v As String() In vals
                ' Delete-then-insert per company replaces the row for each key. Deleting zero rows
                ' is not an error, because only a negative result fails.
                If com.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = @KAISYA_CD AND UNYO_KEY = @UNYO_KEY",
                              0, {New SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), New SqlClient.SqlParameter("@UNYO_KEY", v(0))}) < 0 Then
                    PO_ErrMsg = "運用設定の削除に失敗しました。"
                    Exit Try
                End If
                ' TAN_CD is always '', so the defaults apply company-wide. Rows are marked
                ' changeable and visible (1, 1).
                If com.RunSql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, HENKO_OK, HYOJI_OK, KEY_NM, INPMAN) " &
                              "VALUES (@KAISYA_CD, @PG_ID, '', @UNYO_KEY, @UNYO_VAL, 1, 1, @KEY_NM, @INPMAN)",
                              0, {New SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), New SqlClient.SqlParameter("@PG_ID", MDL_M42_Main.C_PG_ID),
                                  New SqlClient.SqlParameter("@UNYO_KEY", v(0)), New SqlClient.SqlParameter("@UNYO_VAL", v(1)),
                                  New SqlClient.SqlParameter("@KEY_NM", v(2)), New SqlClient.SqlParameter("@INPMAN", FK01.gstrInpMan)}) <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "運用設定の登録に失敗しました。"
                    Exit Try
                End If
            Next
            com.Commit()
            bTran = False
            ret = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
        Finally
            If bTran Then com.RollBack()
        End Try
        Return ret
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim strMsg As String = ""
        ' The three 区分 selections are required. 敬称 is free text and may be saved empty.
        If cboTaxProcFl.SelectedIndex < 0 Or cboTaxHsuFl.SelectedIndex < 0 Or cboKngHsuFl.SelectedIndex < 0 Then
            MessageBox.Show("区分を選択してください", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If SaveDef(Trim(cboKeisyoNm.Text), CStr(cboTaxProcFl.SelectedItem.Tag), CStr(cboTaxHsuFl.SelectedItem.Tag),
                   CStr(cboKngHsuFl.SelectedItem.Tag), strMsg) <> 0 Then
            MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The operation log is written only after a successful save.
        FK01.FK01_WriteOpeLog("初期値設定", "")
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
