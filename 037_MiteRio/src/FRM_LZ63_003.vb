''' <summary>
''' 切断明細表 表示項目選択。CutDetailReport.MakeCellDef が知る項目を一覧にし、選んだ項目の ID を
''' m_koumokuID、見出しを m_koumokuNm に返す(空白を選ぶと ID は "")。
''' </summary>
Public Class FRM_LZ63_003

    Public m_koumokuID As String = ""
    Public m_koumokuNm As String = ""

    ''' <summary>
    ''' Placeholder row at index 0; its ID in m_ids is "".
    ''' </summary>
    Private Const C_BLANK_ITEM As String = "（空白）"

    ''' <summary>選べる項目の ID(MakeCellDef の項目。寸法３は使うときだけ、LOT項目はLOT管理するときだけ)</summary>
    Private Function KoumokuIDs() As List(Of String)
        ' The order here is the display order; the removals below drop items depending on
        ' settings.
        Dim lst As New List(Of String) From {
            "伝票No", "伝票日付", "担当者ｺｰﾄﾞ", "担当者名", "事業所略名", "受注No-行No", "受注商品ｺｰﾄﾞ", "受注品名１", "受注品名２",
            "受注寸法１", "受注寸法２", "受注寸法３", "受注長さ", "受注倉庫ｺｰﾄﾞ", "受注倉庫略名", "受注得意先名", "倉庫ｺｰﾄﾞ", "倉庫略名",
            "受注員数", "受注重量", "商品ｺｰﾄﾞ", "品名", "型番・規格", "行No", "伝区", "寸法１", "寸法２", "寸法３", "長さ", "単位重量",
            "LOTNo", "LOT連番", "員数", "重量", "原区", "原単価", "原価", "備考", "更新日",
            "商品分類１名", "商品分類２名", "商品分類３名", "商品分類４名", "商品分類５名", "商品分類６名", "定尺長さ", "LOT区分"}
        If FK01.gunyUSE_SUNPOU_3 = 0 Then
            lst.Remove("受注寸法３")
            lst.Remove("寸法３")
        End If
        If FK01.gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need Then
            lst.Remove("LOTNo")
            lst.Remove("LOT連番")
            lst.Remove("LOT区分")
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Parallel to lstKoumoku.Items: entry i is the ID for list row i, with "" at 0 for the blank
    ''' row.
    ''' </summary>
    Private m_ids As New List(Of String)

    Private Sub FRM_LZ63_003_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lstKoumoku.Items.Clear()
        ' Both lists are cleared together so the index pairing holds if Load runs again.
        m_ids.Clear()
        m_ids.Add("")
        lstKoumoku.Items.Add(C_BLANK_ITEM)
        For Each strID As String In KoumokuIDs()
            m_ids.Add(strID)
            ' The shown text is MakeCellDef's JpnNm rather than the ID, and that text is what OK
            ' returns as the heading.
            lstKoumoku.Items.Add(CutDetailReport.MakeCellDef(strID).JpnNm)
        Next
        ' The blank row is preselected, so OK without a choice returns an empty ID.
        lstKoumoku.SelectedIndex = 0
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, lstKoumoku.DoubleClick
        If lstKoumoku.SelectedIndex < 0 Then
            MessageBox.Show("項目を選択してください", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_koumokuID = m_ids(lstKoumoku.SelectedIndex)
        ' Choosing the blank row returns "" for the heading too, not the placeholder text.
        m_koumokuNm = If(m_koumokuID = "", "", CStr(lstKoumoku.SelectedItem))
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
