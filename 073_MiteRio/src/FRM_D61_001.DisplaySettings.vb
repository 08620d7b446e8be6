' Adjusts this entry form's header controls and grid field settings (m_SpdInfo.Fld entries with
' IsYuko, IsDisp and IsSkip) from operational settings, slip-function settings and the C11_KOUMOKU
' item-skip table, then resizes the header group to fit what is still visible. The first three
' methods hide controls, mark grid fields as unused, hidden or skipped, and switch off tab stops.
' ShrinkHeaderPanel reads the Visible state of the header panels' children, so it fits the final
' layout only when it runs after the others. Every method starts its result at -255, sets it to
' FUNCTION_NORMAL_CODE only on success, and reports failures through PO_ErrMsg.
Partial Public Class FRM_D61_001
    Inherits MiteRio.FRM_COM01_001

#Region "初期設定"

    ''' <summary>
    ''' 運用設定による編集内容
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DispSetting_By_Unyou(ByRef PO_ErrMsg As String) As Integer

        ' -255 is returned unless the Try block reaches its last step, so an exception part-way
        ' leaves the earlier changes in place and still returns -255.
        Dim intRtn As Integer = -255

        Try
            '状態表示の初期化 
            PO_ErrMsg = ""

            '-------------------------------------------------------------------
            '動作設定情報
            '-------------------------------------------------------------------
            '■ロット番号
            If gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need Then
                'ロット番号非表示とし、スキップする
                With m_SpdInfo.Fld(1)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                End With
                With m_SpdInfo.Fld(2)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                End With
                'ロット連番も非表示とする
                lblLotNo_Title.Visible = False
                ' Hiding the header lot box and the lot sequence labels lets ShrinkHeaderPanel
                ' collapse their panel when nothing else in it is visible.
                txtLotNo.Visible = False
                lblLotRenban_Title.Visible = False
                lblLotRenban.Visible = False
            End If

            ' Only a value of exactly 0 hides size 3; any other value leaves it shown.
            If gunyUSE_SUNPOU_3 = 0 Then  'サイズ３（高さ）が利用しない場合
                'サイズ３を非表示とし、スキップする
                With m_SpdInfo.Fld(9)
                    ' Fields 9, 22 and 34 are the ones SkipSetting_By_C11_KOUMOKU maps to
                    ' Z_SUNPOU_3, K_SUNPOU_3 and N_SUNPOU_3, so the third size disappears from all
                    ' three groups.
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                End With
                With m_SpdInfo.Fld(22)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                End With
                With m_SpdInfo.Fld(34)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                End With
                '列幅を調整する
                With m_SpdInfo.Fld(7)
                    ' Setting the width through a header cell's Column resizes the whole grid
                    ' column. Fields 7 and 8 (Z_SUNPOU_1 and Z_SUNPOU_2) get 140 only when size 3
                    ' is hidden.
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Column.Width = 140.0F
                End With
                With m_SpdInfo.Fld(8)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Column.Width = 140.0F
                End With
                '状態表示ヘッダーサイズ３を非表示とする
                lblSunpou_3_Title.Visible = False
                txtSunpou_3.Visible = False
            End If

            intRtn = FUNCTION_NORMAL_CODE

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message ends with the declaring type
            ' and this method's name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name

        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Applies slip-function settings: renames the plan column header, hides the warehouse columns
    ''' unless warehouse use is on, and hides row-description panels for disabled input rows.
    ''' Returns FUNCTION_NORMAL_CODE, or -255 on failure.
    ''' </summary>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless every step below completes.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            '企画ヘッダータイトル変更
            With m_SpdInfo.Fld(42)
                ' The title goes one header row above the field's own header row (Dan - 1), so
                ' this relies on field 42 having a Dan of at least 1.
                spd1_Main.ColumnHeader.Cells(.Dan - 1, .Retu).Value = gstrKIKAKU_TITLE
            End With

            '倉庫単独利用でない場合
            If gunyUSE_SOUKO <> FKDef.genmKyokaKbn.Ari Then
                '倉庫欄は非表示・スキップ
                With m_SpdInfo.Fld(5)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                End With
                ' Only field 5's header text is cleared; field 6 is hidden and skipped but keeps
                ' its header text.
                spd1_Main.ColumnHeader.Cells(m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu).Value = ""
                With m_SpdInfo.Fld(6)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                End With
            End If

            ' These lines only hide panels. When a flag is true, the panel keeps whatever
            ' visibility it already has.
            If Not gkinoPRD_INPUT_KOU_ROW Then pnlGyouSetumei_Kousei.Visible = False
            If Not gkinoPRD_INPUT_NYU_ROW Then pnlGyouSetumei_Nyuko.Visible = False

            intRtn = FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name

        End Try

        Return intRtn


    End Function

    ''' <summary>
    ''' 項目スキップ設定メソッド 
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SkipSetting_By_C11_KOUMOKU(ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer = -255
        Dim stcErr As Com01Def.Com01Err

        Dim strSQL As String

        Dim ds As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' The query selects the checked, in-use item rows for slip class 'A' of the current
            ' company. Each row names one item to skip.
            strSQL = ""
            strSQL = strSQL & "SELECT"
            strSQL = strSQL & " A.* "
            strSQL = strSQL & "FROM"
            strSQL = strSQL & " C11_KOUMOKU AS A "
            strSQL = strSQL & "WHERE"
            strSQL = strSQL & " A.DEN_BNR_CD = 'A' AND"
            strSQL = strSQL & " A.CHECK_FL = 1 AND"
            strSQL = strSQL & " A.SIYO_KBN = 1 AND"
            ' Doubling single quotes keeps a quote inside the company code from ending the SQL
            ' literal early.
            strSQL = strSQL & " A.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ds = New DataSet()

            ' ExecuteAdapter fills ds and returns a status. Only Ok leads to reading ds.Tables(0).
            stcErr = gcnnMain.ExecuteAdapter(strSQL, ds, "")

            '0レコードの場合は、初期表示
            If stcErr <> Com01Def.Com01Err.Ok Then
                ' An Inv status counts as success with no skip changes. Any other non-Ok status
                ' leaves the result at -255 with a message.
                If stcErr = Com01Def.Com01Err.Inv Then
                    intRtn = FUNCTION_NORMAL_CODE
                Else
                    PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。"
                End If
                ' Exit Try goes straight to Finally and skips the FUNCTION_NORMAL_CODE assignment
                ' at the end, so the value set just above is what gets returned.
                Exit Try
            Else
                With ds.Tables(0)
                    ' Each row's KOUMOKU is trimmed before matching. Names with no matching Case
                    ' are ignored. Duplicate rows do no harm, because every Case only sets a flag
                    ' to a fixed value.
                    For i As Integer = 0 To .Rows.Count - 1

                        Dim sKoumoku As String = Trim(CType(ds.Tables(0).Rows(i).Item("KOUMOKU"), String))

                        ' Header items switch off TabStop only. Grid items set IsSkip only and
                        ' leave IsYuko and IsDisp untouched, so those columns stay visible but are
                        ' skipped during entry.
                        Select Case sKoumoku
                            Case "JYU_NO_Hd"
                                txtJyuNo.TabStop = False
                            Case "DEN_YMD"
                                txtDenYmd.TabStop = False
                            Case "TAN_CD"
                                txtTanCd.TabStop = False
                            Case "MEMO"
                                btnMemo.TabStop = False
                            Case "PRD_STATE"
                                radPrdState_Mi.TabStop = False
                                radPrdState_Start.TabStop = False
                                radPrdState_Finish.TabStop = False
                                ' All three production-state radio buttons lose their tab stop,
                                ' and m_IsSkip_PrdState records the skip for the group as a whole.
                                m_IsSkip_PrdState = True
                            Case "YOTEI_YMD"
                                txtYoteiYmd.TabStop = False
                            Case "START_YMD"
                                txtStartYmd.TabStop = False
                            Case "END_YMD"
                                txtEndYmd.TabStop = False
                            Case "SOUKO_CD_Hd"
                                txtSoukoCd.TabStop = False
                            Case "LOT_NO_Hd"
                                txtLotNo.TabStop = False
                            Case "SUNPOU_1_Hd"
                                txtSunpou_1.TabStop = False
                            Case "SUNPOU_2_Hd"
                                txtSunpou_2.TabStop = False
                            Case "SUNPOU_3_Hd"
                                txtSunpou_3.TabStop = False
                            Case "SUNPOU_4_Hd"
                                txtSunpou_4.TabStop = False
                            Case "TANI_JUR_Hd"
                                txtTaniJur.TabStop = False
                            Case "INSU_Hd"
                                txtInsu.TabStop = False
                            Case "JUR_Hd"
                                txtJur.TabStop = False

                                '商品欄
                            Case "HIN_NM1"
                                '品名１
                                m_SpdInfo.Fld(4).IsSkip = True
                            Case "KIKAKU"
                                '企画
                                m_SpdInfo.Fld(42).IsSkip = True
                            Case "K_SOUKO_CD"
                                '入庫倉庫
                                m_SpdInfo.Fld(18).IsSkip = True
                            Case "Z_SOUKO_CD"
                                '在庫倉庫
                                m_SpdInfo.Fld(5).IsSkip = True
                            Case "N_SOUKO_CD"
                                '納品倉庫
                                m_SpdInfo.Fld(30).IsSkip = True

                            ' The K, Z and N prefixes map to three parallel field groups. For
                            ' example, the _SUNPOU_3 items map to 22, 9 and 34, the same fields
                            ' DispSetting_By_Unyou hides when size 3 is unused.
                            Case "K_SUNPOU_1"
                                'サイズ１（幅）
                                m_SpdInfo.Fld(20).IsSkip = True
                            Case "K_SUNPOU_2"
                                m_SpdInfo.Fld(21).IsSkip = True
                            Case "K_SUNPOU_3"
                                m_SpdInfo.Fld(22).IsSkip = True
                            Case "K_SUNPOU_4"
                                m_SpdInfo.Fld(23).IsSkip = True

                            Case "Z_SUNPOU_1"
                                'サイズ１（幅）
                                m_SpdInfo.Fld(7).IsSkip = True
                            Case "Z_SUNPOU_2"
                                m_SpdInfo.Fld(8).IsSkip = True
                            Case "Z_SUNPOU_3"
                                m_SpdInfo.Fld(9).IsSkip = True
                            Case "Z_SUNPOU_4"
                                m_SpdInfo.Fld(10).IsSkip = True

                            Case "N_SUNPOU_1"
                                'サイズ１（幅）
                                m_SpdInfo.Fld(32).IsSkip = True
                            Case "N_SUNPOU_2"
                                m_SpdInfo.Fld(33).IsSkip = True
                            Case "N_SUNPOU_3"
                                m_SpdInfo.Fld(34).IsSkip = True
                            Case "N_SUNPOU_4"
                                m_SpdInfo.Fld(35).IsSkip = True

                            Case "LOT_NO"
                                'ロット番号
                                m_SpdInfo.Fld(1).IsSkip = True

                            Case "K_KOUSEI_INSU"
                                '構成入数
                                m_SpdInfo.Fld(12).IsSkip = True

                            Case "K_INSU"
                                '入数区分
                                m_SpdInfo.Fld(25).IsSkip = True
                            Case "Z_INSU"
                                '在庫入数区分
                                m_SpdInfo.Fld(13).IsSkip = True
                            Case "N_INSU"
                                '納品入数区分
                                m_SpdInfo.Fld(37).IsSkip = True

                            Case "TANI_NM"
                                '単位
                                m_SpdInfo.Fld(45).IsSkip = True

                            Case "K_JUR"
                                '入庫重量
                                m_SpdInfo.Fld(26).IsSkip = True
                            Case "Z_JUR"
                                '在庫重量
                                m_SpdInfo.Fld(14).IsSkip = True
                            Case "N_JUR"
                                '納品重量
                                m_SpdInfo.Fld(38).IsSkip = True

                            Case "K_G_TANKA_KBN"
                                '入庫G単価区分
                                m_SpdInfo.Fld(27).IsSkip = True
                            Case "Z_G_TANKA_KBN"
                                '在庫G単価区分
                                m_SpdInfo.Fld(15).IsSkip = True
                            Case "N_G_TANKA_KBN"
                                '納品G単価区分
                                m_SpdInfo.Fld(39).IsSkip = True

                            Case "K_TANKA"
                                '入庫単価
                                m_SpdInfo.Fld(28).IsSkip = True
                            Case "Z_TANKA"
                                '在庫単価
                                m_SpdInfo.Fld(16).IsSkip = True
                            Case "N_TANKA"
                                '納品単価
                                m_SpdInfo.Fld(40).IsSkip = True

                            Case "K_KIN"
                                '入庫金額
                                m_SpdInfo.Fld(29).IsSkip = True
                            Case "Z_KIN"
                                '在庫金額
                                m_SpdInfo.Fld(17).IsSkip = True
                            Case "N_KIN"
                                '納品金額
                                m_SpdInfo.Fld(41).IsSkip = True

                            Case "BIKOU"
                                '備考
                                m_SpdInfo.Fld(43).IsSkip = True

                            Case "SIRSK_CD"
                                '仕入先
                                m_SpdInfo.Fld(51).IsSkip = True

                            Case "CHECK_MK"
                                'チェック
                                m_SpdInfo.Fld(47).IsSkip = True

                            Case "HIN_SYU_CD"
                                '品種
                                m_SpdInfo.Fld(46).IsSkip = True

                            Case "K_TANI_JUR"
                                '入庫単位重量
                                m_SpdInfo.Fld(24).IsSkip = True
                            Case "Z_TANI_JUR"
                                '在庫単位重量
                                m_SpdInfo.Fld(11).IsSkip = True
                            Case "N_TANI_JUR"
                                '納品単位重量
                                m_SpdInfo.Fld(36).IsSkip = True


                        End Select
                    Next i
                End With
            End If

            intRtn = FUNCTION_NORMAL_CODE

        Catch ex As Exception
            ' Any exception, including one raised while reading a row, leaves the result at -255.
            ' Skip flags already set for earlier rows stay set.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name

        Finally
            ' Disposal has its own Try, so a failure while disposing cannot replace the result or
            ' the message already set.
            Try
                If (Not ds Is Nothing) Then

                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' 上部パネルサイズの自動調整
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer = -255

        Dim PanelCtrl As Control = New Control
        Dim VisibleCtrl As Control = New Control


        Dim bolPanelVisible As Boolean
        Dim intPanelBottom As Integer = 0

        Try

            PO_ErrMsg = ""

            '上部パネルの中身が全部非表示なら、上部パネルを非表示にする
            For Each PanelCtrl In pnlHd.Controls
                If PanelCtrl.GetType().Name = "Panel" Then
                    bolPanelVisible = False
                    For Each VisibleCtrl In PanelCtrl.Controls
                        ' The first visible child is enough to keep the panel. A panel with no
                        ' child controls is hidden, and a panel hidden earlier is shown again if
                        ' any child is visible.
                        If VisibleCtrl.Visible = True Then
                            bolPanelVisible = True
                            Exit For
                        End If
                    Next
                    If bolPanelVisible = False Then
                        PanelCtrl.Visible = False
                    Else
                        PanelCtrl.Visible = True
                    End If
                End If
            Next

            '上部パネルの高さを自動調整する
            For Each PanelCtrl In pnlHd.Controls
                If PanelCtrl.GetType().Name = "Panel" And PanelCtrl.Visible = True Then
                    With PanelCtrl
                        ' intPanelBottom keeps the largest Top + Height among the visible panels.
                        If .Top + .Height > intPanelBottom Then intPanelBottom = .Top + .Height
                    End With
                End If
            Next
            ' Example: visible panels ending at 30 and 58 give intPanelBottom 58, so grpHd.Height
            ' becomes 95. If no panel is visible, the height becomes 37.
            grpHd.Height = intPanelBottom + 37

            intRtn = FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name

        End Try

        Return intRtn

    End Function

#End Region

End Class
