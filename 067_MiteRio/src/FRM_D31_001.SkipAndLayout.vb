' Sets up the header and spread grid of an entry form from settings and database rows.
' SkipSetting_By_C11_KOUMOKU reads the skip items for the current company from C11_KOUMOKU. It
' takes header controls out of the tab order and marks grid fields as skipped in m_SpdInfo.Fld.
' SpdInitialize reads the IsDisp, Retu and ColSpan values of the same Fld entries to decide which
' grid columns stay visible. ShrinkHeaderPanel hides empty header sub-panels and fits grpHd around
' the rest. ChangeVisible_cboDenkuList filters the denku combo items by pairing m_DenkuSir with
' cboEditor_Denku.Items by position.
Imports MiteRio.Com01Def

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    '--------------------------------------------------------------------------
    'スプレッドの列情報
    '項目スキップされているかどうか
    '伝区テーブルの配列

#Region " 独自メソッド"

    ''' <summary>
    ''' 項目スキップ設定処理
    ''' </summary>
    ''' <returns>0:正常終了、-255:異常終了</returns>
    Private Function SkipSetting_By_C11_KOUMOKU(ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255 so that any path that does not reach a success assignment reports an
        ' error.
        Dim intRtn As Integer
        ' Starts as Nothing so the Finally block can tell whether a DataSet was ever created
        ' before it disposes it.
        Dim ds As DataSet = Nothing

        Try
            '初期処理
            '関数の戻り値の初期化（異常終了）
            intRtn = -255
            'エラーメッセージの初期化
            PO_ErrMsg = ""

            Dim strSQL As String = ""
            strSQL &= "SELECT"
            strSQL &= " A.* "
            strSQL &= "FROM"
            strSQL &= " C11_KOUMOKU AS A "
            strSQL &= "WHERE"
            ' Only rows with DEN_BNR_CD '1', CHECK_FL 1 and SIYO_KBN 1 for the current company are
            ' treated as skip items.
            strSQL &= " A.DEN_BNR_CD = " & "'1'" & " AND"
            strSQL &= " A.CHECK_FL = 1 AND"
            strSQL &= " A.SIYO_KBN = 1 AND"
            ' Single quotes in the company code are doubled, so the value stays inside the SQL
            ' string literal.
            strSQL &= " A.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            Dim intCnt As Integer
            Dim strKoumoku As String
            Dim utypErr As Com01Def.Com01Err

            ds = New DataSet
            ' Fills ds with the query result; the returned Com01Err code decides between
            ' continuing, empty success and failure.
            utypErr = gcnnMain.ExecuteAdapter(strSQL, ds, "")
            If utypErr <> Com01Def.Com01Err.Ok Then
                ' Inv means no matching rows: nothing is skipped and the function returns 0 with
                ' an empty message.
                If utypErr = Com01Def.Com01Err.Inv Then '該当データがない
                    intRtn = 0
                Else
                    PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。"
                End If
                ' Any other error code returns -255 with the read-failure message; the Finally
                ' block still disposes ds.
                Return intRtn
            End If

            '--------------
            '項目スキップ
            For intCnt = 0 To ds.Tables(0).Rows.Count - 1

                ' Trimming lets padded column values still match the Case labels. A DBNull in
                ' KOUMOKU makes CStr throw, which ends in the Catch with -255.
                strKoumoku = Trim(CStr(ds.Tables(0).Rows(intCnt)("KOUMOKU")))

                ' Names without a Case label are ignored, and a repeated name just sets the same
                ' value again.
                Select Case strKoumoku
                    Case "HTU_NO"
                        txtHtuNo.TabStop = False
                    Case "JYU_NO"
                        txtJyuNo.TabStop = False
                    Case "KEIJO_FL"
                        chkKeijoFl.TabStop = False
                    Case "KAKOU_FL"
                        ' Both radio buttons lose their tab stop, and the skip is also stored in
                        ' m_IsSkip_KakouFl.
                        radKakouFl_Sir.TabStop = False
                        radKakouFl_Kakou.TabStop = False
                        m_IsSkip_KakouFl = True
                    Case "DEN_YMD"
                        txtDenYmd.TabStop = False
                    Case "HAIT_YMD"
                        txtHaitYmd.TabStop = False
                    Case "SIME_YMD"
                        txtSimeYmd.TabStop = False
                    Case "TAN_CD"
                        txtTanCd.TabStop = False
                    Case "GOTANTOU"
                        txtGotantou.TabStop = False
                    Case "CHOKUSO_CD"
                        txtChokusoCd.TabStop = False
                    Case "CHOKUSO_NM1"
                        txtChokusoNm1.TabStop = False
                    Case "CHOKUSO_NM2"
                        txtChokusoNm2.TabStop = False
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
                    Case "KENMEI"
                        txtKenmei.TabStop = False
                    Case "TEKI_CD"
                        txtTekiCd.TabStop = False
                    Case "TEKI_NM1"
                        txtTekiNm1.TabStop = False
                    Case "TEKI_NM2"
                        txtTekiNm2.TabStop = False
                    Case "GENKAKE_FL"
                        radGenkakeFl_Kake.TabStop = False
                        radGenkakeFl_Cash.TabStop = False
                        m_IsSkip_GenkakeFl = True
                    Case "MEMO"
                        btnMemo.TabStop = False
                    Case "DENKU_CD"
                        ' Grid items set IsSkip on a field of m_SpdInfo by position instead of
                        ' changing a TabStop. For example, SUNPOU_1 through SUNPOU_4 map to fields
                        ' 7, 10, 13 and 16, and each one's _P and _N items map to the next two
                        ' fields: 8 and 9, then 11 and 12, and so on.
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
                    Case "LOT_NO"
                        m_SpdInfo.Fld(24).IsSkip = True
                    Case "KIKAKU"
                        m_SpdInfo.Fld(6).IsSkip = True
                    Case "SOUKO_CD"
                        m_SpdInfo.Fld(22).IsSkip = True
                    Case "INSU"
                        m_SpdInfo.Fld(20).IsSkip = True
                    Case "SUR_TANI_NM"
                        m_SpdInfo.Fld(27).IsSkip = True
                    Case "JUR"
                        m_SpdInfo.Fld(21).IsSkip = True
                    Case "SIR_NAGASA"
                        m_SpdInfo.Fld(29).IsSkip = True
                    Case "G_TANKA_KBN"
                        m_SpdInfo.Fld(26).IsSkip = True
                    Case "TANKA"
                        m_SpdInfo.Fld(31).IsSkip = True
                    Case "KIN"
                        m_SpdInfo.Fld(32).IsSkip = True
                    Case "BIKOU"
                        m_SpdInfo.Fld(33).IsSkip = True
                    Case "MILL_NO"
                        m_SpdInfo.Fld(34).IsSkip = True
                    Case "CHECK_MK"
                        m_SpdInfo.Fld(37).IsSkip = True
                    Case "CHOKUSO_FL"
                        m_SpdInfo.Fld(28).IsSkip = True
                    Case "HIN_SYU_CD"
                        m_SpdInfo.Fld(38).IsSkip = True
                    Case "TANI_JUR"
                        m_SpdInfo.Fld(19).IsSkip = True
                    Case "KAZEI_CD"
                        m_SpdInfo.Fld(39).IsSkip = True
                    Case "MEI_JYU_NO"
                        ' This is the only item that marks two grid fields, 35 and 36.
                        m_SpdInfo.Fld(35).IsSkip = True
                        m_SpdInfo.Fld(36).IsSkip = True
                    Case "IKKATUZEI"
                        ' This item affects the header total box txtZeiSum rather than a grid
                        ' field.
                        txtZeiSum.TabStop = False
                End Select

            Next

            '関数の戻り値の設定（正常終了）
            intRtn = 0

            ' Returning here still runs the Finally block, so ds is disposed on success as well.
            Return intRtn

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message gets the exception text
            ' plus the reflected type and method name, and intRtn stays -255.
            Dim st As StackTrace = New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                                & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                                & sf.GetMethod.Name
        Finally
            ' Errors from Dispose are swallowed so they cannot replace the result or message
            ' already set.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Works in two passes over pnlHd's direct children whose runtime type name is exactly "Panel".
    ''' The first pass hides each such panel when none of its children reports Visible, and shows it
    ''' otherwise; a panel with no children is hidden. The second pass finds the largest Top +
    ''' Height among the panels still visible. grpHd.Height is then set to that bottom edge plus 37.
    ''' For example, visible panels ending at 60 and 120 give a height of 157, and no visible panel
    ''' gives 37. It returns 0, or -255 with the exception text and method name.
    ''' </summary>
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer
        intRtn = -255
        PO_ErrMsg = ""

        Try
            Dim cntls As Control = New Control
            Dim nextCntls As Control = New Control
            Dim isShow As Boolean

            Dim max As Integer = 0
            For Each ctl As Control In pnlHd.Controls
                ' The name comparison matches only the Panel type itself, not controls of classes
                ' derived from it.
                If ctl.GetType.Name = "Panel" Then
                    isShow = False
                    For Each cntls In ctl.Controls
                        If cntls.Visible = True Then
                            isShow = True
                            Exit For
                        End If
                    Next
                    If isShow = False Then
                        ctl.Visible = False
                    Else
                        ctl.Visible = True
                    End If
                End If
            Next

            ' The height is measured only after the first pass has settled every panel's
            ' visibility.
            For Each ctl As Control In pnlHd.Controls
                If ctl.GetType.Name = "Panel" And ctl.Visible = True Then
                    With ctl
                        If .Top + .Height > max Then
                            max = .Top + .Height
                        End If
                    End With
                End If
            Next

            grpHd.Height = max + 37
            intRtn = 0

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                                & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                                & sf.GetMethod.Name
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Relies on m_DenkuSir(i) and cboEditor_Denku.Items(i) describing the same entry, and on the
    ''' combo having at least as many items as the array. An empty array leaves the combo unchanged.
    ''' </summary>
    Private Sub ChangeVisible_cboDenkuList(ByVal PI_GenkakeFl As FKDef.genmGenKakeFl)

        For i As Integer = 0 To m_DenkuSir.Length - 1
            Select Case m_DenkuSir(i).GENKAKE_FL
                ' An item stays listed when its GENKAKE_FL is None or equals PI_GenkakeFl; items
                ' with any other value fall to Case Else and are hidden.
                Case FKDef.genmGenKakeFl.None, PI_GenkakeFl
                    cboEditor_Denku.Items(i).Visible = True
                    ' Even among the matched items, the one tagged "114" is hidden unless
                    ' gunyMIHARAI_OPTION is Ari.
                    If gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari AndAlso CStr(cboEditor_Denku.Items(i).Tag) = "114" Then
                        cboEditor_Denku.Items(i).Visible = False
                    End If
                Case Else
                    cboEditor_Denku.Items(i).Visible = False
            End Select
        Next

    End Sub

    ''' <summary>
    ''' スプレッドの初期設定を行う
    ''' </summary>
    ''' <returns>0=正常終了時、-255=エラー終了時</returns>
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer

        '関数の戻り値
        Dim intRtn As Integer

        Try

            '初期処理
            '関数の戻り値の初期化（異常終了）
            intRtn = -255
            'エラーメッセージの初期化
            PO_ErrMsg = ""

            ' Applies shared spread behaviour through SpdComm before the sheet-level settings
            ' below.
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            spd1.Dock = DockStyle.Fill
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)

            spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            With spd1_Main
                ' Single-cell selection with R1C1 references, fixed row height 20, and no resizing
                ' of rows, row headers or column-header rows.
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                .OperationMode = FarPoint.Win.Spread.OperationMode.Normal
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                '印刷物の表示行数を非表示にする
                .ColumnCount = m_SpdInfo.ColCnt_All
                ' Every column from ColCnt_Dsp up to ColCnt_All - 1 is hidden. For example, with
                ' ColCnt_Dsp 30 and ColCnt_All 35, columns 30 to 34 are hidden.
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False
                ' Fields 29 and 30 are marked as not displayed before the coverage pass, so their
                ' columns are hidden unless another displayed field spans them.
                m_SpdInfo.Fld(29).IsDisp = False
                m_SpdInfo.Fld(30).IsDisp = False

                If gunyUSE_KOUSA = 0 Then '工差検査を使用しない場合は非表示に
                    ' Header row 2 is hidden when gunyUSE_KOUSA is 0.
                    spd1_Main.ColumnHeader.Rows(2).Visible = False
                End If

                ''スプレッドの表示エリアには秘匿項目以外を表示する（暫定）
                Dim intCntRow As Integer
                Dim intCntCol As Integer
                ' One flag per display column records whether any displayed field covers it.
                Dim blnIsDisp(m_SpdInfo.ColCnt_Dsp - 1) As Boolean
                Dim lngMin As Integer
                Dim lngMax As Integer

                For intCntCol = 0 To blnIsDisp.Length - 1
                    blnIsDisp(intCntCol) = False
                Next

                ' Only fields 0 to 39 are examined. Each displayed field marks columns Retu
                ' through Retu + ColSpan - 1; for example, Retu 5 with ColSpan 3 marks 5, 6 and 7.
                ' A span past ColCnt_Dsp - 1 throws and ends in the Catch with -255.
                For intCntRow = 0 To 39
                    With m_SpdInfo.Fld(intCntRow)
                        If .IsDisp = True Then
                            lngMin = .Retu
                            lngMax = .Retu + .ColSpan - 1
                            For intCntCol = lngMin To lngMax
                                blnIsDisp(intCntCol) = True
                            Next
                        End If
                    End With
                Next

                ' Columns that no field covers are hidden. Covered columns are not set visible
                ' here; they keep their current state.
                For intCntCol = 0 To blnIsDisp.Length - 1
                    If blnIsDisp(intCntCol) = False Then
                        spd1_Main.Columns(intCntCol).Visible = False
                    End If

                Next

                If gunyUSE_KOUSA = 0 Then '工差検査を使用しない場合は非表示に
                    spd1_Main.ColumnHeader.Rows(2).Visible = False
                End If

            End With

            '関数の戻り値の設定（正常終了）
            intRtn = 0

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                                & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                                & sf.GetMethod.Name
        End Try

        ' Returns 0 only when every step above completed; otherwise -255, with PO_ErrMsg filled by
        ' the Catch block.
        Return intRtn

    End Function

#End Region

End Class
