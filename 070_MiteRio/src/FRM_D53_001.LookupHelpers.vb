' Helpers for the FRM_D53_001 form: they show a number in a label, reset the form's base dates,
' push a new lease end date into every grid row that is not locked, show a lookup list of
' inspection headers, and load one customer record into MDL_Main.g_Toksk. The lease end pass reads
' g_Toksk.SEIQ_KAKUTEI_YMD, so that date only limits overwrites once GetTokskStruct has loaded the
' customer. Each method catches its own exceptions and shows them in Finally with C_GAMEN_NAME as
' the title, so callers never see an exception; they see only the returned code or count.
Option Explicit On

Imports System.Math
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001


#Region "定数定義"
#End Region

#Region "Variable"

#Region "共通変数"

#End Region

#End Region

    '------------------------------------------------------
    '数値の底上げ 20150430　追加
    '------------------------------------------------------
    Private Sub SetNumericLabelText(ByVal PI_Label As Label, ByVal PI_Value As Object)
        ' A missing label is ignored without raising.
        If PI_Label Is Nothing Then Exit Sub

        With PI_Label
            ' Only a numeric value below zero turns the label red; zero, positive and non-numeric
            ' values are all black.
            If IsNumeric(PI_Value) Then
                If CDec(PI_Value) < 0 Then
                    .ForeColor = System.Drawing.Color.Red
                Else
                    .ForeColor = System.Drawing.Color.Black
                End If
            Else
                .ForeColor = System.Drawing.Color.Black
            End If

            ' The text is cleared first, so a non-numeric value leaves the label blank. A value
            ' such as -1234 shows as "-1,234" in red.
            .Text = ""
            If IsNumeric(PI_Value) Then
                Dim w_str As String = PI_Label.Name
                .Text = Format(CDec(PI_Value), "#,##0")
            End If

        End With

    End Sub

