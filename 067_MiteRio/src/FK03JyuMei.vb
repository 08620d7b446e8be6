Option Explicit On

Imports System.Data.SqlClient

' 受注明細参照 (FK03JyuMei)。どの部にも無いため、仕入入力 (D31) が使う分だけここに置く
' (受注入力 D11 / D41 / D61 も同じ名前で呼ぶ)。選んだ受注明細を gtypFK03JyuMei で返す。
' 受注明細 (D07_JYU_BD) に状態の列は無いので、状態ビットは受け取るだけで絞り込みには使わない。
Public Module FK03JyuMei
    ''' <summary>
    ''' Used as the caption of the warning box that ShowSansyo shows when an exception is caught.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK03JyuMei"
    '■フォーム
    Public m_SansyoForm As FRM_FK03_JYU_MEI
    ''' <summary>
    ''' State shared by the module and the form: ShowSansyo writes the filters, GetData reads them,
    ''' and the form writes SelData and IsSelected back.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03JyuMeiInfo

    '■列挙型
    Public Enum genmFK03JyuMei_JyuStateBit As Integer
        Mitouka = 1
        Jyusyou = 2
        KeikakuJyoTo = 4
        Syukko = 8
        SyukaZumi = 16
        Shukkanzumi = 32
        Kansei = 64
        JutyuOutTyuu = 128
        HenpinzumiTyuu = 256
        KnskOhpak = 512
        ''' <summary>
        ''' Any is the sum of the ten single bits above (1+2+...+512 = 1023).
        ''' </summary>
        Any = 1023
    End Enum

    ''' <summary>
    ''' Unlike the state bits, Any is its own bit (4), not Mi Or Sumi. GetData treats Any, or Mi and
    ''' Sumi together, as no filter.
    ''' </summary>
    Public Enum genmFK03JyuMei_SyukkaFlBit As Integer
        Mi = 1 '未出荷
        Sumi = 2 '出荷済
        Any = 4 'すべてのSYUKKA_FL
    End Enum

    '■構造体
    Public Structure gtypFK03JyuMei
        Public KAISYA_CD As String
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public JMEI_SEQ As Integer
        Public LINE_NO As Integer

        ''' <summary>
        ''' ShowSansyo calls this on PO_SelData first, so a caller that gets 100 or -255 sees empty
        ''' codes and zeros.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            JDATA_NO = 0
            JYU_NO = ""
            JMEI_SEQ = 0
            LINE_NO = 0
        End Sub
    End Structure

    Public Structure gtypFK03JyuMeiInfo
        Public SelData As gtypFK03JyuMei
        Public Default_TokskCd As String
        Public Default_SyukkaFl As genmFK03JyuMei_SyukkaFlBit
        Public Default_JyuNo As String
        Public Default_JDataNo As Integer
        Public IsSelected As Boolean

        Public Sub Initialize()
            SelData.Initialize()
            Default_TokskCd = ""
            ' Any means no shipping filter unless the caller passes another value.
            Default_SyukkaFl = genmFK03JyuMei_SyukkaFlBit.Any
            Default_JyuNo = ""
            Default_JDataNo = 0
            IsSelected = False
        End Sub
    End Structure

    '功　能　参照メイン
    '戻り値　0：選択　100：選択せず　上記以外：例外エラー
    '　　　　PI_Ext1 / PI_Ext2 は呼び出し側が常に "" / False を渡す。使わない。
    Public Function ShowSansyo(
        ByRef PI_OwnerForm As Windows.Forms.Form,
        ByVal PI_Default_TokskCd As String,
        ByVal PI_IsLock_TokskCd As Boolean,
        ByVal PI_Default_JyuState As genmFK03JyuMei_JyuStateBit,
        ByVal PI_Default_SyukkaFl As genmFK03JyuMei_SyukkaFlBit,
        ByRef PO_SelData As gtypFK03JyuMei,
        Optional ByVal PI_CanUseDenpyoHyouji As Boolean = False,
        Optional ByVal PI_Default_JyuNo As String = "",
        Optional ByVal PI_Default_JDataNo As Integer = 0,
        Optional ByVal PI_Ext1 As String = "",
        Optional ByVal PI_Ext2 As Boolean = False) As Integer

        ' Stays -255 only when an exception is caught, because both normal branches overwrite it.
        Dim wRtn As Integer = -255
        Try
            PO_SelData.Initialize()
            m_SansyoInfo.Initialize()
            m_SansyoInfo.Default_TokskCd = Trim(PI_Default_TokskCd)
            m_SansyoInfo.Default_SyukkaFl = PI_Default_SyukkaFl
            m_SansyoInfo.Default_JyuNo = Trim(PI_Default_JyuNo)
            m_SansyoInfo.Default_JDataNo = PI_Default_JDataNo
            ' The form is created once and reused, because it hides instead of closing. Its
            ' VisibleChanged handler reloads the grid on every show. EndSansyo disposes of it
            ' through Close.
            If m_SansyoForm Is Nothing Then m_SansyoForm = New FRM_FK03_JYU_MEI
            m_SansyoForm.ShowDialog(PI_OwnerForm)
            ' IsSelected is set only by the form's select handler. Closing the window any other
            ' way leaves it False, which gives 100.
            If m_SansyoInfo.IsSelected Then
                PO_SelData = m_SansyoInfo.SelData
                wRtn = 0
            Else
                wRtn = 100
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, C_MODULE_NAME, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
        End Try
        Return wRtn
    End Function

    '功　能　参照終了させる．
    Public Sub EndSansyo()
        ' Errors from closing the form are ignored.
        Try
            If m_SansyoForm IsNot Nothing Then
                m_SansyoForm.Close()
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>条件 (m_SansyoInfo) に合う受注明細を読む。</summary>
    Friend Function GetData() As DataTable
        ' Filter values go in as SqlParameters, except the SYUKKA_FL conditions, which append an
        ' enum integer.
        Dim sql As New System.Text.StringBuilder
        Dim prm As New List(Of SqlParameter)
        sql.Append("SELECT B.KAISYA_CD, B.JDATA_NO, B.JYU_NO, B.JMEI_SEQ, B.LINE_NO, H.TOKSK_CD, B.HIN_CD, B.HIN_NM1, B.SYUKKA_FL")
        sql.Append(" FROM D07_JYU_BD B INNER JOIN D06_JYU_HD H ON H.KAISYA_CD = B.KAISYA_CD AND H.JDATA_NO = B.JDATA_NO")
        sql.Append(" WHERE B.KAISYA_CD = @KAISYA_CD")
        ' Rows are always limited to the company code in FK01.gstrKaiCd.
        prm.Add(New SqlParameter("@KAISYA_CD", FK01.gstrKaiCd))
        With m_SansyoInfo
            If .Default_TokskCd <> "" Then
                sql.Append(" AND H.TOKSK_CD = @TOKSK_CD")
                prm.Add(New SqlParameter("@TOKSK_CD", .Default_TokskCd))
            End If
            ' JDATA_NO takes priority. When both are given, JYU_NO is ignored.
            If .Default_JDataNo <> 0 Then
                sql.Append(" AND B.JDATA_NO = @JDATA_NO")
                prm.Add(New SqlParameter("@JDATA_NO", .Default_JDataNo))
            ElseIf .Default_JyuNo <> "" Then
                sql.Append(" AND B.JYU_NO = @JYU_NO")
                prm.Add(New SqlParameter("@JYU_NO", .Default_JyuNo))
            End If
            ' Example: Mi (1) has no Any bit, so both checks run. Mi is set and Sumi is not, which
            ' leaves only SYUKKA_FL = Mi. Sumi (2) gives SYUKKA_FL <> Mi. A value of 0 adds both
            ' conditions, so no row matches.
            If (.Default_SyukkaFl And genmFK03JyuMei_SyukkaFlBit.Any) = 0 Then
                If (.Default_SyukkaFl And genmFK03JyuMei_SyukkaFlBit.Mi) = 0 Then sql.Append(" AND B.SYUKKA_FL <> " & CInt(FKDef.genmSyukkaFl.Mi))
                If (.Default_SyukkaFl And genmFK03JyuMei_SyukkaFlBit.Sumi) = 0 Then sql.Append(" AND B.SYUKKA_FL = " & CInt(FKDef.genmSyukkaFl.Mi))
            End If
        End With
        ' The grid lists lines grouped by order number, in line order.
        sql.Append(" ORDER BY B.JYU_NO, B.LINE_NO")
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter(sql.ToString, ds, "JYU_MEI", prm.ToArray)
        ' An empty table keeps the grid bound when the adapter fills nothing.
        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)
    End Function
End Module

' 受注明細参照の一覧フォーム。選んだ行を FK03JyuMei.m_SansyoInfo に返して隠れる。
Public Class FRM_FK03_JYU_MEI
    Inherits System.Windows.Forms.Form

    Friend WithEvents grdList As System.Windows.Forms.DataGridView
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        Me.Text = "受注明細参照"
        Me.Size = New System.Drawing.Size(800, 480)
        Me.StartPosition = FormStartPosition.CenterParent
        ' Single full-row selection makes CurrentRow the chosen line.
        grdList = New DataGridView With {.Dock = DockStyle.Top, .Height = 400, .ReadOnly = True, .AllowUserToAddRows = False,
                                        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
        btnSelect = New Button With {.Text = "選択", .Location = New System.Drawing.Point(600, 410)}
        btnCancel = New Button With {.Text = "キャンセル", .Location = New System.Drawing.Point(690, 410)}
        Me.Controls.AddRange(New Control() {grdList, btnSelect, btnCancel})
        Me.AcceptButton = btnSelect
        Me.CancelButton = btnCancel
    End Sub

    Private Sub FRM_FK03_JYU_MEI_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Runs only when the form becomes visible, so each ShowDialog queries with the filters set
        ' just before it.
        If Me.Visible Then grdList.DataSource = FK03JyuMei.GetData()
    End Sub

    ''' <summary>
    ''' Handles both the button and a cell double-click. An empty grid has no CurrentRow, so nothing
    ''' is returned.
    ''' </summary>
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click, grdList.CellDoubleClick
        If grdList.CurrentRow Is Nothing Then Exit Sub
        ' The DataSource is a DataTable, so each bound item is a DataRowView. The column names
        ' below must match GetData's SELECT.
        Dim r As DataRowView = CType(grdList.CurrentRow.DataBoundItem, DataRowView)
        With FK03JyuMei.m_SansyoInfo.SelData
            .KAISYA_CD = CStr(r("KAISYA_CD"))
            .JDATA_NO = CInt(r("JDATA_NO"))
            .JYU_NO = CStr(r("JYU_NO"))
            .JMEI_SEQ = CInt(r("JMEI_SEQ"))
            .LINE_NO = CInt(r("LINE_NO"))
        End With
        FK03JyuMei.m_SansyoInfo.IsSelected = True
        ' Hiding ends ShowDialog in ShowSansyo while keeping the instance for reuse.
        Me.Hide()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        FK03JyuMei.m_SansyoInfo.IsSelected = False
        Me.Hide()
    End Sub
End Class
