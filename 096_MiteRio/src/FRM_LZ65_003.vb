''' <summary>
''' 加工明細表 表示項目選択。ProcessingReportData.MakeCellDef が知る項目を一覧にし、選んだ項目の ID を
''' m_koumokuID、見出しを m_koumokuNm に返す(空白を選ぶと ID は "")。
''' </summary>
Public Class FRM_LZ65_003

    ''' <summary>
    ''' Caller reads this after the dialog closes. It stays "" (or its earlier value) when the
    ''' dialog is cancelled.
    ''' </summary>
    Public m_koumokuID As String = ""
    Public m_koumokuNm As String = ""

    Private Const C_BLANK_ITEM As String = "（空白）"

    ''' <summary>選べる項目の ID(MakeCellDef の項目。LOT項目はLOT管理するときだけ)</summary>
    Private Function KoumokuIDs() As List(Of String)
        ' The list order is the order of the list box. The load handler offsets each entry by one
        ' after the blank row.
        Dim lst As New List(Of String) From {
            "伝票No", "受注No", "加工先ｺｰﾄﾞ", "加工先名１", "加工先名２", "加工先略名", "加工区分", "材料種別", "ｽｸﾗｯﾌﾟ区分", "担当者ｺｰﾄﾞ", "ご担当者名",
            "納入先ｺｰﾄﾞ", "納入先名１", "納入先名２", "伝票日付", "加工納期", "加工完了日", "詳細項目１", "詳細項目２", "詳細項目３", "詳細項目４", "詳細項目５", "詳細項目６",
            "詳細項目７", "詳細項目８", "詳細項目９", "詳細項目１０", "詳細項目１１", "詳細項目１２", "行No", "Gno", "商品ｺｰﾄﾞ", "LOTNo", "LOT連番", "品名",
            "型番・規格", "寸法１", "寸法２", "長さ", "定尺長さ", "単位重量", "員数", "重量", "単位", "原区", "原単価", "原価", "備考", "寸法１公差（＋）",
            "寸法１公差（－）", "寸法２公差（＋）", "寸法２公差（－）", "長さ公差（＋）", "長さ公差（－）", "倉庫", "加工種別名", "担当者略名", "事業所略名", "伝区", "LOT区分",
            "比重", "商品分類１名", "商品分類２名", "商品分類３名", "商品分類４名", "商品分類５名", "商品分類６名", "更新日", "材料員数", "材料重量", "材料原価", "製品員数",
            "製品重量", "製品原価", "ｽｸﾗｯﾌﾟ重量", "ｽｸﾗｯﾌﾟ原単価", "ｽｸﾗｯﾌﾟ原価"}
        ' Unless LOT management is required, the three LOT items are left out, so they never
        ' appear in the list.
        If FK01.gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need Then
            lst.Remove("LOTNo")
            lst.Remove("LOT連番")
            lst.Remove("LOT区分")
        End If
        Return lst
    End Function

    Private m_ids As New List(Of String)

    Private Sub FRM_LZ65_003_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lstKoumoku.Items.Clear()
        m_ids.Clear()
        ' Index 0 is the blank choice. m_ids and the list box items are filled in step, so
        ' SelectedIndex picks the ID directly; for example, index 1 gives "伝票No".
        m_ids.Add("")
        lstKoumoku.Items.Add(C_BLANK_ITEM)
        For Each strID As String In KoumokuIDs()
            m_ids.Add(strID)
            lstKoumoku.Items.Add(ProcessingReportData.MakeCellDef(strID).JpnNm)
        Next
        lstKoumoku.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' A double-click on the list also commits the selection.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, lstKoumoku.DoubleClick
        If lstKoumoku.SelectedIndex < 0 Then
            MessageBox.Show("項目を選択してください", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_koumokuID = m_ids(lstKoumoku.SelectedIndex)
        ' Choosing the blank row returns an empty name, not the "（空白）" label.
        m_koumokuNm = If(m_koumokuID = "", "", CStr(lstKoumoku.SelectedItem))
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel leaves m_koumokuID and m_koumokuNm untouched.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