#Region "共通処理"

    ''' <summary>
    ''' 検収/在庫/請求書の検収基準日を再設定します.
    ''' </summary>
    ''' <param name="PI_KensyuYmd"></param>
    ''' <param name="PI_LeaseEndYmd"></param>
    ''' <param name="PI_HenkYmd"></param>
    ''' <remarks></remarks>
    Private Sub ResetKjnDate(ByVal PI_KensyuYmd As String,
                             ByVal PI_LeaseEndYmd As String,
                             ByVal PI_HenkYmd As String,
                             Optional ByVal PI_ResetGentnk_AllLine As Boolean = True,
                             Optional ByVal PI_RefreshGenZaiko As Boolean = True)

        Dim wMsg As String = ""
        Try
            ' Trim on a Nothing argument throws; the exception is caught below and shown, and
            ' m_KjnDate keeps its earlier values.
            PI_KensyuYmd = PI_KensyuYmd.Trim
            PI_LeaseEndYmd = PI_LeaseEndYmd.Trim
            PI_HenkYmd = PI_HenkYmd.Trim

            ' Each of the three base dates takes its argument when it is non-blank and otherwise
            ' falls back to StartUpSysYmd. For example, a blank PI_HenkYmd sets ZaikoKjnYmd to the
            ' startup date.
            With m_KjnDate
                '請求書再計算する時の請求書作成基準日
                If PI_LeaseEndYmd <> "" Then
                    .TaxKjnYmd = PI_LeaseEndYmd
                Else
                    .TaxKjnYmd = .StartUpSysYmd
                End If
                '原価数量再計算する時の検収数量計算基準日
                If PI_KensyuYmd <> "" Then
                    .GenkaKjnYmd = PI_KensyuYmd
                Else
                    .GenkaKjnYmd = .StartUpSysYmd
                End If
                '在庫数量再計算する時の入出庫数量計算基準日
                If PI_HenkYmd <> "" Then
                    .ZaikoKjnYmd = PI_HenkYmd
                Else
                    .ZaikoKjnYmd = .StartUpSysYmd
                End If

            End With

        Catch ex As Exception
            ' A new StackTrace's frame 0 is this method, so the message gives the exception text,
            ' then this class and this method name.
            Dim st = New StackTrace()
            Dim sf = st.GetFrame(0)

            wMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod.ReflectedType.ToString _
                    & vbCrLf & sf.GetMethod.Name

        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Function SpdResetLeaseEndYmd_AllLine(ByVal PI_LeaseEndYmd As String) As Integer

        Dim wMsg As String = ""
        Dim wRowToLeft As Boolean

        Dim i_LowLevel As Integer
        Dim wHideFld As typSpdHideFld = New typSpdHideFld
        Dim w_DataNo As Integer = 0
        Dim w_LeaseEndYmd As String
        Dim w_IkoushinMode As Boolean
        Dim w_RowIdx As Integer
        Dim w_ErrFLg As Boolean
        Dim w_MaxRow As Integer

        Try

            '明細部 
            w_MaxRow = (spd1_Main.RowCount - 1) - m_SpdInfo.DanSuu
            With m_SpdInfo
                ' Each record spans DanSuu grid rows, so the loop steps by DanSuu and reads every
                ' field at the record's first row plus Fld(n).Dan. With RowCount 10 and DanSuu 2,
                ' w_MaxRow is 7 and the loop visits rows 0, 2, 4 and 6, so the final block (rows 8
                ' and 9) is never changed.
                For w_RowIdx = 0 To w_MaxRow - .DanSuu + 1 Step .DanSuu

                    '締後更新フラグ
                    wRowToLeft = SpdComm.GetCellValue_Boolean(spd1_Main, w_RowIdx + .Fld(0).Dan, .Fld(0).Retu)
                    '行種別
                    i_LowLevel = SpdComm.GetCellValue_Integer(spd1_Main, w_RowIdx + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu)
                    ' The row kind in Fld(25) indexes m_SpdHideFldLst, and that entry supplies the
                    ' per-row flags checked below.
                    wHideFld = m_SpdHideFldLst(i_LowLevel)

                    'リース終了日
                    w_LeaseEndYmd = Replace(SpdComm.GetCellValue_Date(spd1_Main, w_RowIdx + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu), "/", "")   'yyyyMMdd (the cell reads as yyyy/MM/dd)
                    ' Rows are overwritten by default. The cell's date, with its slashes removed,
                    ' is compared as text with the confirmed date. This orders correctly only when
                    ' both are 8-digit yyyyMMdd.
                    w_IkoushinMode = True

                    '2016/4/15 得意先見積、得意先請求の確定日以前は、リース終了日がブランクまたはセットの
                    'ものだけリース終了日を移送する
                    If Not Trim(w_LeaseEndYmd) = "" Then
                        '一応、得意先見積確定を調べているが、できた時点で得意先請求も同じ日がセットされる
                        If Not Trim(MDL_Main.g_Toksk.SEIQ_KAKUTEI_YMD) = "" _
                            AndAlso w_LeaseEndYmd <= MDL_Main.g_Toksk.SEIQ_KAKUTEI_YMD Then
                            ' A row is kept only if all of these hold: it already has a lease end
                            ' date, that date is on or before a non-blank SEIQ_KAKUTEI_YMD,
                            ' LEASE_END_AKA_FL is 0, and KENSYU_MEI_SEQ is non-zero. Any other
                            ' row, including a blank date or no confirmed date, is overwritten.
                            If wHideFld.LEASE_END_AKA_FL = 0 Then
                                If Not wHideFld.KENSYU_MEI_SEQ = 0 Then
                                    w_IkoushinMode = False
                                End If
                            End If
                        End If
                    End If

                    ' The new date is written into Fld(7) of the record.
                    If w_IkoushinMode Then
                        'FFFF番のデータなど、新規作成した明細は、リース終了日が未入力でも
                        'すでにどこかセットされていてもいいので、従来と同じ処理にする
                        SpdComm.SetCellValue_Date(spd1_Main, w_RowIdx + .Fld(7).Dan, .Fld(7).Retu, PI_LeaseEndYmd, w_ErrFLg)

                        ' Only when SetCellValue_Date sets w_ErrFLg to True is the row counted and
                        ' the input handler called, with the row's previous date.
                        If w_ErrFLg Then
                            '更新対象行を1行追加
                            w_DataNo += 1

                            'SPD入力処理をトリガ
                            SpdInput_On_LeaseEndYmd_Input(w_RowIdx, w_LeaseEndYmd)
                        End If
                    End If

                Next
            End With

        Catch ex As Exception
            Dim st = New StackTrace()
            Dim sf = st.GetFrame(0)

            wMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod.ReflectedType.ToString _
                    & vbCrLf & sf.GetMethod.Name

        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The return value is the number of rows counted. After an exception it is the count
        ' reached before the failure.
        Return w_DataNo


    End Function

#End Region

#Region "参照画面"

    ''' <summary>
    ''' 検収Noの参照を表示する
    ''' </summary>
    ''' <param name="PO_SelIdx">選択Index</param>
    ''' <param name="PI_DataLst"></param>
    ''' <returns>0=選択した,0以外=未選択またはエラー</returns>
    ''' <remarks></remarks>
    Private Function ShowSansyoForKensyuNo(ByVal PI_DataLst As List(Of CLS_D53_Kensyu.gtypKensyuHd),
                                       ByRef PO_SelIdx As Integer) As Integer
        ' The return stays -255 unless the dialog reports a selection, so both a cancel and an
        ' exception give a non-zero result.
        Dim iRtn As Integer = -255
        Dim wMsg As String = ""
        Dim colSty As FK05.gtypFK05ColStyles = New FK05.gtypFK05ColStyles
        Dim w_Data As List(Of FK05.gtypFK05Data) = New List(Of FK05.gtypFK05Data)
        Dim wUpdData As FK05.gtypFK05Data = New FK05.gtypFK05Data

        Try
            ' PO_SelIdx is reset to 0 before the dialog fills it, so a caller must check the
            ' return value rather than the index.
            PO_SelIdx = 0
            colSty.Initialize()
            ' The first four columns (number, return date, inspection date and customer) stay
            ' frozen while the list scrolls sideways.
            colSty.FrozenColCnt = 4

            With colSty.Col_0
                .Title = "検収No"
                .HAlign = CellHorizontalAlignment.Right
                .Width = 70.0
                .Visible = True
            End With
            With colSty.Col_1
                .Title = "返却日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80.0
                .Visible = True
            End With
            With colSty.Col_2
                .Title = "検収日"
                .HAlign = CellHorizontalAlignment.Center
                .Width = 80.0
                .Visible = True
            End With
            With colSty.Col_3
                .Title = "得意先略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 160.0
                .Visible = True
            End With
            With colSty.Col_4
                .Title = "現場名１"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 230.0
                .Visible = True
            End With
            With colSty.Col_5
                .Title = "リース止日"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 120.0
                .Visible = True
            End With
            With colSty.Col_6
                .Title = "担当者略名"
                .HAlign = CellHorizontalAlignment.Left
                .Width = 80.0
                .Visible = True
            End With

            ' Each header becomes one dialog row, in list order, so the index returned by the
            ' dialog matches PI_DataLst.
            With w_Data
                .Clear()
                For ii As Integer = 0 To PI_DataLst.Count - 1
                    wUpdData.Initialize()
                    wUpdData.Fld_0 = PI_DataLst(ii).KENSYU_NO
                    wUpdData.Fld_1 = PI_DataLst(ii).HENK_YMD
                    ' Only 8-character dates are reformatted to slash form. Blank or other-length
                    ' values are shown as they are.
                    If wUpdData.Fld_1.Length = 8 Then
                        wUpdData.Fld_1 = Com06.ToYMDFormat(wUpdData.Fld_1, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    wUpdData.Fld_2 = PI_DataLst(ii).KENSYU_YMD
                    If wUpdData.Fld_2.Length = 8 Then
                        wUpdData.Fld_2 = Com06.ToYMDFormat(wUpdData.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    wUpdData.Fld_3 = PI_DataLst(ii).TOKSK_RM
                    wUpdData.Fld_4 = PI_DataLst(ii).M33_GENBA_NM1
                    wUpdData.Fld_5 = PI_DataLst(ii).LEASE_END_YMD
                    If wUpdData.Fld_5.Length = 8 Then
                        wUpdData.Fld_5 = Com06.ToYMDFormat(wUpdData.Fld_5, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    wUpdData.Fld_6 = PI_DataLst(ii).TAN_RM
                    .Add(wUpdData)
                Next ii
            End With

            ' A non-zero result from ShowSansyo skips past the success code, so the method returns
            ' -255.
            If FK05.ShowSansyo(Me, "検収No", colSty, w_Data, PO_SelIdx) <> 0 Then
                GoTo EndPoint
            End If

            iRtn = 0

        Catch ex As Exception
            Dim st = New StackTrace()
            Dim sf = st.GetFrame(0)

            '失敗した時のみ表示

            wMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod.ReflectedType.ToString _
                    & vbCrLf & sf.GetMethod.Name

        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

' Reached by the jump above and by normal flow, so both paths share one return.
EndPoint:

        Return iRtn

    End Function

#End Region

#Region "マスタ取得"

    ''' <summary>
    ''' 得意先マスタを取得します
    ''' </summary>
    ''' <returns>0=正常,15未選択,else=異常</returns>
    ''' <remarks>得意先マスタを取得し、アクティブレコードに移送します.</remarks>
    Private Function GetTokskStruct(ByVal PI_TokskCd As String, ByVal PI_FindSiyoKbn As MstDef.defFindSiyoKbn) As Integer
        ' -255 is the result for any GetOneToksk code other than 0 or 15, and for an exception.
        Dim iRtn As Integer = -255
        Dim wRtn As Integer
        Dim wMsg As String = ""

        Try
            ' g_Toksk is cleared first, so after a not-found result or a failure it holds an
            ' initialized record rather than the previous customer.
            MDL_Main.g_Toksk.Initialize()

            wRtn = m_clsToksk.GetOneToksk(PI_TokskCd, wMsg, PI_FindSiyoKbn)
            ' Only code 0 copies myData into g_Toksk. Code 15 (no record) returns 15 without a
            ' message, and the Finally block shows whatever text wMsg holds at that point.
            If wRtn = 0 Then
                MDL_Main.g_Toksk = m_clsToksk.myData
            ElseIf wRtn = 15 Then   '該当データなし

                '--------------------------------------------------
                '該当無しもエラー無し.getNameに移送処理はある
                '--------------------------------------------------

                iRtn = 15
                ' Exit Try still runs Finally and then continues at the Return after End Try.
                Exit Try
            Else

                Exit Try
            End If


            ' The method reaches this line only after a successful copy into g_Toksk.
            iRtn = 0


        Catch ex As Exception
            Dim st = New StackTrace()
            Dim sf = st.GetFrame(0)

            wMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod.ReflectedType.ToString _
                    & vbCrLf & sf.GetMethod.Name

        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return iRtn

    End Function

#End Region


End Class
