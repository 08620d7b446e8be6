' Saves processing slips, each a header with stock lines and detail lines, to the database, and
' fills stock lines from query rows. WriteFromList takes a batch of headers and sends each one to
' insert, update or delete according to its KousinSiji. The batch runs inside one transaction, and
' False is passed for PI_CanCommit so that each per-slip call joins it. InsertOneDenpyo and
' UpdateOneDenpyo check the slip date against the configured input range, then write the header,
' the stock lines and the detail lines in that order. They rebuild the R31 and R33 rows only for
' Jisseki slips and add history rows when FK01.gunyRIREKI_KBN is Yes. Each public method returns 0
' on success and a nonzero code with PO_ErrMsg set on failure, and its Finally rolls back any
' transaction it began but did not commit.
Imports System.Data.SqlClient
Imports LornefenConnect
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class CLS_D65_Mac

    ''' <summary>
    ''' Builds one new gtypMacZai from a DataRow and appends it to PO_Struct.StockLines, so lines
    ''' keep the order in which the caller passes rows. The code fields, warehouse fields, lot
    ''' number and G_TANKA_KBN go through CStr and Trim. Every other column is assigned as it comes
    ''' and relies on implicit conversion to the field's type.
    ''' </summary>
    Private Sub SetToStructZai(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypMacHd)

        Dim ZaiData As New gtypMacZai
        ' Initialize runs before any column is copied, so fields not set below, such as
        ' KousinSiji, keep whatever Initialize gives them.
        ZaiData.Initialize()
        ZaiData.MEI_SEQ = PI_dr.Item("MEI_SEQ")
        ZaiData.GROUP_NO = PI_dr.Item("GROUP_NO")
        ZaiData.LINE_NO = PI_dr.Item("LINE_NO")
        ZaiData.HIN_CD = CStr(PI_dr.Item("HIN_CD")).Trim
        ZaiData.SUNPOU_1 = PI_dr.Item("SUNPOU_1")
        ZaiData.SUNPOU_2 = PI_dr.Item("SUNPOU_2")
        ZaiData.SUNPOU_4 = PI_dr.Item("SUNPOU_4")
        ZaiData.SOUKO_CD = CStr(PI_dr.Item("SOUKO_CD")).Trim
        ZaiData.SOUKO_RM = CStr(PI_dr.Item("SOUKO_RM")).Trim
        ZaiData.LOT_NO = CStr(PI_dr.Item("LOT_NO")).Trim
        ZaiData.LOT_RENBAN = PI_dr.Item("LOT_RENBAN")
        ZaiData.HIN_NM1 = PI_dr.Item("HIN_NM1")
        ZaiData.KIKAKU = PI_dr.Item("KIKAKU")
        ZaiData.BIKOU = PI_dr.Item("BIKOU")
        ZaiData.G_TANKA_KBN = CStr(PI_dr.Item("G_TANKA_KBN")).Trim
        ZaiData.TANI_JUR = PI_dr.Item("TANI_JUR")
        ZaiData.INSU = PI_dr.Item("INSU")
        ZaiData.JUR = PI_dr.Item("JUR")
        ZaiData.GENTANKA = PI_dr.Item("GENTANKA")
        ZaiData.SUR_GENTANKA = PI_dr.Item("SUR_GENTANKA")
        ZaiData.JUR_GENTANKA = PI_dr.Item("JUR_GENTANKA")
        ZaiData.GENKA = PI_dr.Item("GENKA")
        ZaiData.TRK_YMD = PI_dr.Item("TRK_YMD")
        ZaiData.MNT_YMD = PI_dr.Item("MNT_YMD")
        ZaiData.CHG_YMD = PI_dr.Item("CHG_YMD")
        ZaiData.INPMAN = PI_dr.Item("INPMAN")
        ZaiData.CNTER = PI_dr.Item("CNTER")
        ZaiData.Hin_JIGYOU_CD = CStr(PI_dr.Item("Hin_JIGYOU_CD")).Trim
        ZaiData.Hin_JUR_HSU_FL = PI_dr.Item("Hin_JUR_HSU_FL")
        ZaiData.Hin_LOT_FL = PI_dr.Item("Hin_LOT_FL")
        ZaiData.Hin_SUR_HGEN_TNK_NUKI = PI_dr.Item("Hin_SUR_HGEN_TNK_NUKI")
        ZaiData.Hin_JUR_HGEN_TNK_NUKI = PI_dr.Item("Hin_JUR_HGEN_TNK_NUKI")
        ZaiData.Hin_SUR_ZAI_TNK = PI_dr.Item("Hin_SUR_ZAI_TNK")
        ZaiData.Hin_JUR_ZAI_TNK = PI_dr.Item("Hin_JUR_ZAI_TNK")
        ZaiData.Hin_ZAIKO_YOUHI = PI_dr.Item("Hin_ZAIKO_YOUHI")
        ZaiData.Hin_GENKA_HOU = PI_dr.Item("Hin_GENKA_HOU")
        ZaiData.Hin_SUR_KANRI_KBN = PI_dr.Item("Hin_SUR_KANRI_KBN")
        ZaiData.Hin_KNG_HSU_FL = PI_dr.Item("Hin_KNG_HSU_FL")
        ZaiData.Kou_HIJYU = PI_dr.Item("Kou_HIJYU")
        ZaiData.Hyo_METUKE = PI_dr.Item("Hyo_METUKE")
        ZaiData.Kei_JUR_KEI_FL = PI_dr.Item("Kei_JUR_KEI_FL")

        PO_Struct.StockLines.Add(ZaiData)

    End Sub

    '-----------------------------------------------------------------------------------
    '　機能：一括更新(追加、更新、削除)(実績 / 計画)
    '　引数：[I/ ]List(Of gtypMachd)    : データ(更新対象と、更新指示が入っている)
    '　　　　[I/ ]String  : 保守年月日
    '　　　　[I/ ]Boolean : コミット可否
    '　　　　[ /O]String  : エラーメッセージ
    '　　　　[ /O]String  : 採番警告メッセージ
    '　戻数：   0：正常    それ以外：異常
    '-----------------------------------------------------------------------------------
    Public Function WriteFromList(ByRef PI_HdList As List(Of gtypMacHd),
                                   ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                   ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer

        ' -255 is the result for every failure that is not given its own code, including
        ' exceptions and any Exit Try reached before RtnInt is set.
        Dim RtnInt As Integer = -255
        Dim RtnCd As Integer
        Dim TransStartFlg As Boolean = False

        Try
            PO_ErrMsg = ""

            ' A Nothing or empty list counts as success: the method returns 0 without opening a
            ' transaction and leaves PO_SaiWrnMsg as the caller passed it.
            If (PI_HdList Is Nothing) Then
                RtnInt = 0  'No Error
                Exit Try
            End If

            If PI_HdList.Count = 0 Then
                RtnInt = 0  'No Error
                Exit Try
            End If

            ' When PI_CanCommit is False the caller owns the transaction, and this method never
            ' begins, commits or rolls back.
            If PI_CanCommit = True Then
                If _sqlExecutor.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                TransStartFlg = True
            End If

            ' Headers are handled in list order and the first failure stops the loop. Because each
            ' inner call gets False for PI_CanCommit, rows already written for earlier headers are
            ' undone by the rollback in Finally whenever this method owns the transaction.
            For i As Integer = 0 To PI_HdList.Count - 1
                ' A KousinSiji other than Add, Update2 or Del is skipped without error.
                Select Case PI_HdList(i).KousinSiji

                    Case EditAction.Add
                        ' InsertOneDenpyo clears PO_SaiWrnMsg on entry, so after a batch with
                        ' several inserts only the last insert's numbering warning remains. Its
                        ' nonzero codes are not forwarded, so the batch returns -255.
                        RtnCd = InsertOneDenpyo(PI_HdList(i), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg)
                        If RtnCd <> 0 Then
                            Exit Try
                        End If

                    Case EditAction.Update2
                        RtnCd = UpdateOneDenpyo(PI_HdList(i), PI_MntYmd, False, PO_ErrMsg)
                        Select Case RtnCd
                            ' -150 and -100 are passed back unchanged so the caller can tell them
                            ' apart from other failures, which return -255.
                            Case -150, -100
                                RtnInt = RtnCd
                                Exit Try
                        End Select

                        If RtnCd <> 0 Then
                            Exit Try
                        End If

                    Case EditAction.Del
                        ' Delete results are handled exactly like the Update2 branch above.
                        RtnCd = DeleteOneDenpyo(PI_HdList(i), PI_MntYmd, False, PO_ErrMsg)
                        Select Case RtnCd
                            Case -150, -100
                                RtnInt = RtnCd
                                Exit Try
                        End Select

                        If RtnCd <> 0 Then
                            Exit Try
                        End If

                End Select
            Next

            ' TransStartFlg is cleared after Commit so that Finally does not roll back a
            ' transaction that is already committed.
            If PI_CanCommit = True Then
                _sqlExecutor.Commit()
                TransStartFlg = False
            End If

            RtnInt = 0

        Catch ex As Exception
            ' Frame 0 is the method now running, so the text names this class and WriteFromList
            ' rather than the method that threw.
            Dim methodName As String = New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & ControlChars.NewLine _
                  & New StackTrace().GetFrame(0).GetMethod().Name

            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                    & methodName
        Finally
            ' Finally runs on every exit path, both Exit Try and exception. TransStartFlg is True
            ' only when BeginTrans succeeded and Commit was not reached.
            If PI_CanCommit = True Then
                If TransStartFlg = True Then
                    _sqlExecutor.RollBack()
                    TransStartFlg = False
                End If
            End If
        End Try

        Return RtnInt

    End Function

    '-----------------------------------------------------------------------------------
    '　機能：１伝票追加(実績 / 計画)
    '　引数：[I/ ]gtypMachd    : データ(更新対象と、更新指示が入っている)
    '　　　　[I/ ]String  : 保守年月日
    '　　　　[I/ ]Boolean : コミット可否
    '　　　　[ /O]String  : エラーメッセージ
    '　　　　[ /O]String  : 採番警告メッセージ
    '　戻数：   0：正常    それ以外：異常
    '-----------------------------------------------------------------------------------
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypMacHd,
                                       ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                       ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer

        ' Stays -255 unless every step below succeeds.
        Dim RtnInt As Integer = -255
        Dim TransStartFlg As Boolean = False
        Dim SaiStruct As typSaiban

        Dim ZaiData As New gtypMacZai

        Try

            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            '-------------------------------------------------------
            '01.入力チェック
            '-------------------------------------------------------
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' A blank limit turns this check off. The values are compared as strings, which
                ' orders them correctly only when both are digit strings of the same width, such
                ' as yyyyMMdd. A DEN_YMD equal to the limit passes.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Exit Try
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                ' Upper bound of the same check; a DEN_YMD equal to gunyINP_MAX_YMD is accepted.
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            '-------------------------------------------------------
            '02.トランザクション開始
            '-------------------------------------------------------
            If PI_CanCommit = True Then
                ' A transaction opens only when this method is called on its own; under
                ' WriteFromList it runs inside the caller's transaction.
                If _sqlExecutor.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                TransStartFlg = True
            End If

            '-------------------------------------------------------
            '採番
            '-------------------------------------------------------
            If FK01.FK01_GetSaiban(True, "K", PI_HdStruct.DEN_YMD, SaiStruct.SAIBANHOU,
                                   SaiStruct.DATA_NO, SaiStruct.DEN_NO, PO_ErrMsg,
                                   SaiStruct.MIN_NO, SaiStruct.MAX_NO) <> 0 Then
                Exit Try
            End If

            ' FK01_GetSaiban, called with kind "K" and the slip date, filled SaiStruct after
            ' BeginTrans, so the numbering happens inside the transaction. The assigned DATA_NO
            ' always becomes the slip's key and is passed to every write below.
            PI_HdStruct.DATA_NO = SaiStruct.DATA_NO
            '採番方法が「手入力」＝入力された伝票Noを使用する。それ以外は採番されたものを使用
            If SaiStruct.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                PI_HdStruct.DEN_NO = SaiStruct.DEN_NO
            End If

            '-------------------------------------------------------
            'ヘッダーインサート
            '-------------------------------------------------------
            If Me.Insert_D65_KAKOU_HD(PI_HdStruct, _
                                      PI_MntYmd, PO_ErrMsg) <> 0 Then
                ' The header goes in first; the stock, detail, R31, R33 and history writes that
                ' follow all use the same KAISYA_CD and DATA_NO.
                Exit Try
            End If

            '-------------------------------------------------------
            '材料
            '-------------------------------------------------------
            For i As Integer = 0 To PI_HdStruct.StockLines.Count - 1
                ' On a new slip only stock lines marked Add are inserted; lines with any other
                ' KousinSiji are ignored.
                ZaiData = PI_HdStruct.StockLines(i)
                Select Case ZaiData.KousinSiji
                    Case EditAction.Add
                        If Insert_D66_KAKOU_ZI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                         ZaiData, PI_MntYmd, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If

                End Select
            Next

            '-------------------------------------------------------
            '品番
            '-------------------------------------------------------
            Dim BdData As New gtypMacBd
            For i As Integer = 0 To PI_HdStruct.DetailLines.Count - 1
                BdData = PI_HdStruct.DetailLines(i)
                Select Case BdData.KousinSiji
                    Case EditAction.Add
                        ' A lot-managed line whose LOT_RENBAN is 0 gets a serial from
                        ' FK01_GetSaiban_Oya with kind "B". If its LOT_NO is blank, the lot number
                        ' becomes DEN_YMD without its first two characters followed by the serial
                        ' padded to three digits. For example, an eight-character DEN_YMD and
                        ' serial 7 give its last six characters plus "007", while serial 1234 is
                        ' not cut and adds four digits. A LOT_NO that is already filled is kept
                        ' even when a serial is assigned.
                        If BdData.Hin_LOT_FL = FKDef.genmLotFl.LOT Then
                            If BdData.LOT_RENBAN = 0 Then
                                If FK01.FK01_GetSaiban_Oya(True, "B", Nothing, BdData.LOT_RENBAN, PO_ErrMsg, 0, 0) <> 0 Then
                                    Exit Try
                                End If
                                If Trim(BdData.LOT_NO) = "" Then
                                    BdData.LOT_NO = PI_HdStruct.DEN_YMD.Substring(2) & CStr(BdData.LOT_RENBAN).PadLeft(3, "0")
                                End If
                            End If
                        End If
                        If Insert_D67_KAKOU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                         BdData, PI_MntYmd, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If

                End Select
                ' Writes the line back into DetailLines so the caller sees any LOT_RENBAN and
                ' LOT_NO assigned here.
                PI_HdStruct.DetailLines(i) = BdData
            Next

            ' Only Jisseki slips feed the R31 and R33 tables; any other KAKOU_FL skips all three
            ' calls. These calls take only the key and the date, so they run after the header and
            ' lines are stored.
            If PI_HdStruct.KAKOU_FL = FKDef.genmMacFl.Jisseki Then

                '31.倉庫別在庫テーブルのインサート
                If Insert_R31_SOUKO_HIN_ZAI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_HdStruct.DEN_YMD, _
                                              PI_MntYmd, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If

                '31.倉庫別品テーブルのインサート
                If Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_HdStruct.DEN_YMD, _
                                              PI_MntYmd, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If

                'LOT
                If Insert_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If

            End If

            ' History rows for the header, stock lines and detail lines are written only when
            ' history is switched on, all with log kind Insert.
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                If Insert_DR65_KAKOU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                         FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If
                If Insert_DR66_KAKOU_ZI_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                                FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If
                If Insert_DR67_KAKOU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                                FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If
            End If

            '-------------------------------------------------------
            '11.後処理
            '-------------------------------------------------------
            If PI_CanCommit = True Then
                ' TransStartFlg is cleared so that Finally leaves the committed work alone.
                _sqlExecutor.Commit()
                TransStartFlg = False
            End If

            ' A MAX_NO of 0 skips the range check. The warning is built after the commit and does
            ' not change the result of 0. Under WriteFromList it is built before the caller's
            ' commit.
            If SaiStruct.MAX_NO <> 0 Then
                ' For example, MAX_NO 999999 with DATA_NO 960000 leaves 39999 numbers, which is
                ' under 50000, so the message reports "39,999".
                If (SaiStruct.MAX_NO - SaiStruct.DATA_NO) < 50000 Then
                    PO_SaiWrnMsg = "*** 警告 ***" & ControlChars.NewLine _
                                 & ControlChars.NewLine _
                                 & "伝票分類＝加工のデータNoが、" & ControlChars.NewLine _
                                 & "あと " & Format(SaiStruct.MAX_NO - SaiStruct.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & ControlChars.NewLine _
                                 & ControlChars.NewLine _
                                 & "システム担当者に連絡して下さい。"
                End If
            End If

            RtnInt = 0

        Catch ex As Exception
            ' Frame 0 gives this class and InsertOneDenpyo, not the method that threw.
            Dim methodName As String = New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & ControlChars.NewLine _
                  & New StackTrace().GetFrame(0).GetMethod().Name

            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                      & methodName
        Finally
            ' Rolls back only a transaction this call began and did not commit, on Exit Try as
            ' well as on exceptions.
            If PI_CanCommit = True Then
                If TransStartFlg = True Then
                    _sqlExecutor.RollBack()
                    TransStartFlg = False
                End If
            End If
        End Try

        Return RtnInt

    End Function

    '-----------------------------------------------------------------------------------
    '　機能：１伝票更新(実績 / 計画)
    '　引数：[I/ ]gtypMachd    : データ(更新対象と、更新指示が入っている)
    '　　　　[I/ ]String  : 保守年月日
    '　　　　[I/ ]Boolean : コミット可否
    '　　　　[ /O]String  : エラーメッセージ
    '　　　　[I/ ]Boolean : 履歴更新フラグ
    '　戻数：   0：正常    それ以外：異常
    '-----------------------------------------------------------------------------------
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypMacHd, _
                                   ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String, Optional PI_RirekiKousinFl As Boolean = True) As Integer

        ' Stays -255 unless every step succeeds or the lock check returns -150 or -100.
        Dim RtnInt As Integer = -255
        Dim RtnCd As Integer
        Dim TransStartFlg As Boolean = False

        Dim ZaiData As New gtypMacZai

        Try

            PO_ErrMsg = ""

            '-------------------------------------------------------
            '01.入力チェック
            '-------------------------------------------------------
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' Same date-range check as in InsertOneDenpyo, applied to the slip's edited
                ' DEN_YMD.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Exit Try
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            '-------------------------------------------------------
            '02.トランザクション開始
            '-------------------------------------------------------
            If PI_CanCommit = True Then
                ' A transaction opens only when this method is called on its own; WriteFromList
                ' passes False and supplies its own.
                If _sqlExecutor.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                TransStartFlg = True
            End If

            '-------------------------------------------------------
            '31.排他チェック
            '-------------------------------------------------------
            RtnCd = Lock_D65_KAKOU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' Lock_D65_KAKOU_HD receives the CNTER the caller holds and runs before any write.
            ' -150 and -100 are returned as they are, 0 continues, and every other code leaves
            ' -255.
            Select Case RtnCd
                Case -150, -100
                    RtnInt = RtnCd
                    Exit Try
                Case 0
                    '正常の場合は何もしない
                Case Else
                    Exit Try  'エラー
            End Select

            '-------------------------------------------------------
            'ヘッダー更新
            '-------------------------------------------------------
            RtnCd = Update_D65_KAKOU_HD(PI_HdStruct, _
                                        PI_MntYmd, PO_ErrMsg)
            ' The header is updated only after the lock check has passed.
            If RtnCd <> 0 Then
                Exit Try  'エラー
            End If

            '-------------------------------------------------------
            '材料
            '-------------------------------------------------------
            For i As Integer = 0 To PI_HdStruct.StockLines.Count - 1
                ' Stock lines follow their flag: Add inserts, Update2 updates and Del deletes by
                ' MEI_SEQ. Lines without one of these flags are left untouched. Any failure stops
                ' the save.
                ZaiData = PI_HdStruct.StockLines(i)
                Select Case ZaiData.KousinSiji
                    Case EditAction.Add
                        RtnCd = Insert_D66_KAKOU_ZI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                         ZaiData, PI_MntYmd, PO_ErrMsg)
                        If RtnCd <> 0 Then
                            Exit Try  'エラー
                        End If

                    Case EditAction.Update2
                        RtnCd = Update_D66_KAKOU_ZI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                         ZaiData, PI_MntYmd, PO_ErrMsg)
                        If RtnCd <> 0 Then
                            Exit Try  'エラー
                        End If

                    Case EditAction.Del
                        RtnCd = Delete_D66_KAKOU_ZI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, ZaiData.MEI_SEQ)
                        If RtnCd <> 0 Then
                            Exit Try  'エラー
                        End If

                End Select
            Next

            ' The R31 warehouse-item rows and the R33 lot rows for this DATA_NO are removed
            ' whatever KAKOU_FL is. A non-Jisseki slip is therefore left with none, and the
            ' Jisseki rebuild below starts from empty.
            RtnCd = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If RtnCd <> 0 Then
                Exit Try  'エラー
            End If

            'LOT
            RtnCd = Delete_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If RtnCd <> 0 Then
                Exit Try  'エラー
            End If


            '-------------------------------------------------------
            '品番
            '-------------------------------------------------------
            Dim BdData As New gtypMacBd
            For i As Integer = 0 To PI_HdStruct.DetailLines.Count - 1
                BdData = PI_HdStruct.DetailLines(i)
                ' Add and Update2 both assign a lot serial to a lot-managed line whose LOT_RENBAN
                ' is still 0, using the same rule as InsertOneDenpyo, so an existing line without
                ' a serial also gets one here.
                Select Case BdData.KousinSiji
                    Case EditAction.Add
                        If BdData.Hin_LOT_FL = FKDef.genmLotFl.LOT Then
                            If BdData.LOT_RENBAN = 0 Then
                                RtnCd = FK01.FK01_GetSaiban_Oya(True, "B", Nothing, BdData.LOT_RENBAN, PO_ErrMsg, 0, 0)
                                If RtnCd <> 0 Then
                                    Exit Try  'エラー
                                End If
                                If Trim(BdData.LOT_NO) = "" Then
                                    BdData.LOT_NO = PI_HdStruct.DEN_YMD.Substring(2) & CStr(BdData.LOT_RENBAN).PadLeft(3, "0")
                                End If
                            End If
                        End If
                        RtnCd = Insert_D67_KAKOU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                         BdData, PI_MntYmd, PO_ErrMsg)
                        If RtnCd <> 0 Then
                            Exit Try  'エラー
                        End If

                    Case EditAction.Update2
                        If BdData.Hin_LOT_FL = FKDef.genmLotFl.LOT Then
                            If BdData.LOT_RENBAN = 0 Then
                                RtnCd = FK01.FK01_GetSaiban_Oya(True, "B", Nothing, BdData.LOT_RENBAN, PO_ErrMsg, 0, 0)
                                If RtnCd <> 0 Then
                                    Exit Try  'エラー
                                End If
                                If Trim(BdData.LOT_NO) = "" Then
                                    BdData.LOT_NO = PI_HdStruct.DEN_YMD.Substring(2) & CStr(BdData.LOT_RENBAN).PadLeft(3, "0")
                                End If
                            End If
                        End If
                        RtnCd = Update_D67_KAKOU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                         BdData, PI_MntYmd, PO_ErrMsg)
                        If RtnCd <> 0 Then
                            Exit Try  'エラー
                        End If

                    ' A deleted detail line is removed by its MEI_SEQ only; its LOT_RENBAN and
                    ' LOT_NO are left unchanged.
                    Case EditAction.Del
                        'まず削除SQL
                        RtnCd = Delete_D67_KAKOU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                                     PO_ErrMsg, BdData.MEI_SEQ)
                        If RtnCd <> 0 Then
                            Exit Try  'エラー
                        End If

                End Select
                ' Writes each line back, changed or not, so the caller sees any lot serial and lot
                ' number assigned above.
                PI_HdStruct.DetailLines(i) = BdData
            Next

            ' For Jisseki slips, the R31 and R33 rows cleared above are rebuilt from the stored
            ' slip.
            If PI_HdStruct.KAKOU_FL = FKDef.genmMacFl.Jisseki Then

                '31.倉庫別在庫テーブルのインサート
                RtnCd = Insert_R31_SOUKO_HIN_ZAI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_HdStruct.DEN_YMD, _
                                              PI_MntYmd, PO_ErrMsg)
                If RtnCd <> 0 Then
                    Exit Try  'エラー
                End If

                '31.倉庫別品テーブルのインサート
                RtnCd = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_HdStruct.DEN_YMD, _
                                              PI_MntYmd, PO_ErrMsg)
                If RtnCd <> 0 Then
                    Exit Try  'エラー
                End If

                'LOT
                RtnCd = Insert_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
                If RtnCd <> 0 Then
                    Exit Try  'エラー
                End If
            End If

            ' Passing False for PI_RirekiKousinFl skips history even when FK01.gunyRIREKI_KBN is
            ' Yes. The logs use kind Update and are written header first, then detail lines, then
            ' stock lines.
            If PI_RirekiKousinFl = True Then
                If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                    RtnCd = Insert_DR65_KAKOU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                             FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                    If RtnCd <> 0 Then
                        Exit Try  'エラー
                    End If
                    RtnCd = Insert_DR67_KAKOU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                                         FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                    If RtnCd <> 0 Then
                        Exit Try  'エラー
                    End If
                    RtnCd = Insert_DR66_KAKOU_ZI_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                                             FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                    If RtnCd <> 0 Then
                        Exit Try  'エラー
                    End If
                End If

            End If

            '-------------------------------------------------------
            '60.後処理
            '-------------------------------------------------------
            If PI_CanCommit = True Then
                ' Clearing TransStartFlg keeps Finally from rolling back after a successful
                ' commit.
                _sqlExecutor.Commit()
                TransStartFlg = False
            End If

            RtnInt = 0

        Catch ex As Exception
            ' Frame 0 gives this class and UpdateOneDenpyo, not the method that threw.
            Dim methodName As String = New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & ControlChars.NewLine _
                  & New StackTrace().GetFrame(0).GetMethod().Name

            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                      & methodName
        Finally
            ' Undoes the lock, header and line writes of this call only when it began the
            ' transaction itself and did not reach Commit.
            If PI_CanCommit = True Then
                If TransStartFlg = True Then
                    _sqlExecutor.RollBack()
                    TransStartFlg = False
                End If
            End If
        End Try

        Return RtnInt

    End Function

End Class
