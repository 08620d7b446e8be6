' Rebuilds the new sales detail list from the grid during bulk-tax processing. Each grid record is
' matched by its detail SEQ to a record in m_UriOld, and the grid's editable fields overwrite that
' record's values. Each record is then appended to m_UriNew.Bd as an update. The function returns
' 0 on success, and -255 with a message in PO_ErrMsg on any failure, so m_UriOld must be loaded
' before it is called.
Option Explicit On

Imports JPLib.Spec
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports System.Diagnostics.StackTrace
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports JPCTLLib.DataGridViewOriginal.SpreadOriginal
Imports System.Windows.Forms.DataGridViewCellStyle
Imports JPCTLLib.MultiRowOriginal


Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "クラス内グローバル変数"

#End Region


    ''' <summary>
    ''' SPD内容をリストへ格納
    ''' ※一括税処理
    ''' </summary>
    Private Function ReadSpdToList_IkkatuZei(ByRef PO_ErrMsg As String) As Integer

        ' Preset to failure, so every early Exit Function and every caught exception returns -255;
        ' only a completed loop sets 0.
        ReadSpdToList_IkkatuZei = -255

        Dim intGyo As Integer
        Dim intGyoMax As Integer
        Dim intMEI_SEQ As Integer
        Dim intSEQ As Integer
        Dim uriBd As New CLS_D11_Uri.gtypUriBd
        Try

            PO_ErrMsg = ""

            ' Cleared first so repeated calls do not accumulate rows; after a failure the list
            ' holds only the records read before the error.
            m_UriNew.Bd.Clear()

            '----------------------------------------------
            '行の走査
            '----------------------------------------------
            intGyoMax = spd1_Main.RowCount - 1

            '△は登録時に総和行が一行多いため
            If m_GamenKyoka.RowAdd = True Then
                ' Subtracting DanSuu drops one whole record block from the end of the scan.
                intGyoMax = intGyoMax - m_SpdInfo.DanSuu
            End If

            ' Each record spans DanSuu grid rows and intGyo is its first row. For example, with
            ' RowCount 9, DanSuu 3 and no RowAdd, intGyoMax is 8 and the loop visits rows 0, 3 and
            ' 6; with RowAdd it is 5 and visits 0 and 3.
            For intGyo = 0 To intGyoMax - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu

                '------------------
                'ＳＥＱを取得し、照会
                '------------------
                intMEI_SEQ = GetCellValue_Integer(spd1_Main, m_SpdInfo.Fld(42).Dan + intGyo, m_SpdInfo.Fld(42).Retu)
                ' A zero SEQ aborts the whole read rather than skipping the record.
                If intMEI_SEQ = 0 Then
                    PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & vbCrLf & _
                                "明細SEQ＝0のデータが検出されました。"
                    Exit Function
                End If


                intSEQ = -1
                ' Linear search; the first record with a matching SEQ is used.
                For i = 0 To m_UriOld.Bd.Count - 1
                    If m_UriOld.Bd(i).MEI_SEQ = intMEI_SEQ Then
                        intSEQ = i
                        Exit For
                    End If
                Next

                If intSEQ = -1 Then
                    PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & vbCrLf & _
                                "明細SEQ＝" & intMEI_SEQ & "のデータが読み込み時のリスト内に見つかりません。"
                    Exit Function
                End If

                ' Fields not read from the grid below keep the values of the loaded record.
                uriBd = m_UriOld.Bd(intSEQ)

                '品名１ 
                uriBd.HIN_NM1 = GetCellValue_String(spd1_Main, m_SpdInfo.Fld(11).Dan + intGyo, m_SpdInfo.Fld(11).Retu)

                '規格
                uriBd.KIKAKU = GetCellValue_String(spd1_Main, m_SpdInfo.Fld(8).Dan + intGyo, m_SpdInfo.Fld(8).Retu)

                '一括税額
                uriBd.IKKATUZEI = GetCellValue_Decimal(spd1_Main, m_SpdInfo.Fld(36).Dan + intGyo, m_SpdInfo.Fld(36).Retu)

                '税率
                uriBd.ZEIRIT = GetCellValue_Integer(spd1_Main, m_SpdInfo.Fld(48).Dan + intGyo, m_SpdInfo.Fld(48).Retu)

                '課税区分
                uriBd.KAZEI_CD = GetCellValue_String(spd1_Main, m_SpdInfo.Fld(47).Dan + intGyo, m_SpdInfo.Fld(47).Retu)

                '備考
                uriBd.BIKOU = GetCellValue_String(spd1_Main, m_SpdInfo.Fld(37).Dan + intGyo, m_SpdInfo.Fld(37).Retu)

                'ﾁｪｯｸマーク
                If GetCellValue_Boolean(spd1_Main, m_SpdInfo.Fld(39).Dan + intGyo, m_SpdInfo.Fld(39).Retu) = True Then
                    uriBd.CHECK_MK = 1
                Else
                    uriBd.CHECK_MK = 0
                End If

                '直送区分
                If GetCellValue_Boolean(spd1_Main, m_SpdInfo.Fld(30).Dan + intGyo, m_SpdInfo.Fld(30).Retu) = True Then
                    uriBd.CHOKUSO_FL = 1
                Else
                    uriBd.CHOKUSO_FL = 0
                End If

                ' Tax is zeroed here because bulk tax is carried by IKKATUZEI.
                uriBd.ZEI = 0

                ' Every rebuilt record is stamped with the current input user and CNTER -1, and is
                ' marked for update.
                uriBd.INPMAN = gstrInpMan
                uriBd.CNTER = -1
                uriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd

                m_UriNew.Bd.Add(uriBd)

            Next

            ReadSpdToList_IkkatuZei = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this function, so the message names its class and
            ' method.
            Dim objStack As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStack.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStack.GetMethod.Name

        End Try

    End Function

End Class
