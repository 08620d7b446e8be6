<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScrapPriceSettingForm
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tlpFoot = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.txtScrapGentanka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSirsk_Title_New = New System.Windows.Forms.Label()
        Me.tlpFoot.SuspendLayout()
        CType(Me.txtScrapGentanka, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpFoot
        '
        Me.tlpFoot.BackColor = System.Drawing.Color.Transparent
        Me.tlpFoot.ColumnCount = 3
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.Controls.Add(Me.btnOk, 1, 0)
        Me.tlpFoot.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFoot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpFoot.Location = New System.Drawing.Point(0, 106)
        Me.tlpFoot.Name = "tlpFoot"
        Me.tlpFoot.RowCount = 1
        Me.tlpFoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.Size = New System.Drawing.Size(404, 34)
        Me.tlpFoot.TabIndex = 3
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(159, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(117, 27)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "更新"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(283, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(117, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'txtScrapGentanka
        '
        Me.txtScrapGentanka.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtScrapGentanka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtScrapGentanka.Fields.IntegerPart.MinDigits = 1
        Me.txtScrapGentanka.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtScrapGentanka.HighlightText = True
        Me.txtScrapGentanka.Location = New System.Drawing.Point(92, 74)
        Me.txtScrapGentanka.Name = "txtScrapGentanka"
        Me.txtScrapGentanka.orgDisableArrowKeys = False
        Me.txtScrapGentanka.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtScrapGentanka.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtScrapGentanka.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtScrapGentanka, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter}, New Object() {Me.txtScrapGentanka, Me.txtScrapGentanka, Me.txtScrapGentanka, Me.txtScrapGentanka}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtScrapGentanka.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtScrapGentanka.Size = New System.Drawing.Size(120, 19)
        CType(Me.txtScrapGentanka.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtScrapGentanka.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        CType(Me.txtScrapGentanka.Spin, GrapeCity.Win.Editors.Spin).SpinOnWheel = False
        CType(Me.txtScrapGentanka.Spin, GrapeCity.Win.Editors.Spin).Wrap = False
        Me.txtScrapGentanka.TabIndex = 4
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(371, 52)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "スクラップ単価の初期値を設定してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "設定した単価は加工入力画面を次回以降に" &
    "起動したときの" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "初期値として採用されます。"
        '
        'lblSirsk_Title_New
        '
        Me.lblSirsk_Title_New.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSirsk_Title_New.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSirsk_Title_New.ForeColor = System.Drawing.Color.Black
        Me.lblSirsk_Title_New.Location = New System.Drawing.Point(12, 74)
        Me.lblSirsk_Title_New.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSirsk_Title_New.Name = "lblSirsk_Title_New"
        Me.lblSirsk_Title_New.Size = New System.Drawing.Size(80, 19)
        Me.lblSirsk_Title_New.TabIndex = 6
        Me.lblSirsk_Title_New.Text = "ｽｸﾗｯﾌﾟ単価"
        Me.lblSirsk_Title_New.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ScrapPriceSettingForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(404, 140)
        Me.Controls.Add(Me.lblSirsk_Title_New)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtScrapGentanka)
        Me.Controls.Add(Me.tlpFoot)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ScrapPriceSettingForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "加工入力－ｽｸﾗｯﾌﾟ単価初期値設定"
        Me.tlpFoot.ResumeLayout(False)
        CType(Me.txtScrapGentanka, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlpFoot As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents txtScrapGentanka As Ctl_GcColorNum
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSirsk_Title_New As System.Windows.Forms.Label
End Class
