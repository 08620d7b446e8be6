' Lets the operator pick inventory stock for one detail block of the sales grid spd1_Main and
' writes the chosen stock back into that block. ShowZaikoItiran puts its search conditions into
' the shared FK13_ZAIKO.m_ZaikoInfo. It then gathers adjustment rows from every detail block with
' the same item code and passes them to a modal FRM_FK13_ZAIKO. After the dialog closes, it reads
' the selection back from m_ZaikoInfo. When a selection is allowed and made, it updates the
' warehouse through the cell editor, writes the four dimensions, and calls SpdInput_On_Sunpou.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Public Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

    ''''''''' Constant '''''''''
    '   ＣＳＶ出力方法のレジストリ用のセクション
    '   自画面（前画面）で設定出力方法を切替える
    '   自画面名を使用している

    'SPREADの情報を格納

    ' ******************************
    '           Type 
    ' ******************************
    '画面権限
    ''' <summary>
    ''' 画面権限
    ''' </summary>

    '追加・更新対象明細

    '修正時（変更前）の売上（返品も含む）情報-元の在庫をばらす

    ' ***************************************
    '      現在処理中の日付を格納
    '      請求計上日・在庫引当日・仮単価参照日
    ' ***************************************

    ''' ------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' 引当在庫選択画面表示処理
    ''' </summary>
    ''' <param name="PI_FirstRow">処理開始行(セルのみのデータ)</param>
    ''' <param name="PI_CanSelect">選択可能な場合、True</param>
    ''' <returns>
    ''' 0:正常（在庫データ選択なしも含む）
    ''' -1:異常
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' ------------------------------------------------------------------------------------------------
    Private Function ShowZaikoItiran(ByVal PI_FirstRow As Integer, ByVal PI_CanSelect As Boolean) As Integer
        ' Starts at -255 and becomes 0 only after every step has run, so an exception leaves the
        ' caller with -255.
        ShowZaikoItiran = -255

        Dim strMsg As String = ""
        Dim I As Integer

        ' Starts as Nothing so the Finally block can tell whether a dialog was created but not yet
        ' disposed.
        Dim frm_Zaiko As FRM_FK13_ZAIKO = Nothing


        ' Holds one entry for each qualifying detail block and is passed to the dialog's
        ' constructor.
        Dim Zaiko As New List(Of FK13_ZAIKO.typZaikoCalcInfo)
        Dim ZaikoInfo As New FK13_ZAIKO.typZaikoCalcInfo

        ' Together with sn1_mei_seq, identifies a detail row so its pre-edit record can be found
        ' in m_UriOld.Bd.
        Dim sn1_data_no As Integer = 0  'データ№
        Dim sn1_mei_seq As Integer = 0  '明細行№


        Try
            ' **************************
            '  変数初期化 
            ' **************************
            '  在庫引当計算処理用変数初期化処理
            Call FK13_ZAIKO.m_ZaikoInfo.Initialize()
            '引当基準日
            FK13_ZAIKO.m_ZaikoInfo.KIJUN_YMD = m_KjnDate.ZaikoKjnYmd

            '検索条件(型番／倉庫／ゾーン／計算種類／仕入日／ロット)
            With m_SpdInfo
                Dim s_SyukkaFl As Boolean
                Dim s_hinmei_kbn As String

                ' Each field sits at row PI_FirstRow plus the field's Dan offset inside the block,
                ' in column Retu, so PI_FirstRow must be the first row of a block.
                FK13_ZAIKO.m_ZaikoInfo.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(fldId.HIN_CD).Dan), .Fld(fldId.HIN_CD).Retu)
                FK13_ZAIKO.m_ZaikoInfo.Soukoinfo.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan), .Fld(fldId.SOUKO_CD).Retu)
                FK13_ZAIKO.m_ZaikoInfo.Soukoinfo.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan), .Fld(fldId.SOUKO_RM).Retu)
                FK13_ZAIKO.m_ZaikoInfo.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(fldId.SUNPOU_1).Dan), .Fld(fldId.SUNPOU_1).Retu)
                FK13_ZAIKO.m_ZaikoInfo.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(fldId.SUNPOU_2).Dan), .Fld(fldId.SUNPOU_2).Retu)
                FK13_ZAIKO.m_ZaikoInfo.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(fldId.SUNPOU_3).Dan), .Fld(fldId.SUNPOU_3).Retu)
                FK13_ZAIKO.m_ZaikoInfo.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(fldId.SUNPOU_4).Dan), .Fld(fldId.SUNPOU_4).Retu)
                FK13_ZAIKO.m_ZaikoInfo.ZaikoUnderZeroDisp = False
                ' This flag is checked again after the dialog, so a view-only call never writes
                ' anything back to the grid.
                FK13_ZAIKO.m_ZaikoInfo.CanSelect = PI_CanSelect

                '売上引当の在庫を取得する場合、現在処理中の売上データ
                'を除外するためにチェックする

                '対象売上データを入力している場合、対象売上データを除外するための処理
                'データ№指定対象の売上を除外する
                '在庫引当済＋発送待ちデータを考慮対象外とする事により在庫不足のメッセージがでる可能性がある。
                If m_Target.DATA_NO <> 0 Then
                    ' These exclusion fields are set only when a target data number exists; with
                    ' DATA_NO = 0, whatever Initialize left stays in place.
                    FK13_ZAIKO.m_ZaikoInfo.JOGAI_DEN_BNR_CD = "5"
                    FK13_ZAIKO.m_ZaikoInfo.JOGAI_URI_DATA_NO = m_Target.DATA_NO
                End If

                ' Index of the last grid row.
                Dim intEndGyo As Integer = spd1_Main.RowCount - 1

                If m_GamenKyoka.RowAdd Then
                    ' When rows may be added, the last block is the blank input block, so it is
                    ' left out of the scan.
                    intEndGyo = intEndGyo - .DanSuu
                End If

                Zaiko.Clear()

                For I = 0 To intEndGyo - .DanSuu + 1 Step .DanSuu

                    ' ZaikoInfo is reused for each block, so it is reset here. Otherwise the -=
                    ' adjustments below would pile up across blocks.
                    ZaikoInfo.Initialize()

                    'データ№、行№格納
                    sn1_data_no = SpdComm.GetCellValue_Integer(spd1_Main, (I + .Fld(fldId.URI_DATA_NO).Dan), .Fld(fldId.URI_DATA_NO).Retu)
                    sn1_mei_seq = SpdComm.GetCellValue_Integer(spd1_Main, (I + .Fld(fldId.MEI_SEQ).Dan), .Fld(fldId.MEI_SEQ).Retu)
                    ' The same SYUKKA_FL cell is read twice: here as a Boolean, and below as a
                    ' genmSyukkaFl level.
                    s_SyukkaFl = SpdComm.GetCellValue_Boolean(spd1_Main, (I + .Fld(fldId.SYUKKA_FL).Dan), .Fld(fldId.SYUKKA_FL).Retu)
                    s_hinmei_kbn = SpdComm.GetCellValue_String(spd1_Main, (I + .Fld(fldId.HIN_SYU_CD).Dan), .Fld(fldId.HIN_SYU_CD).Retu)
                    'データの設定
                    ZaikoInfo.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, (I + .Fld(fldId.HIN_CD).Dan), .Fld(fldId.HIN_CD).Retu)
                    ZaikoInfo.Soukoinfo.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, (I + .Fld(fldId.SOUKO_CD).Dan), .Fld(fldId.SOUKO_CD).Retu)
                    ZaikoInfo.Soukoinfo.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, (I + .Fld(fldId.SOUKO_RM).Dan), .Fld(fldId.SOUKO_RM).Retu)
                    ZaikoInfo.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.SUNPOU_1).Dan), .Fld(fldId.SUNPOU_1).Retu)
                    ZaikoInfo.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.SUNPOU_2).Dan), .Fld(fldId.SUNPOU_2).Retu)
                    ZaikoInfo.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.SUNPOU_3).Dan), .Fld(fldId.SUNPOU_3).Retu)
                    ZaikoInfo.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.SUNPOU_4).Dan), .Fld(fldId.SUNPOU_4).Retu)
                    ' Quantity and amount go in with their sign flipped. An INSU of 5 becomes a
                    ' JITU_INSU of -5.
                    ZaikoInfo.JITU_INSU = (SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.INSU).Dan), .Fld(fldId.INSU).Retu)) * (-1)
                    ZaikoInfo.JITU_JUR = (SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.JUR).Dan), .Fld(fldId.JUR).Retu)) * (-1)

                    Dim _SyukkaFlLvl As FKDef.genmSyukkaFl
                    _SyukkaFlLvl = CType(SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.SYUKKA_FL).Dan), .Fld(fldId.SYUKKA_FL).Retu), FKDef.genmSyukkaFl)

                    '出荷済(発送済)フラグの取得
                    Dim strSyukkaFl As FKDef.genmSyukkaFl = Nothing


                    ' Searches the pre-edit lines for the first one with the same data number and
                    ' line number. If none matches, strSyukkaFl keeps the enum's default value.
                    For intCnt As Integer = 0 To m_UriOld.Bd.Count - 1

                        If sn1_data_no = m_UriOld.Bd(intCnt).JDATA_NO Then
                            If sn1_mei_seq = m_UriOld.Bd(intCnt).JMEI_SEQ Then

                                strSyukkaFl = m_UriOld.Bd(intCnt).SYUKKA_FL

                                Exit For

                            End If
                        End If
                    Next


                    '出荷済(発送済)の場合、実数量と金額を0
                    If strSyukkaFl = FKDef.genmSyukkaFl.All Then

                        ' The pre-edit line was fully shipped and the row is still flagged as
                        ' shipped, so the actual figures are cleared and only the SyukkaInsu_Other
                        ' and SyukkaJur_Other values, negated, are carried.
                        If s_SyukkaFl Then

                            ZaikoInfo.JITU_INSU = 0
                            ZaikoInfo.JITU_JUR = 0
                            ZaikoInfo.YUKO_INSU = (SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.SyukkaInsu_Other).Dan), .Fld(fldId.SyukkaInsu_Other).Retu)) * (-1)
                            ZaikoInfo.YUKO_JUR = (SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.SyukkaJur_Other).Dan), .Fld(fldId.SyukkaJur_Other).Retu)) * (-1)

                        End If

                    ElseIf _SyukkaFlLvl = FKDef.genmSyukkaFl.All Then
                        If Not s_SyukkaFl Then
                            ' Subtracting a negated value adds it. A SyukkaInsu_Other of 3 raises
                            ' YUKO_INSU by 3.
                            ZaikoInfo.YUKO_INSU -= CDec(SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.SyukkaInsu_Other).Dan), .Fld(fldId.SyukkaInsu_Other).Retu)) * (-1)
                            ZaikoInfo.YUKO_JUR -= CDec(SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.SyukkaJur_Other).Dan), .Fld(fldId.SyukkaJur_Other).Retu)) * (-1)
                        End If
                    ElseIf _SyukkaFlLvl = FKDef.genmSyukkaFl.Itibu Then
                        If Not s_SyukkaFl Then
                            ' Partly shipped and not flagged: INSU and JUR themselves are added to
                            ' the effective figures. An INSU of 4 raises YUKO_INSU by 4.
                            ZaikoInfo.YUKO_INSU -= CDec(SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.INSU).Dan), .Fld(fldId.INSU).Retu)) * (-1)
                            ZaikoInfo.YUKO_JUR -= CDec(SpdComm.GetCellValue_Decimal(spd1_Main, (I + .Fld(fldId.JUR).Dan), .Fld(fldId.JUR).Retu)) * (-1)
                        End If
                    End If

                    '同一型番の在庫？（ロットを変更している場合）
                    '《型番、倉庫、ゾーン、計算種類、入庫日、ロットが一意》
                    '型番が入っている、かつ、
                    ' (出荷済の場合）出荷済(発送済)フラグがオフの場合
                    If ((s_SyukkaFl = False) AndAlso FK13_ZAIKO.m_ZaikoInfo.HIN_CD = ZaikoInfo.HIN_CD) Or
                       ((s_SyukkaFl) AndAlso FK13_ZAIKO.m_ZaikoInfo.HIN_CD = ZaikoInfo.HIN_CD AndAlso strSyukkaFl = FKDef.genmSyukkaFl.All) Then

                        ' Only blocks whose HIN_SYU_CD is one of these four codes are passed to
                        ' the dialog.
                        If s_hinmei_kbn = "510" OrElse s_hinmei_kbn = "520" _
                            OrElse s_hinmei_kbn = "511" OrElse s_hinmei_kbn = "521" Then
                            Zaiko.Add(ZaikoInfo)
                        End If
                    End If

                Next
            End With
            ' **************************
            '  在庫引当明細照会処理 
            ' **************************
            frm_Zaiko = New FRM_FK13_ZAIKO(Zaiko)
            '画面表示（モーダル）
            frm_Zaiko.ShowDialog(Me)

            '終了処理
            frm_Zaiko.Dispose()
            ' Cleared after the normal Dispose so the Finally block does not dispose the dialog a
            ' second time.
            frm_Zaiko = Nothing

            ' ************************************
            '  在庫明細選択されてきた場合の処理分け
            ' ************************************

            If FK13_ZAIKO.m_ZaikoInfo.IsSelected = True And FK13_ZAIKO.m_ZaikoInfo.CanSelect = True Then

                '在庫情報を退避
                Me.m_MeisaiInput_Souko.Soukoinfo = FK13_ZAIKO.m_ZaikoInfo.Soukoinfo

                '倉庫の設定
                '---編集-ST---
                With Me.txtEditorStr_Nm
                    '値のセット
                    .Text = Me.m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD
                    '更新状態にする
                    .Modified = True
                End With
                ' The editor is marked modified just before CellUpdateFromEditor and cleared right
                ' after, so the warehouse code goes through the normal editor-to-cell path.
                CellUpdateFromEditor(Nothing)
                Me.txtEditorStr_Nm.Modified = False
                '---編集-ED---

                '寸法
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.SUNPOU_1).Dan, m_SpdInfo.Fld(fldId.SUNPOU_1).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_1, False)
                ' Like the line above it, overwrites one of the block's four dimension cells with
                ' the value from m_ZaikoInfo, which was changed when the stock was chosen.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.SUNPOU_2).Dan, m_SpdInfo.Fld(fldId.SUNPOU_2).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_2, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.SUNPOU_3).Dan, m_SpdInfo.Fld(fldId.SUNPOU_3).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_3, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.SUNPOU_4).Dan, m_SpdInfo.Fld(fldId.SUNPOU_4).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_4, False)

                ' Runs the dimension-input handling for the block once all four dimensions have
                ' been written.
                Call SpdInput_On_Sunpou(PI_FirstRow, True, True, True)
            End If

            '関数復帰値 = RTN_OK
            ShowZaikoItiran = 0

        Catch ex As Exception
            'ローカルエラー処理

            '---エラーメッセージ変換-ST---
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            ' The StackTrace is built inside this method's Catch, so frame 0 is this method. Its
            ' type and name are added to the message.
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0) 'このメソッドのスタックフレーム
            ' Filling strMsg is the only result of the Catch. The message box itself is shown in
            ' Finally.
            strMsg = ex.Message _
                     & vbCrLf _
                     & vbCrLf _
                     & objStackFrame.GetMethod().ReflectedType.ToString _
                     & vbCrLf _
                     & objStackFrame.GetMethod().Name
            '---エラーメッセージ変換-ED---

        Finally
            '終了処理
            If frm_Zaiko IsNot Nothing Then
                ' Disposal errors are swallowed here so they cannot hide the original error
                ' message.
                Try
                    'フォームオブジェクト破棄
                    frm_Zaiko.Dispose()
                    frm_Zaiko = Nothing
                Catch ex As Exception
                End Try
            End If

            '共通ローカルエラー処理
            If strMsg <> "" Then
                ' Shown only when the Catch has filled strMsg, under this screen's C_GAMEN_NAME
                ' title. The function then returns -255.
                MessageBox.Show( _
                    strMsg, _
                    C_GAMEN_NAME, _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation _
                )
            End If


        End Try
    End Function

End Class
