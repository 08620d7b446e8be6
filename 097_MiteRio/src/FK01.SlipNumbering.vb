' Issues serial numbers for slips: an internal data number per slip category and a visible slip
' number whose counter runs per month, per fiscal year, perpetually, or is not issued at all. Each
' public entry point reads the category's parent row in C03_SAIBANOYA, under an update lock when
' PI_Update is True. It then increments the requested counters in memory, checks them against
' MAX_NO and, when updating, writes them back. The two date-based entry points first derive a
' settlement date, ensure a C02_HANB_NDO row exists for it, and keep monthly or yearly counters in
' a C04_SAIBANKO child row keyed by category and settlement date. Failures come back as a return
' code plus PO_ErrMsg rather than as exceptions, and with PI_Update False no counter is written
' back, so the numbers returned are what the next issue would give.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports Microsoft.Win32
Imports System.Data.SqlClient

Partial Public Module FK01

    '================================================================================
    '   ファンクション
    '================================================================================
    '--------------------------------------------------------------------------------
    '   採番処理
    '--------------------------------------------------------------------------------
    Public Function FK01_GetSaiban( _
        ByVal PI_Update As Boolean, _
        ByVal PI_DenBnrCd As String, _
        ByVal PI_DenYmd As String, _
        ByRef PO_SaibanHou As FKDef.genmSaibanHou, _
        ByRef PO_DataNo As Integer, _
        ByRef PO_DenNo As Integer, _
        ByRef PO_ErrMsg As String, _
        Optional ByRef PO_MinNo As Integer = 0, _
        Optional ByRef PO_MaxNo As Integer = 0 _
    ) As Integer
        '引数説明
        '   PI_Update/ True  = 親マスタ、子マスタのデータを更新する
        '              False = 更新しない
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－

        Dim strDenBnrNm As String
        ' FK01_GetSaiban returns 0 on success, -150 when a counter passes MAX_NO, and -255 for any
        ' other failure, with PO_ErrMsg holding the reason. PO_DataNo is always the next data
        ' number. PO_DenNo is the next slip number for monthly, yearly and perpetual numbering,
        ' and 0 for the Nyuryoku method. The child counter is written before the parent, and only
        ' when PI_Update is True.
        Dim intErr As Integer
        Dim strKessanYmd As String
        Dim strGetsujiShime As String
        Dim typHanbInfo As gtypHanbInfo
        ' The index of the fiscal month, from 1 to 12, used only for monthly numbering. It stays 0
        ' for yearly numbering, and 0 makes FK01_Read_C04_SAIBANKO select NEN_NO instead of a
        ' TUKI_NO_n column.
        Dim intMonNo As Integer
        ' The perpetual counter read from the parent row. It is always passed back to
        ' FK01_Update_C03_SAIBANOYA, incremented only in the EikyuRenban branch, so other methods
        ' rewrite the value they read.
        Dim intEiqNo As Integer

        strDenBnrNm = ""

        ' This is the failure default: every GoTo Ext taken before a success or -150 assignment
        ' returns -255.
        FK01_GetSaiban = -255

        Try
            ' Outputs are cleared first so that a caller seeing a nonzero result never works with
            ' stale numbers from an earlier call.
            PO_SaibanHou = FKDef.genmSaibanHou.Unset
            PO_DataNo = 0
            PO_DenNo = 0
            PO_ErrMsg = ""
            PO_MinNo = 0
            PO_MaxNo = 0

            strKessanYmd = ""
            strGetsujiShime = ""
            intMonNo = 0

            '----------------------------------------------------------------------------
            '## 決算年月日を求める
            '----------------------------------------------------------------------------
            intErr = FK01_CalcKessanYmd(PI_DenYmd, strKessanYmd)
            ' The settlement date keys both the C02_HANB_NDO row and the child counter row, so
            ' slip numbers restart per fiscal year under the Tuki and Nen methods.
            If intErr <> 0 Then
                PO_ErrMsg = "決算年月日の算出に失敗しました"
                GoTo Ext
            End If

            '----------------------------------------------------------------------------
            '## C02_HANB_NDOに、この決算年月日のレコードがあることを保証する
            '----------------------------------------------------------------------------
            intErr = FK01_Insert_C02_HANB_NDO( _
                    strKessanYmd, _
                    PO_ErrMsg _
                    )
            ' This runs even when PI_Update is False. FK01_GetHanbInfo later reads this row for
            ' the monthly closing dates, so the row must exist before the monthly branch runs.
            ' PO_ErrMsg is left as the insert routine set it.
            If intErr <> 0 Then
                GoTo Ext
            End If

            '----------------------------------------------------------------------------
            '## C03_SAIBANOYAから読み込み
            '----------------------------------------------------------------------------
            intErr = FK01_Read_C03_SAIBANOYA( _
                PI_DenBnrCd, _
                PI_Update, _
                strDenBnrNm, _
                PO_SaibanHou, _
                PO_DataNo, _
                intEiqNo, _
                PO_ErrMsg, _
                PO_MinNo, _
                PO_MaxNo _
            )
            ' Code 15 (no parent row) and -25 (lock conflict) are turned into user-facing
            ' messages. Any other nonzero code keeps the message set by the reader.
            If intErr <> 0 Then
                If intErr = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & "（採番管理親マスタのデータが不足しています。）"
                ElseIf intErr = -25 Then
                    PO_ErrMsg = "他の端末で処理中のため、更新処理を行えませんでした。" & vbCrLf & "（採番管理親マスタ）"
                End If
                GoTo Ext
            End If

            '----------------------------------------------------------------------------
            '## データNoに１を加算する
            '----------------------------------------------------------------------------
            PO_DataNo = PO_DataNo + 1

            '----------------------------------------------------------------------------
            '## 月次連番なら、C02_HANB_NDOも検索する
            '----------------------------------------------------------------------------
            If PO_SaibanHou = FKDef.genmSaibanHou.Tuki Then
                ' For monthly numbering, the slip date is turned into its monthly closing date,
                ' and that date is matched against the twelve closing dates stored for the fiscal
                ' year.
                intErr = FK01_CalcMonSimYmd(PI_DenYmd, strGetsujiShime)

                If intErr <> 0 Then
                    PO_ErrMsg = "月次締切日の算出に失敗しました"
                    GoTo Ext
                End If

                ' The structure is reset before FK01_GetHanbInfo fills it, so fields from a
                ' partial fill cannot carry over.
                typHanbInfo.Initialize()


                intErr = FK01_GetHanbInfo(strKessanYmd, typHanbInfo, PO_ErrMsg)
                If intErr <> 0 Then
                    GoTo Ext
                End If

                ' The first slot whose closing date equals the computed one gives the month index.
                ' For example, if MON_SIMYMD_3 matches, intMonNo is 3 and the child read uses
                ' TUKI_NO_3. If no slot from 1 to 11 matches, the index falls to 12 even when slot
                ' 12 does not match either.
                If typHanbInfo.MON_SIMYMD_1 = strGetsujiShime Then
                    intMonNo = 1
                ElseIf typHanbInfo.MON_SIMYMD_2 = strGetsujiShime Then
                    intMonNo = 2
                ElseIf typHanbInfo.MON_SIMYMD_3 = strGetsujiShime Then
                    intMonNo = 3
                ElseIf typHanbInfo.MON_SIMYMD_4 = strGetsujiShime Then
                    intMonNo = 4
                ElseIf typHanbInfo.MON_SIMYMD_5 = strGetsujiShime Then
                    intMonNo = 5
                ElseIf typHanbInfo.MON_SIMYMD_6 = strGetsujiShime Then
                    intMonNo = 6
                ElseIf typHanbInfo.MON_SIMYMD_7 = strGetsujiShime Then
                    intMonNo = 7
                ElseIf typHanbInfo.MON_SIMYMD_8 = strGetsujiShime Then
                    intMonNo = 8
                ElseIf typHanbInfo.MON_SIMYMD_9 = strGetsujiShime Then
                    intMonNo = 9
                ElseIf typHanbInfo.MON_SIMYMD_10 = strGetsujiShime Then
                    intMonNo = 10
                ElseIf typHanbInfo.MON_SIMYMD_11 = strGetsujiShime Then
                    intMonNo = 11
                Else
                    intMonNo = 12
                End If
            End If

            ' From here on, PO_SaibanHou decides where the slip number comes from: nowhere, the
            ' child row, or the perpetual counter in the parent row.
            Select Case PO_SaibanHou
                Case FKDef.genmSaibanHou.Nyuryoku
                    ' No slip number is issued under this method. Because 0 can never exceed a
                    ' nonzero MAX_NO, only the data number is range-checked for it.
                    PO_DenNo = 0

                Case FKDef.genmSaibanHou.Tuki, FKDef.genmSaibanHou.Nen
                    ' Monthly numbering reads TUKI_NO_n for intMonNo, and yearly numbering reads
                    ' NEN_NO because intMonNo is still 0. With PI_Update True, the child row is
                    ' read with UPDLOCK.
                    intErr = FK01_Read_C04_SAIBANKO( _
                        PI_DenBnrCd, _
                        strKessanYmd, _
                        PI_Update, _
                        intMonNo, _
                        PO_DenNo, _
                        PO_ErrMsg _
                        )

                    ' Code 15 means there is no child row for this category and settlement date
                    ' yet; that case is handled below, and every other error ends the call.
                    If intErr <> 0 And intErr <> 15 Then
                        If intErr = -25 Then
                            PO_ErrMsg = "他の端末で処理中のため、更新処理を行えませんでした。" & vbCrLf & "（採番管理子マスタ）"
                        End If
                        GoTo Ext
                    End If

                    '------------------------------------------------------------------------
                    '## 決算年月日のレコードが無かったとき
                    '------------------------------------------------------------------------
                    If intErr = 15 Then
                        ' This clears the reader's "no record" text so that a later success does
                        ' not return it.
                        PO_ErrMsg = ""
                        ' When updating, a child row is created for the settlement date and then
                        ' read again, so that PO_DenNo and the update lock both come from the new
                        ' row.
                        If PI_Update = True Then
                            '----------------------------------------------------------------
                            '-- ２）「新規作成してよい」なら、決算年月日を設定してレコードを追加する
                            '----------------------------------------------------------------
                            intErr = FK01_Insert_C04_SAIBANKO( _
                                    strKessanYmd, _
                                    PO_ErrMsg _
                                    )
                            ' Any insert failure replaces the insert routine's own message with a
                            ' generic one.
                            If intErr <> 0 Then
                                PO_ErrMsg = "採番管理子マスタの追加に失敗しました。"
                                GoTo Ext
                            End If

                            '----------------------------------------------------------------
                            '-- 追加したレコードを入ってくる「管理子マスタ」に読み込む
                            '----------------------------------------------------------------
                            intErr = FK01_Read_C04_SAIBANKO( _
                                PI_DenBnrCd, _
                                strKessanYmd, _
                                PI_Update, _
                                intMonNo, _
                                PO_DenNo, _
                                PO_ErrMsg _
                                )
                            ' Any nonzero result here fails, including a second 15 if the inserted
                            ' row does not match this category and date.
                            If intErr <> 0 Then
                                PO_ErrMsg = "追加した採番管理子マスタの読み込みに失敗しました。"
                                GoTo Ext
                            End If
                        Else
                            '----------------------------------------------------------------
                            '-- 1)「新規作成してはダメ」なら、入ってくる「管理子マスタ」の伝票Noに「1」を設定するだけ
                            '       伝票Noに「１」を設定して終了
                            '----------------------------------------------------------------
                            PO_DenNo = 1
                            ' In preview mode with no child row, 1 is returned, which matches what
                            ' a row whose counter is 0 would give. Nothing is written, and both
                            ' the MAX_NO check and the parent update are skipped on this path.
                            FK01_GetSaiban = 0
                            GoTo Ext
                        End If
                    End If

                    '------------------------------------------------------------------------
                    '## 伝票Noに１を加算する
                    '------------------------------------------------------------------------
                    PO_DenNo = PO_DenNo + 1

                    ' The incremented slip number is stored in the same column it was read from.
                    ' For example, if TUKI_NO_4 held 57, the caller gets 58 and 58 is written
                    ' back.
                    If PI_Update = True Then
                        intErr = FK01_Update_C04_SAIBANKO( _
                                            PI_DenBnrCd, _
                                            strKessanYmd, _
                                            intMonNo, _
                                            PO_DenNo, _
                                            PO_ErrMsg _
                                            )
                        If intErr <> 0 Then
                            If intErr = -25 Then
                                PO_ErrMsg = "他の端末で処理中のため、更新処理を行えませんでした。" & vbCrLf & "（採番管理子マスタ）"
                            End If
                            GoTo Ext
                        End If
                    End If
                Case FKDef.genmSaibanHou.EikyuRenban
                    ' The perpetual counter lives in the parent row, so it is only incremented
                    ' here and saved together with DATA_NO in the parent update below.
                    intEiqNo = intEiqNo + 1
                    PO_DenNo = intEiqNo
                Case Else
                    ' Unset, or any code not listed above, ends here with -255. Nothing has been
                    ' written at this point, because the parent update comes later.
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & "（採番管理親マスタの採番方法の設定が不正です。）"
                    GoTo Ext
            End Select

            ' A MAX_NO of 0 means no upper limit. MIN_NO is read and returned, but it is not
            ' checked anywhere in this function.
            If PO_MaxNo <> 0 Then

                ' The data number is checked before the slip number, so when both are over the
                ' limit, this message is the one the caller sees.
                If PO_DataNo > PO_MaxNo Then
                    FK01_GetSaiban = -150
                    PO_ErrMsg = "伝票分類＝ " & strDenBnrNm & " のデータNoが、" & vbCrLf & _
                                "採番管理マスタの採番範囲上限を超えるため、" & vbCrLf & _
                                "これ以上データを登録することができなくなりました。" & vbCrLf & vbCrLf & _
                                "（データNoはシステム内部で個々の伝票を識別するために割り振る" & vbCrLf & _
                                "　連番で伝票Noとは異なります。）" & vbCrLf & vbCrLf & _
                                "システム担当者に連絡して下さい。"
                    GoTo Ext
                End If

                ' For example, with MAX_NO 9999 and a stored counter of 9999, PO_DenNo becomes
                ' 10000 and the call returns -150. The parent row is not updated in that case.
                If PO_DenNo > PO_MaxNo Then
                    FK01_GetSaiban = -150

                    ' The builder only holds the label for the numbering method, which is used
                    ' twice in the message. Nyuryoku cannot reach this point because its slip
                    ' number is 0, so the Else label covers only EikyuRenban.
                    With New System.Text.StringBuilder
                        Select Case PO_SaibanHou
                            Case FKDef.genmSaibanHou.Tuki
                                .Append("月次連番")
                            Case FKDef.genmSaibanHou.Nen
                                .Append("年次連番")
                            Case Else
                                .Append("永久連番")
                        End Select
                        PO_ErrMsg = "伝票分類＝ " & strDenBnrNm & " の伝票No（" & .ToString & "）が、" & vbCrLf & _
                                    "採番管理マスタの採番範囲上限を超えるため、" & vbCrLf & _
                                    "これ以上データを登録することができなくなりました。" & vbCrLf & vbCrLf & _
                                    "採番管理登録で、伝票分類＝ " & strDenBnrNm & " の" & .ToString & "を" & vbCrLf & _
                                    "修正（巻き戻し）すれば、引き続きデータの登録を行えるように" & vbCrLf & _
                                    "なりますが、その場合、伝票Noが不連続になります。" & vbCrLf & vbCrLf & _
                                    "不明な場合はシステム担当者に連絡して下さい。"

                    End With
                    GoTo Ext
                End If
            End If

            '================================================================================
            '## 採番管理親マスタの更新（データNo、永久連番が１、加算されている）
            '================================================================================
            If PI_Update = True Then
                ' DATA_NO and EIQ_NO are written together. For the Tuki, Nen and Nyuryoku methods,
                ' intEiqNo is the value read earlier, so EIQ_NO keeps its stored value.
                intErr = FK01_Update_C03_SAIBANOYA( _
                                    PI_DenBnrCd, _
                                    PO_DataNo, _
                                    intEiqNo, _
                                    PO_ErrMsg _
                                    )

                If intErr <> 0 Then
                    If intErr = -25 Then
                        PO_ErrMsg = "他の端末で処理中のため、更新処理を行えませんでした。" & vbCrLf & "（採番管理親マスタ）"
                    End If

                    GoTo Ext
                End If
            End If

            ' Success is set only after every read, check and write has passed.
            FK01_GetSaiban = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names its declaring type
            ' and method name. The return value stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

