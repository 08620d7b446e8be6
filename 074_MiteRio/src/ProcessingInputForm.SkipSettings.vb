' Reads the company's item-skip rows from C11_KOUMOKU and turns each listed item name into
' tab-order skipping on this form, then reshapes the header area to fit the panels that stay
' visible. SkipSetting_By_C11_KOUMOKU clears TabStop on header controls, sets the m_IsSkip_ flags
' for the two radio pairs, marks grid columns through m_SpdInfo.Fld and picks m_InitFocus.
' ShrinkHeaderPanel hides each Panel in pnlHd that has no visible child and sizes grpHd to the
' lowest visible Panel. Both functions start at -255, set 0 on success and put exception text with
' the class and method name into PO_ErrMsg.
Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    '------------------------------------------------------------------------------------
    '　機能：項目スキップ設定しているコントロールのスキップ設定を行う

    '　引数：PO_ErrMsg     : (OUT)エラーメッセージ

    '　戻値：=0          ：正常
    '      ：<>0         ：エラー
    '------------------------------------------------------------------------------------
    Private Function SkipSetting_By_C11_KOUMOKU(ByRef PO_ErrMsg As String) As Integer
        Dim sKoumoku As String

        ' -255 stays the result on every path that leaves through Exit Try or the Catch; only the
        ' two Return 0 statements report success.
        SkipSetting_By_C11_KOUMOKU = -255
        Dim oRet As Com01Def.Com01Err
        Dim sSQL As String
        Dim dsSkip As System.Data.DataSet = Nothing

        Try
            PO_ErrMsg = ""

            sSQL = ""
            sSQL &= "SELECT"
            sSQL &= " A.* "
            sSQL &= "FROM"
            sSQL &= " C11_KOUMOKU AS A "
            sSQL &= "WHERE"
            ' Only rows with DEN_BNR_CD 'K', CHECK_FL 1 and SIYO_KBN 1 for the current company are
            ' read, so an item is treated as skipped only when all these conditions match.
            sSQL &= " A.DEN_BNR_CD = 'K' AND"
            sSQL &= " A.CHECK_FL = 1 AND"
            sSQL &= " A.SIYO_KBN = 1 AND"
            ' Single quotes in gstrKaiCd are doubled before it goes into the literal, so a code
            ' A'B is sent as 'A''B'.
            sSQL = sSQL & " A.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            dsSkip = New System.Data.DataSet
            ' ExecuteAdapter fills dsSkip; Inv is handled as an empty result and counts as
            ' success, while any other non-Ok code is a read failure.
            oRet = gcnnMain.ExecuteAdapter(sSQL, dsSkip, "")
            If oRet <> Com01Def.Com01Err.Ok Then
                If oRet = Com01Def.Com01Err.Inv Then
                    ' Returning here leaves every control's TabStop as it was and leaves
                    ' m_InitFocus unchanged, because the focus choice after the loop is not
                    ' reached.
                    Return 0    'No Data
                Else
                    PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。"
                    ' Exit Try goes on to Finally, so the dataset is still disposed and the
                    ' function returns -255 with this message.
                    Exit Try
                End If
            End If

            ' Each row names one item; names with no matching Case are ignored, and a name
            ' repeated in several rows just sets the same values again.
            For dsRowNum As Integer = 0 To dsSkip.Tables(0).Rows.Count - 1
                ' Trim removes surrounding spaces so padded values still match the Case labels; a
                ' DBNull KOUMOKU makes CStr throw, which ends in the Catch with -255 while
                ' settings from earlier rows stay applied.
                sKoumoku = Trim(CStr(dsSkip.Tables(0).Rows(dsRowNum).Item("KOUMOKU")))

                Select Case sKoumoku
                    Case "JYU_NO"
                        OrderNoTextBox.TabStop = False

                    Case "KAKOU_FL"
                        radKakouFl_Irai.TabStop = False
                        radKakouFl_Jisseki.TabStop = False
                        ' Both radio buttons lose their tab stop, and m_IsSkip_KakouFl records the
                        ' skip as a form field apart from the controls themselves.
                        m_IsSkip_KakouFl = True

                    Case "ZAI_SYU_FL"
                        InventoryTypeOwnRadio.TabStop = False
                        radZaiSyuFl_Chin.TabStop = False
                        ' Same pattern as KAKOU_FL: both radio buttons lose the tab stop and
                        ' m_IsSkip_ZaiSyuFl records the skip.
                        m_IsSkip_ZaiSyuFl = True

                    Case "DEN_YMD"
                        txtDenYmd.TabStop = False

                    Case "KAKOUSYU_CD"
                        '加工種
                        txtKakouSyuCd.TabStop = False

                    Case "NOUKI_YMD"
                        DeliveryDateBox.TabStop = False

                    Case "KANRYO_YMD"
                        '終了日付
                        txtFinYmd.TabStop = False

                    Case "SCRAP_FL"
                        '切タンはマイナス計上
                        chkScrapKinGenkaMinus.TabStop = False

                    Case "SCRAPJUR_GENKA_PLUS"
                        '屑は重量原価按分
                        chkScrapJurGenkaPlus.TabStop = False

                    Case "TAN_CD"
                        '担当者
                        txtTanCd.TabStop = False

                    Case "GOTANTOU"
                        txtGotantou.TabStop = False

                    Case "NOUNYU_CD"
                        '納入先CD
                        txtNounyuCd.TabStop = False
                    Case "NOUNYU_NM1"
                        '納入先名１
                        txtNounyuNm1.TabStop = False
                    Case "NOUNYU_NM2"
                        '納入先名２
                        txtNounyuNm2.TabStop = False

                    Case "SCRAP_GENTANKA"
                        '変更後屑原単価
                        txtScrapGentanka.TabStop = False

                    Case "SCRAP_GENKA"
                        '変更後屑原価単価
                        txtScrapGenka.TabStop = False

                    Case "SYOSAI"
                        btnSyosai.TabStop = False

                    Case "Z_GNO"
                        ' Each Z_ item covers the five numbered boxes of one material column, so
                        ' one row clears the tab stop on all five.
                        txtZai_Gno_1.TabStop = False
                        txtZai_Gno_2.TabStop = False
                        txtZai_Gno_3.TabStop = False
                        txtZai_Gno_4.TabStop = False
                        txtZai_Gno_5.TabStop = False

                    Case "Z_HIN_NM"
                        txtZai_HinNm_1.TabStop = False
                        txtZai_HinNm_2.TabStop = False
                        txtZai_HinNm_3.TabStop = False
                        txtZai_HinNm_4.TabStop = False
                        txtZai_HinNm_5.TabStop = False

                    Case "Z_KIKAKU"
                        txtZai_Kikaku_1.TabStop = False
                        ' The five Z_KIKAKU boxes do not share one naming series, but they are
                        ' cleared together like the other Z_ items.
                        SpecificationSecond.TabStop = False
                        SpecificationThird.TabStop = False
                        txtZai_Kikaku_4.TabStop = False
                        SpecificationBox.TabStop = False

                    Case "Z_SUNPOU_1"
                        txtZai_Sunpou1_1.TabStop = False
                        txtZai_Sunpou1_2.TabStop = False
                        txtZai_Sunpou1_3.TabStop = False
                        txtZai_Sunpou1_4.TabStop = False
                        txtZai_Sunpou1_5.TabStop = False

                    Case "Z_SUNPOU_2"
                        txtZai_Sunpou2_1.TabStop = False
                        txtZai_Sunpou2_2.TabStop = False
                        txtZai_Sunpou2_3.TabStop = False
                        txtZai_Sunpou2_4.TabStop = False
                        txtZai_Sunpou2_5.TabStop = False

                    Case "Z_SUNPOU_4"
                        txtZai_Sunpou4_1.TabStop = False
                        txtZai_Sunpou4_2.TabStop = False
                        txtZai_Sunpou4_3.TabStop = False
                        txtZai_Sunpou4_4.TabStop = False
                        txtZai_Sunpou4_5.TabStop = False

                    Case "Z_INSU"
                        txtZai_Insu_1.TabStop = False
                        txtZai_Insu_2.TabStop = False
                        txtZai_Insu_3.TabStop = False
                        txtZai_Insu_4.TabStop = False
                        txtZai_Insu_5.TabStop = False

                    Case "Z_JUR"
                        txtZai_Jur_1.TabStop = False
                        txtZai_Jur_2.TabStop = False
                        txtZai_Jur_3.TabStop = False
                        txtZai_Jur_4.TabStop = False
                        txtZai_Jur_5.TabStop = False

                    Case "Z_GENTANKA_KBN"
                        txtZai_GtankaKbn_1.TabStop = False
                        txtZai_GtankaKbn_2.TabStop = False
                        txtZai_GtankaKbn_3.TabStop = False
                        txtZai_GtankaKbn_4.TabStop = False
                        txtZai_GtankaKbn_5.TabStop = False

                    Case "Z_GENTANKA"
                        txtZai_Gentanka_1.TabStop = False
                        txtZai_Gentanka_2.TabStop = False
                        txtZai_Gentanka_3.TabStop = False
                        txtZai_Gentanka_4.TabStop = False
                        txtZai_Gentanka_5.TabStop = False

                    Case "Z_GENKA"
                        txtZai_Genka_1.TabStop = False
                        txtZai_Genka_2.TabStop = False
                        txtZai_Genka_3.TabStop = False
                        txtZai_Genka_4.TabStop = False
                        txtZai_Genka_5.TabStop = False

                    Case "Z_BIKOU"
                        txtZai_Bikou_1.TabStop = False
                        txtZai_Bikou_2.TabStop = False
                        txtZai_Bikou_3.TabStop = False
                        txtZai_Bikou_4.TabStop = False
                        txtZai_Bikou_5.TabStop = False

                    Case "Z_SOUKO_RM"
                        txtZai_SoukoCd_1.TabStop = False            '倉庫CD
                        txtZai_SoukoCd_2.TabStop = False
                        txtZai_SoukoCd_3.TabStop = False
                        txtZai_SoukoCd_4.TabStop = False
                        txtZai_SoukoCd_5.TabStop = False

                    Case "GNO"
                        '客先Gno
                        m_SpdInfo.Fld(5).IsSkip = True

                    Case "DENKU_CD"
                        '伝区
                        m_SpdInfo.Fld(1).IsSkip = True

                    Case "HIN_NM1"
                        m_SpdInfo.Fld(6).IsSkip = True

                    Case "KIKAKU"
                        m_SpdInfo.Fld(7).IsSkip = True

                    Case "SUNPOU_1"
                        m_SpdInfo.Fld(8).IsSkip = True

                    Case "SUNPOU_2"
                        m_SpdInfo.Fld(11).IsSkip = True

                    Case "SUNPOU_4"
                        m_SpdInfo.Fld(14).IsSkip = True

                        '公差 ------------------------------------------
                    Case "KOUSA_1_P"
                        m_SpdInfo.Fld(9).IsSkip = True

                    Case "KOUSA_1_N"
                        m_SpdInfo.Fld(10).IsSkip = True

                    Case "KOUSA_2_P"
                        m_SpdInfo.Fld(12).IsSkip = True

                    Case "KOUSA_2_N"
                        m_SpdInfo.Fld(13).IsSkip = True

                    Case "KOUSA_4_P"
                        m_SpdInfo.Fld(15).IsSkip = True

                    Case "KOUSA_4_N"
                        m_SpdInfo.Fld(16).IsSkip = True

                    Case "TANI_JUR"
                        ' TANI_JUR takes its index from the C_ZAIFIELD_COLS constant instead of a
                        ' literal number.
                        m_SpdInfo.Fld(C_ZAIFIELD_COLS).IsSkip = True

                    Case "SOUKO_CD"
                        m_SpdInfo.Fld(18).IsSkip = True

                    Case "INSU"                     '単位員数
                        m_SpdInfo.Fld(20).IsSkip = True

                    Case "JUR"
                        m_SpdInfo.Fld(21).IsSkip = True

                    Case "G_TANKA_KBN"
                        m_SpdInfo.Fld(22).IsSkip = True

                    Case "SUR_TANI_NM"
                        m_SpdInfo.Fld(23).IsSkip = True

                    Case "GENTANKA"
                        m_SpdInfo.Fld(24).IsSkip = True

                    Case "GENKA"
                        m_SpdInfo.Fld(25).IsSkip = True

                    Case "BIKOU"
                        m_SpdInfo.Fld(26).IsSkip = True

                    Case "MEI_JYU_NO"
                        ' MEI_JYU_NO is the one grid item that marks two entries, Fld(27) and
                        ' Fld(28).
                        m_SpdInfo.Fld(27).IsSkip = True
                        m_SpdInfo.Fld(28).IsSkip = True

                End Select

            Next

            ' When the order number box was skipped, initial focus goes to txtSirskCd; otherwise
            ' it starts on OrderNoTextBox, whatever other items were skipped.
            If OrderNoTextBox.TabStop = False Then
                m_InitFocus = txtSirskCd
            Else
                m_InitFocus = OrderNoTextBox
            End If

            Return 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method itself, so the message ends with this
            ' class and method name; the result stays -255.
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            Try
                ' Errors while disposing are swallowed so they cannot replace the result or
                ' message already set.
                If dsSkip IsNot Nothing Then
                    dsSkip.Dispose()
                    dsSkip = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

    End Function

    ''' <summary>
    ''' Hides header Panels that have nothing visible and shrinks grpHd to the lowest visible Panel;
    ''' returns 0, or -255 with PO_ErrMsg set when an exception occurs.
    ''' </summary>
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer
        Dim ctrl As Control = New Control

        Dim pnlLast As Control = New Control
        Dim bVisible As Boolean
        Dim nHeight As Integer = 0

        ShrinkHeaderPanel = -255

        Try
            PO_ErrMsg = ""

            '下段パネル表示設定
            For Each ctrl In pnlHd.Controls
                ' The runtime type name is compared as text, so only controls whose type is named
                ' exactly Panel are handled; other direct children of pnlHd are neither hidden nor
                ' measured.
                If ctrl.GetType().Name = "Panel" Then
                    bVisible = False

                    'パネル内のコントロール表示有無を全件調べる
                    For Each ctrlWaku As Control In ctrl.Controls
                        ' Control.Visible reads False when any parent is hidden, so this check
                        ' depends on pnlHd and its parents being visible when the method runs.
                        If ctrlWaku.Visible Then
                            bVisible = True
                            Exit For
                        End If
                    Next ctrlWaku

                    '表示無しの場合パネル自体を非表示にする
                    If Not bVisible Then
                        ctrl.Visible = False
                    Else
                        ctrl.Visible = True
                    End If

                End If
            Next ctrl

            '一番下に表示されているパネルをヘッダー幅とする
            For Each ctrl In pnlHd.Controls
                ' Only Panels left visible by the first loop are measured, so that loop has to run
                ' before this one.
                If ctrl.GetType().Name = "Panel" And ctrl.Visible Then
                    With ctrl
                        'ヘッダーの幅<コントロール位置 の場合、ヘッダーパネルの幅を再設定
                        If .Top + .Height > nHeight Then
                            ' nHeight keeps the largest bottom edge: Panels with Top 10 Height 30
                            ' and Top 50 Height 40 give bottoms 40 and 90, so nHeight ends at 90.
                            nHeight = (.Top + .Height)
                        End If
                    End With
                End If
            Next ctrl

            ' A fixed 58 is added to that bottom edge; in the example above grpHd becomes 148, and
            ' with no visible Panel it becomes 58.
            grpHd.Height = nHeight + 58

            ShrinkHeaderPanel = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            ' Same error text as in the skip setting function; the result stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function


End Class
