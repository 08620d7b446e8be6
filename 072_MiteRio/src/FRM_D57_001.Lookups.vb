' Helpers for this form format signed amounts into labels, work out the tax, cost and stock
' reference dates, fill the FK05 lookup dialog with sales-number or inspection-number rows, and
' load one customer record into g_Toksk. Every method here except the label helper has the same
' error pattern. An exception turns into a message made of its text and the declaring type and
' method name. The Finally block then shows that message. The functions start at -255 and return 0
' only when every step has succeeded.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports GrapeCity.Win.MultiRow
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.ElTabelle
Imports CASTCommon
Imports CAstReports

Partial Public Class FRM_D57_001

    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "メンバー定義"

#End Region

#Region "構造体定義"

#End Region

    ''' <summary>
    ''' If the label is Nothing, nothing happens. Otherwise the colour is set first and then the
    ''' text, so a non-numeric value leaves a black, empty label. For example, -1234 gives red
    ''' "-1,234", and 1234567.4 gives black "1,234,567".
    ''' </summary>
    Private Sub SetNumericLabelText(PI_Label As Label, PI_Value As Object)

        If PI_Label IsNot Nothing Then

            With PI_Label
                ' AndAlso short-circuits, so CDec is reached only after IsNumeric has accepted the
                ' value.
                If IsNumeric(PI_Value) AndAlso CDec(PI_Value) < 0 Then
                    .ForeColor = Color.Red
                Else
                    .ForeColor = Color.Black
                End If

                ' The text is cleared before the numeric test so that a non-numeric value never
                ' leaves the previous figure showing.
                .Text = ""
                If IsNumeric(PI_Value) Then
                    Dim WW_Name As String = PI_Label.Name

                    .Text = Format(CDec(PI_Value), "#,##0")
                End If
            End With

        End If

    End Sub

    '''-------------------------------------------------------------------------------
    '''    <summary>
    '''     基準日付再設定処理 </summary>
    '''    <param name="PI_KensyuYmd">検収年月日</param>
    '''    <param name="PI_LeaseEndYmd">リース止年月日</param>
    '''    <param name="PI_HenkYmd">返却日付</param>
    '''-------------------------------------------------------------------------------
    Private Sub ResetKjnDate(ByVal PI_KensyuYmd As String,
                             ByVal PI_LeaseEndYmd As String,
                             ByVal PI_HenkYmd As String,
                             Optional ByVal PI_ResetGentnk_AllLine As Boolean = True,
                             Optional ByVal PI_RefreshGenZaiko As Boolean = True)

        ' Each of the three dates falls back to m_KjnDate.StartUpSysYmd when its input is blank.
        ' The cost date then becomes the new previous value in m_PreVal.
        Dim ErrMsg As String = ""

        ' Trimming first makes whitespace-only inputs count as blank, so they also fall back to
        ' the startup date. A Nothing argument makes Trim throw, and the Catch block reports that.
        Try

            ' 基準日付設定（取引基準、原価基準、在庫基準）
            PI_KensyuYmd = PI_KensyuYmd.Trim
            PI_LeaseEndYmd = PI_LeaseEndYmd.Trim
            PI_HenkYmd = PI_HenkYmd.Trim

            ' For example, if only a return date is given, the tax reference date takes the
            ' startup date, the cost reference date takes the startup date, and the stock
            ' reference date takes the return date.
            With m_KjnDate
                'リース止時は、リース止日を適用
                If PI_LeaseEndYmd <> "" Then
                    .TaxKjnYmd = PI_LeaseEndYmd
                Else
                    .TaxKjnYmd = .StartUpSysYmd
                End If

                If PI_KensyuYmd <> "" Then
                    .GenkaKjnYmd = PI_KensyuYmd
                Else
                    .GenkaKjnYmd = .StartUpSysYmd
                End If

                If PI_HenkYmd <> "" Then
                    .ZaikoKjnYmd = PI_HenkYmd
                Else
                    .ZaikoKjnYmd = .StartUpSysYmd
                End If
            End With

            ' Only GenkaKjnYmd is copied into m_PreVal, so after this step the stored and current
            ' cost dates are always equal. The tax and stock dates are not tracked there.
            If m_PreVal.GenkaKjnYmd <> m_KjnDate.GenkaKjnYmd Then
                m_PreVal.GenkaKjnYmd = m_KjnDate.GenkaKjnYmd
            End If

            ' Exiting inside the Try still runs Finally, but ErrMsg is empty on this path, so no
            ' box appears.
            Exit Sub

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this class
            ' and method and not the caller.
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod.ReflectedType.ToString & vbNewLine &
                        sf.GetMethod.Name
            Exit Try
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Exit Sub

    End Sub

    '売上番号 参照の表示
    Private Function ShowSansyoForSeibiUriNo(ByVal PI_DataLst As List(Of CLS_D57_SeibiUri.gtypSeibiUriHd),
                                             ByRef PO_SelIdx As Integer) As Integer

        ' RtnVal stays -255 if an exception occurs or if FK05.ShowSansyo returns nonzero. Only a
        ' zero from the dialog reaches the line that sets 0.
        Dim RtnVal As Integer = -255
        Dim ErrMsg As String = ""

        Dim WW_FK05ArgColStyles As FK05.gtypFK05ColStyles = Nothing
        Dim WW_FK05PassData As New List(Of FK05.gtypFK05Data)
        Dim WW_FK05PassData1 As FK05.gtypFK05Data = Nothing

        Try

            ' PO_SelIdx is reset before the dialog is shown, so the caller never sees an index
            ' left from an earlier call. It is then handed to FK05.ShowSansyo.
            PO_SelIdx = 0
            WW_FK05ArgColStyles.Initialize()
            WW_FK05ArgColStyles.FrozenColCnt = 4

            ' Six columns are defined. Col_n is the column for Fld_n in each row built below, so
            ' the two lists must change together.
            With WW_FK05ArgColStyles
                With .Col_0
                    .Title = "整備売上No" : .HAlign = CellHorizontalAlignment.Right : .Width = 70 : .Visible = True
                End With
                With .Col_1
                    .Title = "検収No" : .HAlign = CellHorizontalAlignment.Right : .Width = 70 : .Visible = True
                End With
                With .Col_2
                    .Title = "売上日" : .HAlign = CellHorizontalAlignment.Center : .Width = 80 : .Visible = True
                End With
                With .Col_3
                    .Title = "得意先略名" : .HAlign = CellHorizontalAlignment.Left : .Width = 160 : .Visible = True
                End With
                With .Col_4
                    .Title = "現場名１" : .HAlign = CellHorizontalAlignment.Left : .Width = 230 : .Visible = True
                End With

                With .Col_5
                    .Title = "担当者略名" : .HAlign = CellHorizontalAlignment.Left : .Width = 80 : .Visible = True
                End With
            End With

            With WW_FK05PassData
                .Clear()

                For i As Integer = 0 To PI_DataLst.Count - 1
                    ' WW_FK05PassData1 is a value type that is reused on every pass. Initialize
                    ' clears fields left from the previous row, and Add stores a copy, so rows
                    ' already added are not changed later.
                    WW_FK05PassData1.Initialize()
                    ' The numeric keys are converted with CStr because the dialog fields hold
                    ' text.
                    WW_FK05PassData1.Fld_0 = CStr(PI_DataLst(i).SEIBIURI_NO)
                    WW_FK05PassData1.Fld_1 = CStr(PI_DataLst(i).D53_KENSYU_NO)
                    WW_FK05PassData1.Fld_2 = PI_DataLst(i).URI_YMD
                    ' Only an 8-character stored date is passed to Com06.ToYMDFormat for slash
                    ' formatting. Any other length, including blank, is shown as stored.
                    If WW_FK05PassData1.Fld_2.Length = 8 Then
                        WW_FK05PassData1.Fld_2 = Com06.ToYMDFormat(WW_FK05PassData1.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    WW_FK05PassData1.Fld_3 = PI_DataLst(i).TOKSK_RM
                    WW_FK05PassData1.Fld_4 = PI_DataLst(i).M33_GENBA_NM1
                    WW_FK05PassData1.Fld_5 = PI_DataLst(i).TAN_RM

                    .Add(WW_FK05PassData1)
                Next
            End With

            'FK05再表示
            If FK05.ShowSansyo(Me, "整備売上No", WW_FK05ArgColStyles, WW_FK05PassData, PO_SelIdx) <> 0 Then
                ' A nonzero result from the dialog ends the method with -255 and no message box,
                ' because ErrMsg is still empty.
                Exit Try
            End If

            '--------------------------------------------------
            RtnVal = 0          '正常

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod.ReflectedType.ToString & vbNewLine &
                        sf.GetMethod.Name
            Exit Try
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnVal

    End Function

    '検収No　参照の表示
    Private Function ShowSansyoForKensyuNo(ByVal PI_DataLst As List(Of CLS_D53_Kensyu.gtypKensyuHd),
                                           ByRef PO_SelIdx As Integer) As Integer

        ' This follows the same flow as the sales-number lookup but lists inspection headers in
        ' seven columns. The return value is 0 only when the dialog returns 0 and -255 otherwise.
        Dim RtnVal As Integer = -255
        Dim ErrMsg As String = ""

        Dim WW_FK05ArgColStyles As FK05.gtypFK05ColStyles = Nothing
        Dim WW_FK05PassData As New List(Of FK05.gtypFK05Data)
        Dim WW_FK05PassData1 As FK05.gtypFK05Data = Nothing

        Try

            PO_SelIdx = 0
            WW_FK05ArgColStyles.Initialize()
            ' Seven columns are defined here, against six in the sales-number lookup. The frozen
            ' count differs as well.
            WW_FK05ArgColStyles.FrozenColCnt = 3

            With WW_FK05ArgColStyles
                With .Col_0
                    .Title = "検収No" : .HAlign = CellHorizontalAlignment.Right : .Width = 70 : .Visible = True
                End With
                With .Col_1
                    .Title = "検収日" : .HAlign = CellHorizontalAlignment.Center : .Width = 80 : .Visible = True
                End With
                With .Col_2
                    .Title = "得意先略名" : .HAlign = CellHorizontalAlignment.Left : .Width = 160 : .Visible = True
                End With
                With .Col_3
                    .Title = "現場名１" : .HAlign = CellHorizontalAlignment.Left : .Width = 230 : .Visible = True
                End With
                With .Col_4
                    .Title = "返却日" : .HAlign = CellHorizontalAlignment.Left : .Width = 120 : .Visible = True
                End With
                With .Col_5
                    .Title = "リース止日" : .HAlign = CellHorizontalAlignment.Left : .Width = 120 : .Visible = True
                End With
                With .Col_6
                    .Title = "担当者略名" : .HAlign = CellHorizontalAlignment.Left : .Width = 80 : .Visible = True
                End With
            End With

            With WW_FK05PassData
                .Clear()

                For i As Integer = 0 To PI_DataLst.Count - 1
                    WW_FK05PassData1.Initialize()
                    ' KENSYU_NO is assigned without CStr, unlike SEIBIURI_NO in the sales lookup.
                    WW_FK05PassData1.Fld_0 = PI_DataLst(i).KENSYU_NO
                    WW_FK05PassData1.Fld_1 = PI_DataLst(i).KENSYU_YMD
                    ' The inspection, return and lease-stop dates each get the same 8-character
                    ' check, so a blank date stays blank in the list.
                    If WW_FK05PassData1.Fld_1.Length = 8 Then
                        WW_FK05PassData1.Fld_1 = Com06.ToYMDFormat(WW_FK05PassData1.Fld_1, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    WW_FK05PassData1.Fld_2 = PI_DataLst(i).TOKSK_RM
                    WW_FK05PassData1.Fld_3 = PI_DataLst(i).M33_GENBA_NM1
                    WW_FK05PassData1.Fld_4 = PI_DataLst(i).HENK_YMD
                    If WW_FK05PassData1.Fld_4.Length = 8 Then
                        WW_FK05PassData1.Fld_4 = Com06.ToYMDFormat(WW_FK05PassData1.Fld_4, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    WW_FK05PassData1.Fld_5 = PI_DataLst(i).LEASE_END_YMD
                    If WW_FK05PassData1.Fld_5.Length = 8 Then
                        WW_FK05PassData1.Fld_5 = Com06.ToYMDFormat(WW_FK05PassData1.Fld_5, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    WW_FK05PassData1.Fld_6 = PI_DataLst(i).TAN_RM

                    .Add(WW_FK05PassData1)
                Next
            End With

            'FK05再表示
            If FK05.ShowSansyo(Me, "検収No", WW_FK05ArgColStyles, WW_FK05PassData, PO_SelIdx) <> 0 Then
                Exit Try
            End If

            '--------------------------------------------------
            RtnVal = 0          '正常

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod.ReflectedType.ToString & vbNewLine &
                        sf.GetMethod.Name
            Exit Try
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnVal

    End Function

    '''-------------------------------------------------------------------------------
    '''    <summary>
    '''     得意先情報取得処理 </summary>
    '''    <param name="PI_TokskCd">得意先CD</param>
    '''    <returns>0:取得成功</returns>
    '''-------------------------------------------------------------------------------
    Private Function GetTokskStruct(ByVal PI_TokskCd As String, ByVal PI_FindSiyoKbn As MstDef.defFindSiyoKbn) As Integer

        ' There are three outcomes: 0 when the customer is found and copied, 15 passed through
        ' unchanged from GetOneToksk, and -255 for any other status or an exception.
        Dim RtnVal As Integer = -255
        Dim WW_RtnSts As Integer
        Dim ErrMsg As String = ""

        Try

            ' g_Toksk is cleared before the lookup, so after a failure it holds an initialized
            ' record rather than the previously loaded customer.
            g_Toksk.Initialize()

            ' ErrMsg is handed to GetOneToksk. If text is left in it, Finally shows that text in a
            ' message box even though no exception was thrown.
            WW_RtnSts = m_clsToksk.GetOneToksk(PI_TokskCd, ErrMsg, PI_FindSiyoKbn)
            If WW_RtnSts = 0 Then
                g_Toksk = m_clsToksk.myData
            Else
                If WW_RtnSts = 15 Then
                    RtnVal = 15
                End If
                Exit Try
            End If
            '--------------------------------------------------
            RtnVal = 0          '正常

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod.ReflectedType.ToString & vbNewLine &
                        sf.GetMethod.Name
            Exit Try
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Callers can tell status 15 apart from other failures because only that status is copied
        ' into RtnVal.
        Return RtnVal

    End Function

End Class
