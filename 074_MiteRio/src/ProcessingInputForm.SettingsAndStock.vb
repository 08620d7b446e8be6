' Changes and reloads the form's font size, resets saved detail column widths, and opens a stock
' list for one detail entry whose chosen warehouse and dimensions are written back into the sheet.
' The font size goes to the operation-info store under program "D65", the current input user and
' key "FormFontSize", and ReadUnyo_Settei reads that key back into MDL_Main.g_Settei.FromFontSize.
' ShowZaikoItiran works through the module-level FK13_ZAIKO.m_ZaikoInfo: it fills it before the
' dialog and reads the selection from it afterwards. Each method gathers any exception into a
' message string that its Finally block shows.
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region "構造体定義"

#End Region


#Region "定数宣言"

#End Region


#Region "メンバー変数定義"

#End Region

#Region "コントロール"

#End Region

#Region "[Sub]フォントサイズ変更"
    ''' <summary>
    ''' フォームサイズ設定メニュー選択
    ''' </summary>
    Private Sub ChangeFromSettei_FontSize(ByVal PI_fontSize As Single)

        Dim strErrMsg As String = ""

        Try
            ' Closes any open cell editor and moves the active cell to the first field of m_curRow
            ' before the font changes.
            Call HideEditor(True)
            DetailSpread.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(0).Retu)

            Dim fontOld As Font = Font

            ' Only the family name of the old font is kept; New Font(name, size) gives a regular
            ' style. Setting the form's Font also reaches child controls that use the ambient
            ' font.
            Me.Font = New Font(fontOld.Name, PI_fontSize)

            ' The size is stored as text, and ReadUnyo_Settei turns it back into a Single with
            ' CSng.
            Call FK01.FK01_WriteUnyoInfo("D65", FK01.gstrInpMan, "FormFontSize", CStr(Me.Font.Size), "", True, True, "", "", "", "")
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with this class and
            ' method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "[Sub]明細列幅初期値に戻す"
    Private Sub SetspdWidthClear()
        Dim Str As String = ""

        Try

            ' The notice comes first because the default widths apply only once the entry screen
            ' is reopened.
            Call MessageBox.Show("保存されてる明細列幅をクリアして初期値に戻します。" & vbCrLf _
                & "一旦伝票入力画面を終了して開きなおしてください" _
                , C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The flag is turned off together with blanking "spdWidth" in this form's section of
            ' the program ini file.
            m_saveSpdWidth = False
            Dim IniFull As String = FK01.gstrMyPgIniFullPath
            Com05.Com05_IniSet(IniFull, Me.Name, "spdWidth", "")

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            Str = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name

        Finally
            If Str <> "" Then
                MessageBox.Show(Str, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


#End Region

#Region "[Sub]運用情報読込み"
    Private Sub ReadUnyo_Settei()

        Dim strErrMsg As String = ""
        Dim bytUnyo As New List(Of FK01.gtypUnyoInfo)

        Try
            '表示設定
            With MDL_Main.g_Settei
                '運用区分取得
                Call FK01.FK01_GetUnyoInfo("D65", FK01.gstrInpMan, "", bytUnyo, strErrMsg)
                ' Only the "FormFontSize" key is used and any other key is skipped. With no
                ' matching entry, FromFontSize keeps its value, and a non-numeric value makes CSng
                ' throw into the Catch.
                For i As Integer = 0 To bytUnyo.Count - 1
                    Select Case bytUnyo(i).UNYO_KEY
                        Case "FormFontSize"
                            .FromFontSize = CSng(bytUnyo(i).UNYO_VAL)
                    End Select
                Next

            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "[Function]在庫一覧表示 "
    ''' <summary>
    ''' 在庫一覧表示 
    ''' </summary>
    Private Function ShowZaikoItiran(ByVal PI_FirstRow As Integer, ByVal PI_CanSelect As Boolean) As Integer

        Dim PD_SDEN_NYK_FL As FKDef.genmNyuukaFl
        Dim ret As Integer = -255
        Dim strErrMsg As String = ""
        Dim i As Integer, j As Integer
        Dim Flg As Boolean
        Dim FRMZaiko As FRM_FK13_ZAIKO = Nothing

        Dim ZaikoList As New List(Of FK13_ZAIKO.typZaikoCalcInfo)

        Dim OneData As New FK13_ZAIKO.typZaikoCalcInfo

        Try
            Call FK01.gcnnMain.GetSvrTime(True)
            With FK13_ZAIKO.m_ZaikoInfo
                ' The shared structure is reset first because the dialog and the later IsSelected
                ' check both read it.
                Call .Initialize()

                .KIJUN_YMD = m_KjnDate.ZaikoKjnYmd

                With m_SpdInfo
                    ' Each detail entry spans DanSuu sheet rows, so a field's cell is the entry's
                    ' first row plus Fld(n).Dan, in column Fld(n).Retu.
                    FK13_ZAIKO.m_ZaikoInfo.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu)
                    FK13_ZAIKO.m_ZaikoInfo.Soukoinfo.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu)
                    FK13_ZAIKO.m_ZaikoInfo.Soukoinfo.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu)

                    FK13_ZAIKO.m_ZaikoInfo.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu)
                    FK13_ZAIKO.m_ZaikoInfo.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu)
                    FK13_ZAIKO.m_ZaikoInfo.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu)

                End With
                FK13_ZAIKO.m_ZaikoInfo.ZaikoUnderZeroDisp = False

                FK13_ZAIKO.m_ZaikoInfo.CanSelect = PI_CanSelect

                ' The exclusion code "K" and the data number are set only when DATA_NO is nonzero.
                ' Otherwise they keep what Initialize gave them.
                If m_Target.DATA_NO <> 0 Then
                    FK13_ZAIKO.m_ZaikoInfo.JOGAI_DEN_BNR_CD = "K"
                    FK13_ZAIKO.m_ZaikoInfo.JOGAI_SIR_DATA_NO = m_Target.DATA_NO
                End If

                ' The last row is lowered by one block when rows may be added. For example,
                ' RowCount 10, DanSuu 2 and RowAdd True give j = 7, so i runs 0, 2, 4, 6 and rows
                ' 8–9 are skipped.
                j = spd1_Main.RowCount - 1
                If m_GamenKyoka.RowAdd = True Then
                    j = j - m_SpdInfo.DanSuu
                End If

                ZaikoList.Clear()

                With m_SpdInfo
                    For i = 0 To j - .DanSuu + 1 Step .DanSuu

                        OneData.Initialize()    ' REM 171030 _ 在庫情報を取り扱うため一旦クリア

                        ' Field 0's check state decides which of the two conditions below can let
                        ' this entry into the list.
                        Flg = SpdComm.GetCellValue_Boolean(spd1_Main, i + .Fld(0).Dan, .Fld(0).Retu)

                        Call SpdComm.GetCellValue_String(spd1_Main, i + .Fld(30).Dan, .Fld(30).Retu)
                        OneData.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(4).Dan, .Fld(4).Retu)

                        OneData.Soukoinfo.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(18).Dan, .Fld(18).Retu)
                        OneData.Soukoinfo.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(19).Dan, .Fld(19).Retu)

                        OneData.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(8).Dan, .Fld(8).Retu)
                        OneData.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(11).Dan, .Fld(11).Retu)
                        OneData.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(14).Dan, .Fld(14).Retu)

                        '漏れてた？ 191209
                        OneData.JITU_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(20).Dan, .Fld(20).Retu)
                        OneData.JITU_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(21).Dan, .Fld(21).Retu)

                        ' An entry must have the same product code as the target entry. A checked
                        ' entry also needs PD_SDEN_NYK_FL to equal genmNyuukaFl.All.
                        If (Flg = False AndAlso FK13_ZAIKO.m_ZaikoInfo.HIN_CD = OneData.HIN_CD) Or
                            (Flg = True AndAlso FK13_ZAIKO.m_ZaikoInfo.HIN_CD = OneData.HIN_CD AndAlso PD_SDEN_NYK_FL = FKDef.genmNyuukaFl.All) Then

                            ' When gunyYUKOUZAIKO_KBN is 0, the effective count and weight of each
                            ' listed entry are zeroed.
                            If FK01.gunyYUKOUZAIKO_KBN = 0 Then
                                OneData.YUKO_INSU = 0
                                OneData.YUKO_JUR = 0
                            End If

                            ' Entries are listed only while radKakouFl_Irai is checked; otherwise
                            ' the dialog gets an empty list.
                            If radKakouFl_Irai.Checked Then
                                ZaikoList.Add(OneData)    ' REM 171030 _ 376_在庫一覧表示改善
                            End If

                        End If
                    Next
                End With

                ' The dialog is modal and is disposed and cleared right after it closes. The
                ' Finally block disposes it again only if an exception came before that.
                FRMZaiko = New FRM_FK13_ZAIKO(ZaikoList)
                Call FRMZaiko.ShowDialog(Me)
                FRMZaiko.Dispose()
                FRMZaiko = Nothing


                ' The result is applied only when the dialog marked a selection and the caller
                ' passed PI_CanSelect True.
                If FK13_ZAIKO.m_ZaikoInfo.IsSelected And FK13_ZAIKO.m_ZaikoInfo.CanSelect Then

                    m_MeisaiInput_Souko.Soukoinfo = FK13_ZAIKO.m_ZaikoInfo.Soukoinfo


                    With txtEditorStr_Nm
                        ' The warehouse code goes through the name editor, flagged as modified, so
                        ' that CellUpdateFromEditor takes it in. The flag is cleared right after
                        ' that call.
                        .Text = m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD
                        .Modified = True
                    End With

                    CellUpdateFromEditor(Nothing)

                    txtEditorStr_Nm.Modified = False

                    ' 在庫単価等転記 REM 171201 
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_1, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_2, False)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_4, False)

                    '単価等イベント発生     REM 171201
                    SpdInput_On_Sunpou(PI_FirstRow, True)

                End If
            End With


            ' The result is 0 whether or not anything was selected. It stays -255 only when an
            ' exception was caught.
            ret = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If FRMZaiko Is Nothing = False Then
                Try
                    FRMZaiko.Dispose()
                    FRMZaiko = Nothing
                Catch ex As Exception
                End Try
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return ret

    End Function
#End Region


End Class
