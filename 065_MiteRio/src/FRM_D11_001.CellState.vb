' Decides which cells of one record in spd1_Main may be edited, and applies the result through
' SpdComm.SetCellState_Editable and a few direct Locked assignments. It first reads the record's
' own values (codes, flags and the strHinmei text) from cells addressed by PI_FirstRow plus each
' field's Dan row offset, in the column given by Retu from m_SpdInfo.Fld. It then picks one of
' four layouts: a fixed one when m_UriNew.DEN_NO is 999999999, and otherwise one chosen by
' intLocalLotSetting and by whether strHinmei is blank. Inside a layout, strITEM_KBN and form-wide
' settings such as gunyUSE_SOUKO, gkinoURI_USE_JYUNOMEISAI and gunyUSE_RELAY_SOUKO_HENKO adjust
' single cells. Each call overwrites a cell's previous state, so where a cell is set twice the
' later call wins, and the order of calls decides the result.
Option Strict Off
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports MiteRio.FkConst
Imports MiteRio.FkComFnc
Imports MiteRio.SpdComm
Imports MiteRio.SpdConst

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "フォーカス制御用関数"

#Region "スプレッドのセルの状態を設定"

    ''' <summary>
    ''' 対象行のセルの状態(IME含む)を設定する。
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)
        ' strErrText stays empty unless the Catch block runs. The Finally block relies on that to
        ' decide whether to show a message, so it must be declared outside the Try, where both
        ' blocks can see it.
        Dim strErrText As String = ""
        Try
            ' intReturn holds the integer read from field 42 of this record. Later it is used only
            ' as a gate: field 2 can become editable only when it is 0.
            Dim intReturn As Integer
            Dim intBairitu As Integer
            ' intLocalLotSetting chooses between the two main layouts outside the 999999999 case.
            ' A value of 0 selects the layout driven by strHinmei, and any other value selects the
            ' second layout.
            Dim intLocalLotSetting As Integer

            Dim strHinmei As String

            ' strITEM_KBN is matched as exact text against the three-digit codes in the Select
            ' Case blocks. A value not listed there falls to Case Else, and "590" is also tested
            ' directly in two conditions.
            Dim strITEM_KBN As String
            Dim lngKOST_SIR As Integer
            ' bytZAIKO_YOUHI matters only when compared to Need, which is one of the conditions
            ' for opening field 9.
            Dim bytZAIKO_YOUHI As FKDef.genmZaikoYouhi
            Dim strSOUKO_CD As String
            Dim bytLOT_FL As FKDef.genmLotFl
            ' When blnONE_LOT_FL is True, it keeps fields 9 and 5 locked in the 510/520/511/521
            ' cases, whatever the other flags say.
            Dim blnONE_LOT_FL As Boolean

            ' intLOCAL_LOT_FL is read only to decide field 38 in the layout used when strHinmei is
            ' not blank.
            Dim intLOCAL_LOT_FL As Integer


            '品名区分
            intReturn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(42).Dan, m_SpdInfo.Fld(42).Retu)

            '倍率
            intBairitu = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(43).Dan, m_SpdInfo.Fld(43).Retu)

            'ローカルロット設定
            intLocalLotSetting = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(45).Dan, m_SpdInfo.Fld(45).Retu)

            '品名
            strITEM_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(46).Dan, m_SpdInfo.Fld(46).Retu)

            ' strHinmei is later passed through Trim, so a cell holding only spaces counts as
            ' blank and takes the same path as an empty one.
            strHinmei = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)

            ' GetCellValue_Integer returns an Integer, which is assigned to an enum-typed local
            ' here and for bytLOT_FL below. That implicit conversion compiles only because Option
            ' Strict is Off.
            bytZAIKO_YOUHI = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(67).Dan, m_SpdInfo.Fld(67).Retu)

            strSOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)

            bytLOT_FL = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(77).Dan, m_SpdInfo.Fld(77).Retu)

            blnONE_LOT_FL = SpdComm.GetCellValue_Boolean(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu)

            'ローカルロットフラグ
            intLOCAL_LOT_FL = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(56).Dan, m_SpdInfo.Fld(56).Retu)


            ' This branch uses none of the row values read above; only gunyUSE_SOUKO affects it.
            ' Any record therefore gets the same layout whenever DEN_NO equals 999999999.
            If m_UriNew.DEN_NO = 999999999 Then '伝票番号999999999の場合は品名の行追加処理

                ' Every cell is addressed the same way. For example, with PI_FirstRow 10 and a
                ' field whose Dan is 1, the target is sheet row 11, and Retu gives the column
                ' directly.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu, False)

                ' Fields 11 and 8 are the only entries in this first group left editable here.
                ' Among the remaining fields of this branch, only 36, 37 and 39 are opened.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, True)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, True)
                ' Field 9 is touched only when gunyUSE_SOUKO is Ari. With any other setting, its
                ' state stays as earlier code left it; this pattern repeats in every layout.
                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, False)
                End If

                ' Field 5 is locked unconditionally here. In the other layouts its state is tied
                ' to strITEM_KBN and the lot flags.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, False)


                '合計重量項目
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, False)

                '計量値項目
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(29).Dan, m_SpdInfo.Fld(29).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu, False)

                '含有率項目
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu, False)

                '年月日
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, False)


                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(35).Dan, m_SpdInfo.Fld(35).Retu, False)

                ' Field 36 is editable unconditionally in this branch, unlike the blank-strHinmei
                ' layout further down, which locks it.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(36).Dan, m_SpdInfo.Fld(36).Retu, True) 'UPD 2016/06/10 MOD 1行の場合は関連項目（製造日）使用区分は無で編集可能とする
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(37).Dan, m_SpdInfo.Fld(37).Retu, True)
                ' Field 38 is locked here, as it is in every layout except the non-blank strHinmei
                ' one.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(38).Dan, m_SpdInfo.Fld(38).Retu, False)
                ' For field 39, both the FarPoint cell's Locked property and the helper are set.
                ' Keep the pair together when changing it, so the two settings agree.
                spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(39).Dan, m_SpdInfo.Fld(39).Retu).Locked = False
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(39).Dan, m_SpdInfo.Fld(39).Retu, True)

                ' Field 30 is locked through both Locked and the helper. The non-blank strHinmei
                ' layout reverses both, so a change to one side should be mirrored on the other.
                spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu).Locked = True '数量計上
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu, False)

                ' Fields 40, 1, 24 and 41 close out this branch locked, completing a layout that
                ' does not depend on the record's contents.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(40).Dan, m_SpdInfo.Fld(40).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(41).Dan, m_SpdInfo.Fld(41).Retu, False)


            Else

                ' Example: with DEN_NO 123 and intLocalLotSetting 0, control comes here. With
                ' intLocalLotSetting 2, it goes to the last Else, where strHinmei is not consulted
                ' at all.
                If intLocalLotSetting = 0 Then
                    ' Fields 4, 37 and 39 are opened before the blank/non-blank split. Neither
                    ' sub-layout sets them again, so they stay editable on both paths.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, True)
                    'MOD start LANSER-1461 問題管理(LANSER-1461) 2013/01/18
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(37).Dan, m_SpdInfo.Fld(37).Retu, True)
                    'MOD end
                    spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(39).Dan, m_SpdInfo.Fld(39).Retu).Locked = False
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(39).Dan, m_SpdInfo.Fld(39).Retu, True)

                    ' A blank strHinmei locks almost every field and opens only the entry fields
                    ' chosen by strITEM_KBN. A non-blank strHinmei opens most fields.
                    If Trim(strHinmei) = "" Then

                        ' Field 2 becomes editable only when four things hold: intReturn is 0,
                        ' gkinoURI_USE_JYUNOMEISAI is set, m_Target.JDATA_NO is non-zero, and
                        ' strITEM_KBN is not "590". For example, intReturn 0 with JDATA_NO 0 still
                        ' locks it.
                        If intReturn = 0 Then

                            ' The operands are joined with And rather than AndAlso, so all three
                            ' are evaluated every time.
                            If gkinoURI_USE_JYUNOMEISAI And m_Target.JDATA_NO <> 0 And strITEM_KBN <> "590" Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, True)
                            Else
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, False)

                            End If
                        Else
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, False)

                        End If

                        ' The eight codes in the first Case swap which entry fields are open:
                        ' fields 7 and 5 become editable and fields 11 and 8 are locked. Any other
                        ' code does the opposite. Fields 12 to 23 are locked either way.
                        Select Case strITEM_KBN

                            ' Example: strITEM_KBN "513" with a blank strHinmei lands here, so
                            ' field 7 becomes editable. "590" falls to Case Else and leaves field
                            ' 7 locked.
                            Case "510", "520", "511", "521", "512", "522", "513", "523"

                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu, True)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, False)

                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, True)

                            ' Case Else covers every other code, including an empty string read
                            ' from a blank cell.
                            Case Else
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu, False)

                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, True)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, True)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, False)

                        End Select
                        ' Field 9 is locked for every strITEM_KBN in this layout when
                        ' gunyUSE_SOUKO is Ari.
                        If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, False)
                        End If

                        ' The Select above did not touch the fields locked from here on. Their
                        ' state in the blank layout is therefore fixed, whatever strITEM_KBN is.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, False)

                        '計量値項目
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(29).Dan, m_SpdInfo.Fld(29).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu, False)

                        '含有率項目
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu, False)


                        '年月日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, False)

                        '号機
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu, False)

                        '当初計量区分
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(35).Dan, m_SpdInfo.Fld(35).Retu, False)
                        '製造年月日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(36).Dan, m_SpdInfo.Fld(36).Retu, False) 'ADD 2016/06/10
                        '保証年月日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(38).Dan, m_SpdInfo.Fld(38).Retu, False)

                        ' Fields 40, 1, 24 and 41 are locked here and opened in the non-blank
                        ' layout, so moving a record between the two states flips all four.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(40).Dan, m_SpdInfo.Fld(40).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu, False)

                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(41).Dan, m_SpdInfo.Fld(41).Retu, False)

                        ' Field 30 is handled as in the 999999999 branch: Locked is set to True
                        ' and the helper is called with False.
                        spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu).Locked = True
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu, False) '数量計上は"単品行なら常に使用不可"とする
                    Else
                        ' With a non-blank strHinmei, field 7 is always editable and field 2 is
                        ' always locked, whatever intReturn or gkinoURI_USE_JYUNOMEISAI hold.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, False)
                        ' Fields 12 to 23 open together here. Every other layout locks them as a
                        ' block, so a field added to this group needs matching calls in all four
                        ' layouts.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu, True)

                        ' Fields 11 and 8 are opened regardless of strITEM_KBN in this layout,
                        ' unlike the blank layout, where the 510-family codes lock them.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, True)

                        ' Fields 25, 29, 26, 31, 27, 28, 35 and 36 open unconditionally here,
                        ' unlike the intLocalLotSetting ≠ 0 layout, where most of them follow
                        ' blnNIZUMISETTE. Field 38 is the exception: it opens only when
                        ' intLOCAL_LOT_FL is 0 and bytLOT_FL is Normal, so intLOCAL_LOT_FL 1 keeps
                        ' it locked.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, True)

                        '計量値項目
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(29).Dan, m_SpdInfo.Fld(29).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu, True)

                        '含有率項目
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu, True)

                        '号機
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu, True)

                        '当初計量区分
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(35).Dan, m_SpdInfo.Fld(35).Retu, True)
                        '製造年月日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(36).Dan, m_SpdInfo.Fld(36).Retu, True)
                        '保証年月日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(38).Dan, m_SpdInfo.Fld(38).Retu, intLOCAL_LOT_FL = 0 AndAlso bytLOT_FL = FKDef.genmLotFl.Normal)

                        ' Fields 40, 1, 24 and 41 are opened here with no condition.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(40).Dan, m_SpdInfo.Fld(40).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(41).Dan, m_SpdInfo.Fld(41).Retu, True)

                        ' Only this layout unlocks field 30, through both Locked and the helper;
                        ' every other path locks it.
                        spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu).Locked = False '数量計上
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu, True)

                        ' This Select runs after the block above and decides fields 9, 5, 33 and
                        ' 34, which that block leaves untouched.
                        Select Case strITEM_KBN

                            ' Example: with gunyUSE_SOUKO Ari, bytZAIKO_YOUHI Need and
                            ' blnONE_LOT_FL False, field 9 is editable. With blnONE_LOT_FL True,
                            ' fields 9 and 5 are both locked whatever the other flags are.
                            Case "510", "520", "511", "521"
                                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, bytZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need AndAlso Not blnONE_LOT_FL)
                                End If
                                ' Field 5 needs bytLOT_FL equal to LOT and blnONE_LOT_FL False. A
                                ' Normal lot flag therefore locks field 5 while it may open field
                                ' 38.
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, bytLOT_FL = FKDef.genmLotFl.LOT And Not blnONE_LOT_FL)

                                '年月日
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, True)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, True)

                            ' The 512/522 and 513/523 cases apply identical settings: fields 9, 5,
                            ' 33 and 34 are all locked.
                            Case "512", "522"
                                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, False)
                                End If
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, False)

                                '年月日
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, False)

                            Case "513", "523"
                                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, False)
                                End If
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, False)

                                '年月日
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, False)
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, False)

                            ' For other codes only field 5 is set. Field 9 and fields 33 and 34
                            ' keep whatever state earlier calls left for the same cells.
                            Case Else
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, False)

                        End Select

                    End If

                Else

                    '入庫行追加の場合も材料名は編集可
                    If intReturn = 0 Then

                        ' Unlike the intLocalLotSetting = 0 path, field 2 here needs only
                        ' intReturn 0 and gkinoURI_USE_JYUNOMEISAI. Neither JDATA_NO nor
                        ' strITEM_KBN is checked.
                        If gkinoURI_USE_JYUNOMEISAI Then
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, True)
                        Else
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, False)

                        End If
                    Else
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, False)

                    End If

                    ' blnNIZUMISETTE is True for every strITEM_KBN except "590", and it opens or
                    ' locks fields 25, 29, 26, 31, 35, 36, 40, 1 and 24 together. For "590" all
                    ' nine are locked, while fields 27 and 28 stay editable.
                    Dim blnNIZUMISETTE As Boolean

                    blnNIZUMISETTE = strITEM_KBN <> "590"

                    ' Field 7 and fields 12 to 23 are locked here regardless of strITEM_KBN, as in
                    ' the blank-strHinmei layout.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu, False)

                    ' Fields 11 and 8 are always editable in this layout.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, True)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, blnNIZUMISETTE)

                    '計量値項目
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(29).Dan, m_SpdInfo.Fld(29).Retu, blnNIZUMISETTE)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu, blnNIZUMISETTE)

                    '含有率項目
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu, blnNIZUMISETTE)
                    ' Field 27 is editable here whatever blnNIZUMISETTE is, even though field 31,
                    ' set just before it, follows the flag.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu, True)

                    '号機
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu, True)


                    '当初計量区分
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(35).Dan, m_SpdInfo.Fld(35).Retu, blnNIZUMISETTE)
                    '製造年月日
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(36).Dan, m_SpdInfo.Fld(36).Retu, blnNIZUMISETTE)
                    ' Fields 37 and 39 are opened again in this layout, while field 38 is always
                    ' locked here.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(37).Dan, m_SpdInfo.Fld(37).Retu, True)
                    '保証年月日
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(38).Dan, m_SpdInfo.Fld(38).Retu, False)

                    spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(39).Dan, m_SpdInfo.Fld(39).Retu).Locked = False
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(39).Dan, m_SpdInfo.Fld(39).Retu, True)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(40).Dan, m_SpdInfo.Fld(40).Retu, blnNIZUMISETTE)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu, blnNIZUMISETTE)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, blnNIZUMISETTE)

                    ' Field 41 is set editable here, but the Case Else below locks it again. Its
                    ' final state therefore depends on strITEM_KBN: "510" leaves it editable,
                    ' while "590" locks it.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(41).Dan, m_SpdInfo.Fld(41).Retu, True)

                    'MOD start 2013/11/08
                    spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu).Locked = True
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu, False) '数量計上は"入庫行追加なら常に使用不可"とする
                    'MOD end  2013/11/08

                    Select Case strITEM_KBN

                        ' In this layout field 4 is decided by strITEM_KBN, unlike the
                        ' intLocalLotSetting = 0 path, where it is always opened.
                        Case "510", "520", "511", "521"
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, True)
                            If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                ' Here field 9 also requires gunyUSE_RELAY_SOUKO_HENKO to be Ari,
                                ' which the intLocalLotSetting = 0 path does not check. For
                                ' example, Need with blnONE_LOT_FL False but that setting not Ari
                                ' still locks field 9.
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, bytZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need AndAlso gunyUSE_RELAY_SOUKO_HENKO = FKDef.genmKyokaKbn.Ari AndAlso Not blnONE_LOT_FL)
                            End If
                            ' The same rule for field 5 as in the non-blank strHinmei layout
                            ' applies: LOT and not one-lot.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, bytLOT_FL = FKDef.genmLotFl.LOT And Not blnONE_LOT_FL)

                            '年月日
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, True)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, True)

                        ' The 512/522 and 513/523 cases lock fields 4, 9, 5, 33 and 34 alike.
                        Case "512", "522"
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, False)
                            If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, False)
                            End If
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, False)

                            '年月日
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, False)

                        Case "513", "523"
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, False)
                            If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, False)
                            End If
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, False)

                            '年月日
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, False)

                        ' Unlike the Case Else in the non-blank layout, this one sets fields 4, 9,
                        ' 33 and 34 too. For these codes, no field's state is carried over from an
                        ' earlier call.
                        Case Else
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, False)
                            If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, False)
                            End If
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, False)

                            '年月日
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, False)

                            ' This reverses the editable setting given to field 41 before the
                            ' Select, so it must remain after that earlier call.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(41).Dan, m_SpdInfo.Fld(41).Retu, False)

                    End Select

                End If
            End If


        Catch ex As Exception
            ' A StackTrace created here has this method as frame 0, so the message names this
            ' class and this method rather than any callee where the exception arose.
            Dim _st As New StackTrace()
            Dim objTrace As System.Diagnostics.StackFrame = _st.GetFrame(0)
            ' The appended line breaks and names make the text non-empty even when ex.Message is
            ' empty, and the Finally check depends on that.
            strErrText = ex.Message & vbCrLf & vbCrLf & objTrace.GetMethod.ReflectedType.ToString & vbCrLf & objTrace.GetMethod.Name

        Finally

            ' The dialog uses C_GAMEN_NAME as its caption. No exception leaves this method, so a
            ' caller cannot detect a failure, and cells set before it keep their new states.
            If strErrText <> "" Then MessageBox.Show(strErrText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try
    End Sub

#End Region

#End Region


End Class