' Every early exit jumps here, and the function returns whatever value was last assigned to its
' name.
Ext:
    End Function


    ''' <summary>
    ''' FK01_GetSaiban_Jyu is the same flow fixed to category code "4", with flags that choose
    ''' whether the data number, the slip number, or both are drawn. When a flag is False, that
    ''' output is not incremented. An unrequested data number returns the stored value, and an
    ''' unrequested slip number returns 0.
    ''' </summary>
    Public Function FK01_GetSaiban_Jyu( _
        ByVal PI_Update As Boolean, _
        ByVal PI_IsGetNewDataNo As Boolean, _
        ByVal PI_IsGetNewDenNo As Boolean, _
        ByVal PI_DenYmd As String, _
        ByRef PO_SaibanHou As FKDef.genmSaibanHou, _
        ByRef PO_DataNo As Integer, _
        ByRef PO_DenNo As Integer, _
        ByRef PO_ErrMsg As String, _
        Optional ByRef PO_MinNo As Integer = 0, _
        Optional ByRef PO_MaxNo As Integer = 0 _
    ) As Integer
        '   PI_Update/   True  = 親マスタ、子マスタのデータを更新する
        '                False = 更新しない
        '   PI_GetNewDataNo/ True  = データNoを新規採番する
        '                    False = データNoを採番しない（作成、更新時は現在の番号を設定する）
        '   PI_GetNewDenNo/  True  = 伝票Noを新規採番する
        '                    False = 伝票Noを採番しない（更新時は現在の番号を設定する）
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－

        Dim intErr As Integer
        Dim strKessanYmd As String
        Dim strGetsujiShime As String
        Dim typHanbInfo As gtypHanbInfo
        Dim intMonNo As Integer
        Dim intEiqNo As Integer

        ' The function keeps the -255 failure default until the success assignment at the end, as
        ' the general version does.
        FK01_GetSaiban_Jyu = -255

        strKessanYmd = ""
        strGetsujiShime = ""
        intMonNo = 0

        Try

            PO_SaibanHou = FKDef.genmSaibanHou.Unset
            PO_DataNo = 0
            PO_DenNo = 0
            PO_ErrMsg = ""
            PO_MinNo = 0
            PO_MaxNo = 0

            '--------------------------------------------------------------------------------
            '## 入力チェック
            '--------------------------------------------------------------------------------
            If PI_Update = True Then    ' 2004.9.10 Ins
                ' A locked, writing call that draws nothing is rejected. With PI_Update False,
                ' both flags may be False, which just returns the method, the limits and the
                ' current data number.
                If PI_IsGetNewDataNo = False And PI_IsGetNewDenNo = False Then
                    PO_ErrMsg = "FK01_GetSaiban_Jyu 呼び出し引数が不正です。" & vbCrLf & _
                                "（" & _
                                "PI_IsGetNewDataNo＝" & PI_IsGetNewDataNo & "、" & _
                                "PI_IsGetNewDenNo＝" & PI_IsGetNewDenNo & "）"
                    GoTo Ext
                End If
            End If

            '--------------------------------------------------------------------------------
            '## 決算年月日を求める 
            '--------------------------------------------------------------------------------
            intErr = FK01_CalcKessanYmd(PI_DenYmd, strKessanYmd)
            ' The settlement date selects the fiscal-year child row and the C02_HANB_NDO row,
            ' exactly as in FK01_GetSaiban.
            If intErr <> 0 Then
                PO_ErrMsg = "決算年月日の算出に失敗しました"
                GoTo Ext
            End If

            '--------------------------------------------------------------------------------
            '## C02_HANB_NDOに、この決算年月日のレコードがあることを保証する  
            '--------------------------------------------------------------------------------
            intErr = FK01_Insert_C02_HANB_NDO(strKessanYmd, PO_ErrMsg)
            ' The row is ensured before any monthly lookup, whether or not PI_Update is True.
            If intErr <> 0 Then
                GoTo Ext
            End If

            '================================================================================
            '## 採番管理親マスタから読み込み
            '================================================================================
            '--------------------------------------------------------------------------------
            '＜Instr・Ref＞ 採番区分＝受注　　Lock 状況　採番方法　データNo

            intErr = FK01_Read_C03_SAIBANOYA( _
                "4", PI_Update, "", PO_SaibanHou, PO_DataNo, intEiqNo, PO_ErrMsg, PO_MinNo, PO_MaxNo)

            ' The category name output is passed as a literal, so the name is discarded. That is
            ' why the messages below spell the category out instead of using the name.
            If intErr <> 0 Then
                If intErr = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                "（採番管理親マスタのデータが不足しています。）"
                ElseIf intErr = -25 Then
                    PO_ErrMsg = "他の端末で処理中のため、更新処理を行えませんでした。" & vbCrLf & _
                                "（採番管理親マスタ）"
                End If

                GoTo Ext
            End If

            '--------------------------------------------------------------------------------
            '## データNoに１を加算する
            '--------------------------------------------------------------------------------
            If PI_IsGetNewDataNo = True Then
                ' When no new data number is requested, PO_DataNo stays at the stored DATA_NO, and
                ' that same value is written back if the parent update runs.
                PO_DataNo = PO_DataNo + 1
            End If

            '--------------------------------------------------------------------------------
            '## 月次連番なら、C02_HANB_NDOも検索する
            '--------------------------------------------------------------------------------
            If PO_SaibanHou = FKDef.genmSaibanHou.Tuki Then
                ' Monthly numbering again needs the closing date of the slip date, matched against
                ' the fiscal year's twelve stored closing dates.
                intErr = FK01_CalcMonSimYmd(PI_DenYmd, strGetsujiShime)

                If intErr <> 0 Then
                    PO_ErrMsg = "月次締切日の算出に失敗しました"
                    GoTo Ext
                End If

                typHanbInfo.Initialize()

                intErr = FK01_GetHanbInfo(strKessanYmd, typHanbInfo, PO_ErrMsg)
                If intErr <> 0 Then
                    GoTo Ext
                End If

                ' 2013/07/26 年度を跨ぐ請求締切対応 ---------------------------------->>>>>
                Select Case strGetsujiShime
                    ' Each Case compares strGetsujiShime with one stored date, and the first equal
                    ' one wins. The result is the same as the If chain in FK01_GetSaiban, with 12
                    ' as the fallback.
                    Case typHanbInfo.MON_SIMYMD_1
                        intMonNo = 1
                    Case typHanbInfo.MON_SIMYMD_2
                        intMonNo = 2
                    Case typHanbInfo.MON_SIMYMD_3
                        intMonNo = 3
                    Case typHanbInfo.MON_SIMYMD_4
                        intMonNo = 4
                    Case typHanbInfo.MON_SIMYMD_5
                        intMonNo = 5
                    Case typHanbInfo.MON_SIMYMD_6
                        intMonNo = 6
                    Case typHanbInfo.MON_SIMYMD_7
                        intMonNo = 7
                    Case typHanbInfo.MON_SIMYMD_8
                        intMonNo = 8
                    Case typHanbInfo.MON_SIMYMD_9
                        intMonNo = 9
                    Case typHanbInfo.MON_SIMYMD_10
                        intMonNo = 10
                    Case typHanbInfo.MON_SIMYMD_11
                        intMonNo = 11
                    Case Else
                        intMonNo = 12
                End Select
            End If

            '--------------------------------------------------------------------------------
            '## 伝票Noの採番
            '--------------------------------------------------------------------------------
            If PI_IsGetNewDenNo = True Then
                ' When PI_IsGetNewDenNo is False, this whole block is skipped: the child row is
                ' neither read nor locked, and PO_DenNo stays 0.
                Select Case PO_SaibanHou
                    Case FKDef.genmSaibanHou.Nyuryoku
                        PO_DenNo = 0

                    Case FKDef.genmSaibanHou.Tuki, FKDef.genmSaibanHou.Nen

                        ' Yearly numbering reaches this call with intMonNo 0, so NEN_NO is read.
                        ' Monthly numbering reads TUKI_NO_n.
                        intErr = FK01_Read_C04_SAIBANKO( _
                                                        "4", _
                                                        strKessanYmd, _
                                                        PI_Update, _
                                                        intMonNo, _
                                                        PO_DenNo, _
                                                        PO_ErrMsg)
                        ' Code 15 is kept for the missing-row handling below, and any other
                        ' failure ends the call.
                        If intErr <> 0 And intErr <> 15 Then
                            If intErr = -25 Then
                                PO_ErrMsg = "他の端末で処理中のため、更新処理を行えませんでした。" & vbCrLf & _
                                            "（採番管理子マスタ）"
                            End If

                            GoTo Ext
                        End If

                        '------------------------------------------------------------------------
                        '## 決算年月日のレコードが無かったとき
                        '------------------------------------------------------------------------
                        If intErr = 15 Then
                            PO_ErrMsg = ""
                            ' When updating, the missing child row is inserted and then reread
                            ' under lock, so the slip number starts from the inserted row's value.
                            If PI_Update = True Then
                                '----------------------------------------------------------------
                                '-- ２）「新規作成してよい」なら、決算年月日を設定してレコードを追加する
                                intErr = FK01_Insert_C04_SAIBANKO(strKessanYmd, PO_ErrMsg)
                                If intErr <> 0 Then
                                    PO_ErrMsg = "採番管理子マスタの追加に失敗しました。"
                                    GoTo Ext
                                End If

                                '----------------------------------------------------------------
                                '-- 追加したレコードを入ってくる「管理子マスタ」に読み込む
                                intErr = FK01_Read_C04_SAIBANKO( _
                                                                "4", _
                                                                strKessanYmd, _
                                                                PI_Update, _
                                                                intMonNo, _
                                                                PO_DenNo, _
                                                                PO_ErrMsg)

                                If intErr <> 0 Then
                                    PO_ErrMsg = "追加した採番管理子マスタの読み込みに失敗しました。"
                                    GoTo Ext
                                End If
                            Else
                                '----------------------------------------------------------------
                                '-- 1)「新規作成してはダメ」なら、入ってくる「管理子マスタ」の伝票Noに「1」を設定するだけ
                                '       伝票Noに「１」を設定して終了
                                PO_DenNo = 1
                                ' In preview mode with no child row, 1 is returned. No write
                                ' happens, and the range check and parent update are skipped.
                                FK01_GetSaiban_Jyu = 0
                                GoTo Ext
                            End If
                        End If

                        '------------------------------------------------------------------------
                        '## 伝票Noに１を加算する
                        PO_DenNo = PO_DenNo + 1

                        ' The incremented slip number goes back to the column chosen by intMonNo,
                        ' or to NEN_NO for yearly numbering.
                        If PI_Update = True Then
                            intErr = FK01_Update_C04_SAIBANKO( _
                                                    "4", _
                                                    strKessanYmd, _
                                                    intMonNo, _
                                                    PO_DenNo, _
                                                     PO_ErrMsg)


                            If intErr <> 0 Then
                                If intErr = -25 Then
                                    PO_ErrMsg = "他の端末で処理中のため、更新処理を行えませんでした。" & vbCrLf & _
                                                "（採番管理子マスタ）"
                                End If

                                GoTo Ext
                            End If
                        End If
                    Case FKDef.genmSaibanHou.EikyuRenban
                        ' The perpetual counter is stored in the parent row, so it only becomes
                        ' permanent through the parent update below.
                        intEiqNo = intEiqNo + 1
                        PO_DenNo = intEiqNo
                    Case Else
                        ' An unknown method code ends the call with -255 before anything has been
                        ' written.
                        PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                    "（採番管理親マスタの採番方法の設定が不正です。）"
                        GoTo Ext
                End Select
            End If

            '================================================================================
            '## 採番範囲上限チェック
            '================================================================================
            If PO_MaxNo <> 0 Then
                ' Only counters drawn in this call are range-checked, so a stored value already
                ' above MAX_NO passes when its flag is False.
                If PI_IsGetNewDataNo = True Then
                    If PO_DataNo > PO_MaxNo Then
                        FK01_GetSaiban_Jyu = -150
                        PO_ErrMsg = "伝票分類＝受注のデータNoが、" & vbCrLf & _
                                "採番管理マスタの採番範囲上限を超えるため、" & vbCrLf & _
                                "これ以上データを登録することができなくなりました。" & vbCrLf & vbCrLf & _
                                "（データNoはシステム内部で個々の伝票を識別するために割り振る" & vbCrLf & _
                                "　連番で伝票Noとは異なります。）" & vbCrLf & vbCrLf & _
                                "システム担当者に連絡して下さい。"
                        GoTo Ext
                    End If
                End If

                If PI_IsGetNewDenNo = True Then
                    ' The label below names the method for the message. Nyuryoku gives 0 and never
                    ' reaches it.
                    If PO_DenNo > PO_MaxNo Then
                        FK01_GetSaiban_Jyu = -150
                        With New System.Text.StringBuilder
                            Select Case PO_SaibanHou
                                Case FKDef.genmSaibanHou.Tuki
                                    .Append("月次連番")
                                Case FKDef.genmSaibanHou.Nen
                                    .Append("年次連番")
                                Case Else
                                    .Append("永久連番")
                            End Select
                            PO_ErrMsg = "伝票分類＝受注の伝票No（" & .ToString & "）が、" & vbCrLf & _
                                        "採番管理マスタの採番範囲上限を超えるため、" & vbCrLf & _
                                        "これ以上データを登録することができなくなりました。" & vbCrLf & vbCrLf & _
                                        "採番管理登録で、伝票分類＝受注の" & .ToString & "を" & vbCrLf & _
                                        "修正（巻き戻し）すれば、引き続きデータの登録を行えるように" & vbCrLf & _
                                        "なりますが、その場合、伝票Noが不連続になります。" & vbCrLf & vbCrLf & _
                                        "不明な場合はシステム担当者に連絡して下さい。"
                        End With
                        GoTo Ext
                    End If
                End If
            End If

            '================================================================================
            '## 採番管理親マスタの更新（データNo、永久連番が１、加算されている）
            '================================================================================
            If PI_Update = True Then
                ' And binds tighter than OrElse, so this reads as: PI_IsGetNewDataNo OrElse
                ' (PI_IsGetNewDenNo And EikyuRenban). For example, drawing only a monthly slip
                ' number skips the parent write, because the child row already holds the new
                ' number.
                If PI_IsGetNewDataNo = True OrElse _
                   PI_IsGetNewDenNo = True And PO_SaibanHou = FKDef.genmSaibanHou.EikyuRenban Then

                    intErr = FK01_Update_C03_SAIBANOYA( _
                                "4", _
                                PO_DataNo, _
                                intEiqNo, _
                                PO_ErrMsg)

                    If intErr <> 0 Then
                        If intErr = -25 Then
                            PO_ErrMsg = "他の端末で処理中のため、更新処理を行えませんでした。" & vbCrLf & _
                                            "（採番管理親マスタ）"
                        End If
                        GoTo Ext
                    End If
                End If
            End If

            ' Success is returned only after every requested read, check and write has passed.
            FK01_GetSaiban_Jyu = 0

        Catch ex As Exception
            ' Frame 0 identifies this method in the message, and the return value stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try
