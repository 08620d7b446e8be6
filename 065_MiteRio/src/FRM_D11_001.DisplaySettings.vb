' Hides or relabels entry fields on this form according to settings read from FK01. Each of the
' two functions switches off grid columns through a shared pattern: it reads the column's Dan and
' Retu coordinates from m_SpdInfo.Fld, sets IsYuko False, IsDisp False and IsSkip True, and blanks
' the matching spd1_Main header cell. The second function also shows or hides header text boxes
' and labels. m_SpdInfo must already hold each field's coordinates before either function runs.
' Both return 0 on success and -255 on any exception, passing a message back through PO_ErrMsg.
Option Explicit On
Option Strict On

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '===================================================================================================
    '　機能：運用設定による表示制御を行う
    '　引数：PO_ErrMsg
    '===================================================================================================
    Private Function DispSetting_By_Unyou(ByRef PO_ErrMsg As String) As Integer

        ' The function starts at -255 so that any exception leaves it at that value. Only reaching
        ' the end of the Try block changes it to 0.
        DispSetting_By_Unyou = -255

        Try
            ' The message is cleared up front, so a caller that gets 0 also gets an empty string.
            PO_ErrMsg = ""

            Dim intDan As Integer
            Dim intRetu As Integer

            ' Fields 18 to 20 are turned off only when the setting is exactly 0. Any other value
            ' leaves their flags and headers as they were.
            If FK01.gunyUSE_SUNPOU_3 = 0 Then
                ' The coordinates are read before the flags change because they locate the header
                ' cell to blank. Dan is used as the first (row) index and Retu as the second.
                intDan = m_SpdInfo.Fld(18).Dan
                intRetu = m_SpdInfo.Fld(18).Retu
                m_SpdInfo.Fld(18).IsYuko = False
                m_SpdInfo.Fld(18).IsDisp = False
                m_SpdInfo.Fld(18).IsSkip = True
                ' Only the header text is cleared here. The column's width or visibility in the
                ' grid control is not touched.
                spd1_Main.ColumnHeader.Cells(intDan, intRetu).Value = ""

                intDan = m_SpdInfo.Fld(19).Dan
                intRetu = m_SpdInfo.Fld(19).Retu
                m_SpdInfo.Fld(19).IsYuko = False
                m_SpdInfo.Fld(19).IsDisp = False
                m_SpdInfo.Fld(19).IsSkip = True
                spd1_Main.ColumnHeader.Cells(intDan, intRetu).Value = ""

                intDan = m_SpdInfo.Fld(20).Dan
                intRetu = m_SpdInfo.Fld(20).Retu
                m_SpdInfo.Fld(20).IsYuko = False
                m_SpdInfo.Fld(20).IsDisp = False
                m_SpdInfo.Fld(20).IsSkip = True
                spd1_Main.ColumnHeader.Cells(intDan, intRetu).Value = ""

            End If

            '----- ロット番号 -----
            If FK01.gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need Then

                ' Fields 5 and 6 stay on only when the lot setting equals Need. Every other enum
                ' value hides them.
                intDan = m_SpdInfo.Fld(5).Dan
                intRetu = m_SpdInfo.Fld(5).Retu
                m_SpdInfo.Fld(5).IsYuko = False
                m_SpdInfo.Fld(5).IsDisp = False
                m_SpdInfo.Fld(5).IsSkip = True
                spd1_Main.ColumnHeader.Cells(intDan, intRetu).Value = ""

                intDan = m_SpdInfo.Fld(6).Dan
                intRetu = m_SpdInfo.Fld(6).Retu
                m_SpdInfo.Fld(6).IsYuko = False
                m_SpdInfo.Fld(6).IsDisp = False
                m_SpdInfo.Fld(6).IsSkip = True
                spd1_Main.ColumnHeader.Cells(intDan, intRetu).Value = ""

            End If

            DispSetting_By_Unyou = 0

        Catch ex As Exception
            ' The StackTrace is built inside the Catch, so frame 0 is this function itself, not
            ' the frame that threw. As a result, the message always names this class and function
            ' after the exception text.
            Dim oST As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + _
                                oST.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + _
                                oST.GetFrame(0).GetMethod.Name
        End Try

    End Function

    '===================================================================================================
    '　機能：伝票機能の有無による表示制御を行う
    '　引数：PO_ErrMsg
    '===================================================================================================
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        ' This uses the same failure-first return as DispSetting_By_Unyou. It gives -255 on
        ' exception and 0 after every setting is applied.
        DispSetting_By_DenpyoKinou = -255

        Try
            PO_ErrMsg = ""

            Dim intDan As Integer
            Dim intRetu As Integer

            intDan = m_SpdInfo.Fld(8).Dan
            intRetu = m_SpdInfo.Fld(8).Retu
            ' Field 8's header is always overwritten with the configured title, whatever the other
            ' settings are.
            spd1_Main.ColumnHeader.Cells(intDan, intRetu).Value = FK01.gstrKIKAKU_TITLE

            '----- 倉庫コード -----
            If FK01.gunyUSE_SOUKO <> FKDef.genmKyokaKbn.Ari Then

                ' The warehouse column is switched off unless the setting equals Ari.
                intDan = m_SpdInfo.Fld(9).Dan
                intRetu = m_SpdInfo.Fld(9).Retu
                m_SpdInfo.Fld(9).IsYuko = False
                m_SpdInfo.Fld(9).IsDisp = False
                m_SpdInfo.Fld(9).IsSkip = True
                spd1_Main.ColumnHeader.Cells(intDan, intRetu).Value = ""

            End If

            '----- 件名 -----
            If FK01.gunyUSE_KENMEI <> FKDef.genmKyokaKbn.Ari Then
                ' This change goes one way only. When the setting is Ari, the subject controls
                ' keep whatever state they already had.
                lblKenmei_Title.Visible = False
                txtKenmei.Enabled = False
                txtKenmei.Visible = False
            End If

            '----- 受注番号 -----
            lblJyuNo_Title.Visible = FK01.gkinoURI_USE_JYUNO
            ' Unlike the subject field, these assignments follow the flag in both directions, so
            ' True re-shows and re-enables the controls. Enabled always tracks Visible, so a
            ' hidden box is never left enabled.
            txtJyuNo.Enabled = FK01.gkinoURI_USE_JYUNO
            txtJyuNo.Visible = FK01.gkinoURI_USE_JYUNO

            '----- 御担当 -----
            lblGotantou_Title.Visible = FK01.gkinoURI_USE_GOTANTOU
            txtGotantou.Enabled = FK01.gkinoURI_USE_GOTANTOU
            txtGotantou.Visible = FK01.gkinoURI_USE_GOTANTOU
            lblGotantou_Sama.Visible = FK01.gkinoURI_USE_GOTANTOU

            '----- 納入先 -----
            lblNounyu_Title.Visible = FK01.gkinoURI_USE_NOUNYUSAKI
            ' Both name lines share the delivery-destination flag with the code box.
            txtNounyuCd.Enabled = FK01.gkinoURI_USE_NOUNYUSAKI
            txtNounyuCd.Visible = FK01.gkinoURI_USE_NOUNYUSAKI
            txtNounyuNm1.Enabled = FK01.gkinoURI_USE_NOUNYUSAKI
            txtNounyuNm1.Visible = FK01.gkinoURI_USE_NOUNYUSAKI
            txtNounyuNm2.Enabled = FK01.gkinoURI_USE_NOUNYUSAKI
            txtNounyuNm2.Visible = FK01.gkinoURI_USE_NOUNYUSAKI

            ' The address, postal code and phone controls use a separate flag. They can therefore
            ' be shown or hidden independently of the delivery code and names.
            lblAdr_Title.Visible = FK01.gkinoURI_USE_NOUNYUSAKIADR
            txtPostNo.Enabled = FK01.gkinoURI_USE_NOUNYUSAKIADR
            txtPostNo.Visible = FK01.gkinoURI_USE_NOUNYUSAKIADR
            txtAdr1.Enabled = FK01.gkinoURI_USE_NOUNYUSAKIADR
            txtAdr1.Visible = FK01.gkinoURI_USE_NOUNYUSAKIADR
            txtAdr2.Enabled = FK01.gkinoURI_USE_NOUNYUSAKIADR
            txtAdr2.Visible = FK01.gkinoURI_USE_NOUNYUSAKIADR
            lblTelNo_Title.Visible = FK01.gkinoURI_USE_NOUNYUSAKIADR
            txtTelNo.Enabled = FK01.gkinoURI_USE_NOUNYUSAKIADR
            txtTelNo.Visible = FK01.gkinoURI_USE_NOUNYUSAKIADR

            '----- 地区 -----
            lblTiku_Title.Visible = FK01.gkinoURI_USE_TIKU
            ' The district name label has no Enabled setting because only the code box takes
            ' input.
            txtTikuCd.Enabled = FK01.gkinoURI_USE_TIKU
            txtTikuCd.Visible = FK01.gkinoURI_USE_TIKU
            lblTikuNm.Visible = FK01.gkinoURI_USE_TIKU

            '----- 得意先伝票番号 -----
            lblTokskTno_Title.Visible = FK01.gkinoURI_USE_TOKSKTNO
            ' The customer slip number follows its own flag in both directions, like the other
            ' boolean settings.
            txtTokskTno.Enabled = FK01.gkinoURI_USE_TOKSKTNO
            txtTokskTno.Visible = FK01.gkinoURI_USE_TOKSKTNO

            '----- 適要 -----
            lblTekiyou_Title.Visible = FK01.gkinoURI_USE_TEKIYOU
            ' The code box and both name boxes share one flag, so they always appear or disappear
            ' together.
            txtTekiCd.Enabled = FK01.gkinoURI_USE_TEKIYOU
            txtTekiCd.Visible = FK01.gkinoURI_USE_TEKIYOU
            txtTekiNm1.Enabled = FK01.gkinoURI_USE_TEKIYOU
            txtTekiNm1.Visible = FK01.gkinoURI_USE_TEKIYOU
            txtTekiNm2.Enabled = FK01.gkinoURI_USE_TEKIYOU
            txtTekiNm2.Visible = FK01.gkinoURI_USE_TEKIYOU

            '----- 摘要（メモ） -----
            btnMemo.Enabled = FK01.gkinoURI_USE_MEMO
            ' The memo button is enabled and shown by the same flag that controls lblMemo's
            ' visibility.
            btnMemo.Visible = FK01.gkinoURI_USE_MEMO
            lblMemo.Visible = FK01.gkinoURI_USE_MEMO

            '----- 受注 -----
            If FK01.gkinoURI_USE_JYUNOMEISAI = False Then

                ' Fields 2 and 3 are turned off only when the order-line setting is False. When it
                ' is True, their existing flags are left unchanged.
                intDan = m_SpdInfo.Fld(2).Dan
                intRetu = m_SpdInfo.Fld(2).Retu
                m_SpdInfo.Fld(2).IsYuko = False
                m_SpdInfo.Fld(2).IsDisp = False
                m_SpdInfo.Fld(2).IsSkip = True
                spd1_Main.ColumnHeader.Cells(intDan, intRetu).Value = ""

                intDan = m_SpdInfo.Fld(3).Dan
                intRetu = m_SpdInfo.Fld(3).Retu
                m_SpdInfo.Fld(3).IsYuko = False
                m_SpdInfo.Fld(3).IsDisp = False
                m_SpdInfo.Fld(3).IsSkip = True
                spd1_Main.ColumnHeader.Cells(intDan, intRetu).Value = ""

            End If

            '----- 粗利益 -----
            lblArariGak_Title.Visible = FK01.gkinoURI_DISP_ARARI
            ' The gross-profit labels only change Visible, since they are output labels and not
            ' input controls.
            lblArariGak.Visible = FK01.gkinoURI_DISP_ARARI
            lblArariRitu_Title.Visible = FK01.gkinoURI_DISP_ARARI
            lblArariRitu.Visible = FK01.gkinoURI_DISP_ARARI

            ' The function reaches 0 only after every setting above has been applied without an
            ' exception.
            DispSetting_By_DenpyoKinou = 0

        Catch ex As Exception
            ' Frame 0 of this StackTrace is this function, so the reported method name is always
            ' DispSetting_By_DenpyoKinou.
            Dim oST As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + _
                                oST.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + _
                                oST.GetFrame(0).GetMethod.Name
        End Try

    End Function


End Class
