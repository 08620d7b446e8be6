<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_F70_001
    Inherits MiteRio.FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTaisyo = New System.Windows.Forms.Label()
        Me.cmbTaisyo = New System.Windows.Forms.ComboBox()
        Me.lblOldCd = New System.Windows.Forms.Label()
        Me.txtOldCd = New System.Windows.Forms.TextBox()
        Me.lblNewCd = New System.Windows.Forms.Label()
        Me.txtNewCd = New System.Windows.Forms.TextBox()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.btnFile = New System.Windows.Forms.Button()
        Me.chkSkip1Line = New System.Windows.Forms.CheckBox()
        Me.lblRireki = New System.Windows.Forms.Label()
        Me.txtRireki = New System.Windows.Forms.TextBox()
        Me.lvwRireki = New System.Windows.Forms.ListView()
        Me.colDate = New System.Windows.Forms.ColumnHeader()
        Me.colInfo = New System.Windows.Forms.ColumnHeader()
        Me.colNm = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'lblTaisyo
        '
        Me.lblTaisyo.SetBounds(12, 15, 90, 20)
        Me.lblTaisyo.Text = "変更対象"
        '
        'cmbTaisyo
        '
        Me.cmbTaisyo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTaisyo.SetBounds(108, 12, 200, 20)
        Me.cmbTaisyo.Items.AddRange(New Object() {"得意先コード", "仕入先コード", "商品コード", "納入先コード", "直送先コード", "倉庫コード", "事業所コード", "部課コード", "担当者コード", "口座コード", "得意先分類コード", "仕入先分類コード", "地区コード", "鋼種コード", "形状コード", "得意先ランクコード"})
        '
        'lblOldCd
        '
        Me.lblOldCd.SetBounds(12, 45, 90, 20)
        Me.lblOldCd.Text = "旧コード"
        '
        'txtOldCd
        '
        Me.txtOldCd.SetBounds(108, 42, 200, 20)
        '
        'lblNewCd
        '
        Me.lblNewCd.SetBounds(12, 75, 90, 20)
        Me.lblNewCd.Text = "新コード"
        '
        'txtNewCd
        '
        Me.txtNewCd.SetBounds(108, 72, 200, 20)
        '
        'lblFile
        '
        Me.lblFile.SetBounds(12, 105, 90, 20)
        Me.lblFile.Text = "変換ファイル"
        '
        'txtFile
        '
        Me.txtFile.SetBounds(108, 102, 380, 20)
        '
        'btnFile
        '
        Me.btnFile.SetBounds(494, 100, 70, 24)
        Me.btnFile.Text = "参照"
        '
        'chkSkip1Line
        '
        Me.chkSkip1Line.SetBounds(108, 128, 250, 20)
        Me.chkSkip1Line.Text = "1行目を読み飛ばす"
        '
        'lblRireki
        '
        Me.lblRireki.SetBounds(12, 165, 90, 20)
        Me.lblRireki.Text = "履歴検索"
        '
        'txtRireki
        '
        Me.txtRireki.SetBounds(108, 162, 200, 20)
        '
        'lvwRireki
        '
        Me.lvwRireki.SetBounds(12, 192, 890, 170)
        Me.lvwRireki.View = System.Windows.Forms.View.Details
        Me.lvwRireki.FullRowSelect = True
        Me.colDate.Text = "変更日時 登録者"
        Me.colDate.Width = 200
        Me.colInfo.Text = "変更内容"
        Me.colInfo.Width = 320
        Me.colNm.Text = "名称"
        Me.colNm.Width = 150
        Me.lvwRireki.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colDate, Me.colInfo, Me.colNm})
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "コード変更"
        '
        'ファンクションボタン (F5:実行 F11:履歴 F12:終了)
        '
        Me.btnF5.Text = "実行"
        Me.btnF11.Text = "履歴"
        Me.btnF12.Text = "終了"
        Me.btnF6.Visible = False : Me.lblF6.Visible = False
        Me.btnF7.Visible = False : Me.lblF7.Visible = False
        Me.btnF8.Visible = False : Me.lblF8.Visible = False
        Me.btnF9.Visible = False : Me.lblF9.Visible = False
        Me.btnF10.Visible = False : Me.lblF10.Visible = False
        '
        'pnl1
        '
        Me.pnl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblTaisyo, Me.cmbTaisyo, Me.lblOldCd, Me.txtOldCd, Me.lblNewCd, Me.txtNewCd, Me.lblFile, Me.txtFile, Me.btnFile, Me.chkSkip1Line, Me.lblRireki, Me.txtRireki, Me.lvwRireki})
        '
        'FRM_F70_001
        '
        Me.Name = "FRM_F70_001"
        Me.Text = "コード変更"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTaisyo As System.Windows.Forms.Label
    Friend WithEvents cmbTaisyo As System.Windows.Forms.ComboBox
    Friend WithEvents lblOldCd As System.Windows.Forms.Label
    Friend WithEvents txtOldCd As System.Windows.Forms.TextBox
    Friend WithEvents lblNewCd As System.Windows.Forms.Label
    Friend WithEvents txtNewCd As System.Windows.Forms.TextBox
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnFile As System.Windows.Forms.Button
    Friend WithEvents chkSkip1Line As System.Windows.Forms.CheckBox
    Friend WithEvents lblRireki As System.Windows.Forms.Label
    Friend WithEvents txtRireki As System.Windows.Forms.TextBox
    Friend WithEvents lvwRireki As System.Windows.Forms.ListView
    Friend WithEvents colDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colInfo As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNm As System.Windows.Forms.ColumnHeader
End Class
