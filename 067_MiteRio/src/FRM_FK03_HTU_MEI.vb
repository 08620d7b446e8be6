Option Explicit On

Imports System.Data.SqlClient

' 発注明細参照 (FK03HtuMei.ShowSansyo が開く)。仕入先・状態・入荷区分・加工区分で絞った発注明細を一覧し、
' 選んだ行を FK03HtuMei.m_SansyoInfo に返す。フォームは閉じずに隠し、次の呼び出しで再表示する。
Public Class FRM_FK03_HTU_MEI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The filter conditions are fixed when the form is built. GetData rereads them on every show,
    ''' but only the order number can be overridden at call time, through m_SansyoInfo.
    ''' </summary>
    Private m_Cond As FK03HtuMei.gtypFK03HtuMeiInitialCond
    Friend WithEvents grdList As System.Windows.Forms.DataGridView
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New(ByVal PI_Cond As FK03HtuMei.gtypFK03HtuMeiInitialCond)
        m_Cond = PI_Cond
        Me.Text = "発注明細参照"
        Me.Size = New System.Drawing.Size(800, 480)
        Me.StartPosition = FormStartPosition.CenterParent
        ' The grid is read-only and allows one full-row selection, so CurrentRow is the single row
        ' that btnSelect_Click returns.
        grdList = New DataGridView With {.Dock = DockStyle.Top, .Height = 400, .ReadOnly = True, .AllowUserToAddRows = False,
                                        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
        btnSelect = New Button With {.Text = "選択", .Location = New System.Drawing.Point(600, 410)}
        btnCancel = New Button With {.Text = "キャンセル", .Location = New System.Drawing.Point(690, 410)}
        Me.Controls.AddRange(New Control() {grdList, btnSelect, btnCancel})
        ' Enter clicks btnSelect and Esc clicks btnCancel. Neither button sets a DialogResult, so
        ' their Click handlers hide the form themselves.
        Me.AcceptButton = btnSelect
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>条件に合う発注明細を読む。</summary>
    Friend Function GetData() As DataTable
        Dim sql As New System.Text.StringBuilder
        Dim prm As New List(Of SqlParameter)
        ' Detail rows are joined to their header on company and HDATA_NO to get the supplier code.
        ' The user's values go in as SqlParameters, and only enum-derived integers are written
        ' into the SQL text.
        sql.Append("SELECT B.KAISYA_CD, B.HDATA_NO, B.HTU_NO, B.HMEI_SEQ, B.LINE_NO, H.SIRSK_CD, B.HIN_CD, B.HIN_NM1, B.TANKA, B.NYUUKA_FL")
        sql.Append(" FROM D22_HTU_BD B INNER JOIN D21_HTU_HD H ON H.KAISYA_CD = B.KAISYA_CD AND H.HDATA_NO = B.HDATA_NO")
        sql.Append(" WHERE B.KAISYA_CD = @KAISYA_CD")
        prm.Add(New SqlParameter("@KAISYA_CD", FK01.gstrKaiCd))
        ' An empty supplier code, an empty order number and an HDATA_NO of 0 each mean no filter
        ' on that column.
        If m_Cond.Default_SirskCd <> "" Then
            sql.Append(" AND H.SIRSK_CD = @SIRSK_CD")
            prm.Add(New SqlParameter("@SIRSK_CD", m_Cond.Default_SirskCd))
        End If
        ' A non-empty Default_HtuNo in m_SansyoInfo wins over the one given at construction, so
        ' callers can narrow a reused form without building it again.
        Dim htuNo As String = If(FK03HtuMei.m_SansyoInfo.Default_HtuNo <> "", FK03HtuMei.m_SansyoInfo.Default_HtuNo, m_Cond.Default_HtuNo)
        If htuNo <> "" Then
            sql.Append(" AND B.HTU_NO = @HTU_NO")
            prm.Add(New SqlParameter("@HTU_NO", htuNo))
        End If
        If m_Cond.Default_HDataNo <> 0 Then
            sql.Append(" AND B.HDATA_NO = @HDATA_NO")
            prm.Add(New SqlParameter("@HDATA_NO", m_Cond.Default_HDataNo))
        End If
        ' 状態ビット: Mit=部分検収済, Htu=発注済, Sit=検収済 (Any はすべて)
        If (m_Cond.Default_HtuState And FK03HtuMei.genmFK03HtuMei_HtuStateBit.Any) <> FK03HtuMei.genmFK03HtuMei_HtuStateBit.Any Then
            ' Each chosen state bit adds one NYUUKA_FL value: Htu adds Mi, Mit adds Itibu and Sit
            ' adds All. For example, Htu Or Mit gives "IN (Mi, Itibu)" as integers. If none of
            ' these bits is set, no clause is added.
            Dim st As New List(Of String)
            If (m_Cond.Default_HtuState And FK03HtuMei.genmFK03HtuMei_HtuStateBit.Htu) <> 0 Then st.Add(CStr(CInt(FKDef.genmNyuukaFl.Mi)))
            If (m_Cond.Default_HtuState And FK03HtuMei.genmFK03HtuMei_HtuStateBit.Mit) <> 0 Then st.Add(CStr(CInt(FKDef.genmNyuukaFl.Itibu)))
            If (m_Cond.Default_HtuState And FK03HtuMei.genmFK03HtuMei_HtuStateBit.Sit) <> 0 Then st.Add(CStr(CInt(FKDef.genmNyuukaFl.All)))
            If st.Count > 0 Then sql.Append(" AND B.NYUUKA_FL IN (" & String.Join(",", st) & ")")
        End If
        ' These checks apply only while the Any bit is clear. Mi is tested first, so with both Mi
        ' and All set, only "not All" is used. This clause is ANDed with the state filter above.
        If (m_Cond.Default_NyuukaFl And FK03HtuMei.genmFK03HtuMei_NyuukaFlBit.Mi) <> 0 AndAlso
           (m_Cond.Default_NyuukaFl And FK03HtuMei.genmFK03HtuMei_NyuukaFlBit.Any) = 0 Then
            sql.Append(" AND B.NYUUKA_FL <> " & CInt(FKDef.genmNyuukaFl.All))
        ElseIf (m_Cond.Default_NyuukaFl And FK03HtuMei.genmFK03HtuMei_NyuukaFlBit.All) <> 0 AndAlso
           (m_Cond.Default_NyuukaFl And FK03HtuMei.genmFK03HtuMei_NyuukaFlBit.Any) = 0 Then
            sql.Append(" AND B.NYUUKA_FL = " & CInt(FKDef.genmNyuukaFl.All))
        End If
        ' KAKOU_FL follows the same pattern: with Any clear, Sir is checked before Kakou, and with
        ' neither bit set no filter is added.
        If (m_Cond.Default_KakouFl And FK03HtuMei.genmFK03HtuMei_KakouFlBit.Any) = 0 Then
            If (m_Cond.Default_KakouFl And FK03HtuMei.genmFK03HtuMei_KakouFlBit.Sir) <> 0 Then
                sql.Append(" AND B.KAKOU_FL = " & CInt(FKDef.genmKakouFl.Sir))
            ElseIf (m_Cond.Default_KakouFl And FK03HtuMei.genmFK03HtuMei_KakouFlBit.Kakou) <> 0 Then
                sql.Append(" AND B.KAKOU_FL = " & CInt(FKDef.genmKakouFl.Kakou))
            End If
        End If
        sql.Append(" ORDER BY B.HTU_NO, B.LINE_NO")
        Dim ds As New DataSet
        ' If the adapter fills no table, an empty DataTable is returned so that the grid binds to
        ' nothing.
        FK01.gcnnMain.ExecuteAdapter(sql.ToString, ds, "HTU_MEI", prm.ToArray)
        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' The data is reloaded each time the hidden form is shown again. Hiding the form also raises
    ''' this event, but the Visible check skips the query then.
    ''' </summary>
    Private Sub FRM_FK03_HTU_MEI_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then grdList.DataSource = GetData()
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click, grdList.CellDoubleClick
        If grdList.CurrentRow Is Nothing Then Exit Sub
        ' The grid is bound to a DataTable, so each bound item is a DataRowView whose columns can
        ' be read by name.
        Dim r As DataRowView = CType(grdList.CurrentRow.DataBoundItem, DataRowView)
        ' Only the five key columns are copied back, so the caller must find the detail row from
        ' these keys.
        With FK03HtuMei.m_SansyoInfo.SelData
            .KAISYA_CD = CStr(r("KAISYA_CD"))
            .HDATA_NO = CInt(r("HDATA_NO"))
            .HTU_NO = CStr(r("HTU_NO"))
            .HMEI_SEQ = CInt(r("HMEI_SEQ"))
            .LINE_NO = CInt(r("LINE_NO"))
        End With
        ' IsSelected tells the caller which way the form was left. Hide keeps the instance so the
        ' next call can show it again.
        FK03HtuMei.m_SansyoInfo.IsSelected = True
        Me.Hide()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel clears IsSelected but leaves SelData holding the previous selection, so callers
        ' should check IsSelected first.
        FK03HtuMei.m_SansyoInfo.IsSelected = False
        Me.Hide()
    End Sub

End Class
