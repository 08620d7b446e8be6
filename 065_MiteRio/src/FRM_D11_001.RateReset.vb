' Walks every record of the main spread, optionally replaces each record's consumption tax rate
' with the rate looked up for its taxation category at a given base date, and reruns the amount
' calculation for records where recalculation is flagged. Each record occupies m_SpdInfo.DanSuu
' consecutive sheet rows, and each field is addressed by the record's first row plus the field's
' Dan offset, in the field's Retu column. The function returns how many unchecked records were
' recalculated; any exception is shown in a message box and the count reached so far is still
' returned.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001
#Region " 定数/変数定義 "

#End Region

#Region " 関数 "

#Region " スプレッド関連関数 "

    ''' <summary>
    ''' 全明細行の消費税、原単価を再取得する関数
    ''' </summary>
    ''' <param name="PI_TaxKjnYmd">消費税率基準日付</param>
    ''' <param name="PI_GenkaKjnYmd">原単価単価基準日付</param>
    ''' <returns>件数</returns>
    ''' <remarks></remarks>
    Private Function ResetZeiritAndGentanka_AllLine(ByVal PI_TaxKjnYmd As String, ByVal PI_GenkaKjnYmd As String) As Integer

        Dim WK_CalcGrid As Boolean                      '再計算要否
        Dim WK_Err As String = ""                       'エラー内容
        Dim WK_Cnt As Integer = 0                       'カウント

        Dim intRow As Integer       '行位置
        Dim intRowMax As Integer    '終了行位置
        Dim strColName As String

        Dim WK_KazeiKbn As String = ""                  '課税区分
        Dim WK_Zeirit As Integer = 0

        Try

            With spd1_Main

                ' When row addition is allowed, the last DanSuu rows are left out of the scan.
                intRowMax = .RowCount - 1
                If m_GamenKyoka.RowAdd = True Then
                    intRowMax = intRowMax - m_SpdInfo.DanSuu
                End If

                With m_SpdInfo

                    ' Steps one record at a time; e.g. 10 rows, DanSuu 2 and row addition allowed
                    ' give intRowMax 7 and start rows 0, 2, 4 and 6, so rows 8 and 9 are not
                    ' visited.
                    For intRow = 0 To intRowMax - .DanSuu + 1 Step .DanSuu

                        'チェック状態の取得
                        Dim WK_Check As Boolean = SpdComm.GetCellValue_Boolean(spd1_Main, intRow + .Fld(0).Dan, .Fld(0).Retu)
                        Dim intCol43 As Integer = SpdComm.GetCellValue_Integer(spd1_Main, intRow + .Fld(43).Dan, .Fld(43).Retu)
                        Dim intCol45 As Integer = SpdComm.GetCellValue_Integer(spd1_Main, intRow + .Fld(45).Dan, .Fld(45).Retu)
                        Dim WK_DenkuKey As String = SpdComm.GetCellValue_String(spd1_Main, intRow + .Fld(46).Dan, .Fld(46).Retu)    '伝区
                        FK07.FK07_GetDenkuIdx(m_DenkuUri, WK_DenkuKey)

                        strColName = SpdComm.GetCellValue_String(spd1_Main, intRow + .Fld(7).Dan, .Fld(7).Retu)
                        If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                            strColName = SpdComm.GetCellValue_String(spd1_Main, intRow + .Fld(9).Dan, .Fld(9).Retu)                '倉庫
                        End If
                        strColName = SpdComm.GetCellValue_String(spd1_Main, intRow + .Fld(27).Dan, .Fld(27).Retu)

                        WK_KazeiKbn = SpdComm.GetCellValue_String(spd1_Main, intRow + .Fld(47).Dan, .Fld(47).Retu)         '課税区分
                        Dim intCol68 As Integer = SpdComm.GetCellValue_Integer(spd1_Main, intRow + .Fld(68).Dan, .Fld(68).Retu)
                        Dim sngTeika As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, intRow + .Fld(73).Dan, .Fld(73).Retu)
                        Dim sngGenka As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, intRow + .Fld(74).Dan, .Fld(74).Retu)

                        '消費税率の再取得
                        If PI_TaxKjnYmd <> "" Then

                            '消費税処理
                            WK_Zeirit = MDL_FK14.FK14_GetZeirit(m_KazeiAll, WK_KazeiKbn, PI_TaxKjnYmd)
                            ' The looked-up rate goes into field 48 of the record, and WK_CalcGrid
                            ' is passed along to the setter.
                            SpdComm.SetCellValue_Integer(spd1_Main, intRow + .Fld(48).Dan, .Fld(48).Retu, WK_Zeirit, WK_CalcGrid)

                        End If

                        '再計算実行
                        If WK_CalcGrid = True Then
                            ' Recalculation is run from the record's first row.
                            SpdInput_On_Kin(intRow, False)

                        End If

                        ' Only records whose field 0 check box is off and that were recalculated
                        ' add to the returned count.
                        If WK_Check = False Then                                                'チェック状態
                            If WK_CalcGrid = True Then
                                WK_Cnt = WK_Cnt + 1
                            End If
                        End If

                    Next intRow

                End With

            End With

        Catch ex As Exception

            ' Frame 0 of a new stack trace is this function, so the message ends with its
            ' declaring type and method name.
            Dim oSf As StackFrame = New StackTrace().GetFrame(0)
            WK_Err = ex.Message & vbCrLf & vbCrLf & oSf.GetMethod.ReflectedType.ToString & vbCrLf & oSf.GetMethod.Name

        Finally

            'エラー処理
            If WK_Err <> "" Then
                ' Because this runs in Finally, the error is reported before the function returns
                ' the count.
                MessageBox.Show(WK_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return WK_Cnt

    End Function

#End Region

#End Region

End Class
