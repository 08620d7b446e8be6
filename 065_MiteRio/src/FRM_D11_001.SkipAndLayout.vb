Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "フォームメンバ変数"

#End Region

#Region "項目スキップテーブルによるスキップ設定"
    ''' <summary>
    ''' 項目スキップテーブルに登録された項目をタブ移動の対象外にする
    ''' </summary>
    Private Function SkipSetting_By_C11_KOUMOKU(ByRef PO_ErrMsg As String) As Integer
        ' Starts as -255 so any exit before Return 0, whether a read failure or a caught
        ' exception, reports failure to the caller.
        SkipSetting_By_C11_KOUMOKU = -255

        Dim dsData As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            Dim strSQL As String = ""
            Dim objCom01Err As Com01Def.Com01Err

            strSQL = ""
            strSQL = strSQL & "SELECT" & ""
            strSQL = strSQL & " A.* " & ""
            strSQL = strSQL & "FROM" & ""
            strSQL = strSQL & " C11_KOUMOKU AS A " & ""
            strSQL = strSQL & "WHERE" & ""
            strSQL = strSQL & " A.DEN_BNR_CD = '5' AND" & ""
            strSQL = strSQL & " A.CHECK_FL = 1 AND" & ""
            strSQL = strSQL & " A.SIYO_KBN = 1 AND" & ""
            ' Single quotes in the company code are doubled so they stay inside the SQL string
            ' literal.
            strSQL = strSQL & " A.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' " & ""

            dsData = New DataSet
            objCom01Err = FK01.gcnnMain.ExecuteAdapter(strSQL, dsData, "")
            If objCom01Err <> Com01Def.Com01Err.Ok Then
                ' Inv means no matching rows. That returns 0 with nothing changed and an empty
                ' message.
                If objCom01Err = Com01Def.Com01Err.Inv Then
                    '01件も無い場合
                    SkipSetting_By_C11_KOUMOKU = 0
                    Exit Function
                End If

                ' Any other read error returns -255 with this message.
                PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。"
                Exit Function
            End If

            For i As Integer = 0 To dsData.Tables(0).Rows.Count - 1
                ' Rows whose KOUMOKU matches no Case are ignored, and duplicate rows just set the
                ' same flag again. If KOUMOKU is DBNull, the cast throws and the method returns
                ' -255, but settings from earlier rows stay applied.
                Select Case Trim(CType(dsData.Tables(0).Rows(i).Item("KOUMOKU"), String))
                    Case "JYU_NO"
                        txtJyuNo.TabStop = False

                    Case "KEIJO_FL"
                        chkKeijoFl.TabStop = False

                    Case "DEN_YMD"
                        txtDenYmd.TabStop = False

                    Case "SIME_YMD"
                        txtSimeYmd.TabStop = False

                    Case "HAIT_YMD"
                        txtHaitYmd.TabStop = False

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

                    ' Both radio buttons must leave the tab order together. m_IsSkip_GenkakeFl
                    ' keeps the setting for use after loading.
                    Case "GENKAKE_FL"
                        radGenkakeFl_Kake.TabStop = False
                        radGenkakeFl_Cash.TabStop = False
                        m_IsSkip_GenkakeFl = True

                    Case "MEMO"
                        btnMemo.TabStop = False

                    Case "DENKU_CD"

                        ' Grid fields are only flagged in m_SpdInfo. No grid column is changed
                        ' here.
                        m_SpdInfo.Fld(fldId.DENKU_RM).IsSkip = True

                    Case "HIN_NM1"
                        m_SpdInfo.Fld(fldId.HIN_NM1).IsSkip = True
                    Case "KIKAKU"
                        m_SpdInfo.Fld(fldId.KIKAKU).IsSkip = True
                    Case "SOUKO_CD"
                        m_SpdInfo.Fld(fldId.SOUKO_CD).IsSkip = True
                    Case "SUNPOU_1"
                        m_SpdInfo.Fld(fldId.SUNPOU_1).IsSkip = True
                    Case "SUNPOU_2"
                        m_SpdInfo.Fld(fldId.SUNPOU_2).IsSkip = True
                    Case "SUNPOU_3"
                        m_SpdInfo.Fld(fldId.SUNPOU_3).IsSkip = True
                    Case "SUNPOU_4"
                        m_SpdInfo.Fld(fldId.SUNPOU_4).IsSkip = True
                    Case "KOUSA_1_P"
                        m_SpdInfo.Fld(fldId.KOUSA_1_P).IsSkip = True
                    Case "KOUSA_1_N"
                        m_SpdInfo.Fld(fldId.KOUSA_1_N).IsSkip = True
                    Case "KOUSA_2_P"
                        m_SpdInfo.Fld(fldId.KOUSA_2_P).IsSkip = True
                    Case "KOUSA_2_N"
                        m_SpdInfo.Fld(fldId.KOUSA_2_N).IsSkip = True
                    Case "KOUSA_3_P"
                        m_SpdInfo.Fld(fldId.KOUSA_3_P).IsSkip = True
                    Case "KOUSA_3_N"
                        m_SpdInfo.Fld(fldId.KOUSA_3_N).IsSkip = True
                    Case "KOUSA_4_P"
                        m_SpdInfo.Fld(fldId.KOUSA_4_P).IsSkip = True
                    Case "KOUSA_4_N"
                        m_SpdInfo.Fld(fldId.KOUSA_4_N).IsSkip = True
                    Case "LOT_NO"
                        m_SpdInfo.Fld(fldId.LOT_NO).IsSkip = True
                    Case "INSU"
                        m_SpdInfo.Fld(fldId.INSU).IsSkip = True
                    Case "SUR_TANI_NM"
                        m_SpdInfo.Fld(fldId.SUR_TANI_NM).IsSkip = True
                    Case "JUR"
                        m_SpdInfo.Fld(fldId.JUR).IsSkip = True
                    Case "URI_NAGASA"
                        m_SpdInfo.Fld(fldId.URI_NAGASA).IsSkip = True
                    Case "G_TANKA_KBN"
                        m_SpdInfo.Fld(fldId.G_TANKA_KBN).IsSkip = True
                    Case "GENTANKA"
                        m_SpdInfo.Fld(fldId.GENTANKA).IsSkip = True
                    Case "GENKA"
                        m_SpdInfo.Fld(fldId.GENKA).IsSkip = True
                    Case "TANKA_KBN"
                        m_SpdInfo.Fld(fldId.TANKA_KBN).IsSkip = True
                    Case "TANKA"
                        m_SpdInfo.Fld(fldId.TANKA).IsSkip = True
                    Case "KIN"
                        m_SpdInfo.Fld(fldId.KIN).IsSkip = True
                    Case "BIKOU"
                        m_SpdInfo.Fld(fldId.BIKOU).IsSkip = True
                    Case "SIRSK_CD"
                        m_SpdInfo.Fld(fldId.SIRSK_RM).IsSkip = True
                    Case "CHECK_MK"
                        m_SpdInfo.Fld(fldId.CHECK_MK).IsSkip = True
                    Case "CHOKUSO_FL"
                        m_SpdInfo.Fld(fldId.CHOKUSO_FL).IsSkip = True
                    Case "HIN_SYU_CD"
                        m_SpdInfo.Fld(fldId.HIN_SYU_RM).IsSkip = True
                    Case "CUT_KBN"
                        m_SpdInfo.Fld(fldId.CUT_KBN).IsSkip = True
                    Case "TANI_JUR"
                        m_SpdInfo.Fld(fldId.TANI_JUR).IsSkip = True
                    Case "KAZEI_CD"
                        m_SpdInfo.Fld(fldId.KAZEI_RM).IsSkip = True
                    Case "IKKATUZEI"
                        txtZeiSum.TabStop = False
                End Select
            Next i

            Return 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' Runs on every exit, including the early Exit Function paths. Errors while disposing
            ' are swallowed so they cannot replace the result.
            Try
                If Not dsData Is Nothing Then
                    dsData.Dispose()
                    dsData = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function
#End Region

#Region "ヘッダパネルのリサイズ"
    ''' <summary>
    ''' ヘッダパネルのリサイズ
    ''' </summary>
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer
        ShrinkHeaderPanel = -255

        Try
            PO_ErrMsg = ""

            '---------------------------------------------------------------
            ' ローカル変数
            '---------------------------------------------------------------
            Dim IOb_Ctl As New Control
            Dim IOb_Ctl2 As New Control

            Dim IO_Visible As Boolean
            Dim IO_Height As Integer = 0
            '---------------------------------------------------------------
            ' 該当パネル内にコントロール可視のコントロールが存在すれば可視
            '---------------------------------------------------------------
            For Each IOb_Ctl In pnlHd.Controls
                ' Compares the exact runtime type name, so only plain Panels directly inside pnlHd
                ' are checked. Other controls there do not affect visibility or height.
                If IOb_Ctl.GetType.Name = "Panel" Then

                    IO_Visible = False
                    For Each IOb_Ctl2 In IOb_Ctl.Controls
                        ' Visible reads False whenever a parent is hidden, so this must run while
                        ' pnlHd is showing. A panel hidden by an earlier run reports all its
                        ' children hidden and stays hidden.
                        If IOb_Ctl2.Visible = True Then
                            IO_Visible = True
                            Exit For
                        End If
                    Next

                    '---------------------------------------------------------------
                    ' コントロールの可視を設定
                    '---------------------------------------------------------------
                    If IO_Visible = False Then
                        ' A panel with no child controls is also hidden.
                        IOb_Ctl.Visible = False
                    Else
                        IOb_Ctl.Visible = True
                    End If
                End If
            Next

            '---------------------------------------------------------------
            ' 可視となっているパネルの中で一番下にあるコントロールの下端をもとめる
            '---------------------------------------------------------------
            For Each IOb_Ctl In pnlHd.Controls
                If IOb_Ctl.GetType.Name = "Panel" And IOb_Ctl.Visible = True Then
                    With IOb_Ctl
                        ' Panels are not moved, so hiding a middle panel leaves its gap. Only
                        ' empty space below the lowest visible panel is removed.
                        If .Top + .Height > IO_Height Then
                            IO_Height = .Top + .Height
                        End If
                    End With
                End If
            Next

            '---------------------------------------------------------------
            ' ヘッダグループボックスパネルの高さを設定
            '---------------------------------------------------------------
            grpHd.Height = IO_Height + 37

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function
#End Region

