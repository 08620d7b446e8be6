''' <summary>
''' 売上明細表 表示項目選択（詳細設定の「出力項目変更」）。CellDefinitions.MakeCellDef が知る項目を
''' 一覧にし、選んだ項目の ID を m_koumokuID、見出しを m_koumokuNm に返す（空白を選ぶと ID は ""）。
''' </summary>
Public Class FRM_LU01_003

    ''' <summary>
    ''' Set only on the OK path, so it stays "" when the dialog is cancelled; the caller reads it
    ''' only after DialogResult.OK.
    ''' </summary>
    Public m_koumokuID As String = ""
    Public m_koumokuNm As String = ""

    Private Const C_BLANK_ITEM As String = "（空白）"

    ''' <summary>
    ''' Runs parallel to lstKoumoku.Items: index 0 is "" for the blank row and index n holds the ID
    ''' whose heading is list item n, so the selected index maps straight to an ID.
    ''' </summary>
    Private m_ids As New List(Of String)

    ''' <summary>選べる項目の ID（寸法３・公差・LOT区分・納入先は使う設定のときだけ）</summary>
    Private Function KoumokuIDs() As List(Of String)
        ' The list starts complete and the If blocks below remove entries; for example, with the
        ' delivery-destination setting off, every entry beginning with 納入先 is dropped.
        Dim lst As New List(Of String) From {
            "伝票No", "現掛区分", "売上日", "請求締日", "計上", "得意先ｺｰﾄﾞ", "得意先略名", "得意先名１", "得意先名２",
            "納入先ｺｰﾄﾞ", "納入先略名", "納入先名１", "納入先名２", "納入先〒", "納入先住所１", "納入先住所２", "納入先TEL",
            "担当者ｺｰﾄﾞ", "担当者名", "事業所略名", "出庫日", "地区名", "ご担当者名", "先方注文No", "摘要１", "摘要２",
            "件名", "メモ", "受注No", "行No", "伝区", "商品ｺｰﾄﾞ", "品名", "型番・規格", "倉庫", "単区", "原区",
            "寸法１", "寸法２", "寸法３", "長さ", "LOTNo", "LOT連番", "単位重量", "数量", "員数", "重量", "単位",
            "直送", "切断", "原単価", "単価", "入金ｸﾞﾙｰﾌﾟ", "原価", "金額", "種別", "仕入先", "備考", "ﾏｰｸ", "税区分", "税率",
            "粗利", "更新日", "売上年月", "未消込額",
            "商品分類１名", "商品分類２名", "商品分類３名", "商品分類４名", "商品分類５名", "商品分類６名",
            "得意先分類名", "比重", "定尺長さ", "LOT区分",
            "寸法１公差(＋)", "寸法１公差(－)", "寸法２公差(＋)", "寸法２公差(－)", "寸法３公差(＋)", "寸法３公差(－)",
            "長さ公差(＋)", "長さ公差(－)"}
        If Not FK01.gkinoJYU_USE_NOUNYUSAKI Then
            lst.RemoveAll(Function(s) s.StartsWith("納入先"))
        End If
        If FK01.gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi Then
            lst.RemoveAll(Function(s) s.StartsWith("寸法３"))
        End If
        If FK01.gunyUSE_KOUSA = FKDef.genmKyokaKbn.Nasi Then
            ' This uses Contains, not StartsWith, so all eight 寸法 and 長さ tolerance entries are
            ' removed. When 寸法３ is also off, its tolerances are already gone by this point.
            lst.RemoveAll(Function(s) s.Contains("公差"))
        End If
        If FK01.gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need Then
            lst.Remove("LOT区分")
            lst.Remove("LOTNo")
            lst.Remove("LOT連番")
        End If
        Return lst
    End Function

    Private Sub FRM_LU01_003_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lstKoumoku.Items.Clear()
        m_ids.Clear()
        ' The blank entry is added to both lists first so their indexes stay aligned.
        m_ids.Add("")
        lstKoumoku.Items.Add(C_BLANK_ITEM)
        For Each strID As String In KoumokuIDs()
            m_ids.Add(strID)
            lstKoumoku.Items.Add(CellDefinitions.MakeCellDef(strID).JpnNm)
        Next
        ' With the blank row preselected, pressing OK without choosing anything returns an empty
        ' ID.
        lstKoumoku.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Double-clicking a list item takes the same path as OK.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, lstKoumoku.DoubleClick
        If lstKoumoku.SelectedIndex < 0 Then
            MessageBox.Show("項目を選択してください", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_koumokuID = m_ids(lstKoumoku.SelectedIndex)
        ' The heading is the list text, which is the JpnNm that MakeCellDef gave for that ID.
        m_koumokuNm = If(m_koumokuID = "", "", CStr(lstKoumoku.SelectedItem))
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
