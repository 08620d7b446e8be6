' Shows a help message for whichever input control receives focus. One Enter handler reads the
' sender's Name and passes a per-control number to ShowSetumei, always with 0 as the first
' argument. When the name matches no Case, the handler blanks lblSetumei instead. The mapping
' rests entirely on the literal control names in the Case labels, so renaming a control on the
' designer silently sends it to the blanking branch.
Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

#Region " コールバック(Enter) "

    ''' <summary>
    ''' 7:入力項目にて援助メッセージ表示していく
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtCd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        chkKanseihinFl.Enter, txtHyoumenCd.Enter, cboHinSyuCdPrd.Enter,
        txtSurZaiTnk.Enter, txtJurZaiTnk.Enter, txtBikou.Enter, txtBikou2.Enter, txtBikou3.Enter,
        txtSunpou_1_Tani.Enter, txtSunpou_2_Tani.Enter, txtSunpou_3_Tani.Enter, txtSunpou_4_Tani.Enter
        ' The sender is cast to Control, so a sender that is not a Control makes CType throw
        ' InvalidCastException. Each of the twelve controls in the Handles clause has its own
        ' matching Case, so none of them reaches Case Else. Name comparison uses the project's
        ' Option Compare setting, which is case-sensitive under the default Binary mode.
        Select Case CType(sender, Control).Name
            Case "txtCd"
                ' The second argument to ShowSetumei is a fixed number for each control. The
                ' numbers are not in field order, so adding a control means choosing its number
                ' explicitly rather than following a sequence.
                Call ShowSetumei(0, 4)

            Case "txtNm1"
                Call ShowSetumei(0, 5)
                ' Besides the help text, this registers the GrapeCity ImeComp reading-string
                ' output on every focus of txtNm1. The IME reading of what is typed into txtNm1 is
                ' written into txtKm in Convert mode. Because the call runs on each Enter, leaving
                ' and re-entering txtNm1 registers the same target again.
                ImeComp.SetReadingStringOutput(Me.txtNm1, New GrapeCity.Win.Editors.ReadingStringOutput(Me.txtKm, GrapeCity.Win.Editors.ReadingStringOutputMode.Convert))

            Case "txtNm2"
                Call ShowSetumei(0, 6)

            Case "chkSunpouInjiFL"
                Call ShowSetumei(0, 7)

            Case "chkKanseihinFl"
                Call ShowSetumei(0, 26)

            Case "txtKm"
                Call ShowSetumei(0, 8)

            Case "txtRm"
                Call ShowSetumei(0, 9)

            ' These three size fields share number 11, while txtSunpou4 further down gets 17.
            ' Merging txtSunpou4 into this Case would change the text it shows.
            Case "txtSunpou1", "txtSunpou2", "txtSunpou3"
                Call ShowSetumei(0, 11)

            Case "txtSunpou4"
                Call ShowSetumei(0, 17)

            Case "radLotFl_Lot", "radLotFl_Normal"
                Call ShowSetumei(0, 31)

            Case "cboSurTaniNm"
                Call ShowSetumei(0, 10)

            Case "cboJigyou"
                Call ShowSetumei(0, 33)

            Case "txtKousyuCd"
                Call ShowSetumei(0, 19)

            Case "txtKeijouCd"
                Call ShowSetumei(0, 21)

            Case "txtHyoumenCd"
                Call ShowSetumei(0, 23)

            Case "txtHinBnrCd1"
                Call ShowSetumei(0, 34)

            Case "txtHinBnrCd2"
                Call ShowSetumei(0, 36)

            Case "txtHinBnrCd3"
                Call ShowSetumei(0, 38)

            Case "txtHinBnrCd4"
                Call ShowSetumei(0, 40)

            Case "txtHinBnrCd5"
                Call ShowSetumei(0, 42)

            Case "txtHinBnrCd6"
                Call ShowSetumei(0, 44)

            Case "chkSyokeihiFl"
                Call ShowSetumei(0, 93)

            Case "txtBugyoKariKmk"
                Call ShowSetumei(0, 94)

            Case "txtDaijinKariKmk"
                Call ShowSetumei(0, 95)

            Case "txtYayoiKariKmk"
                Call ShowSetumei(0, 96)

            Case "chkKariHjoFl"
                Call ShowSetumei(0, 97)

            Case "txtBugyoKariHjo"
                Call ShowSetumei(0, 98)

            Case "txtDaijinKariHjo"
                Call ShowSetumei(0, 99)

            Case "txtYayoiKariHjo"
                Call ShowSetumei(0, 100)

            Case "cboKazeiUricd"
                Call ShowSetumei(0, 47)

            Case "cboKazeiSircd"
                Call ShowSetumei(0, 49)

            ' All six cboHinSyuCd combos share number 51. Of these, only cboHinSyuCdPrd appears in
            ' this method's Handles clause.
            Case "cboHinSyuCdHtu", "cboHinSyuCdSir", "cboHinSyuCdJyu", "cboHinSyuCdUri", "cboHinSyuCdNsk", "cboHinSyuCdPrd"
                Call ShowSetumei(0, 51)

            Case "txtHinKbn1", "txtHinKbn2", "txtHinKbn3", "txtHinKbn4", "txtHinKbn5"
                Call ShowSetumei(0, 62)

            Case "radSiyoOn", "radSiyoOff"
                Call ShowSetumei(0, 132)

            Case "txtTaniJur"
                Call ShowSetumei(0, 27)

            Case "txtLeadTime"
                Call ShowSetumei(0, 92)

            Case "txtTokskCd"
                Call ShowSetumei(0, 88)

            Case "txtSirskCd"
                Call ShowSetumei(0, 90)

            Case "cboSurKanriKbn"
                Call ShowSetumei(0, 68)

            Case "cboTankaKbn"
                Call ShowSetumei(0, 70)

            Case "cboGTankaKbn"
                Call ShowSetumei(0, 72)

            Case "cboJurInjiKbn"
                Call ShowSetumei(0, 76)

            Case "cboKngHsuFl"
                Call ShowSetumei(0, 74)

            Case "cboJurHsuFl"
                Call ShowSetumei(0, 29)

            Case "cboKakerituYouhi"
                Call ShowSetumei(0, 78)

            Case "cboZaikoYouhi"
                Call ShowSetumei(0, 80)

            Case "cboTanaHou"
                Call ShowSetumei(0, 82)

            Case "cboGenkaHou"
                Call ShowSetumei(0, 84)

            Case "cboYoteiSurYouhi"
                Call ShowSetumei(0, 86)

            Case "txtYoteiSur"
                Call ShowSetumei(0, 87)

            Case "txtSurHgenTnkNuki"
                Call ShowSetumei(0, 101)

            Case "txtJurHgenTnkNuki"
                Call ShowSetumei(0, 102)

            Case "txtSurHuriTnkNuki"
                Call ShowSetumei(0, 103)

            Case "txtJurHuriTnkNuki"
                Call ShowSetumei(0, 104)

            Case "txtSurUriTnk1_Nuki"
                Call ShowSetumei(0, 105)

            Case "txtSurUriTnk2_Nuki"
                Call ShowSetumei(0, 106)

            Case "txtSurUriTnk3_Nuki"
                Call ShowSetumei(0, 107)

            Case "txtSurUriTnk4_Nuki"
                Call ShowSetumei(0, 108)

            Case "txtJurUriTnk1_Nuki"
                Call ShowSetumei(0, 109)

            Case "txtJurUriTnk2_Nuki"
                Call ShowSetumei(0, 110)

            Case "txtJurUriTnk3_Nuki"
                Call ShowSetumei(0, 111)

            Case "txtJurUriTnk4_Nuki"
                Call ShowSetumei(0, 112)

            Case "txtSurHuriTnkNuki_Bf"
                Call ShowSetumei(0, 114)

            Case "txtJurHuriTnkNuki_Bf"
                Call ShowSetumei(0, 115)

            Case "txtSurUriTnk1_Nuki_Bf"
                Call ShowSetumei(0, 116)

            Case "txtSurUriTnk2_Nuki_Bf"
                Call ShowSetumei(0, 117)

            Case "txtSurUriTnk3_Nuki_Bf"
                Call ShowSetumei(0, 118)

            Case "txtSurUriTnk4_Nuki_Bf"
                Call ShowSetumei(0, 119)

            Case "txtJurUriTnk1_Nuki_Bf"
                Call ShowSetumei(0, 120)

            Case "txtJurUriTnk2_Nuki_Bf"
                Call ShowSetumei(0, 121)

            Case "txtJurUriTnk3_Nuki_Bf"
                Call ShowSetumei(0, 122)

            Case "txtJurUriTnk4_Nuki_Bf"
                Call ShowSetumei(0, 123)

            Case "txtSurHsirTnkNuki"
                Call ShowSetumei(0, 124)

            Case "txtJurHsirTnkNuki"
                Call ShowSetumei(0, 125)

            ' The number sequence jumps here: txtChgTnkYmd uses 113 and sits between the 112 and
            ' 114 entries by number but not by position in the Select.
            Case "txtChgTnkYmd"
                Call ShowSetumei(0, 113)

            Case "txtSurZaiTnk"
                Call ShowSetumei(0, 126)

            Case "txtJurZaiTnk"
                Call ShowSetumei(0, 127)

            Case "txtBikou"
                Call ShowSetumei(0, 128)

            Case "txtBikou2"
                Call ShowSetumei(0, 129)

            Case "txtBikou3"
                Call ShowSetumei(0, 130)

            ' The unit fields take even numbers 12, 14, 16, 18 between the size numbers. For
            ' example, focusing txtSunpou_2_Tani matches this group and calls ShowSetumei(0, 14).
            Case "txtSunpou_1_Tani"
                Call ShowSetumei(0, 12)

            Case "txtSunpou_2_Tani"
                Call ShowSetumei(0, 14)

            Case "txtSunpou_3_Tani"
                Call ShowSetumei(0, 16)

            Case "txtSunpou_4_Tani"
                Call ShowSetumei(0, 18)

            ' Clearing the label keeps a previous control's help text from staying on screen when
            ' focus moves to a control with no mapped number.
            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub

#End Region

End Class
