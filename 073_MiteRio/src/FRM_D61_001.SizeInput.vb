' Recalculates dependent values in one detail block of the main spread sheet after a dimension
' cell or the constituent-ratio cell changes. Each method reads cells at PI_FirstRow plus a
' field's Dan offset, in that field's Retu column from m_SpdInfo, passes them to an AutoCalc_
' routine and writes the result back. The work cascades: SpdInput_On_Sunpou recomputes a line's
' unit weight and then calls SpdInput_On_TaniJur, which recomputes weights and calls
' SpdInput_On_Jur only when a write reported a change. SpdInput_On_KouseiInsu fills the K and Z
' constituent counts and hands off to SpdInput_On_Insu. enmSpdOneMeisaiKbn picks which of the K, Z
' and N lines is worked on. Each method catches its own exceptions and shows them in a warning box
' titled C_GAMEN_NAME, so an error ends that method's work without reaching its caller.
Option Strict On

Imports GrapeCity.Win.Editors

Partial Public Class FRM_D61_001
    Inherits MiteRio.FRM_COM01_001

#Region "定数定義"

#End Region

#Region "変数定義"

#End Region

    'SPREAD科目更新
    Private Sub SpdInput_On_Sunpou(ByVal PI_FirstRow As Integer _
                               , ByVal PI_MeisaiKbn As enmSpdOneMeisaiKbn _
                              , Optional ByVal PI_LOT_Clear As Boolean = True)

        ' Reads the dimension, unit weight, flag and LOT cells of the block at PI_FirstRow and
        ' optionally clears the LOT cells. For the line named by PI_MeisaiKbn it then recomputes
        ' the unit weight and cascades into SpdInput_On_TaniJur. WW_RtnSW holds the error text
        ' built in Catch; Finally shows it only when it is non-empty.
        Dim WW_RtnSW As String = ""

        ' Passed only to the LOT-clearing writes; the unit-weight writes below pass a literal True
        ' instead.
        Dim WW_ChangeSW As Boolean = False
        Try
            ' Every cell is addressed as PI_FirstRow plus the field's Dan, in the field's Retu
            ' column: with PI_FirstRow 10 and a field at Dan 2, the cell is on sheet row 12.
            With Me.m_SpdInfo

                '----用役単位仮数
                With .Fld(fldId.Kou_HIJYU)
                    Dim WW_jur_kanzan As String = SpdComm.GetCellValue_String(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '------------------------------
                '出荷数量

                '本数
                Dim WW_shkHsuIri As Decimal
                ' The four K_SUNPOU cells are the dimension inputs for the K line; the Z_SUNPOU
                ' and N_SUNPOU groups below mirror them for the other two lines.
                With .Fld(fldId.K_SUNPOU_1)
                    WW_shkHsuIri = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '数量
                Dim WW_shkSuuIri As Decimal
                With .Fld(fldId.K_SUNPOU_2)
                    WW_shkSuuIri = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '容量
                Dim WW_shkMccIri As Decimal
                With .Fld(fldId.K_SUNPOU_3)
                    WW_shkMccIri = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '重量
                Dim WW_shkJyuIri As Decimal
                With .Fld(fldId.K_SUNPOU_4)
                    WW_shkJyuIri = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With


                '------------------------------
                '材料使用数量

                '本数
                Dim WW_siyHsu As Decimal
                With .Fld(fldId.Z_SUNPOU_1)
                    WW_siyHsu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '数量
                Dim WW_siySuu As Decimal
                With .Fld(fldId.Z_SUNPOU_2)
                    WW_siySuu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '容量
                Dim WW_siyMcc As Decimal
                With .Fld(fldId.Z_SUNPOU_3)
                    WW_siyMcc = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '重量
                Dim WW_siyJyu As Decimal
                With .Fld(fldId.Z_SUNPOU_4)
                    WW_siyJyu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With


                '------------------------------
                '入庫数量

                '本数
                Dim WW_nykHsu As Decimal
                With .Fld(fldId.N_SUNPOU_1)
                    WW_nykHsu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '数量
                Dim WW_nykSuu As Decimal
                With .Fld(fldId.N_SUNPOU_2)
                    WW_nykSuu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '容量
                Dim WW_nykMcc As Decimal
                With .Fld(fldId.N_SUNPOU_3)
                    WW_nykMcc = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '重量
                Dim WW_nykJyu As Decimal
                With .Fld(fldId.N_SUNPOU_4)
                    WW_nykJyu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With


                '------------------------------
                '単位重量

                '工程
                Dim WW_shkTaniJur As Decimal
                ' Each line's current unit weight is read first, so the variable starts from the
                ' sheet value when it is handed to AutoCalc_TaniJur.
                With .Fld(fldId.K_TANI_JUR)
                    WW_shkTaniJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '材料
                Dim WW_siyTaniJur As Decimal
                With .Fld(fldId.Z_TANI_JUR)
                    WW_siyTaniJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '入庫
                Dim WW_nykTaniJur As Decimal
                With .Fld(fldId.N_TANI_JUR)
                    WW_nykTaniJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With


                '------------------------------
                '単位重量計算対象フラグ
                Dim WW_jurKeiFl As FKDef.genmJurKeiFl
                ' This flag gates everything in the Select below: when its integer value is 0, no
                ' unit weight is computed or written for any line.
                With .Fld(fldId.Kei_JUR_KEI_FL)
                    WW_jurKeiFl = CType(SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Dan, .Retu), FKDef.genmJurKeiFl)
                End With

                '用役使用数量（工程）
                Dim WW_jurSiySuu As Decimal
                ' Kou_HIJYU and Hyo_METUKE supply the usage and loss quantities given to
                ' AutoCalc_TaniJur, whichever line is chosen.
                With .Fld(fldId.Kou_HIJYU)
                    WW_jurSiySuu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '用役ロス数量（工程）
                Dim WW_jurLosSuu As Decimal
                With .Fld(fldId.Hyo_METUKE)
                    WW_jurLosSuu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' The LOT serial is read before the optional clearing below. AutoCalc_TaniJur
                ' therefore still gets the value the cell held on entry, even when PI_LOT_Clear
                ' blanks it.
                Dim WW_syz_LOT As Integer
                With .Fld(fldId.LOT_RENBAN)
                    WW_syz_LOT = SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'LOT算出フラグ
                Dim WW_lotFl As FKDef.genmLotFl
                ' The LOT flag is passed through to AutoCalc_TaniJur unchanged.
                With .Fld(fldId.Hin_LOT_FL)
                    WW_lotFl = CType(SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Dan, .Retu), FKDef.genmLotFl)
                End With

                ' With the default PI_LOT_Clear of True, LOT_NO and LOT_RENBAN are blanked on
                ' every call, whichever line is selected; a caller passes False to keep them.
                If PI_LOT_Clear = True Then
                    With .Fld(fldId.LOT_NO)
                        SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, "", WW_ChangeSW)
                    End With
                    With .Fld(fldId.LOT_RENBAN)
                        SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, "", WW_ChangeSW)
                    End With
                End If

                ' Only one line is recalculated per call. A PI_MeisaiKbn that matches none of the
                ' three cases, such as All, does nothing here beyond the LOT clearing.
                Select Case PI_MeisaiKbn
                    Case enmSpdOneMeisaiKbn.KouLine
                        '工程単位重量自動計算
                        If WW_jurKeiFl <> 0 Then

                            ' The K line's four dimension values and the shared usage, loss, LOT
                            ' and flag values go in. WW_shkTaniJur enters with the cell's current
                            ' value, and whatever it holds after the call is written back. The
                            ' three trailing arguments are fixed at zero.
                            Call AutoCalc_TaniJur(WW_shkHsuIri, WW_shkSuuIri, WW_shkMccIri, WW_shkJyuIri _
                                                , WW_jurSiySuu, WW_jurLosSuu, WW_syz_LOT, WW_jurKeiFl, WW_lotFl _
                                                , WW_shkTaniJur _
                                                , 0D, 0D, 0D)
                        End If

                        '工程単位重量の照査
                        If WW_jurKeiFl <> 0 Then
                            ' The new unit weight is written with True as the last argument.
                            ' SpdInput_On_TaniJur then carries it on into the K line's weight.
                            With .Fld(fldId.K_TANI_JUR)
                                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, WW_shkTaniJur, True)
                            End With
                            ' The follow-up recalculation is asked for the same line only, so the
                            ' Z and N weights are left as they are.
                            Call SpdInput_On_TaniJur(PI_FirstRow, enmSpdOneMeisaiKbn.KouLine)
                        End If
                    ' Same steps as the K case, using the Z dimension cells and writing
                    ' Z_TANI_JUR.
                    Case enmSpdOneMeisaiKbn.ZaiLine
                        '材料単位重量自動計算
                        If WW_jurKeiFl <> 0 Then
                            Call AutoCalc_TaniJur(WW_siyHsu, WW_siySuu, WW_siyMcc, WW_siyJyu _
                                               , WW_jurSiySuu, WW_jurLosSuu, WW_syz_LOT, WW_jurKeiFl, WW_lotFl _
                                             , WW_siyTaniJur _
                                             , 0D, 0D, 0D)
                        End If

                        '材料単位重量の照査
                        If WW_jurKeiFl <> 0 Then
                            With .Fld(fldId.Z_TANI_JUR)
                                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, WW_siyTaniJur, True)
                            End With
                            Call SpdInput_On_TaniJur(PI_FirstRow, enmSpdOneMeisaiKbn.ZaiLine)
                        End If
                    ' Same steps as the K case, using the N dimension cells and writing
                    ' N_TANI_JUR.
                    Case enmSpdOneMeisaiKbn.NyuLine
                        '入庫単位重量自動計算
                        If WW_jurKeiFl <> 0 Then
                            Call AutoCalc_TaniJur(WW_nykHsu, WW_nykSuu, WW_nykMcc, WW_nykJyu _
                                                , WW_jurSiySuu, WW_jurLosSuu, WW_syz_LOT, WW_jurKeiFl, WW_lotFl _
                                                , WW_nykTaniJur _
                                                , 0D, 0D, 0D)
                        End If

                        '入庫単位重量の照査
                        If WW_jurKeiFl <> 0 Then
                            With .Fld(fldId.N_TANI_JUR)
                                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, WW_nykTaniJur, True)
                            End With
                            Call SpdInput_On_TaniJur(PI_FirstRow, enmSpdOneMeisaiKbn.NyuLine)
                        End If
                End Select

            End With

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message gives this form's type
            ' and method name after the exception text.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            WW_RtnSW = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            ' Finally also runs on success; the empty-string check keeps the box hidden then. The
            ' exception is not rethrown, so the caller carries on.
            If WW_RtnSW <> "" Then
                MessageBox.Show(WW_RtnSW, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    'SPREAD単位重量更新
    Private Sub SpdInput_On_TaniJur(ByVal PI_FirstRow As Integer _
                               , ByVal PI_MeisaiKbn As enmSpdOneMeisaiKbn)

        ' Recomputes the weight of the selected line, or of all three lines when PI_MeisaiKbn is
        ' none of K, Z or N. It works from the line's unit weight, fourth dimension cell and
        ' constituent count, applies the sheet's rounding flag, and cascades into SpdInput_On_Jur
        ' when a write changed a cell.
        Dim WW_RtnSW As String = ""

        ' Starts False and is passed to every weight write. Only those SetCellValue_Decimal calls
        ' can alter it, and its value decides the cascade at the end.
        Dim WW_ChangeSW As Boolean = False

        ' These defaults are replaced by the cell reads below before any calculation uses them.
        Dim WW_jurKeiFl As FKDef.genmJurKeiFl = FKDef.genmJurKeiFl.NotNeed
        Dim WW_jurHsuFl As FKDef.genmJurHsuFl = FKDef.genmJurHsuFl.MarumeJis

        Try
            With Me.m_SpdInfo

                '------------------------------
                '構成員数

                '工程
                Dim WW_shkInsu As Decimal
                ' Constituent counts per line are AutoCalc_Jur's fourth input;
                ' SpdInput_On_KouseiInsu is what writes the K and Z counts.
                With .Fld(fldId.K_INSU)
                    WW_shkInsu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '材料
                Dim WW_siyInsu As Decimal
                With .Fld(fldId.Z_INSU)
                    WW_siyInsu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '入庫
                Dim WW_nykInsu As Decimal
                With .Fld(fldId.N_INSU)
                    WW_nykInsu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With


                '------------------------------
                '重量

                '工程
                Dim WW_shkJur As Decimal
                ' Current weights are read so that the variables hold the sheet values. With a
                ' non-zero flag, AutoCalc_Jur receives them as its last argument, and their value
                ' after the call is what gets written.
                With .Fld(fldId.K_JUR)
                    WW_shkJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '材料
                Dim WW_siyJur As Decimal
                With .Fld(fldId.Z_JUR)
                    WW_siyJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '入庫
                Dim WW_nykJur As Decimal
                With .Fld(fldId.N_JUR)
                    WW_nykJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With


                '------------------------------
                '計算

                '計量区分
                With .Fld(fldId.Kei_JUR_KEI_FL)
                    ' A zero here skips every calculation and write below, so WW_ChangeSW stays
                    ' False and no cascade follows.
                    WW_jurKeiFl = CType(SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Dan, .Retu), FKDef.genmJurKeiFl)
                End With

                '単位重量（工程）
                Dim WW_shkTaniJur As Decimal
                With .Fld(fldId.K_TANI_JUR)
                    WW_shkTaniJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '単位重量（材料）
                Dim WW_siyTaniJur As Decimal
                With .Fld(fldId.Z_TANI_JUR)
                    WW_siyTaniJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '単位重量（入庫）
                Dim WW_nykTaniJur As Decimal
                With .Fld(fldId.N_TANI_JUR)
                    WW_nykTaniJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '出荷重量
                Dim WW_shkJyu As Decimal
                ' The fourth dimension cell of each line, the same cell SpdInput_On_Sunpou reads
                ' as weight, is AutoCalc_Jur's third input.
                With .Fld(fldId.K_SUNPOU_4)
                    WW_shkJyu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '材料使用重量
                Dim WW_siyJyu As Decimal
                With .Fld(fldId.Z_SUNPOU_4)
                    WW_siyJyu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '入庫重量
                Dim WW_nykJyu As Decimal
                With .Fld(fldId.N_SUNPOU_4)
                    WW_nykJyu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '端数計算区分
                With .Fld(fldId.Hin_JUR_HSU_FL)
                    ' The rounding flag is read once and used by all three lines' AutoCalc_Jur
                    ' calls.
                    WW_jurHsuFl = CType(SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Dan, .Retu), FKDef.genmJurHsuFl)
                End With

                ' The unit weights are read again just before the Select; the calculations use
                ' these last reads.
                With .Fld(fldId.K_TANI_JUR)
                    WW_shkTaniJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.K_TANI_JUR)
                    WW_shkTaniJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.Z_TANI_JUR)
                    WW_siyTaniJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.N_TANI_JUR)
                    WW_nykTaniJur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' The three named cases each handle one line. Case Else, reached for example by
                ' All, handles all three in K, Z, N order.
                Select Case PI_MeisaiKbn
                    Case enmSpdOneMeisaiKbn.KouLine
                        '工程重量計算
                        If WW_jurKeiFl <> 0 Then
                            ' Argument order is flag, unit weight, weight dimension, count,
                            ' rounding flag, then WW_shkJur, whose value after the call goes to
                            ' K_JUR.
                            Call AutoCalc_Jur(WW_jurKeiFl, WW_shkTaniJur, WW_shkJyu, WW_shkInsu, WW_jurHsuFl, WW_shkJur)
                        End If
                        If WW_jurKeiFl <> 0 Then
                            ' The write is skipped under the same zero-flag condition, so with
                            ' flag 0 the K_JUR cell keeps its sheet value.
                            With .Fld(fldId.K_JUR)
                                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, WW_shkJur, WW_ChangeSW)
                            End With
                        End If

                    ' Same as the K case, using the Z counts and cells and writing Z_JUR.
                    Case enmSpdOneMeisaiKbn.ZaiLine
                        '材料重量計算
                        If WW_jurKeiFl <> 0 Then
                            Call AutoCalc_Jur(WW_jurKeiFl, WW_siyTaniJur, WW_siyJyu, WW_siyInsu, WW_jurHsuFl, WW_siyJur)
                        End If
                        If WW_jurKeiFl <> 0 Then
                            With .Fld(fldId.Z_JUR)
                                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, WW_siyJur, WW_ChangeSW)
                            End With
                        End If

                    ' Same as the K case, using the N counts and cells and writing N_JUR.
                    Case enmSpdOneMeisaiKbn.NyuLine
                        '入庫重量計算
                        If WW_jurKeiFl <> 0 Then
                            Call AutoCalc_Jur(WW_jurKeiFl, WW_nykTaniJur, WW_nykJyu, WW_nykInsu, WW_jurHsuFl, WW_nykJur)
                        End If
                        If WW_jurKeiFl <> 0 Then
                            With .Fld(fldId.N_JUR)
                                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, WW_nykJur, WW_ChangeSW)
                            End With
                        End If

                    ' Runs the three calculations above one after another. Every write passes
                    ' WW_ChangeSW, so a change reported on any one line triggers the cascade.
                    Case Else
                        '工程重量計算
                        If WW_jurKeiFl <> 0 Then
                            Call AutoCalc_Jur(WW_jurKeiFl, WW_shkTaniJur, WW_shkJyu, WW_shkInsu, WW_jurHsuFl, WW_shkJur)
                        End If
                        If WW_jurKeiFl <> 0 Then
                            With .Fld(fldId.K_JUR)
                                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, WW_shkJur, WW_ChangeSW)
                            End With
                        End If

                        '材料重量計算
                        If WW_jurKeiFl <> 0 Then
                            Call AutoCalc_Jur(WW_jurKeiFl, WW_siyTaniJur, WW_siyJyu, WW_siyInsu, WW_jurHsuFl, WW_siyJur)
                        End If
                        If WW_jurKeiFl <> 0 Then
                            With .Fld(fldId.Z_JUR)
                                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, WW_siyJur, WW_ChangeSW)
                            End With
                        End If

                        '入庫重量計算
                        If WW_jurKeiFl <> 0 Then
                            Call AutoCalc_Jur(WW_jurKeiFl, WW_nykTaniJur, WW_nykJyu, WW_nykInsu, WW_jurHsuFl, WW_nykJur)
                        End If
                        If WW_jurKeiFl <> 0 Then
                            With .Fld(fldId.N_JUR)
                                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, WW_nykJur, WW_ChangeSW)
                            End With
                        End If
                End Select

            End With

            ' SpdInput_On_Jur receives the same PI_MeisaiKbn, so it works on the same line or
            ' lines. When no write reported a change, the chain stops here.
            If WW_ChangeSW = True Then
                Call SpdInput_On_Jur(PI_FirstRow, PI_MeisaiKbn)
            End If

        Catch ex As Exception
            ' Same error reporting as in SpdInput_On_Sunpou, naming this method.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            WW_RtnSW = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If WW_RtnSW <> "" Then
                MessageBox.Show(WW_RtnSW, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
    'SPREAD構成員数更新
    Private Sub SpdInput_On_KouseiInsu(ByVal PI_FirstRow As Integer)

        ' Derives a constituent count for the block at PI_FirstRow from the header count box and
        ' the ratio in K_KOUSEI_INSU. It writes the count to the K and Z count cells and, if a
        ' write reported a change, hands off to SpdInput_On_Insu for all lines.
        Dim WW_RtnSW As String = ""

        Dim WW_ChangeSW As Boolean = False

        ' WW_Ritu is filled from the sheet. WW_Insu is the result slot given to AutoCalc_Insu and
        ' starts at 0.
        Dim WW_Ritu As Decimal
        Dim WW_Insu As Decimal

        Try
            With Me.m_SpdInfo
                '補助率
                With .Fld(fldId.K_KOUSEI_INSU)
                    ' The ratio comes from the K line's cell only, and the same result is used for
                    ' both the K and Z lines below.
                    WW_Ritu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(fldId.Hin_KNG_HSU_FL)
                    Dim _waribikiFl As Integer = SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' The header box value is unwrapped with .Value.Value, so a box with no value
                ' throws here. The Catch below then reports it, and no count is written.
                Call AutoCalc_Insu(Me.txtInsu.Value.Value, WW_Ritu, WW_Insu)

                '構成員数
                With .Fld(fldId.K_INSU)
                    ' K and Z get the same count; N_INSU is not written here.
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Insu, WW_ChangeSW)
                End With
                With .Fld(fldId.Z_INSU)
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Insu, WW_ChangeSW)
                End With
            End With

            ' The cascade is asked for all lines (enmSpdOneMeisaiKbn.All), even though only the K
            ' and Z counts were written.
            If WW_ChangeSW = True Then
                Call SpdInput_On_Insu(PI_FirstRow, enmSpdOneMeisaiKbn.All)
            End If

        Catch ex As Exception
            ' Same error reporting as the other two methods, naming this one.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            WW_RtnSW = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If WW_RtnSW <> "" Then
                MessageBox.Show(WW_RtnSW, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
End Class
