' Builds a lookup grid from purchase order headers or received order headers and passes it to
' FK05.ShowSansyo, together with PO_SelIdx by reference. Each function sets column titles,
' alignment, widths and setting-driven visibility, then turns each header record into one display
' row, reformatting 8-character date strings. Each returns C_OK only when ShowSansyo returns C_OK
' and C_ERR otherwise. A caught exception is also shown in a message box titled C_GAMEN_NAME.
Option Strict On
Option Explicit On

Imports EL = MiteRio.ExcelLib
Imports AxWObject
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports VB = Microsoft.VisualBasic
Imports Syain = MiteRio.CLS_K02_Syain

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 発注（仕入）検索表示
    ''' </summary>
    ''' <param name="PI_DataLst"></param>
    ''' <param name="PO_SelIdx"></param>
    ''' <returns></returns>
    Private Function ShowSansyoForHtuNo(ByVal PI_DataLst As List(Of CLS_D21_Htu.gtypHtuHd), _
                                        ByRef PO_SelIdx As Integer) As Integer
        ' Starts as C_ERR, so every early exit returns an error unless the success line is
        ' reached. That covers both a failed ShowSansyo call and the Catch block.
        Dim RtnInt As Integer = C_ERR
        ' Stays empty on the normal path. The Finally block treats a non-empty value as the sign
        ' that an exception was caught.
        Dim strMsg As String = ""
        Dim tColSyles As FK05.gtypFK05ColStyles = Nothing
        Dim tRows As New List(Of FK05.gtypFK05Data)
        Dim tSpRow As New FK05.gtypFK05Data
        Try
            ' Reset first, so PO_SelIdx is 0 if a later step fails, unless ShowSansyo itself has
            ' changed it.
            PO_SelIdx = 0
            tColSyles.Initialize()
            ' The first four columns defined below are Col_0 to Col_3: data No, order No, received
            ' order No and order date.
            tColSyles.FrozenColCnt = 4
            With tColSyles.Col_0
                .Title = "データNo"
                .HAlign = CellHorizontalAlignment.Right
                ' Width is 0 while Visible stays True, so every row still carries HDATA_NO
                ' alongside the shown columns.
                .Width = 0
                .Visible = True
            End With
            With tColSyles.Col_1
                .Title = "発注No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            With tColSyles.Col_2
                .Title = "受注No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                ' Received order No, subject and direct delivery name follow global settings. The
                ' row fields below are filled whatever those settings are.
                .Visible = gkinoHTU_USE_JYUNO
            End With
            With tColSyles.Col_3
                .Title = "発注日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With tColSyles.Col_4
                .Title = "件名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 200
                ' CBool converts the setting to the Boolean that Visible takes under Option
                ' Strict.
                .Visible = CBool(gunyUSE_KENMEI)
            End With
            With tColSyles.Col_5
                .Title = "納入期日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With tColSyles.Col_6
                .Title = "仕入先略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With tColSyles.Col_7
                .Title = "直送先名１"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = gkinoHTU_USE_CHOKUSOSAKI
            End With
            With tColSyles.Col_8
                .Title = "担当者略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With
            With tRows
                'クリア
                .Clear()
                ' Rows are added one per list entry, in list order, so position n in tRows matches
                ' PI_DataLst(n). An empty list yields no rows, but ShowSansyo is still called. A
                ' Nothing list throws on Count and ends in the Catch block.
                For idx1 As Integer = 0 To PI_DataLst.Count - 1
                    ' One tSpRow is reused across iterations, so it is reset before its fields are
                    ' set each time.
                    tSpRow.Initialize()
                    tSpRow.Fld_0 = CStr(PI_DataLst(idx1).HDATA_NO)  'データNo
                    tSpRow.Fld_1 = PI_DataLst(idx1).HTU_NO          '発注No
                    tSpRow.Fld_2 = PI_DataLst(idx1).JYU_NO          '受注No
                    tSpRow.Fld_3 = PI_DataLst(idx1).DEN_YMD         '発注日
                    ' Only 8-character values are reformatted with SLASH_YMD. Any other length,
                    ' such as an empty string, is shown as stored.
                    If tSpRow.Fld_3.Length = 8 Then
                        tSpRow.Fld_3 = Com06.ToYMDFormat(tSpRow.Fld_3, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    tSpRow.Fld_4 = PI_DataLst(idx1).KENMEI          '件名
                    tSpRow.Fld_5 = PI_DataLst(idx1).NOUKI_YMD       '納入期日
                    If tSpRow.Fld_5.Length = 8 Then
                        tSpRow.Fld_5 = Com06.ToYMDFormat(tSpRow.Fld_5, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    tSpRow.Fld_6 = PI_DataLst(idx1).SIRSK_RM        '仕入先略名
                    tSpRow.Fld_7 = PI_DataLst(idx1).CHOKUSO_NM1     '直送先名１
                    tSpRow.Fld_8 = PI_DataLst(idx1).TAN_RM          '担当者略名
                    .Add(tSpRow)
                Next
            End With
            ' ShowSansyo gets the grid title, column styles and rows, with PO_SelIdx by reference.
            ' Any result other than C_OK skips the success line and returns C_ERR without showing
            ' a message.
            If FK05.ShowSansyo(Me, "発注No", tColSyles, tRows, PO_SelIdx, False) <> C_OK Then GoTo PROC_EXIT
            RtnInt = C_OK
        Catch ex As Exception
            '位置及びメッセージ取得
            Dim objST As New StackTrace()
            ' Frame 0 of a new StackTrace is this function, so the message shows its class and
            ' method name after the exception text.
            Dim objSF As StackFrame = objST.GetFrame(0)
            '例外エラーメッセージボックス表示
            strMsg = ex.Message() & vbCrLf & vbCrLf & _
                            objSF.GetMethod().ReflectedType.ToString() & vbCrLf & _
                            objSF.GetMethod().Name
            ' The jump still runs Finally, which shows the message, and then returns C_ERR.
            GoTo PROC_EXIT
        Finally
            ' After a catch, strMsg always holds at least the two line breaks, so this test is
            ' true exactly when an exception was caught.
            If strMsg <> "" Then
                '維持メッセージ
                MessageBox.Show(strMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try
PROC_EXIT:
        Return RtnInt
    End Function

    ''' <summary>
    ''' 受注（仕入）検索表示
    ''' </summary>
    ''' <param name="PI_DataLst"></param>
    ''' <param name="PO_SelIdx"></param>
    ''' <returns></returns>
    Private Function ShowSansyoForJyuNo(ByVal PI_DataLst As List(Of CLS_D06_Jyu.gtypJyuHd), _
                                        ByRef PO_SelIdx As Integer) As Integer
        ' The same rule as the order lookup applies: C_ERR unless ShowSansyo succeeds.
        Dim RtnInt As Integer = C_ERR
        Dim strMsg As String = ""
        Dim tColSyles As FK05.gtypFK05ColStyles = Nothing
        Dim tRows As New List(Of FK05.gtypFK05Data)
        Dim tSpRow As New FK05.gtypFK05Data
        Try
            PO_SelIdx = 0
            tColSyles.Initialize()
            ' Three frozen columns here, against four in the order lookup. Col_0 to Col_2 are data
            ' No, received order No and received order date, because this grid has no order No
            ' column.
            tColSyles.FrozenColCnt = 3
            With tColSyles.Col_0
                .Title = "データNo"
                .HAlign = CellHorizontalAlignment.Right
                ' Width 0 with Visible True keeps JDATA_NO in each row next to the shown columns.
                .Width = 0
                .Visible = True
            End With
            With tColSyles.Col_1
                .Title = "受注No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            With tColSyles.Col_2
                .Title = "受注日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With tColSyles.Col_3
                .Title = "件名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 200
                ' Only the subject column follows a setting here. Delivery destination name and
                ' every other column are always visible.
                .Visible = CBool(gunyUSE_KENMEI)
            End With
            With tColSyles.Col_4
                .Title = "納期"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With tColSyles.Col_5
                .Title = "得意先略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With tColSyles.Col_6
                .Title = "納入先名１"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With tColSyles.Col_7
                .Title = "担当者略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With
            With tRows
                'クリア
                .Clear()
                ' Row n comes from PI_DataLst(n), so an index into tRows is also an index into the
                ' received order list.
                For idx1 As Integer = 0 To PI_DataLst.Count - 1
                    tSpRow.Initialize()
                    tSpRow.Fld_0 = CStr(PI_DataLst(idx1).JDATA_NO)  'データNo
                    tSpRow.Fld_1 = PI_DataLst(idx1).JYU_NO          '受注No
                    tSpRow.Fld_2 = PI_DataLst(idx1).DEN_YMD         '受注日
                    ' The received order date and due date get the same 8-character check, so a
                    ' blank date reaches the grid unchanged.
                    If tSpRow.Fld_2.Length = 8 Then
                        tSpRow.Fld_2 = Com06.ToYMDFormat(tSpRow.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    tSpRow.Fld_3 = PI_DataLst(idx1).KENMEI          '件名
                    tSpRow.Fld_4 = PI_DataLst(idx1).NOUKI_YMD       '納期
                    If tSpRow.Fld_4.Length = 8 Then
                        tSpRow.Fld_4 = Com06.ToYMDFormat(tSpRow.Fld_4, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    tSpRow.Fld_5 = PI_DataLst(idx1).TOKSK_RM        '得意先略名
                    tSpRow.Fld_6 = PI_DataLst(idx1).NOUNYU_NM1      '納入先名１
                    tSpRow.Fld_7 = PI_DataLst(idx1).TAN_RM          '担当者略名

                    .Add(tSpRow)
                Next
            End With
            ' The only difference from the order lookup call is the grid title text.
            If FK05.ShowSansyo(Me, "受注No", tColSyles, tRows, PO_SelIdx, False) <> C_OK Then GoTo PROC_EXIT
            RtnInt = C_OK
        Catch ex As Exception
            '位置及びメッセージ取得
            Dim objST As New StackTrace()
            ' As in the order lookup, frame 0 is this function, so the message names it.
            Dim objSF As StackFrame = objST.GetFrame(0)
            '例外エラーメッセージボックス表示
            strMsg = ex.Message() & vbCrLf & vbCrLf & _
                            objSF.GetMethod().ReflectedType.ToString() & vbCrLf & _
                            objSF.GetMethod().Name
            GoTo PROC_EXIT
        Finally
            ' Only caught exceptions are shown. A non-C_OK return from ShowSansyo leaves strMsg
            ' empty and shows nothing.
            If strMsg <> "" Then
                '維持メッセージ
                MessageBox.Show(strMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try
PROC_EXIT:
        ' Returns C_OK only when the ShowSansyo call returned C_OK and no exception was caught.
        Return RtnInt
    End Function

End Class
