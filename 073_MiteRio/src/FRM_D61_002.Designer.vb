<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_D61_002
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ：以下のプロシージャは、Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FRM_D61_002))
        tlpFoot = New TableLayoutPanel()
        btnOk = New Button()
        btnCancel = New Button()
        Label1 = New Label()
        txtMemo = New Ctl_GcColorText(components)
        tlpFoot.SuspendLayout()
        CType(txtMemo, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' tlpFoot
        ' 
        tlpFoot.BackColor = Color.Transparent
        tlpFoot.ColumnCount = 3
        tlpFoot.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        tlpFoot.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 124F))
        tlpFoot.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 124F))
        tlpFoot.Controls.Add(btnOk, 1, 0)
        tlpFoot.Controls.Add(btnCancel, 2, 0)
        tlpFoot.Dock = DockStyle.Bottom
        tlpFoot.Location = New Point(0, 96)
        tlpFoot.Name = "tlpFoot"
        tlpFoot.RowCount = 1
        tlpFoot.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        tlpFoot.Size = New Size(369, 34)
        tlpFoot.TabIndex = 3
        ' 
        ' btnOk
        ' 
        btnOk.Anchor = AnchorStyles.None
        btnOk.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnOk.ForeColor = Color.White
        btnOk.Location = New Point(124, 3)
        btnOk.Name = "btnOk"
        btnOk.Size = New Size(117, 27)
        btnOk.TabIndex = 0
        btnOk.Text = "OK(Enter)"
        btnOk.UseVisualStyleBackColor = False
        ' 
        ' btnCancel
        ' 
        btnCancel.Anchor = AnchorStyles.None
        btnCancel.BackColor = Color.FromArgb(CByte(51), CByte(153), CByte(153))
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.ForeColor = Color.White
        btnCancel.Location = New Point(248, 3)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(117, 27)
        btnCancel.TabIndex = 1
        btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        btnCancel.UseVisualStyleBackColor = False
        ' 
        ' Label1
        ' 
        Label1.BackColor = Color.Transparent
        Label1.ForeColor = Color.Black
        Label1.Location = New Point(5, 70)
        Label1.Margin = New Padding(0, 1, 0, 1)
        Label1.Name = "Label1"
        Label1.Size = New Size(360, 19)
        Label1.TabIndex = 1
        Label1.Text = "※Ctrl＋Enter で改行します"
        Label1.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' txtMemo
        ' 
        txtMemo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        txtMemo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        txtMemo.ContentAlignment = ContentAlignment.MiddleLeft
        txtMemo.DisabledBackColor = Color.FromArgb(CByte(219), CByte(255), CByte(150))
        txtMemo.DisabledForeColor = Color.Black
        txtMemo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        txtMemo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        txtMemo.GridLine = New GrapeCity.Win.Editors.Line(GrapeCity.Win.Editors.LineStyle.Single, SystemColors.ControlDark)
        txtMemo.HighlightText = True
        txtMemo.ImeMode = ImeMode.Hiragana
        txtMemo.Location = New Point(5, 5)
        txtMemo.MaxLength = 200
        txtMemo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        txtMemo.MaxLineCount = 4
        txtMemo.Multiline = True
        txtMemo.Name = "txtMemo"
        txtMemo.Size = New Size(360, 60)
        txtMemo.TabIndex = 0
        txtMemo.Text = "ＫＫＫＫＱＫＫＫＫ１ＫＫＫＫＱＫＫＫＫ２ＫＫＫＫＱＫＫＫＫ３ＫＫＫＫＱＫＫＫＫ４ＫＫＫＫＱＫＫＫＫ５ＫＫＫＫＱＫＫＫＫ６ＫＫＫＫＱＫＫＫＫ７ＫＫ" &
    "ＫＫＱＫＫＫＫ８ＫＫＫＫＱＫＫＫＫ９ＫＫＫＫＱＫＫＫＫ０"
        ' 
        ' FRM_D61_002
        ' 
        AcceptButton = btnOk
        AutoScaleDimensions = New SizeF(7F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(240), CByte(245), CByte(240))
        CancelButton = btnCancel
        ClientSize = New Size(369, 130)
        Controls.Add(Label1)
        Controls.Add(txtMemo)
        Controls.Add(tlpFoot)
        Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        FormBorderStyle = FormBorderStyle.FixedDialog
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MaximizeBox = False
        MinimizeBox = False
        Name = "FRM_D61_002"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "生産入力－メモ入力"
        tlpFoot.ResumeLayout(False)
        CType(txtMemo, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents tlpFoot As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtMemo As Ctl_GcColorText
    Friend WithEvents Label1 As Label
End Class