Ext:

    End Function


    ''' <summary>
    ''' FK01_GetSaiban_Oya draws only the next data number from the parent row. It needs no slip
    ''' date and never touches C02_HANB_NDO or C04_SAIBANKO. It returns 0, -150 or -255 in the same
    ''' way as FK01_GetSaiban.
    ''' </summary>
    Public Function FK01_GetSaiban_Oya( _
        ByVal PI_Update As Boolean, _
        ByVal PI_DenBnrCd As String, _
        ByRef PO_SaibanHou As FKDef.genmSaibanHou, _
        ByRef PO_DataNo As Integer, _
        ByRef PO_ErrMsg As String, _
        Optional ByRef PO_MinNo As Integer = 0, _
        Optional ByRef PO_MaxNo As Integer = 0 _
    ) As Integer
        '   PI_Update/   True  = 親マスタ、子マスタのデータを更新する
        '                False = 更新しない
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－


        Dim strDenBnrNm As String
        Dim intErr As Integer
        Dim intEiqNo As Integer

        ' Any exit taken before success leaves this -255 failure code.
        FK01_GetSaiban_Oya = -255

        strDenBnrNm = ""

        Try

            PO_SaibanHou = FKDef.genmSaibanHou.Unset
            PO_DataNo = 0
            PO_ErrMsg = ""
            PO_MinNo = 0
            PO_MaxNo = 0


            '================================================================================
            '## 採番管理親マスタから読み込み
            '================================================================================

            intErr = FK01_Read_C03_SAIBANOYA( _
                PI_DenBnrCd, _
                PI_Update, _
                strDenBnrNm, _
                PO_SaibanHou, _
                PO_DataNo, _
                intEiqNo, _
                PO_ErrMsg, _
                PO_MinNo, _
                PO_MaxNo)

            ' Codes 15 and -25 get user-facing messages, and other nonzero codes keep the reader's
            ' text.
            If intErr <> 0 Then
                If intErr = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                "（採番管理親マスタのデータが不足しています。）"
                ElseIf intErr = -25 Then
                    PO_ErrMsg = "他の端末で処理中のため、更新処理を行えませんでした。" & vbCrLf & _
                                "（採番管理親マスタ）"
                End If

                GoTo Ext
            End If

            '--------------------------------------------------------------------------------
            '## データNoに１を加算する
            PO_DataNo = PO_DataNo + 1


            '================================================================================
            '## 採番範囲上限チェック
            '================================================================================
            If PO_MaxNo <> 0 Then
                ' For example, with MAX_NO 500 and a stored DATA_NO of 500, the new value 501
                ' fails with -150, and DATA_NO stays at 500.
                If PO_DataNo > PO_MaxNo Then
                    FK01_GetSaiban_Oya = -150
                    PO_ErrMsg = "伝票分類＝ " & strDenBnrNm & " のデータNoが、" & vbCrLf & _
                                "採番管理マスタの採番範囲上限を超えるため、" & vbCrLf & _
                                "これ以上データを登録することができなくなりました。" & vbCrLf & vbCrLf & _
                                "（データNoはシステム内部で個々の伝票を識別するために割り振る" & vbCrLf & _
                                "　連番で伝票Noとは異なります。）" & vbCrLf & vbCrLf & _
                                "システム担当者に連絡して下さい。"
                    GoTo Ext
                End If

                ' The perpetual counter is not incremented in this function, so this compares the
                ' stored EIQ_NO with the limit. A row whose EIQ_NO is already above MAX_NO blocks
                ' even data-number issue.
                If intEiqNo > PO_MaxNo Then
                    FK01_GetSaiban_Oya = -150
                    PO_ErrMsg = "伝票分類＝ " & strDenBnrNm & " の伝票No（永久連番）が、" & vbCrLf & _
                                "採番管理マスタの採番範囲上限を超えるため、" & vbCrLf & _
                                "これ以上データを登録することができなくなりました。" & vbCrLf & vbCrLf & _
                                "採番管理登録で、伝票分類＝ " & strDenBnrNm & " の永久連番を" & vbCrLf & _
                                "修正（巻き戻し）すれば、引き続きデータの登録を行えるように" & vbCrLf & _
                                "なりますが、その場合、伝票Noが不連続になります。" & vbCrLf & vbCrLf & _
                                "不明な場合はシステム担当者に連絡して下さい。"
                    GoTo Ext
                End If
            End If

            '================================================================================
            '## 採番管理親マスタの更新（データNoが１、加算されている）
            '================================================================================
            If PI_Update = True Then

                ' The incremented DATA_NO is written back, and EIQ_NO is rewritten with the value
                ' just read.
                intErr = FK01_Update_C03_SAIBANOYA( _
                    PI_DenBnrCd, _
                    PO_DataNo, _
                    intEiqNo, _
                    PO_ErrMsg _
                )

                If intErr <> 0 Then
                    If intErr = -25 Then
                        PO_ErrMsg = "他の端末で処理中のため、更新処理を行えませんでした。" & vbCrLf & _
                                        "（採番管理親マスタ）"
                    End If

                    GoTo Ext
                End If
            End If

            ' Success is set only after the read, the checks and any write have all passed.
            FK01_GetSaiban_Oya = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try
Ext:

    End Function

    ''' <summary>
    ''' FK01_Read_C03_SAIBANOYA reads one category's parent numbering row for the current company.
    ''' It returns 0 with every output filled, 15 when the adapter reports no row, -25 on a lock
    ''' conflict, and -255 for anything else.
    ''' </summary>
    Private Function FK01_Read_C03_SAIBANOYA( _
            ByVal PI_DenBnrCd As String, _
            ByVal PI_Lock As Boolean, _
            ByRef PO_DenBnrNm As String, _
            ByRef PO_SaibanHou As FKDef.genmSaibanHou, _
            ByRef PO_DataNo As Integer, _
            ByRef PO_EiqNo As Integer, _
            ByRef PO_ErrMsg As String, _
            Optional ByRef PO_MinNo As Integer = 0, _
            Optional ByRef PO_MaxNo As Integer = 0 _
        ) As Integer

        Dim ErrCd As Com01Def.Com01Err
        Dim strSQLSentence As String
        Dim objDataSet As DataSet = Nothing

        FK01_Read_C03_SAIBANOYA = -255

        Try

            ' Outputs are cleared so that every non-success path returns zeros and an empty name.
            PO_DenBnrNm = ""
            PO_SaibanHou = FKDef.genmSaibanHou.Unset
            PO_DataNo = 0
            PO_EiqNo = 0
            PO_ErrMsg = ""
            PO_MinNo = 0
            PO_MaxNo = 0

            '--------------------------------------------------------------------------------
            '## 採番管理親マスタから読み込む
            strSQLSentence = ""
            strSQLSentence = strSQLSentence & "SELECT"
            ' MIN_NO and MAX_NO travel with the counters so that callers can range-check without a
            ' second query.
            strSQLSentence = strSQLSentence & " A.DEN_BNR_NM, A.SAIBANHOU, A.DATA_NO, A.EIQ_NO, A.MIN_NO, A.MAX_NO "
            strSQLSentence = strSQLSentence & "FROM"
            strSQLSentence = strSQLSentence & " C03_SAIBANOYA AS A "
            If PI_Lock = True Then
                ' UPDLOCK is a SQL Server table hint that takes an update lock on the rows read. A
                ' second locked read of the same row by another session is then blocked until the
                ' holder's transaction ends, which the adapter reports as a lock error.
                strSQLSentence = strSQLSentence & "WITH (UPDLOCK) "
            End If
            strSQLSentence = strSQLSentence & "WHERE"
            ' The SQL is built as text, with each single quote doubled so that a value containing
            ' one stays inside the string literal.
            strSQLSentence = strSQLSentence & " A.DEN_BNR_CD = '" & Replace(PI_DenBnrCd, "'", "''") & "' AND"
            ' Rows are filtered by gstrKaiCd, so each company has its own set of counters.
            strSQLSentence = strSQLSentence & " A.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "


            '   DB接続
            objDataSet = New DataSet
            ' ExecuteAdapter fills the DataSet and reports its outcome as a Com01Err code. Zero
            ' means data was returned.
            ErrCd = gcnnMain.ExecuteAdapter(strSQLSentence, objDataSet, "")

            If ErrCd <> 0 Then
                ' Com01Err.Inv is taken to mean no matching row, and it becomes 15, the code
                ' callers test for.
                If ErrCd = Com01Def.Com01Err.Inv Then        ' 該当レコードがない
                    FK01_Read_C03_SAIBANOYA = 15
                    PO_ErrMsg = "該当レコードなし"
                ElseIf ErrCd = Com01Def.Com01Err.LockErr Then
                    FK01_Read_C03_SAIBANOYA = -25
                    PO_ErrMsg = "ロックエラー"
                Else
                    ' Other codes leave the return value at -255 with a generic read-failure
                    ' message.
                    PO_ErrMsg = "採番管理親マスタの読み込みに失敗しました。"
                End If

                GoTo Ext
            End If

            'フィールド内容の退避
            PO_DenBnrNm = CType(objDataSet.Tables(0).Rows(0)("DEN_BNR_NM"), String).Trim()
            ' Only the first row is used. Under Option Strict Off, the CInt result converts
            ' implicitly to the enum, so an unknown code arrives as an enum value that callers
            ' send to their Case Else.
            PO_SaibanHou = CInt(objDataSet.Tables(0).Rows(0)("SAIBANHOU"))
            PO_DataNo = CInt(objDataSet.Tables(0).Rows(0)("DATA_NO"))
            PO_EiqNo = CInt(objDataSet.Tables(0).Rows(0)("EIQ_NO"))
            PO_MinNo = CInt(objDataSet.Tables(0).Rows(0)("MIN_NO"))
            PO_MaxNo = CInt(objDataSet.Tables(0).Rows(0)("MAX_NO"))
            ' The DataSet is released here and set to Nothing so that Finally does not dispose it
            ' a second time.
            objDataSet.Dispose()
            objDataSet = Nothing

            FK01_Read_C03_SAIBANOYA = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name

        Finally
            Try
                ' Finally also runs when GoTo Ext leaves the Try block and when an exception is
                ' caught. Errors during dispose are swallowed so they cannot replace the result.
                If objDataSet IsNot Nothing Then
                    objDataSet.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

