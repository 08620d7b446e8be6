''' <summary>
''' 支払伝票検索（参照）。C22 の一括削除で伝票Noを選ぶために呼ばれる。
''' FK03Nyk と同じ呼び方（ShowSansyo: 0=選択あり 100=選択なし -255=異常）で、D81_SHA_HD の伝票を一覧から選ぶ。
''' </summary>
Public Module FK03Sha

    Private Const C_MODULE_NAME As String = "支払伝票検索"

    ''' <summary>
    ''' One selected slip; each field is copied from the D81_SHA_HD column of the same name in the
    ''' bound grid row.
    ''' </summary>
    Public Structure gtypFK03Sha
        Public KAISYA_CD As String      '会社コード
        Public DATA_NO As Integer       'データNo
        Public DEN_NO As Integer        '伝票No
        Public DEN_YMD As String        '伝票日付
        Public SIRSK_CD As String       '仕入先コード
    End Structure

    Public Enum genmFK03ShaInitialCond_LogData
        OutOfUse = 0    '使用しない
        Include = 1     '含む
        Declude = 2     '含まない
    End Enum

    ''' <summary>
    ''' Clears PO_SelLst first, so on a return of 100 or -255 the caller gets an empty list; when
    ''' PI_CanMultiSelect is False the grid allows one row, so 0 then means exactly one entry.
    ''' </summary>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form, _
                               ByRef PO_SelLst As List(Of gtypFK03Sha), _
                               Optional ByVal PI_CanMultiSelect As Boolean = False, _
                               Optional ByVal PI_CanUseDenpyoHyouji As Boolean = False, _
                               Optional ByVal PI_InitialCond_LogData As genmFK03ShaInitialCond_LogData = genmFK03ShaInitialCond_LogData.OutOfUse _
                               ) As Integer
        Dim wErrMsg As String = ""
        ' Starting at -255 means an early return or a caught exception both report failure without
        ' setting the code again.
        Dim wRet As Integer = -255
        Try
            PO_SelLst.Clear()
            Using frm As New FRM_FK03_SHA
                ' A LoadList result of 15 (no slips) also ends here as -255; its message is left
                ' in wErrMsg and shown by the Finally block.
                If frm.LoadList(wErrMsg) <> 0 Then Return wRet
                frm.grdList.MultiSelect = PI_CanMultiSelect
                ' OK alone is not enough: a confirmed dialog with no selected row still returns
                ' 100.
                If frm.ShowDialog(PI_OwnerForm) = DialogResult.OK AndAlso frm.grdList.SelectedRows.Count > 0 Then
                    For Each row As DataGridViewRow In frm.grdList.SelectedRows
                        ' Works because LoadList bound the grid to the D81 table, so each row's
                        ' DataBoundItem is a DataRowView.
                        Dim dr As DataRow = CType(row.DataBoundItem, DataRowView).Row
                        Dim typ As New gtypFK03Sha
                        typ.KAISYA_CD = CStr(dr("KAISYA_CD"))
                        typ.DATA_NO = CInt(dr("DATA_NO"))
                        typ.DEN_NO = CInt(dr("DEN_NO"))
                        typ.DEN_YMD = CStr(dr("DEN_YMD"))
                        typ.SIRSK_CD = CStr(dr("SIRSK_CD"))
                        PO_SelLst.Add(typ)
                    Next
                    wRet = 0
                Else
                    wRet = 100
                End If
            End Using
            PI_OwnerForm.Enabled = True
        Catch ex As Exception
            wErrMsg = ex.Message
        Finally
            ' One place shows both LoadList messages and caught exception messages; an empty
            ' wErrMsg means nothing is shown.
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return wRet
    End Function

End Module

''' <summary>支払伝票検索画面（一覧から1件選んでOK）</summary>
Public Class FRM_FK03_SHA
    Inherits System.Windows.Forms.Form

    Friend WithEvents grdList As DataGridView
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        grdList = New DataGridView
        btnOk = New Button
        btnCancel = New Button
        Me.SuspendLayout()
        grdList.SetBounds(8, 8, 520, 300)
        grdList.ReadOnly = True
        grdList.AllowUserToAddRows = False
        grdList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        btnOk.SetBounds(360, 316, 80, 28) : btnOk.Text = "選択"
        btnCancel.SetBounds(448, 316, 80, 28) : btnCancel.Text = "キャンセル"
        btnOk.DialogResult = DialogResult.OK
        btnCancel.DialogResult = DialogResult.Cancel
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
        Me.ClientSize = New Drawing.Size(536, 352)
        Me.Controls.AddRange(New Control() {grdList, btnOk, btnCancel})
        Me.Text = "支払伝票検索"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>自社の支払伝票を伝票日付の新しい順に読む。0:正常 15:該当なし -255:異常</summary>
    Public Function LoadList(ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        Dim prms() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd)}
        ' Newest slip date comes first, and within one date the higher DEN_NO comes first.
        Select Case FK01.gcnnMain.ExecuteAdapter("SELECT KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD FROM D81_SHA_HD WHERE KAISYA_CD = @KAISYA_CD ORDER BY DEN_YMD DESC, DEN_NO DESC", ds, "D81", prms)
            Case Com01Def.Com01Err.Ok
            Case Com01Def.Com01Err.Inv
                PO_ErrMsg = "支払伝票が存在しません。"
                Return 15
            Case Else
                PO_ErrMsg = "支払伝票の読み込みに失敗しました。" & vbCrLf & FK01.gcnnMain.ErrorMessage
                Return -255
        End Select
        ' Binding is done only on the Ok path, so the grid stays empty whenever a non-zero code is
        ' returned.
        grdList.DataSource = ds.Tables("D81")
        Return 0
    End Function

End Class
