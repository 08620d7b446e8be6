' Handles the F10 and F11 keys of the order input form and prepares its header editors, the
' shipping combo and the named styles of the detail spread. F10 copies the loaded order's customer
' fields (m_JyuOld) and the current customer's fields (m_Toksk) into the shared g_CopySetting. It
' then opens CopyOrderDialog and continues into copy-add mode on OK. F11 toggles the header group
' and sends focus to the detail spread. The setup routines report failure the same way: the result
' starts at -255, becomes 0 only on success, and error text comes back through PO_ErrMsg.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports MiteRio.FKDef
Imports MiteRio.FK01

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001
    '**************************************
    '   定数定義
    '**************************************

    ' スタイル名

    '**************************************
    '   列挙体
    '**************************************

    '**************************************
    '   メンバー変数
    '**************************************

    'F10キー押下時
    Protected Overrides Sub SubF10Syori()
        ' wMsg stays empty on success; the Finally block shows a message box only when the Catch
        ' has filled it.
        Dim wMsg As String = ""
        Dim frm As CopyOrderDialog = Nothing
        Try

            '得意先コードからコピーする時に使用する変数に値を設定し
            'F10画面を呼び出す
            With g_CopySetting
                ' The old values are copied as stored, while the new customer values below are
                ' trimmed before being stored.
                .Old_JDATA_NO = m_JyuOld.JDATA_NO
                .Old_TOKSK_CD = m_JyuOld.TOKSK_CD
                .Old_TOKSK_NM1 = m_JyuOld.TOKSK_NM1
                .Old_TOKSK_NM2 = m_JyuOld.TOKSK_NM2
                .Old_TAX_PROC_FL = m_JyuOld.TAX_PROC_FL
                .Old_GENKAKE_FL = m_JyuOld.GENKAKE_FL
                .Old_SEQSK_CD = m_JyuOld.SEQSK_CD

                .New_TOKSK_CD = m_Toksk.CD.Trim
                .New_TOKSK_NM1 = m_Toksk.NM1.Trim
                .New_TOKSK_NM2 = m_Toksk.NM2.Trim
                .New_TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                .New_GENKAKE_FL = m_Toksk.GENKAKE_FL
            End With
            ' The dialog is built after g_CopySetting is filled, so it can read both the old and
            ' new customer values when it opens.
            frm = New CopyOrderDialog(m_clsToksk)
            Call frm.ShowDialog(Me)

            ' Any result other than OK leaves without copying; Exit Sub still runs the Finally
            ' block, which disposes the dialog.
            If frm.DialogResult <> DialogResult.OK Then
                Exit Sub
            End If
            ' Disposing here and clearing frm makes the Finally block skip the dialog, so it is
            ' not disposed twice before the copy-add runs.
            frm.Dispose()
            frm = Nothing

            'コピー追加
            Call SubModeCopyAdd_2()
            Exit Sub

        Catch ex As Exception
            ' The error text is the exception message plus the type and name from frame 0 of a new
            ' StackTrace, which is this method.
            Dim st As New StackTrace()
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType().ToString() + vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            ' Dispose errors are swallowed so they cannot hide the message below.
            If frm IsNot Nothing Then
                Try
                    frm.Dispose()
                    frm = Nothing
                Catch ex As Exception

                End Try
            End If
            If wMsg <> "" Then
                '異常終了時の処理
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    'F11キー押下時
    Protected Overrides Sub SubF11Syori()

        Dim wMsg As String = ""
        Try
            ' Each press toggles the header group, so two presses bring it back to its first
            ' state.
            grpHd.Visible = Not grpHd.Visible

            ' The steps below run only when the header becomes visible; hiding it needs no further
            ' work.
            If grpHd.Visible = True Then
                'ヘッダーを開いた時、明細フォーカス処理
                If m_Mode = MyMode.Add2 OrElse
                    m_Mode = MyMode.Delete_2 OrElse
                    m_Mode = MyMode.Edit3 Then
                    ' wMsg is handed to ShrinkHeaderPanel; any text it holds at the end is shown
                    ' by the Finally block.
                    Call ShrinkHeaderPanel(wMsg)
                End If
                '明細フォーカス処理
                Call spd1_Enter(Nothing, Nothing)
            End If
            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType().ToString() + vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If wMsg <> "" Then
                '異常終了時の処理
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '   コントロールプロパティー設定
    ' <argument>なし</argument>
    ' <return>なし</return>
    Private Sub SetNrmCtlProperty()

        '受注NO
        With OrderNoEditor
            ' Both document numbers take their format and IME mode from the shared
            ' gusrEditerCharSet_DenNo and accept at most 9 characters.
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With
        '見積NO
        With txtMitNo
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With
        '得意先
        With txtTokskCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With
        '得意先名
        With txtTokskNm1
            .MaxLength = 100
        End With
        With txtTokskNm2
            .MaxLength = 100
        End With

        '伝票日付
        With txtDenYmd
            ' Each date editor here is limited to 1901/01/01 through 2999/12/31.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        '納期日
        With txtNoukiYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        '担当者
        With txtTanCd
            .MaxLength = 4
        End With
        With txtGotantou
            .MaxLength = 20
        End With
        '荷渡先
        With txtNounyuCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With
        With txtNounyuNm1
            .MaxLength = 100
        End With
        With txtNounyuNm2
            .MaxLength = 100
        End With
        '郵便番号
        With txtPostNo
            .MaxLength = 8
        End With
        'アドレス
        With txtAdr1
            .MaxLength = 100
        End With
        With txtAdr2
            .MaxLength = 100
        End With
        '電話番号
        With txtTelNo
            .MaxLength = 15
        End With
        '地区
        With txtTikuCd
            .MaxLength = 4
        End With
        '得意先番号
        With txtTokskTno
            .MaxLength = 20
        End With
        '件名
        With txtKenmei
            .MaxLength = 40
        End With
        '摘要
        With txtTekiCd
            .MaxLength = 7
        End With
        With txtTekiNm1
            .MaxLength = 20
        End With
        With txtTekiNm2
            .MaxLength = 20
        End With
        '消費税
        With txtZeiSum
            ' The upper bound has ten digits and the lower bound nine digits plus a sign, matching
            ' the 10 in SetInputFields.
            .orgMinValue = -999999999D
            .orgMaxValue = 9999999999D
            Call .SetInputFields(10, 0, "")
            Call .SetDisplayFields(0, ",")
        End With

        '入力者
        With txtEditorYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        'ドラッグ＆ドロップされないようにする
        Call InitChildCtrlAllowDrop(grpKey)
        Call InitChildCtrlAllowDrop(grpHd)


    End Sub
    ''' <summary>
    ''' Returns 0 on success and -255 on an exception, with the error text in PO_ErrMsg.
    ''' </summary>
    Private Function SetStaticCombo(ByRef PO_ErrMsg As String) As Integer

        SetStaticCombo = -255
        Try
            PO_ErrMsg = ""
            With Me.cboEditor_Syukka
                ' The list is cleared first, so a repeated call does not add the two entries
                ' again.
                .Items.Clear()
                ' Each entry pairs a display label with a genmSyukkaFl value.
                .AddList("完納", genmSyukkaFl.All)
                .AddList("一部", genmSyukkaFl.Itibu)
            End With

            SetStaticCombo = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType().ToString() + vbCrLf & st.GetFrame(0).GetMethod().Name

        End Try
    End Function

    ''' <summary>
    ''' Adds every named cell style used by DetailSpread. The first helper that returns non-zero
    ''' ends the function; the result stays -255, and PO_ErrMsg keeps the text that helper set, so
    ''' the remaining styles are not added.
    ''' </summary>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        SpdMakeNamedStyle = -255

        Try
            PO_ErrMsg = ""

            Dim ret As Integer
            'チェックボックス
            ret = AddNamedStyle_CheckBox(DetailSpread, C_STYLENAME_CHK, PO_ErrMsg)
            If ret <> 0 Then Exit Function

            'Text
            ret = AddNamedStyle_Text(DetailSpread, C_STYLENAME_TEXT, PO_ErrMsg)
            If ret <> 0 Then Exit Function
            'Text
            ret = AddNamedStyle_Text(DetailSpread, C_STYLENAME_TEXT_MID, PO_ErrMsg, , , CellHorizontalAlignment.Center)
            If ret <> 0 Then Exit Function
            'Text
            ret = AddNamedStyle_Text(DetailSpread, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, , , CellHorizontalAlignment.Right)
            If ret <> 0 Then Exit Function

            '年月日
            ret = AddNamedStyle_DateTime(DetailSpread, C_STYLENAME_YMD, PO_ErrMsg)
            If ret <> 0 Then Exit Function

            '金額
            ret = AddNamedStyle_Currency(DetailSpread, C_STYLENAME_KIN, 0, -999999999.0, 9999999999.0, True, PO_ErrMsg)
            If ret <> 0 Then Exit Function
            '整数
            ret = AddNamedStyle_Currency(DetailSpread, C_STYLENAME_INTEGER, 0, -999999999.0, 999999999.0, False, PO_ErrMsg)
            If ret <> 0 Then Exit Function

            '数量
            ret = AddNamedStyle_Currency(DetailSpread, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, , PO_ErrMsg)
            If ret <> 0 Then Exit Function
            '重量
            ret = AddNamedStyle_Currency(DetailSpread, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999.0, 9999999.0, , PO_ErrMsg)
            If ret <> 0 Then Exit Function
            '長さ
            ret = AddNamedStyle_Currency(DetailSpread, C_STYLENAME_NAGASA, gKetaNAGASA_SYOSU_DISP, -9999999.0, 9999999.0, , PO_ErrMsg)
            If ret <> 0 Then Exit Function
            '受注数量
            Dim gKeta As Integer
            ' The ordered-quantity style uses the larger of the quantity and weight decimal
            ' places. For example, if quantity uses 2 and weight uses 3, it uses 3.
            gKeta = gKetaSUR_SYOSU_DISP
            If gKetaJUR_SYOSU_DISP > gKetaSUR_SYOSU_DISP Then gKeta = gKetaJUR_SYOSU_DISP
            Dim gMIN_NUM As Decimal = -9999999D
            Dim gMAX_NUM As Decimal = 9999999D
            ret = AddNamedStyle_Currency(DetailSpread, C_STYLENAME_JYU_SUR, gKeta, gMIN_NUM, gMAX_NUM, , PO_ErrMsg)
            If ret <> 0 Then Exit Function
            '単価
            ret = AddNamedStyle_Currency(DetailSpread, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0, True, PO_ErrMsg)
            If ret <> 0 Then Exit Function
            '寸法
            ret = AddNamedStyle_Currency(DetailSpread, C_STYLENAME_SUNPOU, 2, 0.0, 999999.99, True, PO_ErrMsg)
            If ret <> 0 Then Exit Function
            '比重
            ret = AddNamedStyle_Currency(DetailSpread, C_STYLENAME_HIJYU, 6, 0.0, 9999.999999, True, PO_ErrMsg)
            If ret <> 0 Then Exit Function
            '目付量
            ret = AddNamedStyle_Currency(DetailSpread, C_STYLENAME_METUKE, 3, 0.0, 9.999, True, PO_ErrMsg)
            If ret <> 0 Then Exit Function
            '単位重量
            ret = AddNamedStyle_Currency(DetailSpread, C_STYLENAME_TANIJUR, 6, 0.0, 999999.999999, True, PO_ErrMsg)
            If ret <> 0 Then Exit Function
            '混紡率
            ret = AddNamedStyle_Currency(DetailSpread, C_STYLENAME_KOUSA, 3, 0.0, 9.999, True, PO_ErrMsg)
            If ret <> 0 Then Exit Function

            ' This line is reached only after every style above has been added.
            SpdMakeNamedStyle = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType().ToString() + vbCrLf & st.GetFrame(0).GetMethod().Name

        End Try

    End Function


End Class