Ext:
    End Function


    ''' <summary>
    ''' FK01_Read_C04_SAIBANKO reads one slip counter from the child row for a category, settlement
    ''' date and company. It returns 0, 15, -25 or -255 by the same rules as the parent reader.
    ''' </summary>
    Private Function FK01_Read_C04_SAIBANKO( _
            ByVal PI_DenBnrCd As String, _
            ByVal PI_SetlYmd As String, _
            ByVal PI_Lock As Boolean, _
            ByVal PI_KeikaTuki As Integer, _
            ByRef PO_DenNo As Integer, _
            ByRef PO_ErrMsg As String _
        ) As Integer

        Dim ErrCd As Com01Def.Com01Err
        Dim strSQLSentence As String
        Dim objDataSet As DataSet = Nothing

        FK01_Read_C04_SAIBANKO = -255

        Try

            PO_DenNo = 0
            PO_ErrMsg = ""

            '--------------------------------------------------------------------------------
            '## 採番管理子マスタから読み込む
            strSQLSentence = ""
            strSQLSentence = strSQLSentence & "SELECT"
            ' PI_KeikaTuki chooses the column, which is always aliased DEN_NO so that the read
            ' below is the same for every month. For example, 7 selects TUKI_NO_7.
            Select Case PI_KeikaTuki
                Case 1
                    strSQLSentence = strSQLSentence & " A.TUKI_NO_1 AS DEN_NO "
                Case 2
                    strSQLSentence = strSQLSentence & " A.TUKI_NO_2 AS DEN_NO "
                Case 3
                    strSQLSentence = strSQLSentence & " A.TUKI_NO_3 AS DEN_NO "
                Case 4
                    strSQLSentence = strSQLSentence & " A.TUKI_NO_4 AS DEN_NO "
                Case 5
                    strSQLSentence = strSQLSentence & " A.TUKI_NO_5 AS DEN_NO "
                Case 6
                    strSQLSentence = strSQLSentence & " A.TUKI_NO_6 AS DEN_NO "
                Case 7
                    strSQLSentence = strSQLSentence & " A.TUKI_NO_7 AS DEN_NO "
                Case 8
                    strSQLSentence = strSQLSentence & " A.TUKI_NO_8 AS DEN_NO "
                Case 9
                    strSQLSentence = strSQLSentence & " A.TUKI_NO_9 AS DEN_NO "
                Case 10
                    strSQLSentence = strSQLSentence & " A.TUKI_NO_10 AS DEN_NO "
                Case 11
                    strSQLSentence = strSQLSentence & " A.TUKI_NO_11 AS DEN_NO "
                Case 12
                    strSQLSentence = strSQLSentence & " A.TUKI_NO_12 AS DEN_NO "
                Case Else
                    ' The Else branch covers 0, which yearly numbering passes, and any value
                    ' outside 1 to 12, so all of these read the yearly counter NEN_NO.
                    strSQLSentence = strSQLSentence & " A.NEN_NO AS DEN_NO "
            End Select
            strSQLSentence = strSQLSentence & "FROM"
            strSQLSentence = strSQLSentence & " C04_SAIBANKO AS A "
            If PI_Lock = True Then
                ' Callers pass PI_Update here, so only writing calls lock the child row before
                ' their update.
                strSQLSentence = strSQLSentence & "WITH (UPDLOCK) "
            End If
            strSQLSentence = strSQLSentence & "WHERE"
            strSQLSentence = strSQLSentence & " A.DEN_BNR_CD = '" & Replace(PI_DenBnrCd, "'", "''") & "' AND"
            ' SETL_YMD must equal the settlement date string exactly as FK01_CalcKessanYmd
            ' produced it.
            strSQLSentence = strSQLSentence & " A.SETL_YMD = '" & Replace(PI_SetlYmd, "'", "''") & "' AND"
            strSQLSentence = strSQLSentence & " A.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            '   DB接続
            objDataSet = New DataSet
            ErrCd = gcnnMain.ExecuteAdapter(strSQLSentence, objDataSet, "")

            If ErrCd <> 0 Then
                ' A missing row becomes 15, which lets the callers insert a new row or return a
                ' preview number of 1.
                If ErrCd = Com01Def.Com01Err.Inv Then        ' 該当レコードがない
                    FK01_Read_C04_SAIBANKO = 15
                    PO_ErrMsg = "該当レコードなし"
                ElseIf ErrCd = Com01Def.Com01Err.LockErr Then
                    FK01_Read_C04_SAIBANKO = -25
                    PO_ErrMsg = "ロックエラー"
                Else
                    PO_ErrMsg = "採番管理子マスタの読み込みに失敗しました。"
                End If

                GoTo Ext
            End If

            'フィールド内容の退避
            PO_DenNo = CInt(objDataSet.Tables(0).Rows(0)("DEN_NO"))
            objDataSet.Dispose()
            objDataSet = Nothing

            FK01_Read_C04_SAIBANKO = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name

        Finally
            Try
                If objDataSet IsNot Nothing Then
                    objDataSet.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

Ext:
    End Function

End Module
