' Configures the order-entry screen from settings and data. SkipSetting_By_C11_KOUMOKU reads the
' company's skip rows for slip category '4'. It takes the named header controls out of the tab
' order and sets IsSkip on entries of m_SpdInfo.Fld. ShrinkHeaderPanel hides header panels with no
' visible child and fits grpHd to the lowest remaining panel, recording the height in
' m_grpHdHeight. ChangeVisible_cboDenkuList filters the slip-type combo by cash or credit.
' SpdInitialize sets up the detail sheet and hides every column that no displayed field uses. The
' functions return 0 on success and otherwise return -255 with PO_ErrMsg filled.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.Model.CellRange

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

    ' スキップ設定を行ったかどうかのフラグ

    ' ヘッダパネルの高さ

    Private Function SkipSetting_By_C11_KOUMOKU(ByRef PO_ErrMsg As String) As Integer

        Dim iItem As Integer

        Dim r As Com01Def.Com01Err

        Dim strKOUMOKU As String
        Dim strSQL As String
        Dim ds As DataSet = Nothing

        ' The result starts at -255 and becomes 0 only on a Return 0 path, so a failed read or a
        ' caught exception leaves the caller -255.
        SkipSetting_By_C11_KOUMOKU = -255

        Try

            PO_ErrMsg = ""

            strSQL = ""
            strSQL = strSQL & "SELECT"
            strSQL = strSQL & " A.* "
            strSQL = strSQL & "FROM"
            strSQL = strSQL & " C11_KOUMOKU AS A "
            strSQL = strSQL & "WHERE"
            strSQL = strSQL & " A.DEN_BNR_CD = '4' AND"
            strSQL = strSQL & " A.CHECK_FL = 1 AND"
            strSQL = strSQL & " A.SIYO_KBN = 1 AND"
            ' The company code is placed in a quoted SQL literal, so its single quotes are doubled
            ' to keep the literal closed.
            strSQL = strSQL & " A.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            ds = New DataSet
            r = FK01.gcnnMain.ExecuteAdapter(strSQL, ds, "")
            If r <> Com01Def.Com01Err.Ok Then
                ' A Com01Err.Inv result is taken as success with nothing to skip and returns 0.
                ' Any other non-Ok result sets the message and uses Exit Try, which runs Finally
                ' and keeps -255.
                If r = Com01Def.Com01Err.Inv Then
                    Return 0
                Else
                    PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            For iItem = 0 To ds.Tables(0).Rows.Count - 1

                ' The column value is trimmed so padded values still match the Case strings. A
                ' value with no Case below is ignored.
                strKOUMOKU = Trim(ds.Tables(0).Rows(iItem)("KOUMOKU"))

                Select Case strKOUMOKU
                    Case "DEN_YMD"
                        txtDenYmd.TabStop = False
                    Case "NOUKI_YMD"
                        txtNoukiYmd.TabStop = False
                    Case "TAN_CD"
                        txtTanCd.TabStop = False
                    Case "GOTANTOU"
                        txtGotantou.TabStop = False
                    Case "NOUNYU_CD"
                        txtNounyuCd.TabStop = False
                    Case "NOUNYU_NM1"
                        txtNounyuNm1.TabStop = False
                    Case "NOUNYU_NM2"
                        txtNounyuNm2.TabStop = False
                    Case "POST_NO"
                        txtPostNo.TabStop = False
                    Case "ADR1"
                        txtAdr1.TabStop = False
                    Case "ADR2"
                        txtAdr2.TabStop = False
                    Case "TELNO"
                        txtTelNo.TabStop = False
                    Case "TIKU_CD"
                        txtTikuCd.TabStop = False
                    Case "TOKSK_TNO"
                        txtTokskTno.TabStop = False
                    Case "KENMEI"
                        txtKenmei.TabStop = False
                    Case "TEKI_CD"
                        txtTekiCd.TabStop = False
                    Case "TEKI_NM1"
                        txtTekiNm1.TabStop = False
                    Case "TEKI_NM2"
                        txtTekiNm2.TabStop = False
                    ' Skipping the cash/credit choice removes both radio buttons from the tab
                    ' order and records this in m_IsSkip_GenkakeFl for other code in the form.
                    Case "GENKAKE_FL"
                        '現掛区分
                        radGenkakeFl_Kake.TabStop = False
                        radGenkakeFl_Cash.TabStop = False
                        m_IsSkip_GenkakeFl = True

                    Case "MEMO"
                        btnMemo.TabStop = False
                    Case "DENKU_CD"
                        ' Spread-column items are not tied to a control. Each one marks the
                        ' matching m_SpdInfo.Fld entry by fixed index, and code that walks the
                        ' grid reads that flag.
                        m_SpdInfo.Fld(2).IsSkip = True
                    Case "SYUKKA_FL"
                        m_SpdInfo.Fld(3).IsSkip = True
                    Case "HIN_NM1"
                        m_SpdInfo.Fld(5).IsSkip = True

                    Case "SUNPOU_1"
                        m_SpdInfo.Fld(7).IsSkip = True
                    Case "SUNPOU_2"
                        m_SpdInfo.Fld(10).IsSkip = True
                    Case "SUNPOU_3"
                        m_SpdInfo.Fld(13).IsSkip = True
                    Case "SUNPOU_4"
                        m_SpdInfo.Fld(16).IsSkip = True

                    Case "KOUSA_1_P"
                        m_SpdInfo.Fld(8).IsSkip = True
                    Case "KOUSA_1_N"
                        m_SpdInfo.Fld(9).IsSkip = True
                    Case "KOUSA_2_P"
                        m_SpdInfo.Fld(11).IsSkip = True
                    Case "KOUSA_2_N"
                        m_SpdInfo.Fld(12).IsSkip = True
                    Case "KOUSA_3_P"
                        m_SpdInfo.Fld(14).IsSkip = True
                    Case "KOUSA_3_N"
                        m_SpdInfo.Fld(15).IsSkip = True
                    Case "KOUSA_4_P"
                        m_SpdInfo.Fld(17).IsSkip = True
                    Case "KOUSA_4_N"
                        m_SpdInfo.Fld(18).IsSkip = True

                        '規格
                    Case "KIKAKU"
                        m_SpdInfo.Fld(6).IsSkip = True

                    Case "SOUKO_CD"
                        m_SpdInfo.Fld(22).IsSkip = True

                    Case "MEI_NOUKI_YMD"
                        m_SpdInfo.Fld(24).IsSkip = True
                    Case "INSU"
                        m_SpdInfo.Fld(20).IsSkip = True
                    Case "SUR_TANI_NM"
                        m_SpdInfo.Fld(28).IsSkip = True
                    Case "JUR"
                        m_SpdInfo.Fld(21).IsSkip = True
                    Case "JYU_NAGASA"
                        m_SpdInfo.Fld(30).IsSkip = True

                    Case "G_TANKA_KBN"
                        m_SpdInfo.Fld(26).IsSkip = True
                    Case "GENTANKA"
                        m_SpdInfo.Fld(32).IsSkip = True
                    Case "GENKA"
                        m_SpdInfo.Fld(33).IsSkip = True
                    Case "TANKA_KBN"
                        m_SpdInfo.Fld(27).IsSkip = True
                    Case "TANKA"
                        m_SpdInfo.Fld(34).IsSkip = True
                    Case "KIN"
                        m_SpdInfo.Fld(35).IsSkip = True
                    Case "BIKOU"
                        m_SpdInfo.Fld(36).IsSkip = True

                    Case "SIRSK_CD"
                        m_SpdInfo.Fld(37).IsSkip = True
                    Case "CHECK_MK"
                        m_SpdInfo.Fld(38).IsSkip = True '確認済
                    Case "CHOKUSO_FL"
                        m_SpdInfo.Fld(29).IsSkip = True '直送

                    Case "HIN_SYU_CD"
                        m_SpdInfo.Fld(39).IsSkip = True

                    Case "CUT_KBN"
                        m_SpdInfo.Fld(1).IsSkip = True

                    Case "TANI_JUR"
                        m_SpdInfo.Fld(19).IsSkip = True

                    Case "KAZEI_CD"
                        m_SpdInfo.Fld(40).IsSkip = True

                    Case "IKKATUZEI"
                        ' This is the one skip key for a footer control: it drops the tax total
                        ' box from the tab order.
                        txtZeiSum.TabStop = False

                End Select
            Next

            Return 0

        Catch ex As Exception
            Dim sfSRC As System.Diagnostics.StackFrame
            sfSRC = New System.Diagnostics.StackTrace().GetFrame(0)
            ' GetFrame(0) of a stack trace taken here is this method, so the message ends with
            ' this class and method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sfSRC.GetMethod().ReflectedType.ToString() & vbCrLf & sfSRC.GetMethod().Name

        Finally
            ' Disposing is wrapped in its own Try so that an error while releasing the DataSet
            ' cannot replace the result or message already set.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    ''' <summary>
    ''' ヘッダパネルのグループボックスの高さを縮める(画面をシンプルにするため)
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer

        Dim ctl1 As Control = New Control
        Dim ctl2 As Control = New Control

        ' パネル上に配置したコントロールがすべて非表示か確認する
        Dim blnAllCtrlInvisible As Boolean

        Dim intHeightMax As Integer

        ' Same -255 default as the skip reader; only the end of the Try returns 0.
        ShrinkHeaderPanel = -255

        Try

            PO_ErrMsg = ""

            intHeightMax = 0

            ' The first pass sets the visibility of each child panel. The second pass measures
            ' only the panels left visible, so the two loops must stay in this order.
            For Each ctl1 In HeaderPanel.Controls

                '   対象がパネルの時
                If ctl1.GetType.Name = "Panel" Then
                    '   パネル上に配置したコントロールがすべて非表示か確認する
                    blnAllCtrlInvisible = False
                    ' The flag turns True as soon as one visible child is found, despite its name.
                    ' A panel with no children, or with every child hidden, leaves it False and is
                    ' hidden.
                    For Each ctl2 In ctl1.Controls
                        If ctl2.Visible = True Then
                            blnAllCtrlInvisible = True
                            Exit For
                        End If
                    Next


                    If blnAllCtrlInvisible = False Then
                        ctl1.Visible = False
                    Else
                        ctl1.Visible = True
                    End If
                End If
            Next

            For Each ctl1 In HeaderPanel.Controls

                ' The type check compares the exact runtime type name, so controls whose class is
                ' not literally named Panel are neither hidden nor measured.
                If ctl1.GetType.Name = "Panel" And ctl1.Visible = True Then
                    If ctl1.Top + ctl1.Height > intHeightMax Then
                        ' The bottom edge is Top plus Height. For example, visible panels ending
                        ' at 80 and 120 give 120, and grpHd becomes 157 with the 37-pixel
                        ' allowance. With no visible panel the height is 37.
                        intHeightMax = ctl1.Top + ctl1.Height
                    End If
                End If
            Next

            '   ヘッダグループボックスの高さを設定する
            grpHd.Height = intHeightMax + 37

            '   ヘッダグループボックスの高さを設定する
            m_grpHdHeight = grpHd.Height

            Return 0

        Catch ex As Exception
            Dim sfSRC As System.Diagnostics.StackFrame
            sfSRC = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sfSRC.GetMethod().ReflectedType.ToString() & vbCrLf & sfSRC.GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' The combo shows slip types that fit the given cash/credit flag.
    ''' </summary>
    Private Sub ChangeVisible_cboDenkuList(PI_GenkakeFl As FKDef.genmGenKakeFl)
        Dim i As Integer

        ' Index i addresses both m_DenkuJyu and cboEditor_Denku.Items, so the combo items must be
        ' in the same order and there must be at least as many of them. Items past the array's end
        ' are left untouched.
        For i = 0 To m_DenkuJyu.Length - 1

            Select Case m_DenkuJyu(i).GENKAKE_FL
                ' Slip types marked None stay visible for both cash and credit sales.
                ' Any other type is shown only when it matches PI_GenkakeFl.
                Case FKDef.genmGenKakeFl.None, PI_GenkakeFl
                    cboEditor_Denku.Items(i).Visible = True
                Case Else
                    cboEditor_Denku.Items(i).Visible = False
            End Select
        Next


    End Sub


    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer

        Dim i As Integer
        Dim j As Integer
        Dim bolExists() As Boolean
        Dim typSpdFldInfo As SpdComm2.gtypSpdFldInfo

        ' Same -255 default; only the final Return 0 reports success.
        SpdInitialize = -255

        Try

            PO_ErrMsg = ""

            '   画面デザイン上「１シート」だけ
            DetailSpread.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never
            '   SpreadをGroupBoxの大きさにあわせる
            DetailSpread.Dock = DockStyle.Fill

            '   スプレッドのフォーカスインジケータを変更する
            SpdComm.SetFocusIndicator(DetailSpread)
            '   スプレッドの入力モードを変更する　ENTERキーでカーソルを右に移動
            SpdComm.ChangeInputmap(DetailSpread)

            '   SelectionBlockOptions
            DetailSpread.SelectionBlockOptions = SelectionBlockOptions.None

            With spd1_Main

                ' R1C1 reference style makes sheet references row/column numbered instead of
                ' lettered.
                .ReferenceStyle = ReferenceStyle.R1C1

                ' Selection is limited to one cell at a time, matching the disabled block
                ' selection on the control above.
                .SelectionPolicy = SelectionPolicy.Single
                .SelectionUnit = SelectionUnit.Cell

                .OperationMode = OperationMode.Normal

                '   シートの1列目と1行目は全体選択領域のため
                '   サイズの調整はできない
                .RowHeader.Columns(-1).Resizable = False

                '   ノーマル行の行高さ
                .Rows.Default.Height = 20

                '   1行目はタイトル領域のため
                '   サイズの調整はできない
                .Rows(-1).Resizable = False
                ' Index -1 addresses all header rows, so no column-header row can be resized.
                .ColumnHeader.Rows(-1).Resizable = False

                '   総列数
                .ColumnCount = m_SpdInfo.ColCnt_All

                '   計算用フィールドを非表示にする
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False

                ' Fields 30 and 31 are forced to non-display before the usage scan. Their columns
                ' are then hidden unless another displayed field spans them.
                m_SpdInfo.Fld(30).IsDisp = False
                m_SpdInfo.Fld(31).IsDisp = False

                ' When the tolerance option is off, the second column-header row is hidden. The
                ' check is repeated after the column pass with the same effect.
                If FK01.gunyUSE_KOUSA = FKDef.genmKyokaKbn.Nasi Then
                    spd1_Main.ColumnHeader.Rows(2).Visible = False
                End If

                '   使用している列を調べる
                ReDim bolExists(m_SpdInfo.ColCnt_Dsp - 1)
                ' Each displayable column starts as unused. Columns from ColCnt_Dsp up to
                ' ColCnt_All - 1 were already hidden above and are not tracked here.
                For i = 0 To bolExists.Length - 1
                    bolExists(i) = False
                Next
                ' Fields 0 to 40 are scanned. Only entries with IsDisp set claim columns, and
                ' IsSkip plays no part in visibility.
                For i = 0 To 40

                    typSpdFldInfo = m_SpdInfo.Fld(i)
                    With typSpdFldInfo
                        '   表示列ならば
                        If .IsDisp Then
                            '   列数に応じた列を使用用とする
                            With typSpdFldInfo
                                ' A field claims ColSpan columns starting at Retu. For example,
                                ' Retu 5 with ColSpan 3 marks columns 5, 6 and 7. A span reaching
                                ' ColCnt_Dsp or beyond raises an exception and ends in the Catch
                                ' with -255.
                                For j = .Retu To .Retu + .ColSpan - 1
                                    bolExists(j) = True
                                Next
                            End With
                        End If
                    End With
                Next
                '   使用していない列を非表示にする
                For i = 0 To bolExists.Length - 1
                    ' Columns that no displayed field claimed are hidden. Columns that are claimed
                    ' keep their current visibility.
                    If bolExists(i) = False Then
                        spd1_Main.Columns(i).Visible = False
                    End If
                Next


                If FK01.gunyUSE_KOUSA = FKDef.genmKyokaKbn.Nasi Then
                    spd1_Main.ColumnHeader.Rows(2).Visible = False
                End If

            End With


            Return 0

        Catch ex As Exception
            Dim sfSRC As System.Diagnostics.StackFrame
            sfSRC = New System.Diagnostics.StackTrace().GetFrame(0)
            ' As in the other functions, the message carries the exception text plus this method's
            ' class and name, and the result stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sfSRC.GetMethod().ReflectedType.ToString() & vbCrLf & sfSRC.GetMethod().Name

        End Try

    End Function

End Class
