<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LU02_001
    Inherits MiteRio.FRM_COM01_001

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblJoken = New System.Windows.Forms.Label()
        Me.cboJoken = New System.Windows.Forms.ComboBox()
        Me.lblDenYmd = New System.Windows.Forms.Label()
        Me.txtDenYmdFr = New System.Windows.Forms.TextBox()
        Me.lblKara = New System.Windows.Forms.Label()
        Me.txtDenYmdTo = New System.Windows.Forms.TextBox()
        Me.lblSeqskCd = New System.Windows.Forms.Label()
        Me.txtSeqskCd = New System.Windows.Forms.TextBox()
        Me.lblSort = New System.Windows.Forms.Label()
        Me.cboSort1 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboSort2 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboSort3 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.grdMain = New System.Windows.Forms.DataGridView()
        CType(Me.grdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnF5 / btnF6 / btnF7 / btnF9
        '
        Me.btnF5.Text = "表示"
        Me.btnF6.Text = "条件呼出"
        Me.btnF7.Text = "条件登録"
        Me.btnF9.Text = "出力"
        Me.btnF8.Text = ""
        Me.btnF10.Text = ""
        Me.btnF11.Text = ""
        '
        'lblFrmTitle / pnl1
        '
        Me.lblFrmTitle.Text = "入金明細表"
        Me.pnl1.Visible = False
        '
        'lblJoken
        '
        Me.lblJoken.Location = New System.Drawing.Point(12, 44)
        Me.lblJoken.Size = New System.Drawing.Size(80, 20)
        Me.lblJoken.Text = "条件名"
        '
        'cboJoken
        '
        Me.cboJoken.Location = New System.Drawing.Point(96, 42)
        Me.cboJoken.Size = New System.Drawing.Size(220, 20)
        Me.cboJoken.Name = "cboJoken"
        Me.cboJoken.TabIndex = 0
        '
        'lblDenYmd
        '
        Me.lblDenYmd.Location = New System.Drawing.Point(12, 72)
        Me.lblDenYmd.Size = New System.Drawing.Size(80, 20)
        Me.lblDenYmd.Text = "入金日"
        '
        'txtDenYmdFr
        '
        Me.txtDenYmdFr.Location = New System.Drawing.Point(96, 70)
        Me.txtDenYmdFr.MaxLength = 8
        Me.txtDenYmdFr.Name = "txtDenYmdFr"
        Me.txtDenYmdFr.Size = New System.Drawing.Size(90, 20)
        Me.txtDenYmdFr.TabIndex = 1
        '
        'lblKara
        '
        Me.lblKara.Location = New System.Drawing.Point(190, 72)
        Me.lblKara.Size = New System.Drawing.Size(20, 20)
        Me.lblKara.Text = "～"
        '
        'txtDenYmdTo
        '
        Me.txtDenYmdTo.Location = New System.Drawing.Point(212, 70)
        Me.txtDenYmdTo.MaxLength = 8
        Me.txtDenYmdTo.Name = "txtDenYmdTo"
        Me.txtDenYmdTo.Size = New System.Drawing.Size(90, 20)
        Me.txtDenYmdTo.TabIndex = 2
        '
        'lblSeqskCd
        '
        Me.lblSeqskCd.Location = New System.Drawing.Point(330, 72)
        Me.lblSeqskCd.Size = New System.Drawing.Size(70, 20)
        Me.lblSeqskCd.Text = "請求先"
        '
        'txtSeqskCd
        '
        Me.txtSeqskCd.Location = New System.Drawing.Point(404, 70)
        Me.txtSeqskCd.MaxLength = 14
        Me.txtSeqskCd.Name = "txtSeqskCd"
        Me.txtSeqskCd.Size = New System.Drawing.Size(120, 20)
        Me.txtSeqskCd.TabIndex = 3
        '
        'lblSort
        '
        Me.lblSort.Location = New System.Drawing.Point(12, 100)
        Me.lblSort.Size = New System.Drawing.Size(80, 20)
        Me.lblSort.Text = "並べ替え"
        '
        'cboSort1 / cboSort2 / cboSort3
        '
        Me.cboSort1.Location = New System.Drawing.Point(96, 98)
        Me.cboSort1.Size = New System.Drawing.Size(110, 20)
        Me.cboSort1.Name = "cboSort1"
        Me.cboSort1.TabIndex = 4
        Me.cboSort2.Location = New System.Drawing.Point(212, 98)
        Me.cboSort2.Size = New System.Drawing.Size(110, 20)
        Me.cboSort2.Name = "cboSort2"
        Me.cboSort2.TabIndex = 5
        Me.cboSort3.Location = New System.Drawing.Point(328, 98)
        Me.cboSort3.Size = New System.Drawing.Size(110, 20)
        Me.cboSort3.Name = "cboSort3"
        Me.cboSort3.TabIndex = 6
        '
        'grdMain
        '
        Me.grdMain.AllowUserToAddRows = False
        Me.grdMain.AllowUserToDeleteRows = False
        Me.grdMain.Location = New System.Drawing.Point(12, 128)
        Me.grdMain.Name = "grdMain"
        Me.grdMain.ReadOnly = True
        Me.grdMain.Size = New System.Drawing.Size(912, 390)
        Me.grdMain.TabIndex = 7
        '
        'FRM_LU02_001
        '
        Me.ClientSize = New System.Drawing.Size(938, 566)
        Me.Controls.Add(Me.lblJoken)
        Me.Controls.Add(Me.cboJoken)
        Me.Controls.Add(Me.lblDenYmd)
        Me.Controls.Add(Me.txtDenYmdFr)
        Me.Controls.Add(Me.lblKara)
        Me.Controls.Add(Me.txtDenYmdTo)
        Me.Controls.Add(Me.lblSeqskCd)
        Me.Controls.Add(Me.txtSeqskCd)
        Me.Controls.Add(Me.lblSort)
        Me.Controls.Add(Me.cboSort1)
        Me.Controls.Add(Me.cboSort2)
        Me.Controls.Add(Me.cboSort3)
        Me.Controls.Add(Me.grdMain)
        Me.Controls.SetChildIndex(Me.grdMain, 0)
        Me.Name = "FRM_LU02_001"
        Me.Text = "入金明細表"
        CType(Me.grdMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblJoken As System.Windows.Forms.Label
    Friend WithEvents cboJoken As System.Windows.Forms.ComboBox
    Friend WithEvents lblDenYmd As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdFr As System.Windows.Forms.TextBox
    Friend WithEvents lblKara As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdTo As System.Windows.Forms.TextBox
    Friend WithEvents lblSeqskCd As System.Windows.Forms.Label
    Friend WithEvents txtSeqskCd As System.Windows.Forms.TextBox
    Friend WithEvents lblSort As System.Windows.Forms.Label
    Friend WithEvents cboSort1 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboSort2 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboSort3 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents grdMain As System.Windows.Forms.DataGridView

End Class
