' Rewrites or removes one inspection slip, meaning the D53 header with its D54 lines and D54
' maintenance lines, together with the rows that belong to it: warehouse movements (R31), returns
' (D13), sales slips (D11), shipment places (D08), the M57 item location and the M32 customer
' flag. UpdateOneDenpyo deletes the dependent rows and inserts them again from the caller's
' structures. It numbers new returns first so that rental sales lines can be linked to them.
' DeleteOneDenpyo logs the same set and then deletes it. Both lock the D53 header and later the
' M32 customer row with counters held in the header structure, and collect affected shipment
' numbers in a quoted list for the final D08 update. When PI_CanCommit is True they own the
' transaction on m_Com01 and roll back in Finally unless the commit was reached; when it is False
' no transaction is started or ended here.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports MiteRio.CLS_D53_Kensyu

Partial Public Class CLS_D53_Kensyu

    ''' <summary>
    ''' 継続時初期表示フラグ (D11_URI_HD.KEIZOKU_INIT_FL) of the sales slips an inspection makes:
    ''' 0, as FRM_D53 writes it (the automatic continuation of FK23Uri writes 1).
    ''' </summary>
    Private Enum enmKeizokuInitFl As Integer
        [Default] = 0
    End Enum

    ''' <summary>リース止赤フラグ (D54_KENSYU_BD.LEASE_END_AKA_FL): 0 = not a red (reversing) line.</summary>
    Private Enum enmLeaseEndAkaFl As Integer
        NotAka = 0
    End Enum

    ''' <summary>
    ''' Replaces the stored slip with PO_HdStruct by deleting its rows and building them again, so
    ''' every insert starts from an empty key. Returns 0 on success. The lock statuses -150 and -100
    ''' come back unchanged; every other failure, including an exception, leaves -255 with the
    ''' reason in PO_ErrMsg. Returns and sales are handled only when AraiSiji is Normal. PO_LstHenk
    ''' comes back holding the new HENK_DATA_NO values, in the order of the second sort below.
    ''' </summary>
    Public Function UpdateOneDenpyo(ByRef PO_HdStruct As gtypKensyuHd, ByRef PO_LstUriRnt As List(Of CLS_D11_Uri.gtypUriHd), ByRef PO_LstUriUnc As List(Of CLS_D11_Uri.gtypUriHd), ByRef PO_LstHenk As List(Of CLS_D13_Henk.gtypHenkyak), PI_MntYmd As String, PI_CanCommit As Boolean, ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer

        'RETURN:
        '     0:成功 -255:例外発生 その他:各処理のErrNo

        Dim intRtn As Integer
        Dim intLockStatus As Integer
        Dim blnErr As Boolean
        Dim typSaiban As FKDef.typSaiban
        Dim strTmpWhere As String
        Dim strTmpEsc As String

        ' Preset to the failure code, so any GoTo PROC_EXIT taken before the final assignment
        ' returns -255.
        UpdateOneDenpyo = -255
        blnErr = False
        strTmpWhere = ""
        strTmpEsc = ""

        Try

            PO_ErrMsg = ""

            ' blnErr = True marks an open transaction. Finally rolls it back unless the commit
            ' cleared the flag. GoTo PROC_EXIT leaves the Try block, so Finally still runs on
            ' every early exit.
            If PI_CanCommit Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo PROC_EXIT
                End If
                'トランザクション中
                blnErr = True
            End If

            '当レコードに更新ロックをかける
            intLockStatus = Lock_D53_KENSYU_HD(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg, PO_HdStruct.CNTER)
            ' The header is locked before any delete, with CNTER passed in. Statuses -150 and -100
            ' are handed to the caller as they are; any other nonzero status ends with -255.
            If intLockStatus = -150 OrElse intLockStatus = -100 Then
                UpdateOneDenpyo = intLockStatus
                GoTo PROC_EXIT
            ElseIf intLockStatus <> 0 Then
                GoTo PROC_EXIT
            End If

            '既存データを削除する

            intRtn = Delete_D53_KENSYU_HD(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then
                GoTo PROC_EXIT
            End If
            'D54_KENSYU_BDの削除
            intRtn = Delete_D54_KENSYU_BD(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then
                GoTo PROC_EXIT
            End If

            intRtn = Delete_D54_KENSYU_BD_SEIBI(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then
                GoTo PROC_EXIT
            End If

            'R31_SOUKO_HIN_Kensyuの削除
            intRtn = Delete_R31_SOUKO_HIN_Kensyu(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then
                GoTo PROC_EXIT
            End If

            If PO_HdStruct.AraiSiji = enmAraiSiji.Normal Then

                'D13_HENKYAKの削除
                With m_clsHenk.m_Joken
                    ' m_Joken is shared state of m_clsHenk, so Initialize clears filters left by
                    ' an earlier call before the new range is set.
                    .Initialize()
                    .KensyuDataNo_Fr = PO_HdStruct.KENSYU_DATA_NO
                    .KensyuDataNo_To = PO_HdStruct.KENSYU_DATA_NO
                    .Jogai_KensyuMeiCsv = ""
                    ' Returns of lines whose AraiSiji is Seibi are kept by listing their
                    ' KENSYU_MEI_SEQ in Jogai_KensyuMeiCsv. For example, Seibi lines with seq 2
                    ' and 5 give "2,5"; with no Seibi lines it stays empty.
                    For intCtr As Integer = 0 To PO_HdStruct.Bd.Count - 1
                        If PO_HdStruct.Bd(intCtr).AraiSiji = enmAraiSiji.Seibi Then
                            If .Jogai_KensyuMeiCsv = "" Then
                                .Jogai_KensyuMeiCsv = CStr(PO_HdStruct.Bd(intCtr).KENSYU_MEI_SEQ)
                            Else
                                .Jogai_KensyuMeiCsv += "," & PO_HdStruct.Bd(intCtr).KENSYU_MEI_SEQ
                            End If
                        End If
                    Next
                End With
                Dim lst As New List(Of CLS_D13_Henk.gtypHenkyak)
                intRtn = m_clsHenk.GetDenpyoLst(lst, PO_ErrMsg)
                ' Only a negative result counts as a failure for this lookup.
                If intRtn < 0 Then
                    GoTo PROC_EXIT
                End If
                If lst.Count > 0 Then
                    Dim _D13_HENKYAK As CLS_D13_Henk.gtypHenkyak
                    _D13_HENKYAK = Nothing
                    For intCtr As Integer = 0 To lst.Count - 1
                        _D13_HENKYAK.Initialize()
                        _D13_HENKYAK = lst(intCtr)

                        intRtn = m_clsHenk.Delete_D13_HENKYAK_Kensyu(_D13_HENKYAK.KAISYA_CD, _D13_HENKYAK.HENK_DATA_NO, PO_ErrMsg)
                        If intRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If

                        ' Each shipment number is wrapped in quotes so that IndexOf matches a
                        ' whole entry: '12' is not found inside '112'. Duplicates are therefore
                        ' skipped, and the set grows with every shipment whose returns are removed
                        ' here or inserted below.
                        strTmpEsc = "'" & _D13_HENKYAK.SYUKKA_DATA_NO & "'"
                        If strTmpWhere.IndexOf(strTmpEsc) < 0 Then
                            If strTmpWhere <> "" Then
                                strTmpWhere += ","
                            End If
                            strTmpWhere += strTmpEsc
                        End If

                    Next
                End If

            End If

            '売上データの削除
            If PO_HdStruct.AraiSiji = enmAraiSiji.Normal Then

                'D11用WHEREクリア
                With m_clsUri.m_Joken
                    .Initialize()
                    .KensyuDataNo = PO_HdStruct.KENSYU_DATA_NO
                    ' Only sales slips with KEIZOKU_INIT_FL 0 are fetched, so slips written with 1
                    ' survive the rewrite. blnNotSeibiUri False is set explicitly after
                    ' Initialize.
                    .KeizokuInitFl = enmKeizokuInitFl.Default

                    .blnNotSeibiUri = False

                    Dim lst As New List(Of CLS_D11_Uri.gtypUriHd)
                    intRtn = m_clsUri.GetDenpyoLst(lst, PO_ErrMsg, False)
                    If intRtn < 0 Then
                        GoTo PROC_EXIT
                    End If
                    If lst.Count > 0 Then
                        Dim _D11_URI_HD As CLS_D11_Uri.gtypUriHd
                        _D11_URI_HD = Nothing
                        For intCtr As Integer = 0 To lst.Count - 1
                            _D11_URI_HD.Initialize()
                            _D11_URI_HD = lst(intCtr)
                            _D11_URI_HD.KENSYU_DATA_NO = PO_HdStruct.KENSYU_DATA_NO
                            ' Each fetched sales slip is deleted with its KENSYU_DATA_NO set on
                            ' the copy passed in.
                            intRtn = m_clsUri.DeleteOneDenpyo_Kensyu(_D11_URI_HD, PI_MntYmd, False, PO_ErrMsg)
                            If intRtn <> 0 Then
                                GoTo PROC_EXIT
                            End If
                        Next
                    End If

                End With

            End If

            ' The header goes in before its lines. Every row for this key was deleted above, so
            ' the same keys can be used again.
            intRtn = Insert_D53_KENSYU_HD(PO_HdStruct, PI_MntYmd, PO_ErrMsg)
            If intRtn <> 0 Then
                GoTo PROC_EXIT
            End If

            ' Only lines marked Add are written back. Since every D54 row was deleted above, a
            ' line with any other KousinSiji is not stored again.
            For intCtr As Integer = 0 To PO_HdStruct.Bd.Count - 1
                Select Case PO_HdStruct.Bd(intCtr).KousinSiji
                    Case enmKouSiji.Add
                        intRtn = Insert_D54_KENSYU_BD(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_HdStruct.Bd(intCtr), PI_MntYmd, PO_ErrMsg)
                        If intRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If

                        'R31_SOUKO_HIN_Kensyuの登録
                        intRtn = Insert_R31_SOUKO_HIN_Kensyu(PO_HdStruct, PO_HdStruct.Bd(intCtr), PI_MntYmd, PO_ErrMsg)
                        If intRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If

                        'R31_SOUKO_HIN_Kensyu_Messonの登録
                        If Trim(PO_HdStruct.KENSYU_YMD) <> "" _
                        AndAlso PO_HdStruct.Bd(intCtr).MESSON_SUR > 0 Then
                            ' Messon and Zenson movement rows are written only when KENSYU_YMD is
                            ' filled and the line's quantity for that kind is above 0.
                            intRtn = Insert_R31_SOUKO_HIN_Kensyu_Messon(PO_HdStruct, PO_HdStruct.Bd(intCtr), PI_MntYmd, PO_ErrMsg)
                            If intRtn <> 0 Then
                                GoTo PROC_EXIT
                            End If
                        End If

                        'R31_SOUKO_HIN_Kensyu_Zensonの登録
                        If Trim(PO_HdStruct.KENSYU_YMD) <> "" _
                        AndAlso PO_HdStruct.Bd(intCtr).ZENSON_SUR > 0 Then
                            intRtn = Insert_R31_SOUKO_HIN_Kensyu_Zenson(PO_HdStruct, PO_HdStruct.Bd(intCtr), PI_MntYmd, PO_ErrMsg)
                            If intRtn <> 0 Then
                                GoTo PROC_EXIT
                            End If
                        End If

                        ' Each maintenance sub-line is stored under its parent's KENSYU_MEI_SEQ.
                        For intCtr2 As Integer = 0 To PO_HdStruct.Bd(intCtr).Bd_Seibi.Count - 1
                            intRtn = Insert_D54_KENSYU_BD_SEIBI(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO,
                                PO_HdStruct.Bd(intCtr).KENSYU_MEI_SEQ, PO_HdStruct.Bd(intCtr).Bd_Seibi(intCtr2), PI_MntYmd, PO_ErrMsg)
                            If intRtn <> 0 Then
                                GoTo PROC_EXIT
                            End If
                        Next

                End Select
            Next

            '売上、返却、返品
            If PO_HdStruct.AraiSiji = enmAraiSiji.Normal Then

                ' New returns are numbered and inserted before any sales slip, because the rental
                ' sales lines below need their real HENK_DATA_NO.
                If PO_LstHenk.Count > 0 Then
                    'D13_HENKYAK登録

                    Dim _D13_HENKYAK As CLS_D13_Henk.gtypHenkyak
                    _D13_HENKYAK = Nothing
                    For intCtr As Integer = 0 To PO_LstHenk.Count - 1
                        _D13_HENKYAK.Initialize()
                        _D13_HENKYAK = PO_LstHenk(intCtr)

                        ' FK01_GetSaiban fills typSaiban for this return's HENK_YMD. Only DATA_NO
                        ' is used from it, as the new HENK_DATA_NO. A failure here stops the whole
                        ' update.
                        intRtn = FK01.FK01_GetSaiban(True, "8", _D13_HENKYAK.HENK_YMD, typSaiban.SAIBANHOU, typSaiban.DATA_NO, typSaiban.DEN_NO, PO_ErrMsg, typSaiban.MIN_NO, typSaiban.MAX_NO)
                        If intRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If

                        _D13_HENKYAK.HENK_DATA_NO = typSaiban.DATA_NO
                        _D13_HENKYAK.KENSYU_DATA_NO = PO_HdStruct.KENSYU_DATA_NO

                        intRtn = m_clsHenk.Insert_D13_HENKYAK(_D13_HENKYAK, PI_MntYmd, PO_ErrMsg)
                        If intRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If

                        strTmpEsc = "'" & _D13_HENKYAK.SYUKKA_DATA_NO & "'"
                        If strTmpWhere.IndexOf(strTmpEsc) < 0 Then
                            If strTmpWhere <> "" Then
                                strTmpWhere += ","
                            End If
                            strTmpWhere += strTmpEsc
                        End If

                        ' The list holds copies of the structure, so the numbered copy is stored
                        ' back. The UniqueKey matching below reads HENK_DATA_NO from this list.
                        PO_LstHenk(intCtr) = _D13_HENKYAK

                    Next

                    'R31_SOUKO_HIN_Kensyu_CyoboNyukoの登録
                    Dim decSuryo As Decimal = 0
                    Dim intKensyuMeiSeq_Backup As Integer = 0
                    ' This is a control break on KENSYU_MEI_SEQ. After sorting, quantities are
                    ' summed per seq, and one CyoboNyuko row is written for each seq whose sum is
                    ' not 0, using the group's last return. Example: seqs 1, 1, 2 with HENK_SUR 3,
                    ' 2, 4, where the second return comes back to its own shipment warehouse,
                    ' write 3 for seq 1 and 4 for seq 2.
                    PO_LstHenk.Sort(Function(a, b) a.KENSYU_MEI_SEQ - b.KENSYU_MEI_SEQ)
                    For intCtr As Integer = 0 To PO_LstHenk.Count - 1
                        _D13_HENKYAK.Initialize()
                        _D13_HENKYAK = PO_LstHenk(intCtr)
                        ' intCtr <> 0 skips the first row, which has nothing to compare with. On a
                        ' break, row intCtr - 1 is the last row of the group just closed.
                        If intCtr <> 0 AndAlso intKensyuMeiSeq_Backup <> _D13_HENKYAK.KENSYU_MEI_SEQ Then
                            'SeqのBreakでレコード出力
                            If decSuryo <> 0 Then
                                intRtn = Insert_R31_SOUKO_HIN_Kensyu_CyoboNyuko(PO_LstHenk(intCtr - 1), decSuryo, PI_MntYmd, PO_ErrMsg)
                                If intRtn <> 0 Then
                                    GoTo PROC_EXIT
                                End If
                                decSuryo = 0
                            End If
                        End If
                        '一般返品で庫内変動しない返品（同一倉庫からの返品は庫内変動しない）は除外
                        If _D13_HENKYAK.SOUKO_CD <> _D13_HENKYAK.D08_Syukka.SOUKO_CD Then
                            decSuryo += _D13_HENKYAK.HENK_SUR
                        End If
                        intKensyuMeiSeq_Backup = _D13_HENKYAK.KENSYU_MEI_SEQ
                    Next
                    ' Flushes the last group, which no break closes.
                    If decSuryo <> 0 Then
                        intRtn = Insert_R31_SOUKO_HIN_Kensyu_CyoboNyuko(PO_LstHenk(PO_LstHenk.Count - 1), decSuryo, PI_MntYmd, PO_ErrMsg)
                        If intRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If
                        decSuryo = 0
                    End If

                    'R31_SOUKO_HIN_Kensyu_CyoboSyukkoの登録
                    Dim strSYUKKA_SOUKO_CD_Backup As String = ""
                    decSuryo = 0
                    intKensyuMeiSeq_Backup = 0
                    ' The second pass groups by seq and by the shipment's warehouse. The break
                    ' test gives one row per pair only if CompareHenkDataMeiSouko puts rows with
                    ' the same pair next to each other. Sums, exclusions and flushing work as in
                    ' the first pass.
                    PO_LstHenk.Sort(AddressOf CompareHenkDataMeiSouko)
                    For intCtr As Integer = 0 To PO_LstHenk.Count - 1
                        _D13_HENKYAK.Initialize()
                        _D13_HENKYAK = PO_LstHenk(intCtr)

                        If intCtr <> 0 _
                        AndAlso (intKensyuMeiSeq_Backup <> _D13_HENKYAK.KENSYU_MEI_SEQ _
                                OrElse strSYUKKA_SOUKO_CD_Backup <> _D13_HENKYAK.D08_Syukka.SOUKO_CD) Then
                            'SeqかD13.D08のBreakでレコード出力
                            If decSuryo <> 0 Then
                                intRtn = Insert_R31_SOUKO_HIN_Kensyu_CyoboSyukko(PO_LstHenk(intCtr - 1), decSuryo, PI_MntYmd, PO_ErrMsg)
                                If intRtn <> 0 Then
                                    GoTo PROC_EXIT
                                End If
                                decSuryo = 0
                            End If
                        End If
                        '一般返品で庫内変動しない返品（同一倉庫からの返品は庫内変動しない）は除外
                        If _D13_HENKYAK.SOUKO_CD <> _D13_HENKYAK.D08_Syukka.SOUKO_CD Then
                            decSuryo += _D13_HENKYAK.HENK_SUR
                        End If
                        intKensyuMeiSeq_Backup = _D13_HENKYAK.KENSYU_MEI_SEQ
                        strSYUKKA_SOUKO_CD_Backup = _D13_HENKYAK.D08_Syukka.SOUKO_CD
                    Next
                    If decSuryo <> 0 Then
                        intRtn = Insert_R31_SOUKO_HIN_Kensyu_CyoboSyukko(PO_LstHenk(PO_LstHenk.Count - 1), decSuryo, PI_MntYmd, PO_ErrMsg)
                        If intRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If
                        decSuryo = 0
                    End If

                End If


                If PO_LstUriRnt.Count > 0 Then
                    'D11_URI_HD登録 D13_HENKYAK採番後にするので、D11_URI_BD採番がここになった。
                    Dim _D11_URI_HD As CLS_D11_Uri.gtypUriHd
                    _D11_URI_HD = Nothing
                    For intCtr As Integer = 0 To PO_LstUriRnt.Count - 1
                        _D11_URI_HD.Initialize()
                        _D11_URI_HD = PO_LstUriRnt(intCtr)
                        _D11_URI_HD.KENSYU_DATA_NO = PO_HdStruct.KENSYU_DATA_NO

                        For intCtr2 As Integer = 0 To _D11_URI_HD.Bd.Count - 1
                            Dim _D11_URI_BD As CLS_D11_Uri.gtypUriBd
                            _D11_URI_BD = Nothing
                            Dim blnFound As Boolean = False
                            _D11_URI_BD = _D11_URI_HD.Bd(intCtr2)
                            'D11_URI_BD登録時にD13.HENK_DATA_NOをセットする必要がある為、かつ、MODに入った状態のLstに追記したい為にここでセットする
                            If PO_LstHenk.Count > 0 Then
                                ' A rental sales line's HENK_DATA_NO holds a return's UniqueKey
                                ' and is replaced by that return's numbered HENK_DATA_NO. If
                                ' several returns share the key, the last match wins. When
                                ' PO_LstHenk has entries, a line with no match stops the update
                                ' with an error; when it is empty, lines keep their value.
                                For intCtr3 As Integer = 0 To PO_LstHenk.Count - 1
                                    If _D11_URI_BD.HENK_DATA_NO = PO_LstHenk(intCtr3).UniqueKey Then
                                        _D11_URI_BD.HENK_DATA_NO = PO_LstHenk(intCtr3).HENK_DATA_NO
                                        blnFound = True
                                    End If
                                Next
                                If Not blnFound Then
                                    PO_ErrMsg = "レンタル売上明細の返却データNoの引当に失敗しました。" & vbCrLf & "システム担当者に連絡して下さい。"
                                    GoTo PROC_EXIT
                                End If
                            End If

                            ' The edited line copy is stored back into the header's line list
                            ' before the header is inserted.
                            _D11_URI_HD.Bd(intCtr2) = _D11_URI_BD
                        Next

                        intRtn = m_clsUri.InsertOneDenpyo_Kensyu(_D11_URI_HD, PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, True, True, False)
                        If intRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If

                    Next


                End If

                If PO_LstUriUnc.Count > 0 Then
                    'D11_URI_HD登録
                    Dim _D11_URI_HD As CLS_D11_Uri.gtypUriHd
                    _D11_URI_HD = Nothing

                    For intCtr As Integer = 0 To PO_LstUriUnc.Count - 1
                        _D11_URI_HD.Initialize()
                        _D11_URI_HD = PO_LstUriUnc(intCtr)
                        _D11_URI_HD.KENSYU_DATA_NO = PO_HdStruct.KENSYU_DATA_NO

                        ' Both sales lists are inserted through the same call, differing only in
                        ' its last argument (False above, True here). Each header first gets this
                        ' slip's KENSYU_DATA_NO.
                        intRtn = m_clsUri.InsertOneDenpyo_Kensyu(_D11_URI_HD, PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, True, True, True)
                        If intRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If

                    Next

                End If


            End If

            'R31_SOUKO_HIN_Kensyu_Mikakuteiの登録
            intRtn = Insert_R31_SOUKO_HIN_Kensyu_Mikakutei(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PI_MntYmd, PO_ErrMsg)
            If intRtn <> 0 Then
                GoTo PROC_EXIT
            End If

            'R31_SOUKO_HIN_Kensyu_Seibi_Kakuteiの登録
            If Trim(PO_HdStruct.KENSYU_YMD) <> "" Then
                ' Like the Messon and Zenson rows, this is written only once KENSYU_YMD is filled.
                intRtn = Insert_R31_SOUKO_HIN_Kensyu_Seibi_Kakutei(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PI_MntYmd, PO_ErrMsg)
                If intRtn <> 0 Then
                    GoTo PROC_EXIT
                End If
            End If

            ' History is written after the new rows, so these Update entries record the rewritten
            ' slip. DeleteOneDenpyo writes its entries before deleting.
            If gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                'DR53_KENSYU_HD_LOG登録
                intRtn = Insert_DR53_KENSYU_HD_LOG(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If intRtn <> 0 Then
                    GoTo PROC_EXIT
                End If

                'DR54_KENSYU_BD_LOG登録
                intRtn = Insert_DR54_KENSYU_BD_LOG_All(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If intRtn <> 0 Then
                    GoTo PROC_EXIT
                End If

                'DR54_KENSYU_BD_SEIBI_LOG登録
                intRtn = Insert_DR54_KENSYU_BD_SEIBI_LOG_All(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)

                If intRtn <> 0 Then
                    GoTo PROC_EXIT
                End If

            End If
            '売上場所へ戻す
            If PO_HdStruct.AraiSiji = enmAraiSiji.Normal Then
                If strTmpWhere.Trim <> "" Then
                    ' Quotes are stripped before the call, so a set held as 'A1','B2' is passed as
                    ' A1,B2.
                    intRtn = m_clsSyukka.Update_D08_SYUKKA_Kensyu(strTmpWhere.Replace("'", ""), PI_MntYmd, PO_ErrMsg)
                    If intRtn <> 0 Then
                        GoTo PROC_EXIT
                    End If
                End If
            End If

            '単品マスタの場所の更新
            intRtn = FK01_Update_M57_TANPIN_SoukoNow_Kensyu(PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then
                GoTo PROC_EXIT
            End If

            If PO_HdStruct.AraiSiji = enmAraiSiji.Normal Then
                '休止フラグの更新

                '取引先マスタに更新ロックをかける
                intLockStatus = m_clsTok.FncLockMyRec(PO_HdStruct.TOKSK_CD, PO_ErrMsg, PO_HdStruct.M32_CNTER)
                If intLockStatus = -150 OrElse intLockStatus = -100 Then
                    UpdateOneDenpyo = intLockStatus
                    GoTo PROC_EXIT
                ElseIf intLockStatus <> 0 Then
                    GoTo PROC_EXIT
                End If

                intRtn = m_clsTok.Update_M32_TOKSK_SimeKeizokuFl(PO_HdStruct.KAISYA_CD, PO_HdStruct.M32_SEQSK_CD, PO_HdStruct.HENK_YMD, PI_MntYmd, PO_ErrMsg)
                If intRtn <> 0 Then
                    GoTo PROC_EXIT
                End If
            End If

            'コミット
            If PI_CanCommit Then
                ' Clearing blnErr after the commit keeps Finally from rolling back.
                m_Com01.Commit()
                blnErr = False
            End If

            UpdateOneDenpyo = 0

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is this method, so the message names its class and
            ' method. The return value stays -255.
            Dim objST As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objST.GetMethod.ReflectedType.ToString & vbCrLf & objST.GetMethod.Name

        Finally

            If PI_CanCommit Then
                'トランザクション中であればロールバック
                If blnErr Then
                    m_Com01.RollBack()
                    blnErr = False
                End If
            End If

        End Try

' Every path ends here; the result is whatever was last assigned to the function name.
PROC_EXIT:

    End Function

    ''' <summary>
    ''' Deletes the slip and every dependent row. Unlike the update, returns and sales are deleted
    ''' whatever AraiSiji is, returns are not filtered by Seibi lines, and sales are not filtered by
    ''' KEIZOKU_INIT_FL. Return codes and transaction handling match UpdateOneDenpyo.
    ''' </summary>
    Public Function DeleteOneDenpyo(ByRef PO_HdStruct As gtypKensyuHd, PI_MntYmd As String, PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        'RETURN:
        '     0:成功 -255:例外発生 その他:各処理のErrNo

        Dim intRtn As Integer
        Dim intLockStatus As Integer
        Dim blnErr As Boolean
        Dim strTmpWhere As String
        Dim strTmpEsc As String

        DeleteOneDenpyo = -255
        blnErr = False
        strTmpWhere = ""
        strTmpEsc = ""

        Try

            PO_ErrMsg = ""

            ' HENK_YMD must lie inside the allowed input range, and a blank bound is not checked.
            ' The comparison is between strings, so both sides need the same fixed-width format.
            ' Because this check runs before the transaction, a rejected slip opens nothing.
            If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > PO_HdStruct.HENK_YMD Then
                PO_ErrMsg = "指定されたデータは、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。"
                GoTo PROC_EXIT
            End If
            If Trim(gunyINP_MAX_YMD) <> "" AndAlso PO_HdStruct.HENK_YMD > gunyINP_MAX_YMD Then
                PO_ErrMsg = "指定されたデータは、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。"
                GoTo PROC_EXIT
            End If

            If PI_CanCommit Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo PROC_EXIT
                End If
                'トランザクション中
                blnErr = True
            End If

            '当レコードに更新ロックをかける
            intLockStatus = Lock_D53_KENSYU_HD(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg, PO_HdStruct.CNTER)
            If intLockStatus = -150 OrElse intLockStatus = -100 Then
                DeleteOneDenpyo = intLockStatus
                GoTo PROC_EXIT
            ElseIf intLockStatus <> 0 Then
                GoTo PROC_EXIT
            End If

            ' Logs are written before the deletes, while the rows are still present.
            If gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                intRtn = Insert_DR53_KENSYU_HD_LOG(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If intRtn <> 0 Then
                    GoTo PROC_EXIT
                End If

                intRtn = Insert_DR54_KENSYU_BD_LOG_All(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If intRtn <> 0 Then
                    GoTo PROC_EXIT
                End If
                intRtn = Insert_DR54_KENSYU_BD_SEIBI_LOG_All(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If intRtn <> 0 Then
                    GoTo PROC_EXIT
                End If
            End If

            '既存データを削除する

            intRtn = Delete_D53_KENSYU_HD(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then
                GoTo PROC_EXIT
            End If
            'D54_KENSYU_BDの削除
            intRtn = Delete_D54_KENSYU_BD(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then
                GoTo PROC_EXIT
            End If

            intRtn = Delete_D54_KENSYU_BD_SEIBI(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then
                GoTo PROC_EXIT
            End If

            'R31_SOUKO_HIN_Kensyuの削除
            intRtn = Delete_R31_SOUKO_HIN_Kensyu(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then
                GoTo PROC_EXIT
            End If

            'D13_HENKYAKの削除
            With m_clsHenk.m_Joken
                ' Every return of the slip is fetched; unlike the update, no lines are excluded.
                .Initialize()
                .KensyuDataNo_Fr = PO_HdStruct.KENSYU_DATA_NO
                .KensyuDataNo_To = PO_HdStruct.KENSYU_DATA_NO

                Dim lst As New List(Of CLS_D13_Henk.gtypHenkyak)
                intRtn = m_clsHenk.GetDenpyoLst(lst, PO_ErrMsg)
                If intRtn <> 0 Then
                    GoTo PROC_EXIT
                End If
                If lst.Count > 0 Then
                    Dim _D13_HENKYAK As CLS_D13_Henk.gtypHenkyak
                    _D13_HENKYAK = Nothing
                    For intCtr As Integer = 0 To lst.Count - 1
                        _D13_HENKYAK.Initialize()
                        _D13_HENKYAK = lst(intCtr)

                        intRtn = m_clsHenk.Delete_D13_HENKYAK_Kensyu(_D13_HENKYAK.KAISYA_CD, _D13_HENKYAK.HENK_DATA_NO, PO_ErrMsg)
                        If intRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If

                        ' Builds the same quoted shipment set as in the update, used for the D08
                        ' update below.
                        strTmpEsc = "'" & _D13_HENKYAK.SYUKKA_DATA_NO & "'"
                        If strTmpWhere.IndexOf(strTmpEsc) < 0 Then
                            If strTmpWhere <> "" Then
                                strTmpWhere += ","
                            End If
                            strTmpWhere += strTmpEsc
                        End If

                    Next
                End If
            End With

            '売上データの削除
            Dim _D11_URI_HD As CLS_D11_Uri.gtypUriHd
            With m_clsUri.m_Joken
                .Initialize()
                ' Only KensyuDataNo is set, so every sales slip of this inspection is deleted.
                .KensyuDataNo = PO_HdStruct.KENSYU_DATA_NO

                Dim lst As New List(Of CLS_D11_Uri.gtypUriHd)
                intRtn = m_clsUri.GetDenpyoLst(lst, PO_ErrMsg, False)
                If intRtn < 0 Then
                    GoTo PROC_EXIT
                End If
                If lst.Count > 0 Then
                    _D11_URI_HD = Nothing
                    For intCtr As Integer = 0 To lst.Count - 1
                        _D11_URI_HD.Initialize()
                        _D11_URI_HD = lst(intCtr)
                        _D11_URI_HD.KENSYU_DATA_NO = PO_HdStruct.KENSYU_DATA_NO
                        intRtn = m_clsUri.DeleteOneDenpyo_Kensyu(_D11_URI_HD, PI_MntYmd, False, PO_ErrMsg)
                        If intRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If

                    Next
                End If

            End With

            '売上場所へ戻す
            If strTmpWhere.Trim <> "" Then
                ' Runs whether or not any return was found, once the set is non-blank.
                intRtn = m_clsSyukka.Update_D08_SYUKKA_Kensyu(strTmpWhere.Replace("'", ""), PI_MntYmd, PO_ErrMsg)
                If intRtn <> 0 Then
                    GoTo PROC_EXIT
                End If
            End If


            '休止フラグの更新

            '取引先マスタに更新ロックをかける
            intLockStatus = m_clsTok.FncLockMyRec(PO_HdStruct.TOKSK_CD, PO_ErrMsg, PO_HdStruct.M32_CNTER)
            ' The customer row is locked after all slip rows are gone; -150 and -100 are passed
            ' through.
            If intLockStatus = -150 OrElse intLockStatus = -100 Then
                DeleteOneDenpyo = intLockStatus
                GoTo PROC_EXIT
            ElseIf intLockStatus <> 0 Then
                GoTo PROC_EXIT
            End If

            ' The date for the customer flag is the smallest over all lines: LEASE_END_YMD for
            ' lines with LEASE_END_AKA_FL 0, and HENK_YMD for the others. For example, two normal
            ' lines ending on L1 < L2 plus one red line give the smaller of L1 and HENK_YMD.
            ' Values compare as strings, so a blank LEASE_END_YMD on a normal line sorts lowest
            ' and leaves the result blank.
            Dim strSimeDateMIN As String = ""
            For intCtr As Integer = 0 To PO_HdStruct.Bd.Count - 1
                Dim _D54_KENSYU_BD As CLS_D53_Kensyu.gtypKensyuBd
                _D54_KENSYU_BD = Nothing
                _D54_KENSYU_BD = PO_HdStruct.Bd(intCtr)
                If intCtr = 0 Then
                    If _D54_KENSYU_BD.LEASE_END_AKA_FL = enmLeaseEndAkaFl.NotAka Then
                        strSimeDateMIN = _D54_KENSYU_BD.LEASE_END_YMD
                    Else
                        strSimeDateMIN = PO_HdStruct.HENK_YMD
                    End If
                Else
                    If _D54_KENSYU_BD.LEASE_END_AKA_FL = enmLeaseEndAkaFl.NotAka Then
                        If strSimeDateMIN > _D54_KENSYU_BD.LEASE_END_YMD Then
                            strSimeDateMIN = _D54_KENSYU_BD.LEASE_END_YMD
                        End If
                    Else
                        If strSimeDateMIN > PO_HdStruct.HENK_YMD Then
                            strSimeDateMIN = PO_HdStruct.HENK_YMD
                        End If
                    End If
                End If
            Next

            ' With no lines or a blank minimum, the M32 update is skipped and intRtn keeps the
            ' result of the last earlier call.
            If strSimeDateMIN <> "" Then
                intRtn = m_clsTok.Update_M32_TOKSK_SimeKeizokuFl(PO_HdStruct.KAISYA_CD, PO_HdStruct.M32_SEQSK_CD, strSimeDateMIN, PI_MntYmd, PO_ErrMsg)
            End If

            If intRtn <> 0 Then
                GoTo PROC_EXIT
            End If

            'コミット
            If PI_CanCommit Then
                ' Clearing blnErr after the commit keeps Finally from rolling back.
                m_Com01.Commit()
                blnErr = False
            End If

            DeleteOneDenpyo = 0


        Catch ex As Exception

            Dim objST As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objST.GetMethod.ReflectedType.ToString & vbCrLf & objST.GetMethod.Name

        Finally

            If PI_CanCommit Then
                'トランザクション中であればロールバック
                If blnErr Then
                    m_Com01.RollBack()
                    blnErr = False
                End If
            End If

        End Try

' Every path ends here; the result is whatever was last assigned to the function name.
PROC_EXIT:

    End Function

End Class
