' Fills the purchase-history inquiry screen from in-memory lists: five fixed slots of material
' text boxes from a list of ProcessingMaterial, and the Spread grid spd1_Main from a list of
' DetailRow. Each DetailRow takes a block of m_SpdInfo.DanSuu grid rows. SetSpdFromList first
' calls SpdResizeRowCount, which sizes the grid from the currently selected history entry
' m_Rireki(m_nRirekiPos).Bd rather than from the list passed in. SetZaiFromList writes only the
' slots present in its list, so ZaiFieldClear_On_DataInput resets all five slots to zero or blank
' beforehand to keep earlier values out of unused slots. Both Set functions return 0 on success
' and -255 with text in PO_ErrMsg on an exception; the clear routine shows its own message box
' instead.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class PurchaseHistoryForm
    Inherits FRM_COM01_001

#Region "ヘルパーメソッド"

    ''' <summary>
    ''' Copies each material into the text boxes of the slot named by its MEI_SEQ, not by its
    ''' position in the list. An item with MEI_SEQ outside 1 to 5 matches no Case and is skipped.
    ''' With a duplicate MEI_SEQ, the later item overwrites the earlier one. An empty list returns 0
    ''' and changes nothing. Boxes of slots not in the list keep their current contents.
    ''' </summary>
    Private Function SetZaiFromList(ByVal PI_Bd As List(Of ProcessingMaterial) _
                                    , ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless every item has been copied without an exception, so any failure
        ' reaches the caller as -255.
        Dim RtnVal As Integer = -255

        Try
            PO_ErrMsg = ""
            With m_SpdInfo

                For i As Integer = 0 To PI_Bd.Count - 1
                    ' The Case blocks differ only in the numeric suffix of the target controls and
                    ' in the name of the spec box, so a field added to one slot needs the same
                    ' change in all five.
                    Select Case PI_Bd(i).MEI_SEQ
                        Case 1
                            txtZai_Gno_1.Value = PI_Bd(i).GROUP_NO
                            txtZai_LotNo_1.Text = PI_Bd(i).LOT_NO
                            txtZai_HinCd_1.Text = PI_Bd(i).HIN_CD
                            txtZai_HinNm_1.Text = PI_Bd(i).HIN_NM1
                            ' The spec (KIKAKU) box for slots 1 and 2 is SpecBox1/SpecBox2, while
                            ' slots 3 to 5 use Row3Specification to Row5Specification.
                            SpecBox1.Text = PI_Bd(i).KIKAKU

                            txtZai_Sunpou1_1.Value = PI_Bd(i).SUNPOU_1
                            txtZai_Sunpou2_1.Value = PI_Bd(i).SUNPOU_2
                            txtZai_Sunpou4_1.Value = PI_Bd(i).SUNPOU_4

                            txtZai_Insu_1.Value = PI_Bd(i).INSU
                            txtZai_Jur_1.Value = PI_Bd(i).JUR

                            txtZai_GtankaKbn_1.Text = PI_Bd(i).G_TANKA_KBN
                            txtZai_Gentanka_1.Value = PI_Bd(i).GENTANKA
                            txtZai_Genka_1.Value = PI_Bd(i).GENKA
                            txtZai_Bikou_1.Text = PI_Bd(i).BIKOU
                            txtZai_SoukoCd_1.Text = PI_Bd(i).SOUKO_CD
                            txtZai_SoukoRm_1.Text = PI_Bd(i).SOUKO_RM
                            ' A zero LOT_RENBAN leaves the box untouched, so it shows blank only
                            ' if the slot was cleared before this call.
                            If PI_Bd(i).LOT_RENBAN <> 0 Then
                                txtZai_LotRenban_1.Text = PI_Bd(i).LOT_RENBAN
                            End If


                        Case 2
                            txtZai_Gno_2.Value = PI_Bd(i).GROUP_NO
                            txtZai_LotNo_2.Text = PI_Bd(i).LOT_NO
                            txtZai_HinCd_2.Text = PI_Bd(i).HIN_CD
                            txtZai_HinNm_2.Text = PI_Bd(i).HIN_NM1
                            SpecBox2.Text = PI_Bd(i).KIKAKU

                            txtZai_Sunpou1_2.Value = PI_Bd(i).SUNPOU_1
                            txtZai_Sunpou2_2.Value = PI_Bd(i).SUNPOU_2
                            txtZai_Sunpou4_2.Value = PI_Bd(i).SUNPOU_4

                            txtZai_Insu_2.Value = PI_Bd(i).INSU
                            txtZai_Jur_2.Value = PI_Bd(i).JUR

                            txtZai_GtankaKbn_2.Text = PI_Bd(i).G_TANKA_KBN
                            txtZai_Gentanka_2.Value = PI_Bd(i).GENTANKA
                            txtZai_Genka_2.Value = PI_Bd(i).GENKA
                            txtZai_Bikou_2.Text = PI_Bd(i).BIKOU
                            txtZai_SoukoCd_2.Text = PI_Bd(i).SOUKO_CD
                            txtZai_SoukoRm_2.Text = PI_Bd(i).SOUKO_RM
                            If PI_Bd(i).LOT_RENBAN <> 0 Then
                                txtZai_LotRenban_2.Text = PI_Bd(i).LOT_RENBAN
                            End If


                        Case 3
                            txtZai_Gno_3.Value = PI_Bd(i).GROUP_NO
                            txtZai_LotNo_3.Text = PI_Bd(i).LOT_NO
                            txtZai_HinCd_3.Text = PI_Bd(i).HIN_CD
                            txtZai_HinNm_3.Text = PI_Bd(i).HIN_NM1
                            ' The spec control for this slot follows the RowNSpecification naming,
                            ' unlike slots 1 and 2.
                            Row3Specification.Text = PI_Bd(i).KIKAKU

                            txtZai_Sunpou1_3.Value = PI_Bd(i).SUNPOU_1
                            txtZai_Sunpou2_3.Value = PI_Bd(i).SUNPOU_2
                            txtZai_Sunpou4_3.Value = PI_Bd(i).SUNPOU_4

                            txtZai_Insu_3.Value = PI_Bd(i).INSU
                            txtZai_Jur_3.Value = PI_Bd(i).JUR

                            txtZai_GtankaKbn_3.Text = PI_Bd(i).G_TANKA_KBN
                            txtZai_Gentanka_3.Value = PI_Bd(i).GENTANKA
                            txtZai_Genka_3.Value = PI_Bd(i).GENKA
                            txtZai_Bikou_3.Text = PI_Bd(i).BIKOU
                            txtZai_SoukoCd_3.Text = PI_Bd(i).SOUKO_CD
                            txtZai_SoukoRm_3.Text = PI_Bd(i).SOUKO_RM
                            If PI_Bd(i).LOT_RENBAN <> 0 Then
                                txtZai_LotRenban_3.Text = PI_Bd(i).LOT_RENBAN
                            End If


                        Case 4
                            txtZai_Gno_4.Value = PI_Bd(i).GROUP_NO
                            txtZai_LotNo_4.Text = PI_Bd(i).LOT_NO
                            txtZai_HinCd_4.Text = PI_Bd(i).HIN_CD
                            txtZai_HinNm_4.Text = PI_Bd(i).HIN_NM1
                            Row4Specification.Text = PI_Bd(i).KIKAKU

                            txtZai_Sunpou1_4.Value = PI_Bd(i).SUNPOU_1
                            txtZai_Sunpou2_4.Value = PI_Bd(i).SUNPOU_2
                            txtZai_Sunpou4_4.Value = PI_Bd(i).SUNPOU_4

                            txtZai_Insu_4.Value = PI_Bd(i).INSU
                            txtZai_Jur_4.Value = PI_Bd(i).JUR

                            txtZai_GtankaKbn_4.Text = PI_Bd(i).G_TANKA_KBN
                            txtZai_Gentanka_4.Value = PI_Bd(i).GENTANKA
                            txtZai_Genka_4.Value = PI_Bd(i).GENKA
                            txtZai_Bikou_4.Text = PI_Bd(i).BIKOU
                            txtZai_SoukoCd_4.Text = PI_Bd(i).SOUKO_CD
                            txtZai_SoukoRm_4.Text = PI_Bd(i).SOUKO_RM
                            If PI_Bd(i).LOT_RENBAN <> 0 Then
                                txtZai_LotRenban_4.Text = PI_Bd(i).LOT_RENBAN
                            End If

                        Case 5
                            txtZai_Gno_5.Value = PI_Bd(i).GROUP_NO
                            txtZai_LotNo_5.Text = PI_Bd(i).LOT_NO
                            txtZai_HinCd_5.Text = PI_Bd(i).HIN_CD
                            txtZai_HinNm_5.Text = PI_Bd(i).HIN_NM1
                            Row5Specification.Text = PI_Bd(i).KIKAKU

                            txtZai_Sunpou1_5.Value = PI_Bd(i).SUNPOU_1
                            txtZai_Sunpou2_5.Value = PI_Bd(i).SUNPOU_2
                            txtZai_Sunpou4_5.Value = PI_Bd(i).SUNPOU_4

                            txtZai_Insu_5.Value = PI_Bd(i).INSU
                            txtZai_Jur_5.Value = PI_Bd(i).JUR

                            txtZai_GtankaKbn_5.Text = PI_Bd(i).G_TANKA_KBN
                            txtZai_Gentanka_5.Value = PI_Bd(i).GENTANKA
                            txtZai_Genka_5.Value = PI_Bd(i).GENKA
                            txtZai_Bikou_5.Text = PI_Bd(i).BIKOU
                            txtZai_SoukoCd_5.Text = PI_Bd(i).SOUKO_CD
                            txtZai_SoukoRm_5.Text = PI_Bd(i).SOUKO_RM
                            If PI_Bd(i).LOT_RENBAN <> 0 Then
                                txtZai_LotRenban_5.Text = PI_Bd(i).LOT_RENBAN
                            End If

                    End Select
                Next

            End With
            ' Reached only after the whole list is copied. An exception partway through leaves the
            ' slots already written filled in.
            RtnVal = 0

        Catch ex As Exception
            ' A StackTrace created here has the current method as frame 0, so the message ends
            ' with this class's type name and this function's name after the exception text.
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                        & st.GetFrame(0).GetMethod().Name

        End Try

        Return (RtnVal)
    End Function

    ''' <summary>
    ''' Resets all five material slots: numeric boxes (group no., dimensions, INSU, JUR, unit price,
    ''' cost) to 0 and text boxes to an empty string. Errors are not returned; they are shown to the
    ''' user in a message box from the Finally block.
    ''' </summary>
    Private Sub ZaiFieldClear_On_DataInput()
        Dim errMsg As String = ""

        Try
            ' Numeric boxes are cleared through Value and text boxes through Text, matching how
            ' SetZaiFromList writes each field.
            txtZai_Gno_1.Value = 0
            txtZai_Gno_2.Value = 0
            txtZai_Gno_3.Value = 0
            txtZai_Gno_4.Value = 0
            txtZai_Gno_5.Value = 0

            txtZai_LotNo_1.Text = ""
            txtZai_LotNo_2.Text = ""
            txtZai_LotNo_3.Text = ""
            txtZai_LotNo_4.Text = ""
            txtZai_LotNo_5.Text = ""

            ' The lot serial boxes must be cleared here, because SetZaiFromList does not write
            ' them when LOT_RENBAN is zero.
            txtZai_LotRenban_1.Text = ""
            txtZai_LotRenban_2.Text = ""
            txtZai_LotRenban_3.Text = ""
            txtZai_LotRenban_4.Text = ""
            txtZai_LotRenban_5.Text = ""

            txtZai_HinCd_1.Text = ""
            txtZai_HinCd_2.Text = ""
            txtZai_HinCd_3.Text = ""
            txtZai_HinCd_4.Text = ""
            txtZai_HinCd_5.Text = ""

            txtZai_HinNm_1.Text = ""
            txtZai_HinNm_2.Text = ""
            txtZai_HinNm_3.Text = ""
            txtZai_HinNm_4.Text = ""
            txtZai_HinNm_5.Text = ""

            ' The spec boxes have the mixed control names used by SetZaiFromList and are cleared
            ' with the other text fields.
            SpecBox1.Text = ""
            SpecBox2.Text = ""
            Row3Specification.Text = ""
            Row4Specification.Text = ""
            Row5Specification.Text = ""

            txtZai_Sunpou1_1.Value = 0
            txtZai_Sunpou1_2.Value = 0
            txtZai_Sunpou1_3.Value = 0
            txtZai_Sunpou1_4.Value = 0
            txtZai_Sunpou1_5.Value = 0
            txtZai_Sunpou2_1.Value = 0
            txtZai_Sunpou2_2.Value = 0
            txtZai_Sunpou2_3.Value = 0
            txtZai_Sunpou2_4.Value = 0
            txtZai_Sunpou2_5.Value = 0
            txtZai_Sunpou4_1.Value = 0
            txtZai_Sunpou4_2.Value = 0
            txtZai_Sunpou4_3.Value = 0
            txtZai_Sunpou4_4.Value = 0
            txtZai_Sunpou4_5.Value = 0

            txtZai_Insu_1.Value = 0
            txtZai_Insu_2.Value = 0
            txtZai_Insu_3.Value = 0
            txtZai_Insu_4.Value = 0
            txtZai_Insu_5.Value = 0

            txtZai_Jur_1.Value = 0
            txtZai_Jur_2.Value = 0
            txtZai_Jur_3.Value = 0
            txtZai_Jur_4.Value = 0
            txtZai_Jur_5.Value = 0

            txtZai_GtankaKbn_1.Text = ""
            txtZai_GtankaKbn_2.Text = ""
            txtZai_GtankaKbn_3.Text = ""
            txtZai_GtankaKbn_4.Text = ""
            txtZai_GtankaKbn_5.Text = ""

            txtZai_Gentanka_1.Value = 0
            txtZai_Gentanka_2.Value = 0
            txtZai_Gentanka_3.Value = 0
            txtZai_Gentanka_4.Value = 0
            txtZai_Gentanka_5.Value = 0

            txtZai_Genka_1.Value = 0
            txtZai_Genka_2.Value = 0
            txtZai_Genka_3.Value = 0
            txtZai_Genka_4.Value = 0
            txtZai_Genka_5.Value = 0

            txtZai_Bikou_1.Text = ""
            txtZai_Bikou_2.Text = ""
            txtZai_Bikou_3.Text = ""
            txtZai_Bikou_4.Text = ""
            txtZai_Bikou_5.Text = ""

            txtZai_SoukoCd_1.Text = ""
            txtZai_SoukoCd_2.Text = ""
            txtZai_SoukoCd_3.Text = ""
            txtZai_SoukoCd_4.Text = ""
            txtZai_SoukoCd_5.Text = ""

            txtZai_SoukoRm_1.Text = ""
            txtZai_SoukoRm_2.Text = ""
            txtZai_SoukoRm_3.Text = ""
            txtZai_SoukoRm_4.Text = ""
            txtZai_SoukoRm_5.Text = ""

        Catch ex As Exception
            ' Frame 0 is this Sub, so the message names this class and method after the exception
            ' text.
            Dim st As New StackTrace()
            errMsg = ex.Message & vbCrLf & vbCrLf _
                           & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                           & st.GetFrame(0).GetMethod().Name

        Finally
            ' errMsg is set only in the Catch block, so the dialog appears only on failure. The
            ' caller gets no signal either way.
            If errMsg <> "" Then
                '失敗
                MessageBox.Show(errMsg, "仕入更新履歴照会",
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub


    ''' <summary>
    ''' Writes each DetailRow into its own block of DanSuu rows starting at i * DanSuu. For each
    ''' field, m_SpdInfo.Fld gives the row offset inside the block (Dan) and the column (Retu).
    ''' Example: with DanSuu 2, the item at i = 3 starts at row 6, and a field with Dan 1 and Retu 5
    ''' lands in cell (7, 5). Integer, decimal and string fields each go through the matching
    ''' SpdComm setter.
    ''' </summary>
    Private Function SetSpdFromList(ByVal PI_Bd As List(Of DetailRow) _
                                    , ByRef PO_ErrMsg As String) As Integer

        Dim RtnVal As Integer = -255

        Try
            PO_ErrMsg = ""

            '行数がリスト数×デフォルト行数にくらべて不足する場合は、行を追加する
            If SpdResizeRowCount(PO_ErrMsg) <> 0 Then
                ' A resize failure returns -255 with PO_ErrMsg already filled by
                ' SpdResizeRowCount, and no cells are written.
                Return (RtnVal)
            End If

            Dim RowIdx As Integer
            ' DanSuu and Fld are read from m_SpdInfo inside this block. The inner With statements
            ' switch the implicit target to one field definition at a time.
            With m_SpdInfo

                For i As Integer = 0 To PI_Bd.Count - 1
                    ' The first row of item i's block. Every field offset (.Dan) is added to this
                    ' value.
                    RowIdx = i * .DanSuu '先頭行位置

                    ' The line number goes only into the row header of the block's first row, at
                    ' header column 0.
                    spd1_Main.RowHeader.Cells(RowIdx, 0).Value = PI_Bd(i).LINE_NO

                    With .Fld(FieldId.GROUP_NO)
                        ' False is passed on every setter call in this method.
                        SpdComm.SetCellValue_Integer(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).GROUP_NO, False)
                    End With

                    With .Fld(FieldId.DENKU_RM)
                        SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).DENKU_RM, False)
                    End With

                    With .Fld(FieldId.HIN_CD)
                        SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).HIN_CD, False)
                    End With

                    'sunpou1
                    With .Fld(FieldId.SUNPOU_1)
                        ' Dimensions and the tolerance pairs that follow (KOUSA_x_P/N) all use the
                        ' decimal setter, each at its own Dan/Retu in the block.
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).SUNPOU_1, False)
                    End With

                    'sunpou2
                    With .Fld(FieldId.SUNPOU_2)
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).SUNPOU_2, False)
                    End With

                    'sunpou4
                    With .Fld(FieldId.SUNPOU_4)
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).SUNPOU_4, False)
                    End With

                    'kousa1_p
                    With .Fld(FieldId.KOUSA_1_P)
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).KOUSA_1_P, False)
                    End With

                    'kousa1_n
                    With .Fld(FieldId.KOUSA_1_N)
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).KOUSA_1_N, False)
                    End With

                    'kousa2_p
                    With .Fld(FieldId.KOUSA_2_P)
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).KOUSA_2_P, False)
                    End With

                    'kousa2_n
                    With .Fld(FieldId.KOUSA_2_N)
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).KOUSA_2_N, False)
                    End With

                    'kousa4_p
                    With .Fld(FieldId.KOUSA_4_P)
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).KOUSA_4_P, False)
                    End With

                    'kousa4_n
                    With .Fld(FieldId.KOUSA_4_N)
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).KOUSA_4_N, False)
                    End With

                    'lotno
                    With .Fld(FieldId.LOT_NO)
                        SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).LOT_NO, False)
                    End With

                    'lotno_renban
                    If PI_Bd(i).LOT_RENBAN = 0 Then
                        With .Fld(FieldId.LOT_RENBAN)
                            SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, "", False)
                        End With
                    Else
                        With .Fld(FieldId.LOT_RENBAN)
                            SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).LOT_RENBAN, False)
                        End With

                    End If

                    'hinnm1
                    With .Fld(FieldId.HIN_NM1)
                        SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).HIN_NM1, False)
                    End With

                    'kikaku
                    With .Fld(FieldId.KIKAKU)
                        SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).KIKAKU, False)
                    End With

                    '倉庫コード
                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        ' Only reached when FK01.gunyUSE_SOUKO equals FKDef.genmKyokaKbn.Ari.
                        ' Otherwise the warehouse code and name cells are not written here and
                        ' keep whatever the grid held.
                        With .Fld(FieldId.SOUKO_CD)
                            SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).SOUKO_CD, False)
                        End With

                        'sokorm
                        With .Fld(FieldId.SOUKO_RM)
                            SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).SOUKO_RM, False)
                        End With
                    End If

                    'insu
                    With .Fld(FieldId.INSU)
                        ' INSU, JUR and the unit price and cost fields below are decimal cells.
                        ' The unit name (SUR_TANI_NM) and G_TANKA_KBN are strings.
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).INSU, False)
                    End With

                    'sun_tani_nm
                    With .Fld(FieldId.SUR_TANI_NM)
                        SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).SUR_TANI_NM, False)
                    End With

                    'jur
                    With .Fld(FieldId.JUR)
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).JUR, False)
                    End With

                    'gtanka_kbn
                    With .Fld(FieldId.G_TANKA_KBN)
                        SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).G_TANKA_KBN, False)
                    End With

                    'gentanka_fix
                    With .Fld(FieldId.GENTANKA)
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).GENTANKA, False)
                    End With

                    'genka_fix
                    With .Fld(FieldId.GENKA)
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).GENKA, False)
                    End With

                    'bikou
                    With .Fld(FieldId.BIKOU)
                        SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).BIKOU, False)
                    End With

                    'tani_jur
                    With .Fld(FieldId.TANI_JUR)
                        ' TANI_JUR appears only in the grid; SetZaiFromList has no matching box
                        ' for it.
                        SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).TANI_JUR, False)
                    End With

                    'jyuno
                    With .Fld(FieldId.JYU_NO)
                        ' The order number and order line number are both written as strings,
                        ' whatever their type on DetailRow.
                        SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).JYU_NO, False)
                    End With
                    'jline_no
                    With .Fld(FieldId.JLINE_NO)
                        SpdComm.SetCellValue_String(spd1_Main, RowIdx + .Dan, .Retu, PI_Bd(i).JLINE_NO, False)
                    End With
                Next

            End With
            ' Set only after every DetailRow is written. An exception midway leaves earlier blocks
            ' filled and returns -255.
            RtnVal = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                        & st.GetFrame(0).GetMethod().Name

        End Try

        Return (RtnVal)
    End Function


    ''' <summary>
    ''' SPREAD行を、該当データのサイズに修正
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>０・・・成功</returns>
    Private Function SpdResizeRowCount(ByRef PO_ErrMsg As String) As Integer
        'エラー時のReturn値
        Dim RtnVal As Integer = -255
        ' Makes spd1_Main's row count equal the selected history entry's detail count times
        ' DanSuu. Extra trailing rows are cut off, and missing rows are added one AddNewRow call
        ' at a time. Returns 0 on success, or -255 with the exception text and method name in
        ' PO_ErrMsg.
        Try
            PO_ErrMsg = ""


            With m_SpdInfo
                Dim currRowCount As Integer = spd1_Main.RowCount
                ' Based on m_Rireki(m_nRirekiPos).Bd, so m_nRirekiPos must index a valid entry. An
                ' empty Bd gives 0 and removes every row. Example: 3 details with DanSuu 2 need 6
                ' rows.
                Dim needRowCount As Integer = m_Rireki(m_nRirekiPos).Bd.Count * .DanSuu 'データから必要とされる行数

                If currRowCount > needRowCount Then
                    ' Shrinking just lowers RowCount, which drops the rows from the end of the
                    ' grid.
                    spd1_Main.RowCount = needRowCount
                ElseIf currRowCount < needRowCount Then
                    ' Growth starts at the first missing row index, which equals the current row
                    ' count.
                    Dim irw As Integer = currRowCount
                    Do While irw < needRowCount
                        ' Each pass adds new rows at index irw with a top-border detail style and
                        ' no extra argument (Nothing).
                        SpdComm2.AddNewRow(m_SpdInfo, spd1_Main, irw, SpdComm2.cellBorderType.Meisai_Top, Nothing)
                        With spd1_Main
                            ' Colours the new block's first row with the upper colour and the next
                            ' row with the lower colour, across the displayed columns 0 to
                            ' ColCnt_Dsp - 1. Example: growing from 4 to 6 rows colours row 4
                            ' upper and row 5 lower.
                            .Cells(irw, 0, irw, m_SpdInfo.ColCnt_Dsp - 1).BackColor = m_SpdRowBackColor_Upper
                            .Cells(irw + 1, 0, irw + 1, m_SpdInfo.ColCnt_Dsp - 1).BackColor = m_SpdRowBackColor_Lower
                        End With
                        ' irw is re-read from RowCount instead of being incremented, so the loop
                        ' moves on by however many rows AddNewRow added. It ends only if each call
                        ' increases RowCount.
                        irw = spd1_Main.RowCount
                    Loop
                End If
            End With

            ' Also reached when the count already matched, so no change still counts as success.
            RtnVal = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                        & st.GetFrame(0).GetMethod().Name
        Finally

        End Try

        ' The caller (SetSpdFromList) treats any value other than 0 as a failure and stops before
        ' writing cells.
        Return (RtnVal)
    End Function

#End Region

End Class
