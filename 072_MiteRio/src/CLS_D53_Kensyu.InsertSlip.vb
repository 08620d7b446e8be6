' Registers one kensyu slip and everything tied to it as one unit of work. InsertOneDenpyo numbers
' and inserts the header, then the added body rows with their stock reflections and seibi rows,
' then numbers and inserts the henkyak records and posts their chobo quantities. After that it
' inserts two lists of uri slips linked to the new KENSYU_DATA_NO, writes logs, updates syukka,
' M57 and M32 data, and commits. Each step returns 0 on success; any other value leaves its
' message in PO_ErrMsg and leaves the Try, so the Finally rolls back whenever this method opened
' the transaction. SetToStructBd_Seibi copies one DataRow into a seibi entry and appends it to a
' body's Bd_Seibi list, which InsertOneDenpyo later walks to insert seibi rows.
Option Strict On
Option Explicit On

Partial Public Class CLS_D53_Kensyu

    ''' <summary>
    ''' Returns 0 once the row has been appended to PO_OneBd.Bd_Seibi, and -255 if any column read
    ''' or conversion throws; in that case PO_ErrMsg holds the exception text followed by the class
    ''' and method name, and nothing is appended.
    ''' </summary>
    Private Function SetToStructBd_Seibi(ByRef PI_dr As DataRow _
                                       , ByRef PO_OneBd As gtypKensyuBd _
                                       , ByRef PO_ErrMsg As String _
                                       ) As Integer

        ' -255 stays the result unless the final assignment in the Try is reached, so every
        ' failure path keeps it.
        SetToStructBd_Seibi = -255
        Dim typOneBd_Seibi As New gtypKensyuBd_Seibi
        Try
            PO_ErrMsg = ""
            typOneBd_Seibi.Initialize()

            ' CInt, CDec, CStr and CDate throw on DBNull, so every column listed here must be
            ' non-null in the row or the Catch turns it into an error message.
            typOneBd_Seibi.KENSYU_DATA_NO = CInt(PI_dr("KENSYU_DATA_NO"))                   '検収データNo
            typOneBd_Seibi.KENSYU_MEI_SEQ = CInt(PI_dr("KENSYU_MEI_SEQ"))                   '検収明細SEQ
            typOneBd_Seibi.KENSYU_LINE_NO = CInt(PI_dr("KENSYU_LINE_NO"))                   '検収明細No
            typOneBd_Seibi.HIN_NM = CStr(PI_dr("HIN_NM")).Trim                              '品名
            typOneBd_Seibi.SUR = CDec(PI_dr("SUR"))                                         '数量
            typOneBd_Seibi.TANKA = CDec(PI_dr("TANKA"))                                     '単価
            typOneBd_Seibi.GENTANKA = CDec(PI_dr("GENTANKA"))                               '原価単価
            typOneBd_Seibi.BIKOU = CStr(PI_dr("BIKOU")).Trim                                '備考
            typOneBd_Seibi.SIRSK_CD = CStr(PI_dr("SIRSK_CD")).Trim                          '仕入先コード
            ' Timestamps are kept as text in the fixed yyyy/MM/dd HH:mm:ss form with the invariant
            ' culture, so the stored text does not depend on the machine's regional settings.
            typOneBd_Seibi.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)              '登録日時
            typOneBd_Seibi.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)              '保守日時
            typOneBd_Seibi.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)              '変更日時
            typOneBd_Seibi.INPMAN = CStr(PI_dr("INPMAN")).Trim                              '入力担当者
            typOneBd_Seibi.CNTER = CInt(PI_dr("CNTER"))                                     'カウンタ
            typOneBd_Seibi.Sirsk_SIRSK_RM = CStr(PI_dr("Sirsk_SIRSK_RM")).Trim              '仕入先（SIRSK）略称

            ' A new entry is built on each call, so repeated calls append one entry each;
            ' duplicate KENSYU_MEI_SEQ or KENSYU_LINE_NO values are not checked.
            PO_OneBd.Bd_Seibi.Add(typOneBd_Seibi)

            SetToStructBd_Seibi = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' GetFrame(0) is the frame of this method, so the message names this class and method
            ' after the exception text.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        End Try

    End Function
    ''' <summary>
    ''' Returns 0 on success, -150 or -100 when FncLockMyRec returns that value, and -255 for any
    ''' other failure. On success PO_HdStruct gets KENSYU_DATA_NO (and KENSYU_NO unless numbering is
    ''' Nyuryoku), PO_LstHenk entries get HENK_DATA_NO and are left re-sorted, and PO_SaiWrnMsg may
    ''' carry a numbering-range warning.
    ''' </summary>
    Public Function InsertOneDenpyo(ByRef PO_HdStruct As gtypKensyuHd _
                                  , ByRef PO_LstUriRnt As List(Of CLS_D11_Uri.gtypUriHd) _
                                  , ByRef PO_LstUriUnc As List(Of CLS_D11_Uri.gtypUriHd) _
                                  , ByRef PO_LstHenk As List(Of CLS_D13_Henk.gtypHenkyak) _
                                  , ByVal PI_MntYmd As String _
                                  , ByVal PI_CanCommit As Boolean _
                                  , ByRef PO_ErrMsg As String _
                                  , ByRef PO_SaiWrnMsg As String _
                                  ) As Integer

        InsertOneDenpyo = -255
        Dim rtn       As Integer
        Dim KENSYU_SAIBAN As typSaiban     'COMMENT:採番情報構造体
        Dim HENKYAK_SAIBAN As typSaiban     'COMMENT:採番情報構造体
        ' True only while a transaction opened here is still uncommitted; the Finally uses it to
        ' decide on RollBack.
        Dim bBeginTrans As Boolean = False
        ' Collects distinct quoted SYUKKA_DATA_NO values joined by commas, e.g. '12','1', for the
        ' syukka update near the end.
        Dim strSyukkaDataNoAll As String = ""
        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' With PI_CanCommit False the caller must already hold the transaction and must commit
            ' or roll back itself.
            If PI_CanCommit Then
                'COMMENT:コミットなしの場合、呼び元でトランと制御する
                rtn = m_Com01.BeginTrans()
                If rtn <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    ' Leaving the Try here keeps the -255 result and, since bBeginTrans is still
                    ' False, no rollback is attempted.
                    Exit Try
                End If
                bBeginTrans = True
            End If

            '検収データNoの採番・検収NOの採番
            rtn = FK01_GetSaiban(True, _
                                "E", _
                                PO_HdStruct.HENK_YMD, _
                                KENSYU_SAIBAN.SAIBANHOU, _
                                KENSYU_SAIBAN.DATA_NO, _
                                KENSYU_SAIBAN.DEN_NO, _
                                PO_ErrMsg, _
                                KENSYU_SAIBAN.MIN_NO, _
                                KENSYU_SAIBAN.MAX_NO)

            If rtn <> 0 Then
                Exit Try
            End If

            ' The data number must be set before the header insert because body, seibi, stock,
            ' henkyak, uri, log and M57 steps all key on it.
            PO_HdStruct.KENSYU_DATA_NO = KENSYU_SAIBAN.DATA_NO
            ' With Nyuryoku numbering the caller's KENSYU_NO is kept as entered; otherwise DEN_NO
            ' replaces it as text.
            If KENSYU_SAIBAN.SAIBANHOU <> genmSaibanHou.Nyuryoku Then
                PO_HdStruct.KENSYU_NO = CStr(KENSYU_SAIBAN.DEN_NO)
            End If

            'COMMENT:検収ヘッダー部追加へ
            rtn = Insert_D53_KENSYU_HD(PO_HdStruct, PI_MntYmd, PO_ErrMsg)
            If rtn <> 0 Then
                Exit Try
            End If

            ' Only bodies whose KousinSiji is Add are written; any other value skips the body with
            ' all its stock and seibi steps.
            For ii As Integer = 0 To PO_HdStruct.Bd.Count - 1
                Select Case PO_HdStruct.Bd(ii).KousinSiji
                    Case enmKouSiji.Add
                        'COMMENT:検収Body部追加へ
                        rtn = Insert_D54_KENSYU_BD(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_HdStruct.Bd(ii), PI_MntYmd, PO_ErrMsg)
                        If rtn <> 0 Then
                            Exit Try
                        End If
                        '検収データを倉庫品の明細へ反映
                        rtn = Insert_R31_SOUKO_HIN_Kensyu(PO_HdStruct, PO_HdStruct.Bd(ii), PI_MntYmd, PO_ErrMsg)
                        If rtn <> 0 Then
                            Exit Try
                        End If

                        ' The messon and zenson reflections run only when KENSYU_YMD is not blank
                        ' and the matching quantity is positive; e.g. MESSON_SUR 3 with ZENSON_SUR
                        ' 0 calls only the messon insert.
                        If Trim(PO_HdStruct.KENSYU_YMD) <> "" Then
                            If PO_HdStruct.Bd(ii).MESSON_SUR > 0 Then
                                '検収データを今期・返却済セットの倉庫品の明細へ反映
                                rtn = Insert_R31_SOUKO_HIN_Kensyu_Messon(PO_HdStruct, PO_HdStruct.Bd(ii), PI_MntYmd, PO_ErrMsg)
                                If rtn <> 0 Then
                                    Exit Try
                                End If
                            End If
                        End If

                        If Trim(PO_HdStruct.KENSYU_YMD) <> "" Then
                            If PO_HdStruct.Bd(ii).ZENSON_SUR > 0 Then
                                '検収データを前期未返却セットの倉庫品の明細へ反映
                                rtn = Insert_R31_SOUKO_HIN_Kensyu_Zenson(PO_HdStruct, PO_HdStruct.Bd(ii), PI_MntYmd, PO_ErrMsg)
                                If rtn <> 0 Then
                                    Exit Try
                                End If
                            End If
                        End If

                        'COMMENT:検収Body_整備部追加へ
                        For jj As Integer = 0 To PO_HdStruct.Bd(ii).Bd_Seibi.Count - 1
                            Dim typBd_Seibi As CLS_D53_Kensyu.gtypKensyuBd_Seibi = PO_HdStruct.Bd(ii).Bd_Seibi(jj)

                            ' Seibi rows are keyed by company, the new KENSYU_DATA_NO and the
                            ' parent body's KENSYU_MEI_SEQ, so they are inserted after their body
                            ' row.
                            rtn = Insert_D54_KENSYU_BD_SEIBI(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_HdStruct.Bd(ii).KENSYU_MEI_SEQ, typBd_Seibi, PI_MntYmd, PO_ErrMsg)
                            If rtn <> 0 Then
                                Exit Try
                            End If
                        Next jj

                End Select
            Next ii

            '検収登録時、戻すデータは存在しないので、戻し処理（倉庫品の戻し）は不要

            If PO_LstHenk.Count > 0 Then
                '返却データヘッダー明細
                Dim typHenkyak As New CLS_D13_Henk.gtypHenkyak
                ' First pass: numbers and inserts each henkyak record and links it to the new
                ' kensyu data number.
                For ii As Integer = 0 To PO_LstHenk.Count - 1
                    typHenkyak.Initialize()
                    typHenkyak = PO_LstHenk(ii)
                    'COMMENT:返却データNoの採番
                    rtn = FK01_GetSaiban(True, _
                                     "8", _
                                     typHenkyak.HENK_YMD, _
                                     HENKYAK_SAIBAN.SAIBANHOU, _
                                     HENKYAK_SAIBAN.DATA_NO, _
                                     HENKYAK_SAIBAN.DEN_NO, _
                                     PO_ErrMsg, _
                                     HENKYAK_SAIBAN.MIN_NO, _
                                     HENKYAK_SAIBAN.MAX_NO)
                    If rtn <> 0 Then
                        Exit Try
                    End If
                    typHenkyak.HENK_DATA_NO = HENKYAK_SAIBAN.DATA_NO

                    typHenkyak.KENSYU_DATA_NO = PO_HdStruct.KENSYU_DATA_NO
                    '返却データヘッダー明細の追加
                    rtn = m_clsHenk.Insert_D13_HENKYAK(typHenkyak, PI_MntYmd, PO_ErrMsg)
                    If rtn <> 0 Then
                        Exit Try
                    End If

                    ' Quotes around each number keep the IndexOf test exact: with '12' already
                    ' listed, searching for '1' does not match, so the text becomes '12','1'.
                    If strSyukkaDataNoAll.IndexOf("'" & CStr(typHenkyak.SYUKKA_DATA_NO) & "'") < 0 Then
                        If strSyukkaDataNoAll <> "" Then strSyukkaDataNoAll &= ","
                        strSyukkaDataNoAll &= "'" & CStr(typHenkyak.SYUKKA_DATA_NO) & "'"
                    End If

                    ' The numbered record is written back so the later sorts and the uri
                    ' HENK_DATA_NO lookup see the assigned HENK_DATA_NO.
                    PO_LstHenk(ii) = typHenkyak
                Next ii


                Dim CYOUBO_SUR As Decimal = 0
                Dim OLD_KENSYU_MEI_SEQ As Integer = 0


                ' Groups records by KENSYU_MEI_SEQ for the control break below; the lambda orders
                ' by subtracting the two sequence numbers.
                PO_LstHenk.Sort(Function(a As CLS_D13_Henk.gtypHenkyak, b As CLS_D13_Henk.gtypHenkyak) a.KENSYU_MEI_SEQ - b.KENSYU_MEI_SEQ)
                '調棒の場合、入庫実績の場所に加算分を計上
                For ii As Integer = 0 To PO_LstHenk.Count - 1
                    typHenkyak.Initialize()
                    typHenkyak = PO_LstHenk(ii)

                    ' On a change of KENSYU_MEI_SEQ the total gathered for the previous group is
                    ' posted once, using that group's last record (ii - 1) as the record passed to
                    ' the insert.
                    If ii <> 0 Then
                        If OLD_KENSYU_MEI_SEQ <> typHenkyak.KENSYU_MEI_SEQ Then
                            'かならず入庫を最初に持ってくることを利用して、
                            'セットブレイクで入庫のサマリーを切る
                            If CYOUBO_SUR <> 0 Then
                                rtn = Insert_R31_SOUKO_HIN_Kensyu_CyoboNyuko(PO_LstHenk(ii - 1), CYOUBO_SUR, PI_MntYmd, PO_ErrMsg)
                                If rtn <> 0 Then
                                    Exit Try
                                End If
                                CYOUBO_SUR = 0
                            End If
                        End If
                    End If
                    ' Only records returned to a warehouse other than their source syukka's
                    ' warehouse add to the chobo total; e.g. in one group HENK_SUR 2 into the
                    ' source warehouse and 5 into another gives CYOUBO_SUR 5.
                    If typHenkyak.SOUKO_CD <> typHenkyak.D08_Syukka.SOUKO_CD Then
                        CYOUBO_SUR += typHenkyak.HENK_SUR
                    End If

                    OLD_KENSYU_MEI_SEQ = typHenkyak.KENSYU_MEI_SEQ
                Next ii
                ' The loop never sees a break after the last record, so the final group is flushed
                ' here with the last list entry.
                If CYOUBO_SUR <> 0 Then
                    rtn = Insert_R31_SOUKO_HIN_Kensyu_CyoboNyuko(PO_LstHenk(PO_LstHenk.Count - 1), CYOUBO_SUR, PI_MntYmd, PO_ErrMsg)
                    If rtn <> 0 Then
                        Exit Try
                    End If
                    CYOUBO_SUR = 0
                End If
                '返却データを倉庫品の明細へ反映
                'COMMENT:出荷元（入力元）の倉庫へ戻す処理
                Dim OLD_SOUKO As String = ""
                ' Second pass: totals are reset and regrouped per KENSYU_MEI_SEQ and source
                ' warehouse to post the matching syukko side.
                CYOUBO_SUR = 0
                OLD_KENSYU_MEI_SEQ = 0
                ' The break test below needs records with equal KENSYU_MEI_SEQ and
                ' D08_Syukka.SOUKO_CD to sit next to each other after this sort; otherwise one
                ' pair is posted in several pieces.
                PO_LstHenk.Sort(AddressOf CompareHenkDataMeiSouko)
                '明細単位の棒選択（調棒）されたデータを、出荷元の明細に復元（戻し)を作る
                For ii As Integer = 0 To PO_LstHenk.Count - 1
                    typHenkyak.Initialize()
                    typHenkyak = PO_LstHenk(ii)

                    If ii <> 0 Then
                        ' A break happens when either the sequence or the source warehouse
                        ' changes, so each such pair gets at most one CyoboSyukko insert.
                        If OLD_KENSYU_MEI_SEQ <> typHenkyak.KENSYU_MEI_SEQ OrElse OLD_SOUKO <> typHenkyak.D08_Syukka.SOUKO_CD Then
                            'かならず入庫を最初に持ってくることを利用して、
                            'セットブレイクで入庫のサマリーを切る
                            If CYOUBO_SUR <> 0 Then
                                rtn = Insert_R31_SOUKO_HIN_Kensyu_CyoboSyukko(PO_LstHenk(ii - 1), CYOUBO_SUR, PI_MntYmd, PO_ErrMsg)
                                If rtn <> 0 Then
                                    Exit Try
                                End If
                                CYOUBO_SUR = 0
                            End If
                        End If
                    End If
                    If typHenkyak.SOUKO_CD <> typHenkyak.D08_Syukka.SOUKO_CD Then
                        CYOUBO_SUR += typHenkyak.HENK_SUR
                    End If

                    OLD_KENSYU_MEI_SEQ = typHenkyak.KENSYU_MEI_SEQ
                    OLD_SOUKO = typHenkyak.D08_Syukka.SOUKO_CD
                Next ii

                ' Flushes the last (sequence, warehouse) group, which no break inside the loop
                ' reaches.
                If CYOUBO_SUR <> 0 Then
                    rtn = Insert_R31_SOUKO_HIN_Kensyu_CyoboSyukko(PO_LstHenk(PO_LstHenk.Count - 1), CYOUBO_SUR, PI_MntYmd, PO_ErrMsg)
                    If rtn <> 0 Then
                        Exit Try
                    End If
                    CYOUBO_SUR = 0
                End If

            End If

            ' Each uri slip in this list is tied to the new kensyu data number before it is
            ' inserted.
            If PO_LstUriRnt.Count > 0 Then
                '売上データの追加
                Dim typUriHd As New CLS_D11_Uri.gtypUriHd
                For ii As Integer = 0 To PO_LstUriRnt.Count - 1
                    typUriHd.Initialize()
                    typUriHd = PO_LstUriRnt(ii)
                    typUriHd.KENSYU_DATA_NO = PO_HdStruct.KENSYU_DATA_NO

                    For jj As Integer = 0 To typUriHd.Bd.Count - 1
                        Dim typUriBd As New CLS_D11_Uri.gtypUriBd
                        Dim HenkFnd As Boolean = False
                        typUriBd = typUriHd.Bd(jj)

                        '売上データ請求（レンタル）は、返却データも持っているので、
                        '返却データNo再設定
                        If PO_LstHenk.Count > 0 Then
                            ' On entry a uri body's HENK_DATA_NO holds the matching henkyak's
                            ' UniqueKey; it is replaced with the HENK_DATA_NO assigned in the
                            ' first henkyak pass.
                            For iii As Integer = 0 To PO_LstHenk.Count - 1
                                If typUriBd.HENK_DATA_NO = PO_LstHenk(iii).UniqueKey Then
                                    typUriBd.HENK_DATA_NO = PO_LstHenk(iii).HENK_DATA_NO
                                    HenkFnd = True
                                End If
                            Next iii

                            ' A body with no matching henkyak aborts the whole registration with
                            ' -255 rather than inserting an unlinked uri row.
                            If HenkFnd = False Then
                                PO_ErrMsg = "レンタル売上明細の返却データNoの引当に失敗しました。" & vbCrLf & _
                                            "システム担当者に連絡して下さい。"
                                Exit Try
                            End If
                        End If

                        ' Writes the remapped body back into the header's Bd list before the
                        ' header is inserted.
                        typUriHd.Bd(jj) = typUriBd
                    Next jj

                    '売上データヘッダー明細の追加
                    rtn = m_clsUri.InsertOneDenpyo_Kensyu(typUriHd, PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, True, True, False)
                    If rtn <> 0 Then
                        Exit Try
                    End If
                Next ii
            End If
            ' Uri slips in this list get the kensyu data number but no HENK_DATA_NO remapping.
            If PO_LstUriUnc.Count > 0 Then
                '売上データの追加
                Dim typUriHd As New CLS_D11_Uri.gtypUriHd
                For ii As Integer = 0 To PO_LstUriUnc.Count - 1
                    typUriHd.Initialize()
                    typUriHd = PO_LstUriUnc(ii)
                    typUriHd.KENSYU_DATA_NO = PO_HdStruct.KENSYU_DATA_NO

                    '売上データヘッダー明細の追加
                    rtn = m_clsUri.InsertOneDenpyo_Kensyu(typUriHd, PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, True, True, True)
                    If rtn <> 0 Then
                        Exit Try
                    End If
                Next ii
            End If


            '検収分 -->
            '未確定データ追加
            rtn = Insert_R31_SOUKO_HIN_Kensyu_Mikakutei(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PI_MntYmd, PO_ErrMsg)
            If rtn <> 0 Then
                Exit Try
            End If

            '整備の場合
            If Trim(PO_HdStruct.KENSYU_YMD) <> "" Then
                '確定データ追加
                rtn = Insert_R31_SOUKO_HIN_Kensyu_Seibi_Kakutei(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PI_MntYmd, PO_ErrMsg)
                If rtn <> 0 Then
                    Exit Try
                End If
            End If

            '<-- 検収分
            'COMMENT:ログ出力
            If gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '検収ヘッダー部ログ出力
                rtn = Insert_DR53_KENSYU_HD_LOG(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                ' Logs are written only when gunyRIREKI_KBN is Yes, and only after all header,
                ' body and seibi inserts above have succeeded.
                If rtn <> 0 Then
                    Exit Try
                End If

                '検収Body部ログ出力
                rtn = Insert_DR54_KENSYU_BD_LOG_All(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                If rtn <> 0 Then
                    Exit Try
                End If

                '検収Body_整備部ログ出力
                rtn = Insert_DR54_KENSYU_BD_SEIBI_LOG_All(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                If rtn <> 0 Then
                    Exit Try
                End If
            End If

            '出荷データの売上処理の回収済数量、残数量の更新
            If strSyukkaDataNoAll.Trim <> "" Then
                'COMMENT:出荷データの売上処理の回収済数量、残数量の更新
                rtn = m_clsSyukka.Update_D08_SYUKKA_Kensyu(strSyukkaDataNoAll.Replace("'", ""), PI_MntYmd, PO_ErrMsg)
                ' The quotes used for duplicate checking are stripped here, so '12','1' is passed
                ' as 12,1.
                If rtn <> 0 Then
                    Exit Try
                End If
            End If

            '単品マスター（M57）の更新（検収分）
            rtn = FK01_Update_M57_TANPIN_SoukoNow_Kensyu(PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg)
            ' Runs for every slip, after all stock rows for this KENSYU_DATA_NO have been
            ' inserted.
            If rtn <> 0 Then
                Exit Try
            End If

            '得意先マスター（M32)の更新(M32の該当レコードをロックする)
            rtn = m_clsTok.FncLockMyRec(PO_HdStruct.TOKSK_CD, PO_ErrMsg, PO_HdStruct.M32_CNTER)
            ' These two codes are returned to the caller unchanged; any other non-zero code gives
            ' -255.
            If rtn = -150 OrElse rtn = -100 Then
                InsertOneDenpyo = rtn
                Exit Try
            ElseIf rtn <> 0 Then
                Exit Try
            End If

            ' Finds the earliest end date over all bodies: LEASE_END_YMD when LEASE_END_AKA_FL is
            ' 0, otherwise the header's HENK_YMD. The string comparison with > orders correctly
            ' only for equal-width date text. A blank LEASE_END_YMD on a flag-0 body compares
            ' lowest, so the result stays blank and the M32 update is skipped.
            Dim LEASE_END_YMD As String = ""

            For ii As Integer = 0 To PO_HdStruct.Bd.Count - 1
                Dim wrkBd As New CLS_D53_Kensyu.gtypKensyuBd
                wrkBd = PO_HdStruct.Bd(ii)

                If ii = 0 Then
                    If wrkBd.LEASE_END_AKA_FL = 0 Then
                        LEASE_END_YMD = wrkBd.LEASE_END_YMD
                    Else
                        LEASE_END_YMD = PO_HdStruct.HENK_YMD
                    End If
                Else
                    If wrkBd.LEASE_END_AKA_FL = 0 Then
                        If LEASE_END_YMD > wrkBd.LEASE_END_YMD Then
                            LEASE_END_YMD = wrkBd.LEASE_END_YMD
                        End If
                    Else
                        If LEASE_END_YMD > PO_HdStruct.HENK_YMD Then
                            LEASE_END_YMD = PO_HdStruct.HENK_YMD
                        End If
                    End If
                End If
            Next ii

            ' When the update is skipped, rtn still holds 0 from the lock call, so the check below
            ' passes.
            If LEASE_END_YMD <> "" Then
                rtn = m_clsTok.Update_M32_TOKSK_SimeKeizokuFl(PO_HdStruct.KAISYA_CD, PO_HdStruct.M32_SEQSK_CD, LEASE_END_YMD, PI_MntYmd, PO_ErrMsg)
            End If
            If rtn <> 0 Then
                Exit Try
            End If

            ' Clearing bBeginTrans after the commit keeps the Finally from rolling back committed
            ' work.
            If PI_CanCommit Then
                'COMMENT:コミットなしの場合、呼び元でトランと制御する
                m_Com01.Commit()
                bBeginTrans = False
            End If

            ' Warns after the commit without changing the result, when fewer than 50,000,000
            ' numbers remain; e.g. MAX_NO 999,999,999 and DATA_NO 960,000,000 leave 39,999,999. A
            ' MAX_NO of 0 disables the check.
            If KENSYU_SAIBAN.MAX_NO <> 0 AndAlso KENSYU_SAIBAN.MAX_NO - KENSYU_SAIBAN.DATA_NO < 50000000 Then
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & _
                "伝票分類＝検収のデータNoが、" & vbCrLf & _
                "あと " & Format((KENSYU_SAIBAN.MAX_NO - KENSYU_SAIBAN.DATA_NO), "#,##0") & _
                " 件で採番範囲の上限に達します。" & vbCrLf & vbCrLf & _
                "システム担当者に連絡して下さい。"
            End If
            ' Uses the number from the last henkyak record numbered, and overwrites the kensyu
            ' warning when both ranges are near their limit.
            If HENKYAK_SAIBAN.MAX_NO <> 0 AndAlso HENKYAK_SAIBAN.MAX_NO - HENKYAK_SAIBAN.DATA_NO < 50000000 Then
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & _
                "伝票分類＝返却のデータNoが、" & vbCrLf & _
                "あと " & Format((HENKYAK_SAIBAN.MAX_NO - HENKYAK_SAIBAN.DATA_NO), "#,##0") & _
                " 件で採番範囲の上限に達します。" & vbCrLf & vbCrLf & _
                "システム担当者に連絡して下さい。"
            End If

            InsertOneDenpyo = 0 'COMMENT:正常終了


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Exceptions from any step end here with the -255 result and the method name appended,
            ' and the Finally still rolls back.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' Rolls back on every exit that leaves a transaction opened here uncommitted, whether
            ' by Exit Try or by an exception.
            If PI_CanCommit Then
                'COMMENT:コミットなしの場合、呼び元でトランと制御する
                If bBeginTrans Then
                    m_Com01.RollBack()
                    bBeginTrans = False
                End If
            End If

        End Try

    End Function


End Class
