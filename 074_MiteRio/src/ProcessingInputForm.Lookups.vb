' Runs two pick-list dialogs for the processing-input form and loads one processing-destination
' record into shared form state. Both lookup functions follow the same path: they describe the
' columns in an FK05 style, copy each header record into a generic FK05 row, and pass both to
' FK05.ShowSansyo, which returns the chosen row index through PO_SelIdx. Dates of exactly eight
' characters are reformatted with slashes on the way. GetSirskStruct clears the m_Sirsk field and
' then fills it from m_clsSirsk only when the lookup reports 0. Each function returns 0 on
' success, and any exception text is shown in a message box.
Imports FarPoint.Win.Spread

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 伝票No参照画面
    ''' </summary>
    ''' <param name="PI_DataLst">データリスト</param>
    ''' <param name="PO_SelIdx">選択行index</param>
    ''' <returns></returns>
    Private Function ShowSansyoForDenNo(ByVal PI_DataLst As List(Of CLS_D65_Mac.gtypMacHd),
                    ByRef PO_SelIdx As Integer) As Integer

        ' -255 stays the result unless every step completes, because both GoTo PROC_EXIT and a
        ' caught exception skip the assignment of 0.
        Dim RtnCode As Integer = -255     '戻り値
        Dim ErrMsg As String = ""               'エラーメッセージ

        Dim SansyoStyle As FK05.gtypFK05ColStyles = Nothing
        Dim MakeDataLst As New List(Of FK05.gtypFK05Data)
        Dim DefMakeData As FK05.gtypFK05Data = Nothing

        Try

            ' Set before any other work, so if an exception occurs before ShowSansyo runs, the
            ' caller reads 0 rather than whatever value it passed in.
            PO_SelIdx = 0   '初期化

            'スプレッドのカラム定義
            SansyoStyle.Initialize()

            ' Three frozen columns cover indexes 0 to 2, which are the zero-width data number, the
            ' slip number and the processing date.
            SansyoStyle.FrozenColCnt = 3    '固定列数

            '0="データNo", 1="伝票No", 2="加工日", 3="受注No", 4="加工先略名", 5="納入先名１", 6="", 7="", 8="", 9=""
            With SansyoStyle.Col_0
                .Title = "データNo"
                .HAlign = CellHorizontalAlignment.Right
                ' Width 0 with Visible True keeps the data number in each row while it takes no
                ' screen width.
                .Width = 0
                .Visible = True
            End With
            With SansyoStyle.Col_1
                .Title = "伝票No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            With SansyoStyle.Col_2
                .Title = "加工日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With SansyoStyle.Col_3
                .Title = "受注No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                ' Shown only when the FK01 flag is set, but Fld_3 is still filled for every row
                ' below.
                .Visible = FK01.gkinoMAC_USE_JYUNO
            End With
            With SansyoStyle.Col_4
                .Title = "加工先略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With SansyoStyle.Col_5
                .Title = "納入先名１"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            '次画面に渡す為のデータ設定
            With MakeDataLst
                .Clear()
                ' An empty input list makes this loop run zero times, so the dialog receives no
                ' rows.
                For i = 0 To PI_DataLst.Count - 1
                    ' Clears values left from the previous record, so fields this loop does not
                    ' set (6 to 9) start out initialized.
                    DefMakeData.Initialize()
                    DefMakeData.Fld_0 = PI_DataLst(i).DATA_NO
                    DefMakeData.Fld_1 = PI_DataLst(i).DEN_NO
                    DefMakeData.Fld_2 = PI_DataLst(i).DEN_YMD
                    ' Only an eight-character yyyyMMdd value is converted to slash form; blank or
                    ' other-length values pass through unchanged.
                    If DefMakeData.Fld_2.Length = 8 Then
                        DefMakeData.Fld_2 = Com06.ToYMDFormat(DefMakeData.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    DefMakeData.Fld_3 = PI_DataLst(i).JYU_NO
                    DefMakeData.Fld_4 = PI_DataLst(i).SIRSK_RM
                    DefMakeData.Fld_5 = PI_DataLst(i).NOUNYU_NM1
                    .Add(DefMakeData)
                Next
            End With

            ' A nonzero result from the dialog skips RtnCode = 0, so the caller receives -255.
            If FK05.ShowSansyo(Me, "伝票No", SansyoStyle, MakeDataLst, PO_SelIdx, False) <> 0 Then GoTo PROC_EXIT

            RtnCode = 0

        Catch ex As Exception
            ' Frame 0 is this function, so the message names the form type and this method.
            Dim stCurrent As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & stCurrent.GetMethod().ReflectedType.ToString & vbCrLf & stCurrent.GetMethod().Name
        Finally
            ''終了処理
            If ErrMsg <> "" Then
                ' Finally also runs on the normal and GoTo paths, but only a non-empty ErrMsg
                ' produces a message box.
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

' The label sits outside the Try, so a GoTo from inside leaves the block and the Finally runs
' first.
PROC_EXIT:
        Return RtnCode

    End Function

    ''' <summary>
    ''' 受注No参照画面
    ''' </summary>
    ''' <param name="PI_DataLst">データリスト</param>
    ''' <param name="PO_SelIdx">選択行index</param>
    ''' <returns></returns>
    Private Function ShowSansyoForJyuNo(ByVal PI_DataLst As List(Of CLS_D06_Jyu.gtypJyuHd),
                    ByRef PO_SelIdx As Integer) As Integer

        Dim RtnCode As Integer = -255     '戻り値
        Dim ErrMsg As String = ""               'エラーメッセージ

        Dim SansyoStyle As FK05.gtypFK05ColStyles = Nothing
        Dim MakeDataLst As New List(Of FK05.gtypFK05Data)
        Dim DefMakeData As FK05.gtypFK05Data = Nothing

        Try

            PO_SelIdx = 0   '初期化

            'スプレッドのカラム定義
            SansyoStyle.Initialize()

            ' Frozen columns here are the data number, order number and order date.
            SansyoStyle.FrozenColCnt = 3    '固定列数

            '0="データNo", 1="受注No", 2="受注日", 3="件名", 4="納期", 5="得意先略名", 6="納入先名１", 7="担当者略名", 8="", 9=""
            With SansyoStyle.Col_0
                .Title = "データNo"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 0
                .Visible = True
            End With
            With SansyoStyle.Col_1
                .Title = "受注No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With
            With SansyoStyle.Col_2
                .Title = "受注日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With SansyoStyle.Col_3
                .Title = "件名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 200
                ' The subject column appears only when the FK01 setting is nonzero, and its 200
                ' width is the widest in this list.
                .Visible = (FK01.gunyUSE_KENMEI <> 0)
            End With
            With SansyoStyle.Col_4
                .Title = "納期"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With
            With SansyoStyle.Col_5
                .Title = "得意先略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With SansyoStyle.Col_6
                .Title = "納入先名１"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With SansyoStyle.Col_7
                .Title = "担当者略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With
            '次画面に渡す為のデータ設定
            With MakeDataLst
                .Clear()
                For i = 0 To PI_DataLst.Count - 1
                    ' Each row is reset before filling, just as in the slip lookup.
                    DefMakeData.Initialize()
                    DefMakeData.Fld_0 = PI_DataLst(i).JDATA_NO
                    DefMakeData.Fld_1 = PI_DataLst(i).JYU_NO
                    DefMakeData.Fld_2 = PI_DataLst(i).DEN_YMD
                    If DefMakeData.Fld_2.Length = 8 Then
                        DefMakeData.Fld_2 = Com06.ToYMDFormat(DefMakeData.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    DefMakeData.Fld_3 = PI_DataLst(i).KENMEI
                    DefMakeData.Fld_4 = PI_DataLst(i).NOUKI_YMD
                    ' The due date is checked for eight characters separately from the order date,
                    ' so one can be reformatted while the other is left as is.
                    If DefMakeData.Fld_4.Length = 8 Then
                        DefMakeData.Fld_4 = Com06.ToYMDFormat(DefMakeData.Fld_4, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    DefMakeData.Fld_5 = PI_DataLst(i).TOKSK_RM
                    DefMakeData.Fld_6 = PI_DataLst(i).NOUNYU_NM1
                    DefMakeData.Fld_7 = PI_DataLst(i).TAN_RM
                    .Add(DefMakeData)
                Next
            End With

            ' The title passed here differs from the slip lookup, but the failure handling is the
            ' same: a nonzero result leaves -255.
            If FK05.ShowSansyo(Me, "受注No", SansyoStyle, MakeDataLst, PO_SelIdx, False) <> 0 Then GoTo PROC_EXIT

            RtnCode = 0

        Catch ex As Exception
            Dim stCurrent As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & stCurrent.GetMethod().ReflectedType.ToString & vbCrLf & stCurrent.GetMethod().Name
        Finally
            ''終了処理
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

PROC_EXIT:
        Return RtnCode

    End Function

    ''' <summary>
    ''' 加工先コードを元に加工先情報取得
    ''' </summary>
    ''' <param name="PI_SirskCd">加工先コード</param>
    ''' <param name="PI_FindSiyoKbn">使用区分</param>
    ''' <returns></returns>
    Private Function GetSirskStruct(ByVal PI_SirskCd As String,
                    Optional ByVal PI_FindSiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn) As Integer

        Dim RtnCode As Integer = -255     '戻り値
        Dim RtnSts As Integer
        Dim ErrMsg As String = ""               'エラーメッセージ

        Try

            ' Cleared first, so after any failure m_Sirsk holds an initialized record rather than
            ' a previously loaded destination.
            m_Sirsk.Initialize(False)

            'KEY情報を元にデータ読込
            RtnSts = m_clsSirsk.GetOneSirsk(PI_SirskCd, ErrMsg, PI_FindSiyoKbn)
            Select Case RtnSts
                Case 0
                    '値設定後、復帰
                    m_Sirsk = m_clsSirsk.myData
                ' Status 15 is passed through unchanged so the caller can tell it apart from other
                ' failures, which all return -255.
                Case 15
                    RtnCode = 15
                    GoTo PROC_EXIT
                ' Any other status leaves m_Sirsk in its cleared state and returns -255.
                Case Else
                    GoTo PROC_EXIT
            End Select

            RtnCode = 0

        Catch ex As Exception
            Dim stCurrent As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & stCurrent.GetMethod().ReflectedType.ToString & vbCrLf & stCurrent.GetMethod().Name
        Finally
            ''終了処理
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

PROC_EXIT:
        Return RtnCode

    End Function

End Class
