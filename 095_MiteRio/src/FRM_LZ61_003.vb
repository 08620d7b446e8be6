''' <summary>
''' 生産明細表 出力項目選択。CellDefinitions.MakeCellDef が知る項目を一覧にし、選んだ項目の ID を
''' m_koumokuID、見出しを m_koumokuNm に返す(空白を選ぶと ID は "")。
''' </summary>
Public Class FRM_LZ61_003

    ''' <summary>
    ''' Both results stay as set before the dialog opened unless OK or a double-click confirms, so
    ''' the caller should check DialogResult to tell Cancel apart from choosing the blank entry.
    ''' </summary>
    Public m_koumokuID As String = ""
    Public m_koumokuNm As String = ""

    Private Const C_BLANK_ITEM As String = "（空白）"

    ''' <summary>選べる項目の ID(MakeCellDef の項目。寸法３は使うときだけ、LOT項目はLOT管理するときだけ)</summary>
    Private Function KoumokuIDs() As List(Of String)
        ' The order here sets the list box order, after the blank entry that always comes first.
        Dim lst As New List(Of String) From {
            "伝票No", "伝票日付", "状況", "完成予定日", "開始日", "完成日", "受注No-行No", "完成品ｺｰﾄﾞ", "完成品名", "完成品略名",
            "担当者ｺｰﾄﾞ", "担当者名", "事業所略名", "完_倉庫", "完_寸法１", "完_寸法２", "完_寸法３", "完_長さ", "完_単位重量",
            "完_LOTNo", "完_LOT連番", "完_員数", "完_重量", "完_員数単価", "完_重量単価", "完_金額", "メモ", "行No", "商品ｺｰﾄﾞ",
            "品名", "商品略名", "型番・規格", "LOTNo", "LOT連番", "備考", "仕入先", "種別", "単位", "構成数", "ﾏｰｸ",
            "構_倉庫", "構_寸法１", "構_寸法２", "構_寸法３", "構_長さ", "構_単位重量", "構_員数", "構_重量", "構_原区", "構_単価", "構_金額",
            "材_倉庫", "材_寸法１", "材_寸法２", "材_寸法３", "材_長さ", "材_単位重量", "材_員数", "材_重量", "材_原区", "材_単価", "材_金額",
            "入_倉庫", "入_寸法１", "入_寸法２", "入_寸法３", "入_長さ", "入_単位重量", "入_員数", "入_重量", "入_原区", "入_単価", "入_金額",
            "更新日", "商品分類１", "商品分類２", "商品分類３", "商品分類４", "商品分類５", "商品分類６"}
        If FK01.gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi Then
            lst.RemoveAll(Function(s) s.EndsWith("寸法３"))
        End If
        If FK01.gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need Then
            ' Any ID that contains "LOT" anywhere is dropped, not just the LOT items.
            lst.RemoveAll(Function(s) s.Contains("LOT"))
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Kept parallel to lstKoumoku.Items, so a list index maps straight to an ID.
    ''' </summary>
    Private m_ids As New List(Of String)

    Private Sub FRM_LZ61_003_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lstKoumoku.Items.Clear()
        m_ids.Clear()
        ' The blank entry is added to both lists at index 0 so the two stay aligned.
        m_ids.Add("")
        lstKoumoku.Items.Add(C_BLANK_ITEM)
        For Each strID As String In KoumokuIDs()
            m_ids.Add(strID)
            lstKoumoku.Items.Add(CellDefinitions.MakeCellDef(strID).JpnNm)
        Next
        lstKoumoku.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Also handles DoubleClick on the list, so double-clicking an item confirms it like OK.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, lstKoumoku.DoubleClick
        If lstKoumoku.SelectedIndex < 0 Then
            MessageBox.Show("項目を選択してください", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_koumokuID = m_ids(lstKoumoku.SelectedIndex)
        ' The heading is the shown text (MakeCellDef's JpnNm), and the blank entry gives "" rather
        ' than its label.
        m_koumokuNm = If(m_koumokuID = "", "", CStr(lstKoumoku.SelectedItem))
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