#Region "明細の電区リストの可視属性再設定"
    ''' <summary>
    ''' 明細の電区リストの可視属性再設定
    ''' </summary>
    Private Sub ChangeVisible_cboDenkuList(ByVal PI_GenkakeFl As FKDef.genmGenKakeFl)
        'コンボボックスの表示／非表示設定に強制的に置き換える処理を追加
        For i As Integer = 0 To m_DenkuUri.Length - 1
            ' Item i of cboEditor_Denku is taken to be the same category as m_DenkuUri(i), so both
            ' lists must keep the same order. A category marked Both is always shown, a category
            ' with the requested flag is shown, and all others are hidden.
            Select Case m_DenkuUri(i).GENKAKE_FL
                Case FKDef.genmGenKakeFl.None
                    cboEditor_Denku.Items(i).Visible = True
                ' If PI_GenkakeFl is Both, only categories marked Both are shown, because the
                ' first Case takes them.
                Case PI_GenkakeFl
                    cboEditor_Denku.Items(i).Visible = True
                Case Else
                    cboEditor_Denku.Items(i).Visible = False
            End Select
        Next i
    End Sub
#End Region

#Region "スプレッドの初期化"
    ''' <summary>
    ''' スプレッドの初期化
    ''' </summary>
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer
        SpdInitialize = -255

        Try
            PO_ErrMsg = ""

            '****************************************************
            '* スプレッドの初期化
            '****************************************************
            spd1.TabStripPolicy = TabStripPolicy.Never

            spd1.Dock = DockStyle.Fill

            SpdComm.SetFocusIndicator(spd1)

            SpdComm.ChangeInputmap(spd1)

            spd1.SelectionBlockOptions = SelectionBlockOptions.None

            With spd1_Main
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                .OperationMode = OperationMode.Normal

                ' In Spread, index -1 addresses all rows or columns.
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                ' Columns from ColCnt_Dsp to ColCnt_All - 1 are always hidden. For example, with
                ' ColCnt_Dsp 30 and ColCnt_All 35, columns 30 to 34 are hidden.
                .ColumnCount = m_SpdInfo.ColCnt_All
                .Columns(m_SpdInfo.ColCnt_Dsp, -1 + m_SpdInfo.ColCnt_All).Visible = False

                ' These must be set before the blnCh01 pass so that their columns end up hidden.
                m_SpdInfo.Fld(fldId.ROW_NO).IsDisp = False
                m_SpdInfo.Fld(fldId.ROW_NO).IsDisp = False


                'システムに存在しない場合は消す
                If FK01.gunyUSE_KOUSA = 0 Then
                    ' Column header row 2 is hidden when gunyUSE_KOUSA is 0, so the header must
                    ' have at least three rows.
                    spd1_Main.ColumnHeader.Rows(2).Visible = False
                End If

            End With

            'CH01にシステムで使用している項目を設定し、非表示にする
            Dim blnCh01() As Boolean
            Dim i As Integer
            Dim iSTColNo As Integer
            ' One flag per display column, False until a displayed field claims that column.
            ReDim blnCh01(m_SpdInfo.ColCnt_Dsp - 1)
            For i = 0 To blnCh01.Length - 1
                blnCh01(i) = False
            Next i

            Dim iCnt As Integer
            iCnt = 0
            With m_SpdInfo


                ' Covers Fld(0) through Fld(MaxCnt) inclusive, so Fld needs MaxCnt + 1 entries.
                ' Retu + ColSpan must stay within ColCnt_Dsp, or the index error is caught and the
                ' method returns -255.
                Do
                    With .Fld(iCnt)
                        If .IsDisp = True Then
                            iSTColNo = .Retu
                            ' A merged field marks every column it spans. For example, Retu 5 with
                            ' ColSpan 3 marks columns 5, 6 and 7.
                            For i = iSTColNo To iSTColNo + .ColSpan - 1 '結合セル
                                blnCh01(i) = True
                            Next i
                        End If
                    End With
                    iCnt = iCnt + 1
                Loop Until iCnt > (fldId.Count_Dsp - 1)
            End With

            ' Display columns claimed by no displayed field are hidden. Columns already hidden are
            ' not shown again here.
            For i = 0 To blnCh01.Length - 1
                If blnCh01(i) = False Then
                    spd1_Main.Columns(i).Visible = False
                End If
            Next i

            If FK01.gunyUSE_KOUSA = 0 Then
                spd1_Main.ColumnHeader.Rows(2).Visible = False
            End If


            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function
#End Region

End Class
