<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_FK12_001
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblCol As System.Windows.Forms.Label
    Friend WithEvents lstCol As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblSort As System.Windows.Forms.Label
    Friend WithEvents cboSort1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboSort2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboSort3 As System.Windows.Forms.ComboBox
    Friend WithEvents chkDesc1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDesc2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDesc3 As System.Windows.Forms.CheckBox
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtFileNm As System.Windows.Forms.TextBox
    Friend WithEvents btnFile As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblCol = New System.Windows.Forms.Label()
        Me.lstCol = New System.Windows.Forms.CheckedListBox()
        Me.lblSort = New System.Windows.Forms.Label()
        Me.cboSort1 = New System.Windows.Forms.ComboBox()
        Me.cboSort2 = New System.Windows.Forms.ComboBox()
        Me.cboSort3 = New System.Windows.Forms.ComboBox()
        Me.chkDesc1 = New System.Windows.Forms.CheckBox()
        Me.chkDesc2 = New System.Windows.Forms.CheckBox()
        Me.chkDesc3 = New System.Windows.Forms.CheckBox()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.txtFileNm = New System.Windows.Forms.TextBox()
        Me.btnFile = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblCol
        '
        Me.lblCol.Location = New System.Drawing.Point(12, 9)
        Me.lblCol.Size = New System.Drawing.Size(200, 18)
        Me.lblCol.Text = "出力する項目"
        '
        'lstCol
        '
        Me.lstCol.CheckOnClick = True
        Me.lstCol.Location = New System.Drawing.Point(12, 30)
        Me.lstCol.Name = "lstCol"
        Me.lstCol.Size = New System.Drawing.Size(240, 300)
        Me.lstCol.TabIndex = 0
        '
        'lblSort
        '
        Me.lblSort.Location = New System.Drawing.Point(270, 9)
        Me.lblSort.Size = New System.Drawing.Size(200, 18)
        Me.lblSort.Text = "並び順"
        '
        'cboSort1..3 / chkDesc1..3
        '
        Me.cboSort1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort1.Location = New System.Drawing.Point(270, 30)
        Me.cboSort1.Name = "cboSort1"
        Me.cboSort1.Size = New System.Drawing.Size(180, 21)
        Me.cboSort1.TabIndex = 1
        Me.chkDesc1.Location = New System.Drawing.Point(458, 30)
        Me.chkDesc1.Name = "chkDesc1"
        Me.chkDesc1.Size = New System.Drawing.Size(60, 21)
        Me.chkDesc1.TabIndex = 2
        Me.chkDesc1.Text = "降順"
        Me.cboSort2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort2.Location = New System.Drawing.Point(270, 60)
        Me.cboSort2.Name = "cboSort2"
        Me.cboSort2.Size = New System.Drawing.Size(180, 21)
        Me.cboSort2.TabIndex = 3
        Me.chkDesc2.Location = New System.Drawing.Point(458, 60)
        Me.chkDesc2.Name = "chkDesc2"
        Me.chkDesc2.Size = New System.Drawing.Size(60, 21)
        Me.chkDesc2.TabIndex = 4
        Me.chkDesc2.Text = "降順"
        Me.cboSort3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort3.Location = New System.Drawing.Point(270, 90)
        Me.cboSort3.Name = "cboSort3"
        Me.cboSort3.Size = New System.Drawing.Size(180, 21)
        Me.cboSort3.TabIndex = 5
        Me.chkDesc3.Location = New System.Drawing.Point(458, 90)
        Me.chkDesc3.Name = "chkDesc3"
        Me.chkDesc3.Size = New System.Drawing.Size(60, 21)
        Me.chkDesc3.TabIndex = 6
        Me.chkDesc3.Text = "降順"
        '
        'lblFile / txtFileNm / btnFile
        '
        Me.lblFile.Location = New System.Drawing.Point(12, 342)
        Me.lblFile.Size = New System.Drawing.Size(80, 18)
        Me.lblFile.Text = "出力ファイル"
        Me.txtFileNm.Location = New System.Drawing.Point(92, 340)
        Me.txtFileNm.Name = "txtFileNm"
        Me.txtFileNm.Size = New System.Drawing.Size(360, 20)
        Me.txtFileNm.TabIndex = 7
        Me.btnFile.Location = New System.Drawing.Point(458, 338)
        Me.btnFile.Name = "btnFile"
        Me.btnFile.Size = New System.Drawing.Size(60, 24)
        Me.btnFile.TabIndex = 8
        Me.btnFile.Text = "参照"
        '
        'btnOK / btnCancel
        '
        Me.btnOK.Location = New System.Drawing.Point(342, 374)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(85, 28)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "出力"
        Me.btnCancel.Location = New System.Drawing.Point(433, 374)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 28)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "キャンセル"
        '
        'FRM_FK12_001
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(530, 414)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblCol, Me.lstCol, Me.lblSort, Me.cboSort1, Me.chkDesc1, Me.cboSort2, Me.chkDesc2, Me.cboSort3, Me.chkDesc3, Me.lblFile, Me.txtFileNm, Me.btnFile, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_FK12_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "エクスポート"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
