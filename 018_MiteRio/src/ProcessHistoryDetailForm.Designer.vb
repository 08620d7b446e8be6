<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProcessHistoryDetailForm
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProcessHistoryDetailForm))
    Me.tlpFoot = New System.Windows.Forms.TableLayoutPanel()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.lblBikou = New System.Windows.Forms.Label()
    Me.lblRemarks_1 = New System.Windows.Forms.Label()
    Me.lblRemarksTitle_1 = New System.Windows.Forms.Label()
    Me.lblRemarksTitle_2 = New System.Windows.Forms.Label()
    Me.lblRemarks_2 = New System.Windows.Forms.Label()
    Me.lblRemarksTitle_4 = New System.Windows.Forms.Label()
    Me.lblRemarks_4 = New System.Windows.Forms.Label()
    Me.lblRemarksTitle_3 = New System.Windows.Forms.Label()
    Me.lblRemarks_3 = New System.Windows.Forms.Label()
    Me.lblRemarksTitle_8 = New System.Windows.Forms.Label()
    Me.lblRemarks_8 = New System.Windows.Forms.Label()
    Me.lblRemarksTitle_7 = New System.Windows.Forms.Label()
    Me.lblRemarks_7 = New System.Windows.Forms.Label()
    Me.lblRemarksTitle_6 = New System.Windows.Forms.Label()
    Me.lblRemarks_6 = New System.Windows.Forms.Label()
    Me.lblRemarksTitle_5 = New System.Windows.Forms.Label()
    Me.lblRemarks_5 = New System.Windows.Forms.Label()
    Me.lblRemarksTitle_12 = New System.Windows.Forms.Label()
    Me.lblRemarks_12 = New System.Windows.Forms.Label()
    Me.lblRemarksTitle_11 = New System.Windows.Forms.Label()
    Me.lblRemarks_11 = New System.Windows.Forms.Label()
    Me.lblRemarksTitle_10 = New System.Windows.Forms.Label()
    Me.lblRemarks_10 = New System.Windows.Forms.Label()
    Me.lblRemarksTitle_9 = New System.Windows.Forms.Label()
    Me.lblRemarks_9 = New System.Windows.Forms.Label()
    Me.Label40 = New System.Windows.Forms.Label()
    Me.tlpFoot.SuspendLayout()
    Me.SuspendLayout()
    '
    'tlpFoot
    '
    Me.tlpFoot.BackColor = System.Drawing.Color.Transparent
    Me.tlpFoot.ColumnCount = 3
    Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
    Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
    Me.tlpFoot.Controls.Add(Me.btnCancel, 2, 0)
    Me.tlpFoot.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.tlpFoot.Location = New System.Drawing.Point(0, 251)
    Me.tlpFoot.Name = "tlpFoot"
    Me.tlpFoot.RowCount = 1
    Me.tlpFoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.tlpFoot.Size = New System.Drawing.Size(698, 34)
    Me.tlpFoot.TabIndex = 3
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.ForeColor = System.Drawing.Color.White
    Me.btnCancel.Location = New System.Drawing.Point(577, 3)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(117, 27)
    Me.btnCancel.TabIndex = 1
    Me.btnCancel.Text = "閉じる(Esc)"
    Me.btnCancel.UseVisualStyleBackColor = False
    '
    'lblBikou
    '
    Me.lblBikou.BackColor = System.Drawing.Color.White
    Me.lblBikou.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblBikou.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblBikou.ForeColor = System.Drawing.Color.Black
    Me.lblBikou.Location = New System.Drawing.Point(9, 160)
    Me.lblBikou.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblBikou.Name = "lblBikou"
    Me.lblBikou.Size = New System.Drawing.Size(684, 88)
    Me.lblBikou.TabIndex = 20
    Me.lblBikou.Text = "ＫＫＫＫＱＫＫＫＫ１ＫＫＫＫＱＫＫＫＫ２ＫＫＫＫＱＫＫＫＫ３ＫＫＫＫＱＫＫＫＫ４ＫＫＫＫＱＫＫＫＫ" & _
    "５ＫＫＫＫＱＫＫＫＫ６ＫＫＫＫＱＫＫＫＫ７ＫＫＫＫＱＫＫＫＫ８ＫＫＫＫＱＫＫＫＫ９ＫＫＫＫＱＫＫＫＫ０"
    '
    'lblRemarks_1
    '
    Me.lblRemarks_1.BackColor = System.Drawing.Color.White
    Me.lblRemarks_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblRemarks_1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarks_1.ForeColor = System.Drawing.Color.Black
    Me.lblRemarks_1.Location = New System.Drawing.Point(124, 10)
    Me.lblRemarks_1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarks_1.Name = "lblRemarks_1"
    Me.lblRemarks_1.Size = New System.Drawing.Size(220, 19)
    Me.lblRemarks_1.TabIndex = 21
    Me.lblRemarks_1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    Me.lblRemarks_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblRemarksTitle_1
    '
    Me.lblRemarksTitle_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblRemarksTitle_1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarksTitle_1.ForeColor = System.Drawing.Color.Black
    Me.lblRemarksTitle_1.Location = New System.Drawing.Point(9, 10)
    Me.lblRemarksTitle_1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarksTitle_1.Name = "lblRemarksTitle_1"
    Me.lblRemarksTitle_1.Size = New System.Drawing.Size(115, 19)
    Me.lblRemarksTitle_1.TabIndex = 22
    Me.lblRemarksTitle_1.Text = "ＫＫＫＫＱＫＫ"
    Me.lblRemarksTitle_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblRemarksTitle_2
    '
    Me.lblRemarksTitle_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblRemarksTitle_2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarksTitle_2.ForeColor = System.Drawing.Color.Black
    Me.lblRemarksTitle_2.Location = New System.Drawing.Point(358, 10)
    Me.lblRemarksTitle_2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarksTitle_2.Name = "lblRemarksTitle_2"
    Me.lblRemarksTitle_2.Size = New System.Drawing.Size(115, 19)
    Me.lblRemarksTitle_2.TabIndex = 24
    Me.lblRemarksTitle_2.Text = "ＫＫＫＫＱＫＫ"
    Me.lblRemarksTitle_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblRemarks_2
    '
    Me.lblRemarks_2.BackColor = System.Drawing.Color.White
    Me.lblRemarks_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblRemarks_2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarks_2.ForeColor = System.Drawing.Color.Black
    Me.lblRemarks_2.Location = New System.Drawing.Point(473, 10)
    Me.lblRemarks_2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarks_2.Name = "lblRemarks_2"
    Me.lblRemarks_2.Size = New System.Drawing.Size(220, 19)
    Me.lblRemarks_2.TabIndex = 23
    Me.lblRemarks_2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    Me.lblRemarks_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblRemarksTitle_4
    '
    Me.lblRemarksTitle_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblRemarksTitle_4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarksTitle_4.ForeColor = System.Drawing.Color.Black
    Me.lblRemarksTitle_4.Location = New System.Drawing.Point(358, 31)
    Me.lblRemarksTitle_4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarksTitle_4.Name = "lblRemarksTitle_4"
    Me.lblRemarksTitle_4.Size = New System.Drawing.Size(115, 19)
    Me.lblRemarksTitle_4.TabIndex = 28
    Me.lblRemarksTitle_4.Text = "ＫＫＫＫＱＫＫ"
    Me.lblRemarksTitle_4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblRemarks_4
    '
    Me.lblRemarks_4.BackColor = System.Drawing.Color.White
    Me.lblRemarks_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblRemarks_4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarks_4.ForeColor = System.Drawing.Color.Black
    Me.lblRemarks_4.Location = New System.Drawing.Point(473, 31)
    Me.lblRemarks_4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarks_4.Name = "lblRemarks_4"
    Me.lblRemarks_4.Size = New System.Drawing.Size(220, 19)
    Me.lblRemarks_4.TabIndex = 27
    Me.lblRemarks_4.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    Me.lblRemarks_4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblRemarksTitle_3
    '
    Me.lblRemarksTitle_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblRemarksTitle_3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarksTitle_3.ForeColor = System.Drawing.Color.Black
    Me.lblRemarksTitle_3.Location = New System.Drawing.Point(9, 31)
    Me.lblRemarksTitle_3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarksTitle_3.Name = "lblRemarksTitle_3"
    Me.lblRemarksTitle_3.Size = New System.Drawing.Size(115, 19)
    Me.lblRemarksTitle_3.TabIndex = 26
    Me.lblRemarksTitle_3.Text = "ＫＫＫＫＱＫＫ"
    Me.lblRemarksTitle_3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblRemarks_3
    '
    Me.lblRemarks_3.BackColor = System.Drawing.Color.White
    Me.lblRemarks_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblRemarks_3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarks_3.ForeColor = System.Drawing.Color.Black
    Me.lblRemarks_3.Location = New System.Drawing.Point(124, 31)
    Me.lblRemarks_3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarks_3.Name = "lblRemarks_3"
    Me.lblRemarks_3.Size = New System.Drawing.Size(220, 19)
    Me.lblRemarks_3.TabIndex = 25
    Me.lblRemarks_3.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    Me.lblRemarks_3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblRemarksTitle_8
    '
    Me.lblRemarksTitle_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblRemarksTitle_8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarksTitle_8.ForeColor = System.Drawing.Color.Black
    Me.lblRemarksTitle_8.Location = New System.Drawing.Point(358, 73)
    Me.lblRemarksTitle_8.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarksTitle_8.Name = "lblRemarksTitle_8"
    Me.lblRemarksTitle_8.Size = New System.Drawing.Size(115, 19)
    Me.lblRemarksTitle_8.TabIndex = 36
    Me.lblRemarksTitle_8.Text = "ＫＫＫＫＱＫＫ"
    Me.lblRemarksTitle_8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblRemarks_8
    '
    Me.lblRemarks_8.BackColor = System.Drawing.Color.White
    Me.lblRemarks_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblRemarks_8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarks_8.ForeColor = System.Drawing.Color.Black
    Me.lblRemarks_8.Location = New System.Drawing.Point(473, 73)
    Me.lblRemarks_8.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarks_8.Name = "lblRemarks_8"
    Me.lblRemarks_8.Size = New System.Drawing.Size(220, 19)
    Me.lblRemarks_8.TabIndex = 35
    Me.lblRemarks_8.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    Me.lblRemarks_8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblRemarksTitle_7
    '
    Me.lblRemarksTitle_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblRemarksTitle_7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarksTitle_7.ForeColor = System.Drawing.Color.Black
    Me.lblRemarksTitle_7.Location = New System.Drawing.Point(9, 73)
    Me.lblRemarksTitle_7.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarksTitle_7.Name = "lblRemarksTitle_7"
    Me.lblRemarksTitle_7.Size = New System.Drawing.Size(115, 19)
    Me.lblRemarksTitle_7.TabIndex = 34
    Me.lblRemarksTitle_7.Text = "ＫＫＫＫＱＫＫ"
    Me.lblRemarksTitle_7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblRemarks_7
    '
    Me.lblRemarks_7.BackColor = System.Drawing.Color.White
    Me.lblRemarks_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblRemarks_7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarks_7.ForeColor = System.Drawing.Color.Black
    Me.lblRemarks_7.Location = New System.Drawing.Point(124, 73)
    Me.lblRemarks_7.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarks_7.Name = "lblRemarks_7"
    Me.lblRemarks_7.Size = New System.Drawing.Size(220, 19)
    Me.lblRemarks_7.TabIndex = 33
    Me.lblRemarks_7.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    Me.lblRemarks_7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblRemarksTitle_6
    '
    Me.lblRemarksTitle_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblRemarksTitle_6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarksTitle_6.ForeColor = System.Drawing.Color.Black
    Me.lblRemarksTitle_6.Location = New System.Drawing.Point(358, 52)
    Me.lblRemarksTitle_6.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarksTitle_6.Name = "lblRemarksTitle_6"
    Me.lblRemarksTitle_6.Size = New System.Drawing.Size(115, 19)
    Me.lblRemarksTitle_6.TabIndex = 32
    Me.lblRemarksTitle_6.Text = "ＫＫＫＫＱＫＫ"
    Me.lblRemarksTitle_6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblRemarks_6
    '
    Me.lblRemarks_6.BackColor = System.Drawing.Color.White
    Me.lblRemarks_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblRemarks_6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarks_6.ForeColor = System.Drawing.Color.Black
    Me.lblRemarks_6.Location = New System.Drawing.Point(473, 52)
    Me.lblRemarks_6.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarks_6.Name = "lblRemarks_6"
    Me.lblRemarks_6.Size = New System.Drawing.Size(220, 19)
    Me.lblRemarks_6.TabIndex = 31
    Me.lblRemarks_6.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    Me.lblRemarks_6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblRemarksTitle_5
    '
    Me.lblRemarksTitle_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblRemarksTitle_5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarksTitle_5.ForeColor = System.Drawing.Color.Black
    Me.lblRemarksTitle_5.Location = New System.Drawing.Point(9, 52)
    Me.lblRemarksTitle_5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarksTitle_5.Name = "lblRemarksTitle_5"
    Me.lblRemarksTitle_5.Size = New System.Drawing.Size(115, 19)
    Me.lblRemarksTitle_5.TabIndex = 30
    Me.lblRemarksTitle_5.Text = "ＫＫＫＫＱＫＫ"
    Me.lblRemarksTitle_5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblRemarks_5
    '
    Me.lblRemarks_5.BackColor = System.Drawing.Color.White
    Me.lblRemarks_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblRemarks_5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarks_5.ForeColor = System.Drawing.Color.Black
    Me.lblRemarks_5.Location = New System.Drawing.Point(124, 52)
    Me.lblRemarks_5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarks_5.Name = "lblRemarks_5"
    Me.lblRemarks_5.Size = New System.Drawing.Size(220, 19)
    Me.lblRemarks_5.TabIndex = 29
    Me.lblRemarks_5.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    Me.lblRemarks_5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblRemarksTitle_12
    '
    Me.lblRemarksTitle_12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblRemarksTitle_12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarksTitle_12.ForeColor = System.Drawing.Color.Black
    Me.lblRemarksTitle_12.Location = New System.Drawing.Point(358, 115)
    Me.lblRemarksTitle_12.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarksTitle_12.Name = "lblRemarksTitle_12"
    Me.lblRemarksTitle_12.Size = New System.Drawing.Size(115, 19)
    Me.lblRemarksTitle_12.TabIndex = 44
    Me.lblRemarksTitle_12.Text = "ＫＫＫＫＱＫＫ"
    Me.lblRemarksTitle_12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblRemarks_12
    '
    Me.lblRemarks_12.BackColor = System.Drawing.Color.White
    Me.lblRemarks_12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblRemarks_12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarks_12.ForeColor = System.Drawing.Color.Black
    Me.lblRemarks_12.Location = New System.Drawing.Point(473, 115)
    Me.lblRemarks_12.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarks_12.Name = "lblRemarks_12"
    Me.lblRemarks_12.Size = New System.Drawing.Size(220, 19)
    Me.lblRemarks_12.TabIndex = 43
    Me.lblRemarks_12.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    Me.lblRemarks_12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblRemarksTitle_11
    '
    Me.lblRemarksTitle_11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblRemarksTitle_11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarksTitle_11.ForeColor = System.Drawing.Color.Black
    Me.lblRemarksTitle_11.Location = New System.Drawing.Point(9, 115)
    Me.lblRemarksTitle_11.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarksTitle_11.Name = "lblRemarksTitle_11"
    Me.lblRemarksTitle_11.Size = New System.Drawing.Size(115, 19)
    Me.lblRemarksTitle_11.TabIndex = 42
    Me.lblRemarksTitle_11.Text = "ＫＫＫＫＱＫＫ"
    Me.lblRemarksTitle_11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblRemarks_11
    '
    Me.lblRemarks_11.BackColor = System.Drawing.Color.White
    Me.lblRemarks_11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblRemarks_11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarks_11.ForeColor = System.Drawing.Color.Black
    Me.lblRemarks_11.Location = New System.Drawing.Point(124, 115)
    Me.lblRemarks_11.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarks_11.Name = "lblRemarks_11"
    Me.lblRemarks_11.Size = New System.Drawing.Size(220, 19)
    Me.lblRemarks_11.TabIndex = 41
    Me.lblRemarks_11.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    Me.lblRemarks_11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblRemarksTitle_10
    '
    Me.lblRemarksTitle_10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblRemarksTitle_10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarksTitle_10.ForeColor = System.Drawing.Color.Black
    Me.lblRemarksTitle_10.Location = New System.Drawing.Point(358, 94)
    Me.lblRemarksTitle_10.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarksTitle_10.Name = "lblRemarksTitle_10"
    Me.lblRemarksTitle_10.Size = New System.Drawing.Size(115, 19)
    Me.lblRemarksTitle_10.TabIndex = 40
    Me.lblRemarksTitle_10.Text = "ＫＫＫＫＱＫＫ"
    Me.lblRemarksTitle_10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblRemarks_10
    '
    Me.lblRemarks_10.BackColor = System.Drawing.Color.White
    Me.lblRemarks_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblRemarks_10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarks_10.ForeColor = System.Drawing.Color.Black
    Me.lblRemarks_10.Location = New System.Drawing.Point(473, 94)
    Me.lblRemarks_10.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarks_10.Name = "lblRemarks_10"
    Me.lblRemarks_10.Size = New System.Drawing.Size(220, 19)
    Me.lblRemarks_10.TabIndex = 39
    Me.lblRemarks_10.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    Me.lblRemarks_10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblRemarksTitle_9
    '
    Me.lblRemarksTitle_9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblRemarksTitle_9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarksTitle_9.ForeColor = System.Drawing.Color.Black
    Me.lblRemarksTitle_9.Location = New System.Drawing.Point(9, 94)
    Me.lblRemarksTitle_9.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarksTitle_9.Name = "lblRemarksTitle_9"
    Me.lblRemarksTitle_9.Size = New System.Drawing.Size(115, 19)
    Me.lblRemarksTitle_9.TabIndex = 38
    Me.lblRemarksTitle_9.Text = "ＫＫＫＫＱＫＫ"
    Me.lblRemarksTitle_9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblRemarks_9
    '
    Me.lblRemarks_9.BackColor = System.Drawing.Color.White
    Me.lblRemarks_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblRemarks_9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblRemarks_9.ForeColor = System.Drawing.Color.Black
    Me.lblRemarks_9.Location = New System.Drawing.Point(124, 94)
    Me.lblRemarks_9.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.lblRemarks_9.Name = "lblRemarks_9"
    Me.lblRemarks_9.Size = New System.Drawing.Size(220, 19)
    Me.lblRemarks_9.TabIndex = 37
    Me.lblRemarks_9.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
    Me.lblRemarks_9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label40
    '
    Me.Label40.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.Label40.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label40.ForeColor = System.Drawing.Color.Black
    Me.Label40.Location = New System.Drawing.Point(9, 140)
    Me.Label40.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
    Me.Label40.Name = "Label40"
    Me.Label40.Size = New System.Drawing.Size(115, 19)
    Me.Label40.TabIndex = 61
    Me.Label40.Text = "備考"
    Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'ProcessHistoryDetailForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(698, 285)
    Me.Controls.Add(Me.Label40)
    Me.Controls.Add(Me.lblRemarksTitle_12)
    Me.Controls.Add(Me.lblRemarks_12)
    Me.Controls.Add(Me.lblRemarksTitle_11)
    Me.Controls.Add(Me.lblRemarks_11)
    Me.Controls.Add(Me.lblRemarksTitle_10)
    Me.Controls.Add(Me.lblRemarks_10)
    Me.Controls.Add(Me.lblRemarksTitle_9)
    Me.Controls.Add(Me.lblRemarks_9)
    Me.Controls.Add(Me.lblRemarksTitle_8)
    Me.Controls.Add(Me.lblRemarks_8)
    Me.Controls.Add(Me.lblRemarksTitle_7)
    Me.Controls.Add(Me.lblRemarks_7)
    Me.Controls.Add(Me.lblRemarksTitle_6)
    Me.Controls.Add(Me.lblRemarks_6)
    Me.Controls.Add(Me.lblRemarksTitle_5)
    Me.Controls.Add(Me.lblRemarks_5)
    Me.Controls.Add(Me.lblRemarksTitle_4)
    Me.Controls.Add(Me.lblRemarks_4)
    Me.Controls.Add(Me.lblRemarksTitle_3)
    Me.Controls.Add(Me.lblRemarks_3)
    Me.Controls.Add(Me.lblRemarksTitle_2)
    Me.Controls.Add(Me.lblRemarks_2)
    Me.Controls.Add(Me.lblRemarksTitle_1)
    Me.Controls.Add(Me.lblRemarks_1)
    Me.Controls.Add(Me.lblBikou)
    Me.Controls.Add(Me.tlpFoot)
    Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "ProcessHistoryDetailForm"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "加工更新履歴照会－詳細情報"
    Me.tlpFoot.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents tlpFoot As TableLayoutPanel
  Friend WithEvents btnCancel As Button
  Friend WithEvents lblBikou As Label
  Friend WithEvents lblRemarks_1 As Label
  Friend WithEvents lblRemarksTitle_1 As Label
  Friend WithEvents lblRemarksTitle_2 As Label
  Friend WithEvents lblRemarks_2 As Label
  Friend WithEvents lblRemarksTitle_4 As Label
  Friend WithEvents lblRemarks_4 As Label
  Friend WithEvents lblRemarksTitle_3 As Label
  Friend WithEvents lblRemarks_3 As Label
  Friend WithEvents lblRemarksTitle_8 As Label
  Friend WithEvents lblRemarks_8 As Label
  Friend WithEvents lblRemarksTitle_7 As Label
  Friend WithEvents lblRemarks_7 As Label
  Friend WithEvents lblRemarksTitle_6 As Label
  Friend WithEvents lblRemarks_6 As Label
  Friend WithEvents lblRemarksTitle_5 As Label
  Friend WithEvents lblRemarks_5 As Label
  Friend WithEvents lblRemarksTitle_12 As Label
  Friend WithEvents lblRemarks_12 As Label
  Friend WithEvents lblRemarksTitle_11 As Label
  Friend WithEvents lblRemarks_11 As Label
  Friend WithEvents lblRemarksTitle_10 As Label
  Friend WithEvents lblRemarks_10 As Label
  Friend WithEvents lblRemarksTitle_9 As Label
  Friend WithEvents lblRemarks_9 As Label
  Friend WithEvents Label40 As Label
End Class
