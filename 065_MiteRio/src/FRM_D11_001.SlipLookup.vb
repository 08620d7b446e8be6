' Both functions turn a list of header records (sales slips in one, orders in the other) into the
' column layout and row data that FK05.ShowSansyo takes, show that lookup list, and pass the
' chosen row back through PO_SelIdx. Each one sets the column styles first, then builds one row
' per input record in input order, then calls ShowSansyo. A function returns 0 only when
' ShowSansyo returns 0; otherwise it keeps -255. An exception is caught and shown in a message box
' that names the method.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread 'Color
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '------------------------------------------------------------------------------------
    'その他の定数宣言
    '------------------------------------------------------------------------------------

    '''=========================================================================
    '''<summary>参照リストの表示(伝票No順)</summary>
    '''<param name="PI_DataLst">(INPUT) 表示するデータのリスト</param>
    '''<param name="PO_SelIdx">(Output)リスト選択行番号</param>
    '''<returns>0:OK, 0以外:エラーあり</returns>
    '''=========================================================================
    Private Function ShowSansyoForDenNo(ByVal PI_DataLst As List(Of CLS_D11_Uri.gtypUriHd), _
                                        ByRef PO_SelIdx As Integer) As Integer
        'ローカル変数
        Dim wkRtn As Integer = -255
        ' Stays empty unless an exception is caught; the Finally block uses it to decide whether
        ' to show a message.
        Dim wkErrInfo As String = ""

        Dim wkColStyles As New FK05.gtypFK05ColStyles
        Dim wkDataLst As New List(Of FK05.gtypFK05Data)
        ' One row object is used for every record and is reset with Initialize before each fill,
        ' so no field carries over from the previous record.
        Dim wkData As New FK05.gtypFK05Data

        Try
            ' Reset first, so the caller sees 0 if the method leaves before ShowSansyo sets a
            ' value.
            PO_SelIdx = 0

            '表示項目の編集
            wkColStyles.Initialize()
            ' The first three columns (data No, slip No, sales date) stay fixed while the rest
            ' scroll sideways.
            wkColStyles.FrozenColCnt = 3
            '
            With wkColStyles.Col_0
                .Title = "データNo"
                .HAlign = CellHorizontalAlignment.Right
                ' Visible stays True with zero width, so the data No column stays in the grid but
                ' takes no space; the order version shows it 70 wide.
                .Width = 0 '表示しない
                .Visible = True
            End With
            '
            With wkColStyles.Col_1
                .Title = "伝票No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            '
            With wkColStyles.Col_2
                .Title = "売上日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            '
            With wkColStyles.Col_3
                .Title = "計上"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 40
                .Visible = True
            End With
            '
            With wkColStyles.Col_4
                .Title = "受注No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            '
            With wkColStyles.Col_5
                .Title = "件名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 200
                ' Any FK01.gunyUSE_KENMEI value that converts to False hides the subject column;
                ' any other value shows it.
                .Visible = CBool(FK01.gunyUSE_KENMEI)
            End With
            '
            With wkColStyles.Col_6
                .Title = "得意先略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            '
            With wkColStyles.Col_7
                .Title = "納入先名１"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            '
            With wkColStyles.Col_8
                .Title = "担当者略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With

            'データの編集
            With wkDataLst
                Dim i As Integer
                '
                .Clear()
                ' Rows are added in the same order as PI_DataLst. An empty list gives zero rows,
                ' and ShowSansyo is still called.
                For i = 0 To PI_DataLst.Count - 1
                    wkData.Initialize()
                    With wkData
                        .Fld_0 = PI_DataLst(i).DATA_NO
                        .Fld_1 = PI_DataLst(i).DEN_NO
                        '
                        .Fld_2 = PI_DataLst(i).DEN_YMD
                        ' Only an 8-character value, such as a yyyymmdd string, is reformatted
                        ' with slashes; any other length, including empty, is shown unchanged.
                        If .Fld_2.Length = 8 Then
                            .Fld_2 = Com06.ToYMDFormat(.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                        End If
                        '
                        If PI_DataLst(i).KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                            .Fld_3 = "■"
                        Else
                            .Fld_3 = "□"
                        End If
                        '
                        .Fld_4 = PI_DataLst(i).JYU_NO
                        .Fld_5 = PI_DataLst(i).KENMEI
                        .Fld_6 = PI_DataLst(i).TOKSK_RM
                        .Fld_7 = PI_DataLst(i).NOUNYU_NM1
                        .Fld_8 = PI_DataLst(i).TAN_RM
                    End With
                    .Add(wkData)
                Next
            End With

            '照会実施
            If FK05.ShowSansyo(Me, "伝票No", wkColStyles, wkDataLst, PO_SelIdx, False) <> 0 Then
                GoTo PrgEnd
            End If

            'OK
            wkRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Frame 0 of a StackTrace created here is this method, so the message names this
            ' function and not the place inside the call where the error was thrown.
            wkErrInfo = ex.Message + vbCrLf + vbCrLf + _
                      sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                      sf.GetMethod().Name
        Finally
            ' A message is shown only after an exception, and in that case the return value is
            ' still -255.
            If wkErrInfo <> "" Then
                MessageBox.Show(wkErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
PrgEnd:
        ' Reached both by falling through and by the GoTo after a failed ShowSansyo.
        Return wkRtn
    End Function

    '''=========================================================================
    '''<summary>参照リストの表示(受注No順)</summary>
    '''<param name="PI_DataLst">(INPUT) 表示するデータのリスト</param>
    '''<param name="PO_SelIdx">(Output)リスト選択行番号</param>
    '''<returns>0:OK, 0以外:エラーあり</returns>
    '''=========================================================================
    Private Function ShowSansyoForJyuNo(ByVal PI_DataLst As List(Of CLS_D06_Jyu.gtypJyuHd), _
                                        ByRef PO_SelIdx As Integer) As Integer
        'ローカル変数
        Dim wkRtn As Integer = -255
        ' Stays empty unless an exception is caught; the Finally block uses it to decide whether
        ' to show a message.
        Dim wkErrInfo As String = ""

        Dim wkColStyles As New FK05.gtypFK05ColStyles
        Dim wkDataLst As New List(Of FK05.gtypFK05Data)
        ' One row object is used for every order, and Initialize clears it before each fill.
        Dim wkData As New FK05.gtypFK05Data

        Try
            ' Reset first, so the caller sees 0 if the method leaves before ShowSansyo sets a
            ' value.
            PO_SelIdx = 0

            '表示項目の編集
            wkColStyles.Initialize()
            ' The first three columns here (data No, order No, order date) stay fixed while the
            ' rest scroll.
            wkColStyles.FrozenColCnt = 3
            '
            With wkColStyles.Col_0
                .Title = "データNo"
                .HAlign = CellHorizontalAlignment.Right
                ' Unlike the slip list, the data No column here is visible at width 70.
                .Width = 70
                .Visible = True
            End With
            '
            With wkColStyles.Col_1
                .Title = "受注No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            '
            With wkColStyles.Col_2
                .Title = "受注日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            '
            With wkColStyles.Col_3
                .Title = "件名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 200
                ' The subject column follows the same FK01.gunyUSE_KENMEI rule as in the slip
                ' list.
                .Visible = CBool(FK01.gunyUSE_KENMEI)
            End With
            '
            With wkColStyles.Col_4
                .Title = "納期"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            '
            With wkColStyles.Col_5
                .Title = "得意先略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            '
            With wkColStyles.Col_6
                .Title = "納入先名１"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            '
            With wkColStyles.Col_7
                .Title = "担当者略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With

            'データの編集
            With wkDataLst
                Dim i As Integer
                '
                .Clear()
                ' Rows follow the order of PI_DataLst; an empty list gives an empty grid.
                For i = 0 To PI_DataLst.Count - 1
                    wkData.Initialize()
                    With wkData
                        .Fld_0 = PI_DataLst(i).JDATA_NO
                        .Fld_1 = PI_DataLst(i).JYU_NO
                        '
                        .Fld_2 = PI_DataLst(i).DEN_YMD
                        ' The order date is reformatted with slashes only when it is exactly 8
                        ' characters long.
                        If .Fld_2.Length = 8 Then
                            .Fld_2 = Com06.ToYMDFormat(.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                        End If
                        '
                        .Fld_3 = PI_DataLst(i).KENMEI
                        '
                        .Fld_4 = PI_DataLst(i).NOUKI_YMD
                        ' The due date follows the same rule: only an 8-character value gets
                        ' slashes, and any other length is shown as it is.
                        If .Fld_4.Length = 8 Then
                            .Fld_4 = Com06.ToYMDFormat(.Fld_4, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                        End If
                        '
                        .Fld_5 = PI_DataLst(i).TOKSK_RM
                        .Fld_6 = PI_DataLst(i).NOUNYU_NM1
                        .Fld_7 = PI_DataLst(i).TAN_RM
                    End With
                    .Add(wkData)
                Next
            End With

            '照会実施
            If FK05.ShowSansyo(Me, "受注No", wkColStyles, wkDataLst, PO_SelIdx, False) <> 0 Then
                GoTo PrgEnd
            End If

            'OK
            wkRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message text is the exception message, then the type and name of this method
            ' taken from frame 0.
            wkErrInfo = ex.Message + vbCrLf + vbCrLf + _
                      sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                      sf.GetMethod().Name
        Finally
            If wkErrInfo <> "" Then
                MessageBox.Show(wkErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
PrgEnd:
        ' Returns 0 only after ShowSansyo succeeded; every other path returns -255.
        Return wkRtn
    End Function

End Class
