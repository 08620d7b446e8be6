<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_D65_002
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_D65_002))
        Me.lblRemarks_1_Title = New System.Windows.Forms.Label()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.txtHd_Bikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblRemarks_2_Title = New System.Windows.Forms.Label()
        Me.lblRemarks_3_Title = New System.Windows.Forms.Label()
        Me.lblRemarks_6_Title = New System.Windows.Forms.Label()
        Me.lblRemarks_5_Title = New System.Windows.Forms.Label()
        Me.lblRemarks_4_Title = New System.Windows.Forms.Label()
        Me.lblRemarks_9_Title = New System.Windows.Forms.Label()
        Me.lblRemarks_8_Title = New System.Windows.Forms.Label()
        Me.lblRemarks_7_Title = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblRemarks_10_Title = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblRemarks_12_Title = New System.Windows.Forms.Label()
        Me.lblRemarks_11_Title = New System.Windows.Forms.Label()
        Me.txtRemarks_12 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtRemarks_11 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtRemarks_10 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtRemarks_9 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtRemarks_8 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtRemarks_7 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtRemarks_6 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtRemarks_5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtRemarks_4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtRemarks_3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtRemarks_2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtRemarks_1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.txtHd_Bikou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.txtRemarks_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRemarks_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRemarks_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRemarks_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRemarks_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRemarks_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRemarks_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRemarks_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRemarks_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRemarks_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRemarks_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRemarks_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRemarks_1_Title
        '
        Me.lblRemarks_1_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRemarks_1_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRemarks_1_Title.Location = New System.Drawing.Point(9, 10)
        Me.lblRemarks_1_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRemarks_1_Title.Name = "lblRemarks_1_Title"
        Me.lblRemarks_1_Title.Size = New System.Drawing.Size(105, 19)
        Me.lblRemarks_1_Title.TabIndex = 0
        Me.lblRemarks_1_Title.Text = "あああああああう"
        Me.lblRemarks_1_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHd_Bikou
        '
        Me.txtHd_Bikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtHd_Bikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtHd_Bikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHd_Bikou.CountWrappedLine = True
        Me.txtHd_Bikou.DropDown.AllowDrop = False
        Me.txtHd_Bikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtHd_Bikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHd_Bikou.HighlightText = True
        Me.txtHd_Bikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHd_Bikou.LineSpace = 1
        Me.txtHd_Bikou.Location = New System.Drawing.Point(10, 165)
        Me.txtHd_Bikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHd_Bikou.MaxLineCount = 5
        Me.txtHd_Bikou.Multiline = True
        Me.txtHd_Bikou.Name = "txtHd_Bikou"
        Me.GcShortcut1.SetShortcuts(Me.txtHd_Bikou, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtHd_Bikou}, New String() {"ShortcutClear"}))
        Me.txtHd_Bikou.Size = New System.Drawing.Size(701, 79)
        Me.txtHd_Bikou.TabIndex = 25
        '
        'lblRemarks_2_Title
        '
        Me.lblRemarks_2_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRemarks_2_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRemarks_2_Title.Location = New System.Drawing.Point(363, 10)
        Me.lblRemarks_2_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRemarks_2_Title.Name = "lblRemarks_2_Title"
        Me.lblRemarks_2_Title.Size = New System.Drawing.Size(105, 19)
        Me.lblRemarks_2_Title.TabIndex = 2
        Me.lblRemarks_2_Title.Text = "タイトル１"
        Me.lblRemarks_2_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRemarks_3_Title
        '
        Me.lblRemarks_3_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRemarks_3_Title.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks_3_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRemarks_3_Title.Location = New System.Drawing.Point(9, 31)
        Me.lblRemarks_3_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRemarks_3_Title.Name = "lblRemarks_3_Title"
        Me.lblRemarks_3_Title.Size = New System.Drawing.Size(105, 19)
        Me.lblRemarks_3_Title.TabIndex = 4
        Me.lblRemarks_3_Title.Text = "タイトル１"
        Me.lblRemarks_3_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRemarks_6_Title
        '
        Me.lblRemarks_6_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRemarks_6_Title.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks_6_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRemarks_6_Title.Location = New System.Drawing.Point(363, 52)
        Me.lblRemarks_6_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRemarks_6_Title.Name = "lblRemarks_6_Title"
        Me.lblRemarks_6_Title.Size = New System.Drawing.Size(105, 19)
        Me.lblRemarks_6_Title.TabIndex = 10
        Me.lblRemarks_6_Title.Text = "タイトル１"
        Me.lblRemarks_6_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRemarks_5_Title
        '
        Me.lblRemarks_5_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRemarks_5_Title.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks_5_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRemarks_5_Title.Location = New System.Drawing.Point(9, 52)
        Me.lblRemarks_5_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRemarks_5_Title.Name = "lblRemarks_5_Title"
        Me.lblRemarks_5_Title.Size = New System.Drawing.Size(105, 19)
        Me.lblRemarks_5_Title.TabIndex = 8
        Me.lblRemarks_5_Title.Text = "タイトル１"
        Me.lblRemarks_5_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRemarks_4_Title
        '
        Me.lblRemarks_4_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRemarks_4_Title.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks_4_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRemarks_4_Title.Location = New System.Drawing.Point(363, 31)
        Me.lblRemarks_4_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRemarks_4_Title.Name = "lblRemarks_4_Title"
        Me.lblRemarks_4_Title.Size = New System.Drawing.Size(105, 19)
        Me.lblRemarks_4_Title.TabIndex = 6
        Me.lblRemarks_4_Title.Text = "タイトル１"
        Me.lblRemarks_4_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRemarks_9_Title
        '
        Me.lblRemarks_9_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRemarks_9_Title.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks_9_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRemarks_9_Title.Location = New System.Drawing.Point(9, 94)
        Me.lblRemarks_9_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRemarks_9_Title.Name = "lblRemarks_9_Title"
        Me.lblRemarks_9_Title.Size = New System.Drawing.Size(105, 19)
        Me.lblRemarks_9_Title.TabIndex = 16
        Me.lblRemarks_9_Title.Text = "タイトル１"
        Me.lblRemarks_9_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRemarks_8_Title
        '
        Me.lblRemarks_8_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRemarks_8_Title.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks_8_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRemarks_8_Title.Location = New System.Drawing.Point(363, 73)
        Me.lblRemarks_8_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRemarks_8_Title.Name = "lblRemarks_8_Title"
        Me.lblRemarks_8_Title.Size = New System.Drawing.Size(105, 19)
        Me.lblRemarks_8_Title.TabIndex = 14
        Me.lblRemarks_8_Title.Text = "タイトル１"
        Me.lblRemarks_8_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRemarks_7_Title
        '
        Me.lblRemarks_7_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRemarks_7_Title.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks_7_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRemarks_7_Title.Location = New System.Drawing.Point(9, 73)
        Me.lblRemarks_7_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRemarks_7_Title.Name = "lblRemarks_7_Title"
        Me.lblRemarks_7_Title.Size = New System.Drawing.Size(105, 19)
        Me.lblRemarks_7_Title.TabIndex = 12
        Me.lblRemarks_7_Title.Text = "タイトル１"
        Me.lblRemarks_7_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(9, 146)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 19)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "備考"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRemarks_10_Title
        '
        Me.lblRemarks_10_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRemarks_10_Title.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks_10_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRemarks_10_Title.Location = New System.Drawing.Point(363, 94)
        Me.lblRemarks_10_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRemarks_10_Title.Name = "lblRemarks_10_Title"
        Me.lblRemarks_10_Title.Size = New System.Drawing.Size(105, 19)
        Me.lblRemarks_10_Title.TabIndex = 18
        Me.lblRemarks_10_Title.Text = "タイトル１"
        Me.lblRemarks_10_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 248)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(717, 30)
        Me.Panel1.TabIndex = 26
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(505, 2)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(610, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblRemarks_12_Title
        '
        Me.lblRemarks_12_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRemarks_12_Title.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks_12_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRemarks_12_Title.Location = New System.Drawing.Point(363, 115)
        Me.lblRemarks_12_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRemarks_12_Title.Name = "lblRemarks_12_Title"
        Me.lblRemarks_12_Title.Size = New System.Drawing.Size(105, 19)
        Me.lblRemarks_12_Title.TabIndex = 22
        Me.lblRemarks_12_Title.Text = "タイトル１"
        Me.lblRemarks_12_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRemarks_11_Title
        '
        Me.lblRemarks_11_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRemarks_11_Title.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks_11_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRemarks_11_Title.Location = New System.Drawing.Point(9, 115)
        Me.lblRemarks_11_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblRemarks_11_Title.Name = "lblRemarks_11_Title"
        Me.lblRemarks_11_Title.Size = New System.Drawing.Size(105, 19)
        Me.lblRemarks_11_Title.TabIndex = 20
        Me.lblRemarks_11_Title.Text = "タイトル１"
        Me.lblRemarks_11_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtRemarks_12
        '
        Me.txtRemarks_12.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtRemarks_12.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtRemarks_12.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRemarks_12.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtRemarks_12.DisabledForeColor = System.Drawing.Color.Black
        Me.txtRemarks_12.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtRemarks_12.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRemarks_12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks_12.HighlightText = True
        Me.txtRemarks_12.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRemarks_12.Location = New System.Drawing.Point(468, 115)
        Me.txtRemarks_12.MaxLength = 40
        Me.txtRemarks_12.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRemarks_12.Name = "txtRemarks_12"
        Me.txtRemarks_12.Size = New System.Drawing.Size(245, 19)
        Me.txtRemarks_12.TabIndex = 23
        Me.txtRemarks_12.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtRemarks_11
        '
        Me.txtRemarks_11.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtRemarks_11.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtRemarks_11.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRemarks_11.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtRemarks_11.DisabledForeColor = System.Drawing.Color.Black
        Me.txtRemarks_11.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtRemarks_11.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRemarks_11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks_11.HighlightText = True
        Me.txtRemarks_11.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRemarks_11.Location = New System.Drawing.Point(114, 115)
        Me.txtRemarks_11.MaxLength = 40
        Me.txtRemarks_11.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRemarks_11.Name = "txtRemarks_11"
        Me.txtRemarks_11.Size = New System.Drawing.Size(245, 19)
        Me.txtRemarks_11.TabIndex = 21
        Me.txtRemarks_11.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtRemarks_10
        '
        Me.txtRemarks_10.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtRemarks_10.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtRemarks_10.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRemarks_10.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtRemarks_10.DisabledForeColor = System.Drawing.Color.Black
        Me.txtRemarks_10.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtRemarks_10.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRemarks_10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks_10.HighlightText = True
        Me.txtRemarks_10.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRemarks_10.Location = New System.Drawing.Point(468, 94)
        Me.txtRemarks_10.MaxLength = 40
        Me.txtRemarks_10.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRemarks_10.Name = "txtRemarks_10"
        Me.txtRemarks_10.Size = New System.Drawing.Size(245, 19)
        Me.txtRemarks_10.TabIndex = 19
        Me.txtRemarks_10.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtRemarks_9
        '
        Me.txtRemarks_9.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtRemarks_9.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtRemarks_9.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRemarks_9.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtRemarks_9.DisabledForeColor = System.Drawing.Color.Black
        Me.txtRemarks_9.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtRemarks_9.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRemarks_9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks_9.HighlightText = True
        Me.txtRemarks_9.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRemarks_9.Location = New System.Drawing.Point(114, 94)
        Me.txtRemarks_9.MaxLength = 40
        Me.txtRemarks_9.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRemarks_9.Name = "txtRemarks_9"
        Me.txtRemarks_9.Size = New System.Drawing.Size(245, 19)
        Me.txtRemarks_9.TabIndex = 17
        Me.txtRemarks_9.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtRemarks_8
        '
        Me.txtRemarks_8.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtRemarks_8.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtRemarks_8.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRemarks_8.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtRemarks_8.DisabledForeColor = System.Drawing.Color.Black
        Me.txtRemarks_8.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtRemarks_8.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRemarks_8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks_8.HighlightText = True
        Me.txtRemarks_8.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRemarks_8.Location = New System.Drawing.Point(468, 73)
        Me.txtRemarks_8.MaxLength = 40
        Me.txtRemarks_8.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRemarks_8.Name = "txtRemarks_8"
        Me.txtRemarks_8.Size = New System.Drawing.Size(245, 19)
        Me.txtRemarks_8.TabIndex = 15
        Me.txtRemarks_8.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtRemarks_7
        '
        Me.txtRemarks_7.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtRemarks_7.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtRemarks_7.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRemarks_7.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtRemarks_7.DisabledForeColor = System.Drawing.Color.Black
        Me.txtRemarks_7.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtRemarks_7.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRemarks_7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks_7.HighlightText = True
        Me.txtRemarks_7.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRemarks_7.Location = New System.Drawing.Point(114, 73)
        Me.txtRemarks_7.MaxLength = 40
        Me.txtRemarks_7.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRemarks_7.Name = "txtRemarks_7"
        Me.txtRemarks_7.Size = New System.Drawing.Size(245, 19)
        Me.txtRemarks_7.TabIndex = 13
        Me.txtRemarks_7.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtRemarks_6
        '
        Me.txtRemarks_6.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtRemarks_6.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtRemarks_6.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRemarks_6.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtRemarks_6.DisabledForeColor = System.Drawing.Color.Black
        Me.txtRemarks_6.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtRemarks_6.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRemarks_6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks_6.HighlightText = True
        Me.txtRemarks_6.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRemarks_6.Location = New System.Drawing.Point(468, 52)
        Me.txtRemarks_6.MaxLength = 40
        Me.txtRemarks_6.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRemarks_6.Name = "txtRemarks_6"
        Me.txtRemarks_6.Size = New System.Drawing.Size(245, 19)
        Me.txtRemarks_6.TabIndex = 11
        Me.txtRemarks_6.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtRemarks_5
        '
        Me.txtRemarks_5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtRemarks_5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtRemarks_5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRemarks_5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtRemarks_5.DisabledForeColor = System.Drawing.Color.Black
        Me.txtRemarks_5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtRemarks_5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRemarks_5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks_5.HighlightText = True
        Me.txtRemarks_5.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRemarks_5.Location = New System.Drawing.Point(114, 52)
        Me.txtRemarks_5.MaxLength = 40
        Me.txtRemarks_5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRemarks_5.Name = "txtRemarks_5"
        Me.txtRemarks_5.Size = New System.Drawing.Size(245, 19)
        Me.txtRemarks_5.TabIndex = 9
        Me.txtRemarks_5.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtRemarks_4
        '
        Me.txtRemarks_4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtRemarks_4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtRemarks_4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRemarks_4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtRemarks_4.DisabledForeColor = System.Drawing.Color.Black
        Me.txtRemarks_4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtRemarks_4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRemarks_4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks_4.HighlightText = True
        Me.txtRemarks_4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRemarks_4.Location = New System.Drawing.Point(468, 31)
        Me.txtRemarks_4.MaxLength = 40
        Me.txtRemarks_4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRemarks_4.Name = "txtRemarks_4"
        Me.txtRemarks_4.Size = New System.Drawing.Size(245, 19)
        Me.txtRemarks_4.TabIndex = 7
        Me.txtRemarks_4.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtRemarks_3
        '
        Me.txtRemarks_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtRemarks_3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtRemarks_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRemarks_3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtRemarks_3.DisabledForeColor = System.Drawing.Color.Black
        Me.txtRemarks_3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtRemarks_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRemarks_3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks_3.HighlightText = True
        Me.txtRemarks_3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRemarks_3.Location = New System.Drawing.Point(114, 31)
        Me.txtRemarks_3.MaxLength = 40
        Me.txtRemarks_3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRemarks_3.Name = "txtRemarks_3"
        Me.txtRemarks_3.Size = New System.Drawing.Size(245, 19)
        Me.txtRemarks_3.TabIndex = 5
        Me.txtRemarks_3.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtRemarks_2
        '
        Me.txtRemarks_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtRemarks_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtRemarks_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRemarks_2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtRemarks_2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtRemarks_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtRemarks_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRemarks_2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks_2.HighlightText = True
        Me.txtRemarks_2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRemarks_2.Location = New System.Drawing.Point(468, 10)
        Me.txtRemarks_2.MaxLength = 40
        Me.txtRemarks_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRemarks_2.Name = "txtRemarks_2"
        Me.txtRemarks_2.Size = New System.Drawing.Size(245, 19)
        Me.txtRemarks_2.TabIndex = 3
        Me.txtRemarks_2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtRemarks_1
        '
        Me.txtRemarks_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.[Default]
        Me.txtRemarks_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.[Default]
        Me.txtRemarks_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRemarks_1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtRemarks_1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtRemarks_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.WordEllipsis
        Me.txtRemarks_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRemarks_1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks_1.HighlightText = True
        Me.txtRemarks_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRemarks_1.Location = New System.Drawing.Point(114, 10)
        Me.txtRemarks_1.MaxLength = 40
        Me.txtRemarks_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRemarks_1.Name = "txtRemarks_1"
        Me.txtRemarks_1.Size = New System.Drawing.Size(245, 19)
        Me.txtRemarks_1.TabIndex = 1
        Me.txtRemarks_1.Text = "あああああああああｑあああああああああｑ"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(117, 149)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(162, 13)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "※ Ctrl＋Enterで改行します"
        '
        'FRM_D65_002
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(717, 278)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtHd_Bikou)
        Me.Controls.Add(Me.txtRemarks_12)
        Me.Controls.Add(Me.lblRemarks_12_Title)
        Me.Controls.Add(Me.txtRemarks_11)
        Me.Controls.Add(Me.lblRemarks_11_Title)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtRemarks_10)
        Me.Controls.Add(Me.lblRemarks_10_Title)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRemarks_9)
        Me.Controls.Add(Me.lblRemarks_9_Title)
        Me.Controls.Add(Me.txtRemarks_8)
        Me.Controls.Add(Me.lblRemarks_8_Title)
        Me.Controls.Add(Me.txtRemarks_7)
        Me.Controls.Add(Me.lblRemarks_7_Title)
        Me.Controls.Add(Me.txtRemarks_6)
        Me.Controls.Add(Me.lblRemarks_6_Title)
        Me.Controls.Add(Me.txtRemarks_5)
        Me.Controls.Add(Me.lblRemarks_5_Title)
        Me.Controls.Add(Me.txtRemarks_4)
        Me.Controls.Add(Me.lblRemarks_4_Title)
        Me.Controls.Add(Me.txtRemarks_3)
        Me.Controls.Add(Me.lblRemarks_3_Title)
        Me.Controls.Add(Me.txtRemarks_2)
        Me.Controls.Add(Me.lblRemarks_2_Title)
        Me.Controls.Add(Me.txtRemarks_1)
        Me.Controls.Add(Me.lblRemarks_1_Title)
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_D65_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "加工入力　詳細情報"
        CType(Me.txtHd_Bikou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.txtRemarks_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRemarks_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRemarks_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRemarks_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRemarks_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRemarks_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRemarks_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRemarks_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRemarks_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRemarks_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRemarks_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRemarks_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblRemarks_1_Title As Label
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents txtRemarks_1 As Ctl_GcColorText
    Friend WithEvents txtRemarks_2 As Ctl_GcColorText
    Friend WithEvents lblRemarks_2_Title As Label
    Friend WithEvents txtRemarks_3 As Ctl_GcColorText
    Friend WithEvents lblRemarks_3_Title As Label
    Friend WithEvents txtRemarks_6 As Ctl_GcColorText
    Friend WithEvents lblRemarks_6_Title As Label
    Friend WithEvents txtRemarks_5 As Ctl_GcColorText
    Friend WithEvents lblRemarks_5_Title As Label
    Friend WithEvents txtRemarks_4 As Ctl_GcColorText
    Friend WithEvents lblRemarks_4_Title As Label
    Friend WithEvents txtRemarks_9 As Ctl_GcColorText
    Friend WithEvents lblRemarks_9_Title As Label
    Friend WithEvents txtRemarks_8 As Ctl_GcColorText
    Friend WithEvents lblRemarks_8_Title As Label
    Friend WithEvents txtRemarks_7 As Ctl_GcColorText
    Friend WithEvents lblRemarks_7_Title As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtRemarks_10 As Ctl_GcColorText
    Friend WithEvents lblRemarks_10_Title As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents txtRemarks_12 As Ctl_GcColorText
    Friend WithEvents lblRemarks_12_Title As Label
    Friend WithEvents txtRemarks_11 As Ctl_GcColorText
    Friend WithEvents lblRemarks_11_Title As Label
    Friend WithEvents txtHd_Bikou As Ctl_GcColorText
    Friend WithEvents Label2 As Label
End Class
