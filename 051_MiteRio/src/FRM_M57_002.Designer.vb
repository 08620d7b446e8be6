<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_M57_002
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_M57_002))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblKousyuTitle = New System.Windows.Forms.Label()
        Me.lblHinBnrNmFr = New System.Windows.Forms.Label()
        Me.txtHinBnrCdFrom = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNmTo = New System.Windows.Forms.Label()
        Me.txtHinBnrCdTo = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnExcel = New System.Windows.Forms.Button()
        Me.btnText = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.txtHinBnrCdFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(409, 284)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(125, 26)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "閉じる(Esc)"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnPreview
        '
        Me.btnPreview.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnPreview.ForeColor = System.Drawing.Color.White
        Me.btnPreview.Location = New System.Drawing.Point(14, 247)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(125, 26)
        Me.btnPreview.TabIndex = 4
        Me.btnPreview.Text = "プレビュー(&V)"
        Me.btnPreview.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(14, 13)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(520, 228)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.lblKousyuTitle)
        Me.TabPage1.Controls.Add(Me.lblHinBnrNmFr)
        Me.TabPage1.Controls.Add(Me.txtHinBnrCdFrom)
        Me.TabPage1.Controls.Add(Me.lblHinBnrNmTo)
        Me.TabPage1.Controls.Add(Me.txtHinBnrCdTo)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(512, 201)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "検索条件"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(88, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "～"
        '
        'lblKousyuTitle
        '
        Me.lblKousyuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKousyuTitle.Location = New System.Drawing.Point(19, 26)
        Me.lblKousyuTitle.Name = "lblKousyuTitle"
        Me.lblKousyuTitle.Size = New System.Drawing.Size(97, 19)
        Me.lblKousyuTitle.TabIndex = 26
        Me.lblKousyuTitle.Text = "鋼種"
        Me.lblKousyuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNmFr
        '
        Me.lblHinBnrNmFr.AutoSize = True
        Me.lblHinBnrNmFr.Location = New System.Drawing.Point(246, 29)
        Me.lblHinBnrNmFr.Name = "lblHinBnrNmFr"
        Me.lblHinBnrNmFr.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNmFr.TabIndex = 25
        Me.lblHinBnrNmFr.Text = "鋼種名From"
        '
        'txtHinBnrCdFrom
        '
        Me.txtHinBnrCdFrom.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCdFrom.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCdFrom.BackColor = System.Drawing.Color.White
        Me.txtHinBnrCdFrom.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCdFrom.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCdFrom.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinBnrCdFrom.ForeColor = System.Drawing.Color.Black
        Me.txtHinBnrCdFrom.Format = "Aa9#"
        Me.txtHinBnrCdFrom.HighlightText = True
        Me.txtHinBnrCdFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCdFrom.Location = New System.Drawing.Point(115, 26)
        Me.txtHinBnrCdFrom.MaxLength = 15
        Me.txtHinBnrCdFrom.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCdFrom.Name = "txtHinBnrCdFrom"
        Me.txtHinBnrCdFrom.orgInvalidCdClear = False
        Me.txtHinBnrCdFrom.orgLabelNm1 = Nothing
        Me.txtHinBnrCdFrom.orgLabelNm2 = Nothing
        Me.txtHinBnrCdFrom.orgLabelRm = Me.lblHinBnrNmFr
        Me.txtHinBnrCdFrom.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCdFrom.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCdFrom.orgNeedValidCheck = True
        Me.txtHinBnrCdFrom.orgNeedZaikoYou = False
        Me.txtHinBnrCdFrom.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCdFrom.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.GcShortcut1.SetShortcuts(Me.txtHinBnrCdFrom, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Enter Or System.Windows.Forms.Keys.Shift}, New Object() {Me.GcShortcut1, Me.GcShortcut1}, New String() {"NextControl", "PreviousControl"}))
        Me.txtHinBnrCdFrom.Size = New System.Drawing.Size(128, 19)
        Me.txtHinBnrCdFrom.TabIndex = 0
        Me.txtHinBnrCdFrom.Text = "1234"
        '
        'lblHinBnrNmTo
        '
        Me.lblHinBnrNmTo.AutoSize = True
        Me.lblHinBnrNmTo.Location = New System.Drawing.Point(250, 57)
        Me.lblHinBnrNmTo.Name = "lblHinBnrNmTo"
        Me.lblHinBnrNmTo.Size = New System.Drawing.Size(63, 13)
        Me.lblHinBnrNmTo.TabIndex = 13
        Me.lblHinBnrNmTo.Text = "鋼種名To"
        '
        'txtHinBnrCdTo
        '
        Me.txtHinBnrCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCdTo.BackColor = System.Drawing.Color.White
        Me.txtHinBnrCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinBnrCdTo.ForeColor = System.Drawing.Color.Black
        Me.txtHinBnrCdTo.Format = "Aa9#"
        Me.txtHinBnrCdTo.HighlightText = True
        Me.txtHinBnrCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCdTo.Location = New System.Drawing.Point(115, 54)
        Me.txtHinBnrCdTo.MaxLength = 15
        Me.txtHinBnrCdTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCdTo.Name = "txtHinBnrCdTo"
        Me.txtHinBnrCdTo.orgInvalidCdClear = False
        Me.txtHinBnrCdTo.orgLabelNm1 = Nothing
        Me.txtHinBnrCdTo.orgLabelNm2 = Nothing
        Me.txtHinBnrCdTo.orgLabelRm = Me.lblHinBnrNmTo
        Me.txtHinBnrCdTo.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCdTo.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCdTo.orgNeedValidCheck = True
        Me.txtHinBnrCdTo.orgNeedZaikoYou = False
        Me.txtHinBnrCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCdTo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.GcShortcut1.SetShortcuts(Me.txtHinBnrCdTo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Enter Or System.Windows.Forms.Keys.Shift}, New Object() {Me.GcShortcut1, Me.GcShortcut1}, New String() {"NextControl", "PreviousControl"}))
        Me.txtHinBnrCdTo.Size = New System.Drawing.Size(128, 19)
        Me.txtHinBnrCdTo.TabIndex = 1
        '
        'btnPrint
        '
        Me.btnPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnPrint.ForeColor = System.Drawing.Color.White
        Me.btnPrint.Location = New System.Drawing.Point(146, 247)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(125, 26)
        Me.btnPrint.TabIndex = 5
        Me.btnPrint.Text = "印刷(&P)"
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'btnExcel
        '
        Me.btnExcel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnExcel.ForeColor = System.Drawing.Color.White
        Me.btnExcel.Location = New System.Drawing.Point(278, 247)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(125, 26)
        Me.btnExcel.TabIndex = 6
        Me.btnExcel.Text = "エクセル出力(&E)"
        Me.btnExcel.UseVisualStyleBackColor = False
        '
        'btnText
        '
        Me.btnText.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnText.ForeColor = System.Drawing.Color.White
        Me.btnText.Location = New System.Drawing.Point(409, 247)
        Me.btnText.Name = "btnText"
        Me.btnText.Size = New System.Drawing.Size(125, 26)
        Me.btnText.TabIndex = 7
        Me.btnText.Text = "テキスト出力(&T)"
        Me.btnText.UseVisualStyleBackColor = False
        '
        'FRM_M57_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(554, 315)
        Me.Controls.Add(Me.btnText)
        Me.Controls.Add(Me.btnExcel)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnOK)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_M57_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "印刷・出力設定"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.txtHinBnrCdFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents lblHinBnrNmTo As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnExcel As System.Windows.Forms.Button
    Friend WithEvents btnText As System.Windows.Forms.Button
    Friend WithEvents lblKousyuTitle As System.Windows.Forms.Label
    Friend WithEvents lblHinBnrNmFr As System.Windows.Forms.Label
    Public WithEvents txtHinBnrCdFrom As Ctl_GcCdBox
    Public WithEvents txtHinBnrCdTo As Ctl_GcCdBox
    Friend WithEvents Label2 As Label
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
End Class
