' Builds a stock-list request from the main spread, shows the modal stock list, and writes the
' chosen warehouse and dimensions back into the detail block. ShowZaikoItiran fills the shared
' FK13_ZAIKO.m_ZaikoInfo area with the clicked block's item code and filters. It then collects
' every block in the sheet with the same item code into a list that is passed to the dialog's
' constructor. After the dialog closes, the same shared area carries the result back, and the
' block is updated only when both IsSelected and CanSelect are true. The function returns 0 on
' success and -255 after an error, which is also shown in a message box.
Option Explicit On

Imports MiteRio.FK13_ZAIKO
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

    ' ========================================================================
    ' * DEFINE
    ' ========================================================================


    ' ------------------------------------------------------------------------
    ' 変数定義
    ' ------------------------------------------------------------------------
    ' SPREAD構造体

    '明細入力時資材入力用

    '営業日付管理用情報

    ' ------------------------------------------------------------------------
    ' 内部処理ロジック
    ' ------------------------------------------------------------------------


    Private Function ShowZaikoItiran(ByVal PI_FirstRow As Integer, ByVal PI_MeisaiKbn As enmSpdOneMeisaiKbn, ByVal PI_CanSelect As Boolean) As Integer

        ' The -255 result stays in place unless the Try body reaches its end, so any exception
        ' leaves this value for the caller.
        ShowZaikoItiran = -255

        ' 一時変数定義
        Dim RtnMsg As String = ""
        Dim KeiRow As Integer
        Dim OutRow As Integer
        Dim frmZaiko As FRM_FK13_ZAIKO = Nothing

        Dim lstZaikoSelectCanInfo As New List(Of FK13_ZAIKO.typZaikoCalcInfo)
        Dim ZaikoSelectCanInfo As New FK13_ZAIKO.typZaikoCalcInfo
        Try


            '在庫一覧用連絡域情報初期化
            FK13_ZAIKO.m_ZaikoInfo.Initialize()
            ' Initialize runs before anything else so that values left by an earlier dialog,
            ' including its selection, cannot carry into this request or be read back after it.
            FK13_ZAIKO.m_ZaikoInfo.KIJUN_YMD = m_KjnDate.ZaikoKjnYmd
            '在庫一覧用連絡域情報の予約用品名情報へ値セット
            FK13_ZAIKO.m_ZaikoInfo.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu)
            ' Only ZaiLine sends warehouse and dimension filters. KouLine and NyuLine send just
            ' the item code and the base date.
            Select Case PI_MeisaiKbn
                Case enmSpdOneMeisaiKbn.ZaiLine
                    FK13_ZAIKO.m_ZaikoInfo.Soukoinfo.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu)
                    FK13_ZAIKO.m_ZaikoInfo.Soukoinfo.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(6).Dan, m_SpdInfo.Fld(6).Retu)
                    FK13_ZAIKO.m_ZaikoInfo.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
                    FK13_ZAIKO.m_ZaikoInfo.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu)
                    FK13_ZAIKO.m_ZaikoInfo.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)
                    FK13_ZAIKO.m_ZaikoInfo.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)
                Case enmSpdOneMeisaiKbn.KouLine
                Case enmSpdOneMeisaiKbn.NyuLine
            End Select
            FK13_ZAIKO.m_ZaikoInfo.ZaikoUnderZeroDisp = False
            FK13_ZAIKO.m_ZaikoInfo.CanSelect = PI_CanSelect

            ' A nonzero DATA_NO fills JOGAI_DEN_BNR_CD with "A" and JOGAI_PRD_DATA_NO with the
            ' number. When DATA_NO is zero, both keep the values Initialize gave them.
            If m_Target.DATA_NO <> 0 Then
                FK13_ZAIKO.m_ZaikoInfo.JOGAI_DEN_BNR_CD = "A"
                FK13_ZAIKO.m_ZaikoInfo.JOGAI_PRD_DATA_NO = m_Target.DATA_NO
            End If

            ' KeiRow is the last row index. When rows can be added, the final DanSuu rows are
            ' dropped. For example, with RowCount 12, DanSuu 3 and RowAdd on, KeiRow is 8 and the
            ' loop below visits blocks 0, 3 and 6. With RowAdd off, KeiRow is 11 and block 9 is
            ' visited too.
            KeiRow = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then
                KeiRow = KeiRow - m_SpdInfo.DanSuu
            End If

            lstZaikoSelectCanInfo.Clear()


            With m_SpdInfo
                '資材入力専用連絡域へ値セット
                For OutRow = 0 To KeiRow - .DanSuu + 1 Step .DanSuu
                    '選択可
                    ZaikoSelectCanInfo.Initialize()
                    Call SpdComm.GetCellValue_Boolean(spd1_Main, OutRow + .Fld(0).Dan, .Fld(0).Retu)
                    '品名コードを比較
                    ZaikoSelectCanInfo.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, OutRow + .Fld(3).Dan, .Fld(3).Retu)
                    ' The clicked block itself has the same item code, so it is also collected.
                    ' Each matching block adds two entries: the first is built from fields 5 to
                    ' 14, and the second from fields 30 to 38.
                    If FK13_ZAIKO.m_ZaikoInfo.HIN_CD = ZaikoSelectCanInfo.HIN_CD Then
                        '情報の作成
                        ZaikoSelectCanInfo.Soukoinfo.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, OutRow + .Fld(5).Dan, .Fld(5).Retu)
                        ZaikoSelectCanInfo.Soukoinfo.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, OutRow + .Fld(6).Dan, .Fld(6).Retu)
                        ZaikoSelectCanInfo.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(7).Dan, .Fld(7).Retu)
                        ZaikoSelectCanInfo.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(8).Dan, .Fld(8).Retu)
                        ZaikoSelectCanInfo.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(9).Dan, .Fld(9).Retu)
                        ZaikoSelectCanInfo.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(10).Dan, .Fld(10).Retu)
                        ' Select Case True takes the first checked radio button. Mi fills YUKO_*
                        ' and both Start and Finish fill JITU_*. Here the quantities are negated,
                        ' so 5 in field 13 becomes -5. If no button is checked, the quantities
                        ' keep their initialized values.
                        Select Case True
                            Case radPrdState_Mi.Checked
                                ZaikoSelectCanInfo.YUKO_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(13).Dan, .Fld(13).Retu) * -1
                                ZaikoSelectCanInfo.YUKO_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(14).Dan, .Fld(14).Retu) * -1
                            Case radPrdState_Start.Checked
                                ZaikoSelectCanInfo.JITU_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(13).Dan, .Fld(13).Retu) * -1
                                ZaikoSelectCanInfo.JITU_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(14).Dan, .Fld(14).Retu) * -1
                            Case radPrdState_Finish.Checked
                                ZaikoSelectCanInfo.JITU_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(13).Dan, .Fld(13).Retu) * -1
                                ZaikoSelectCanInfo.JITU_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(14).Dan, .Fld(14).Retu) * -1
                        End Select
                        '資材入力専用連絡域へ値セットリストへ追加
                        lstZaikoSelectCanInfo.Add(ZaikoSelectCanInfo)
                        '選択不可
                        ZaikoSelectCanInfo.Soukoinfo.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, OutRow + .Fld(30).Dan, .Fld(30).Retu)
                        ZaikoSelectCanInfo.Soukoinfo.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, OutRow + .Fld(31).Dan, .Fld(31).Retu)
                        ZaikoSelectCanInfo.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(32).Dan, .Fld(32).Retu)
                        ZaikoSelectCanInfo.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(33).Dan, .Fld(33).Retu)
                        ZaikoSelectCanInfo.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(34).Dan, .Fld(34).Retu)
                        ZaikoSelectCanInfo.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(35).Dan, .Fld(35).Retu)

                        ' Quantities for the second entry come from fields 37 and 38 without
                        ' negation. The structure is not re-initialized before this entry, so
                        ' HIN_CD and any other field not overwritten keep the values set for the
                        ' first entry.
                        Select Case True
                            Case radPrdState_Mi.Checked
                                ZaikoSelectCanInfo.YUKO_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(37).Dan, .Fld(37).Retu)
                                ZaikoSelectCanInfo.YUKO_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(38).Dan, .Fld(38).Retu)
                            Case radPrdState_Start.Checked
                                ZaikoSelectCanInfo.JITU_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(37).Dan, .Fld(37).Retu)
                                ZaikoSelectCanInfo.JITU_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(38).Dan, .Fld(38).Retu)
                            Case radPrdState_Finish.Checked
                                ZaikoSelectCanInfo.JITU_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(37).Dan, .Fld(37).Retu)
                                ZaikoSelectCanInfo.JITU_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, OutRow + .Fld(38).Dan, .Fld(38).Retu)
                        End Select
                        '資材入力専用連絡域へ値セットリストへ追加
                        lstZaikoSelectCanInfo.Add(ZaikoSelectCanInfo)
                    End If
                Next OutRow
            End With
            '在庫一覧の表示
            frmZaiko = New FRM_FK13_ZAIKO(lstZaikoSelectCanInfo)
            ' ShowDialog blocks until the list closes. The dialog reports its result through the
            ' shared m_ZaikoInfo rather than through a return value.
            frmZaiko.ShowDialog(Me)
            ' After Dispose, the variable is cleared so that the Finally block does not dispose
            ' the form a second time.
            frmZaiko.Dispose()
            frmZaiko = Nothing

            '在庫一覧用連絡域確認
            If FK13_ZAIKO.m_ZaikoInfo.IsSelected And FK13_ZAIKO.m_ZaikoInfo.CanSelect Then
                '倉庫情報をセット
                m_MeisaiInput_Souko.Soukoinfo = FK13_ZAIKO.m_ZaikoInfo.Soukoinfo
                'テキスト項目にコード情報をセット
                With txtEditorStr_Nm
                    ' Setting Modified to True lets CellUpdateFromEditor treat the warehouse code
                    ' as an edit and write it into the current cell. The flag is cleared again
                    ' afterwards.
                    .Text = m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD
                    .Modified = True
                End With
                Call CellUpdateFromEditor(Nothing)
                txtEditorStr_Nm.Modified = False
                Select Case PI_MeisaiKbn
                    ' Only ZaiLine writes the four returned dimensions back into fields 7 to 10
                    ' and then reruns SpdInput_On_Sunpou. For the other kinds, only the warehouse
                    ' code is updated.
                    Case enmSpdOneMeisaiKbn.ZaiLine
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_1, False)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_2, False)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_3, False)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_4, False)
                        Call SpdInput_On_Sunpou(PI_FirstRow, enmSpdOneMeisaiKbn.ZaiLine, True)
                    Case enmSpdOneMeisaiKbn.KouLine
                    Case enmSpdOneMeisaiKbn.NyuLine
                End Select
            End If

            ShowZaikoItiran = 0
            Exit Function

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this form type and
            ' ShowZaikoItiran.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            RtnMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' This block disposes the dialog only when an exception left it undisposed. Any error
            ' raised by that Dispose is swallowed so that it cannot hide the original message.
            If Not frmZaiko Is Nothing Then

                Try

                    frmZaiko.Dispose()
                    frmZaiko = Nothing

                Catch ex As Exception

                End Try

            End If

            ' RtnMsg is filled only by the Catch block, so the message box appears only on
            ' failure, when the function returns -255.
            If RtnMsg <> "" Then
                MessageBox.Show(RtnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

End Class
