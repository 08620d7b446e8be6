' Checks whether a warehouse/item stock level stays within its master limits once a quantity is
' applied, and builds the list of return records for the current inspection. ZaikoCheck (or
' ZaikoCheck_Messon) first looks up the key in m_ZaikoChecked, so each key is evaluated once per
' array lifetime. It then asks CalcGenZaiko (or CalcGenZaiko_Messon) for the master limits and the
' summed quantity, or for a KANRI_NO key sums through FK11.GetRuikeiSum_MultJogai directly.
' HenkListMake matches each detail row of m_KensyuNew against shipping records that still have a
' return balance, oldest first. It tracks per-shipment allocations in m_SyukkaHikiate and fills
' m_HenkNew in a fixed sort order.
Option Explicit On
Option Strict On
Imports System
Imports VB = Microsoft.VisualBasic
Imports FarPoint.Win.Spread
Imports CASTCommon
Imports MiteRio.CASTCommon
Imports MiteRio.Com06
Imports FarPoint.Win

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

#Region "変更履歴の設定 --- 2014/09/25 "

    ' 在庫照会済み用

    ''' <summary>
    ''' 倉庫・品番、または倉庫・品番・管理№単位で最新在庫数をチェックする
    ''' 但し、一度チェックした倉庫・品番・管理№単位はチェックしない
    ''' </summary>
    ''' <param name="PI_SoukoCd"></param>
    ''' <param name="PI_Kikaku"></param>
    ''' <param name="PI_HinCd"></param>
    ''' <param name="PI_Sur"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' H25.09.12  一度チェックした管理№は再度チェックしない機能を追加
    ''' </history>
    Private Function ZaikoCheck(ByVal PI_SoukoCd As String, ByVal PI_Kikaku As String, ByVal PI_HinCd As String,
                                ByVal PI_Sur As Decimal, ByRef PO_ErrMsg As String, Optional ByVal PI_HenkSur As Decimal = 0) As Integer

        Dim w_ZaikoLine As typGenZaiko
        ' Stays -255 unless a branch sets a warning code or the end of the Try is reached, so an
        ' exception or a failed read returns -255.
        Dim w_Ret As Integer = -255
        Dim w_Ret2 As Integer
        Dim w_LastSur As Decimal
        Dim w_LastSurDisp As String
        Dim w_ReadCnt As Integer
        Dim w_index As Integer
        Dim w_MitourokLen As Integer

        Try
            PO_ErrMsg = ""

            '一度チェックした管理Noの場合, チェックをスキップする
            w_MitourokLen = m_ZaikoChecked.Length - 1
            ' The scan starts at index 1, so slot 0 takes no part in the lookup; a match on an
            ' earlier key returns C_RET_NOERR without reading stock again.
            For w_index = 1 To w_MitourokLen
                ' With no KANRI_NO, any cached entry with the same warehouse and item matches
                ' whatever its KANRI_NO is. For example, a cached (S1, H1, K9) satisfies a later
                ' item-level call for (S1, H1).
                If PI_Kikaku = "" Then
                    If m_ZaikoChecked(w_index).SOUKO_CD = PI_SoukoCd AndAlso
                       m_ZaikoChecked(w_index).HIN_CD = PI_HinCd Then
                        Return C_RET_NOERR
                    End If
                Else
                    If m_ZaikoChecked(w_index).SOUKO_CD = PI_SoukoCd AndAlso
                       m_ZaikoChecked(w_index).HIN_CD = PI_HinCd AndAlso
                       m_ZaikoChecked(w_index).KANRI_NO = PI_Kikaku Then
                        Return C_RET_NOERR
                    End If
                End If
            Next

            w_ReadCnt = m_ZaikoChecked.Length
            ' The array grows by one and the new key goes in the last slot. It is recorded before
            ' the stock is read, so a later call for the same key returns C_RET_NOERR even if this
            ' call ends with an error or a warning.
            ReDim Preserve m_ZaikoChecked(w_ReadCnt)

            With m_ZaikoChecked(w_ReadCnt)
                .SOUKO_CD = PI_SoukoCd
                .KANRI_NO = PI_Kikaku
                .HIN_CD = PI_HinCd
            End With
            If PI_Kikaku = "" Then
                ' Reads the limits and the summed quantity as of m_KjnDate.ZaikoKjnYmd, with the
                ' mode-dependent exclusions applied inside CalcGenZaiko.
                w_Ret2 = CalcGenZaiko(PI_SoukoCd, PI_HinCd, m_KjnDate.ZaikoKjnYmd, w_ZaikoLine, PO_ErrMsg)
                ' -255 ends the check with -255. Any other non-zero result, such as -150 for a
                ' blank code, skips the limit checks, and the method still returns C_RET_NOERR.
                If w_Ret2 = -255 Then
                    Exit Try
                End If
                ' PI_Sur is subtracted from the summed quantity to give the projected figure. For
                ' example, 10 on hand less 8 gives 2.
                If w_Ret2 = C_RET_NOERR Then
                    '変更(入庫・出庫)の反映
                    w_ZaikoLine.JituSur -= PI_Sur

                    '加工品の場合、管理Noは一切使わない且つ, ここまで来ているケースは在庫マイナスを意味する
                    '最新の貸出可能数量を表示する
                    w_LastSurDisp = Format(w_ZaikoLine.JituSur, gstrFmtSurSyosuDisp)
                    ' The minimum is checked before the maximum, so only one warning is returned.
                    ' With SaiteiZai 5 and a projected 2, the result is 100. A SaidaiZai of 0
                    ' disables the maximum check; with SaidaiZai 20 and a projected 25, the result
                    ' is 200.
                    If w_ZaikoLine.SaiteiZai > w_ZaikoLine.JituSur Then
                        '最低在庫数
                        w_Ret = 100
                        PO_ErrMsg = "倉庫＝ " & lblSoukoRm.Text & " 、商品コード＝ " & PI_HinCd & " の商品の最新貸出可能数量が、" & vbCrLf
                        PO_ErrMsg &= "最低在庫を割り込んでいます。" & vbCrLf
                        PO_ErrMsg &= "（最新貸出可能数量＝ " & w_LastSurDisp & " ）"
                        Exit Try
                    ElseIf w_ZaikoLine.SaidaiZai <> 0 AndAlso
                           w_ZaikoLine.JituSur > w_ZaikoLine.SaidaiZai Then
                        '最大在庫数
                        w_Ret = 200
                        PO_ErrMsg = "倉庫＝ " & lblSoukoRm.Text & " 、商品コード＝ " & PI_HinCd & " の商品の最新貸出可能数量が、" & vbCrLf
                        PO_ErrMsg &= "最大在庫を超過しています。" & vbCrLf
                        PO_ErrMsg &= "（最新貸出可能数量＝ " & w_LastSurDisp & " ）"
                        Exit Try
                    End If
                End If

            Else
                '管理Noが設定されているとき
                Dim typRuikei As New FK11.gtypFK11RuikeiSum
                typRuikei.Initialize()

                ' For a KANRI_NO key, no minimum or maximum is consulted; only the summed quantity
                ' for that number is read, with no exclusion arguments.
                w_Ret2 = FK11.GetRuikeiSum_MultJogai(PI_SoukoCd, PI_HinCd, PI_Kikaku, m_KjnDate.ZaikoKjnYmd, typRuikei, PO_ErrMsg, "", "", True, False)
                ' Any negative result from the sum ends the check with -255 and leaves the message
                ' from FK11 in PO_ErrMsg.
                If w_Ret2 < C_RET_NOERR Then
                    Exit Try
                End If
                '変更(入庫・出庫)の反映
                typRuikei.SUR -= PI_Sur

                '加工品の場合、管理Noは一切使わない且つ, ここまで来ているケースは在庫マイナスを意味する
                If typRuikei.SUR < 0 Then
                    '最低在庫数
                    w_Ret = 300     'マイナス在庫
                    ' Only a result below zero warns. With SUR 3 and PI_Sur 5 the result is -2, so
                    ' 300 is returned, while exactly 0 passes.
                    PO_ErrMsg = "倉庫＝ " & lblSoukoRm.Text & " 、商品コード＝ " & PI_HinCd & " 、" & gstrKIKAKU_TITLE & "＝ " & PI_Kikaku & " の在庫がマイナスになります"
                    Exit Try
                End If
            End If

            ' Reached only when no warning branch used Exit Try.
            w_Ret = C_RET_NOERR
        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this method, so the message ends with its
            ' declaring type and name.
            Dim objStackTrace As New StackTrace(0)
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod.Name
        End Try
        ' Callers receive C_RET_NOERR, 100, 200, 300 or -255, with PO_ErrMsg filled for every case
        ' except C_RET_NOERR.
        Return w_Ret
    End Function

    ''' <summary>
    ''' 倉庫・品番、または倉庫・品番・管理№単位で最新在庫数をチェックする
    ''' 但し、一度チェックした倉庫・品番・管理№単位はチェックしない
    ''' </summary>
    ''' <param name="PI_SoukoCd"></param>
    ''' <param name="PI_Kikaku"></param>
    ''' <param name="PI_HinCd"></param>
    ''' <param name="PI_Sur"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' H25.09.12  一度チェックした管理№は再度チェックしない機能を追加
    ''' </history>
    Private Function ZaikoCheck_Messon(ByVal PI_SoukoCd As String, ByVal PI_Kikaku As String, ByVal PI_HinCd As String,
                                ByVal PI_Sur As Decimal, ByRef PO_ErrMsg As String, Optional ByVal PI_HenkSur As Decimal = 0) As Integer

        Dim w_ZaikoLine As typGenZaiko
        Dim w_Ret As Integer = -255
        Dim w_Ret2 As Integer
        Dim w_LastSur As Decimal
        Dim w_LastSurDisp As String
        Dim w_ReadCnt As Integer
        Dim w_index As Integer
        Dim w_MitourokLen As Integer

        Try
            PO_ErrMsg = ""

            '一度チェックした管理Noの場合, チェックをスキップする
            w_MitourokLen = m_ZaikoChecked.Length - 1
            ' Same cache lookup as ZaikoCheck, sharing m_ZaikoChecked. A key checked by either
            ' method is therefore skipped by both.
            For w_index = 1 To w_MitourokLen
                If PI_Kikaku = "" Then
                    If m_ZaikoChecked(w_index).SOUKO_CD = PI_SoukoCd AndAlso
                       m_ZaikoChecked(w_index).HIN_CD = PI_HinCd Then
                        Return C_RET_NOERR
                    End If
                Else
                    If m_ZaikoChecked(w_index).SOUKO_CD = PI_SoukoCd AndAlso
                       m_ZaikoChecked(w_index).HIN_CD = PI_HinCd AndAlso
                       m_ZaikoChecked(w_index).KANRI_NO = PI_Kikaku Then
                        Return C_RET_NOERR
                    End If
                End If
            Next
            w_ReadCnt = m_ZaikoChecked.Length
            ReDim Preserve m_ZaikoChecked(w_ReadCnt)

            ' As in ZaikoCheck, the key is cached before the read, so a failure here is not
            ' retried for the same key.
            With m_ZaikoChecked(w_ReadCnt)
                .SOUKO_CD = PI_SoukoCd
                .KANRI_NO = PI_Kikaku
                .HIN_CD = PI_HinCd
            End With
            If PI_Kikaku = "" Then
                ' Uses the _Messon variant, whose exclusion in Edit_2 mode is the single
                ' inspection data number rather than the linked sales documents.
                w_Ret2 = CalcGenZaiko_Messon(PI_SoukoCd, PI_HinCd, m_KjnDate.ZaikoKjnYmd, w_ZaikoLine, PO_ErrMsg)
                If w_Ret2 = -255 Then
                    Exit Try
                End If
                If w_Ret2 = C_RET_NOERR Then
                    '変更(入庫・出庫)の反映
                    If PI_HenkSur <> 0 Then
                        ' Unlike ZaikoCheck, PI_HenkSur is added back before PI_Sur is taken off.
                        ' With 10 on hand, PI_HenkSur 4 and PI_Sur 6, the projected figure is 8.
                        w_ZaikoLine.JituSur += PI_HenkSur      '入庫
                    End If
                    w_ZaikoLine.JituSur -= PI_Sur

                    '加工品の場合、管理Noは一切使わない且つ, ここまで来ているケースは在庫マイナスを意味する
                    '最新の貸出可能数量を表示する
                    w_LastSurDisp = Format(w_ZaikoLine.JituSur, gstrFmtSurSyosuDisp)
                    ' Same limit rules as ZaikoCheck: 100 below SaiteiZai, 200 above a non-zero
                    ' SaidaiZai, checked in that order.
                    If w_ZaikoLine.SaiteiZai > w_ZaikoLine.JituSur Then
                        '最低在庫数
                        w_Ret = 100
                        PO_ErrMsg = "倉庫＝ " & lblSoukoRm.Text & " 、商品コード＝ " & PI_HinCd & " の商品の最新貸出可能数量が、" & vbCrLf
                        PO_ErrMsg &= "最低在庫を割り込んでいます。" & vbCrLf
                        PO_ErrMsg &= "（最新貸出可能数量＝ " & w_LastSurDisp & " ）"
                        Exit Try
                    ElseIf w_ZaikoLine.SaidaiZai <> 0 AndAlso
                           w_ZaikoLine.JituSur > w_ZaikoLine.SaidaiZai Then
                        '最大在庫数
                        w_Ret = 200
                        PO_ErrMsg = "倉庫＝ " & lblSoukoRm.Text & " 、商品コード＝ " & PI_HinCd & " の商品の最新貸出可能数量が、" & vbCrLf
                        PO_ErrMsg &= "最大在庫を超過しています。" & vbCrLf
                        PO_ErrMsg &= "（最新貸出可能数量＝ " & w_LastSurDisp & " ）"
                        Exit Try
                    End If
                End If

            Else
                '管理Noが設定されているとき
                Dim typRuikei As New FK11.gtypFK11RuikeiSum
                typRuikei.Initialize()

                ' The KANRI_NO path is identical to ZaikoCheck and does not apply PI_HenkSur.
                w_Ret2 = FK11.GetRuikeiSum_MultJogai(PI_SoukoCd, PI_HinCd, PI_Kikaku, m_KjnDate.ZaikoKjnYmd, typRuikei, PO_ErrMsg, "", "", True, False)
                If w_Ret2 < C_RET_NOERR Then
                    Exit Try
                End If
                '変更(入庫・出庫)の反映
                typRuikei.SUR -= PI_Sur

                '加工品の場合、管理Noは一切使わない且つ, ここまで来ているケースは在庫マイナスを意味する
                If typRuikei.SUR < 0 Then
                    '最低在庫数
                    w_Ret = 300     'マイナス在庫
                    PO_ErrMsg = "倉庫＝ " & lblSoukoRm.Text & " 、商品コード＝ " & PI_HinCd & " 、" & gstrKIKAKU_TITLE & "＝ " & PI_Kikaku & " の在庫がマイナスになります"
                    Exit Try
                End If
            End If

            ' Any path that ends the Try without a warning or a failed read lands here.
            w_Ret = C_RET_NOERR
        Catch ex As Exception
            Dim objStackTrace As New StackTrace(0)
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod.Name
        End Try
        Return w_Ret
    End Function

    ''' <summary>
    ''' 現時点の品番単位の在庫状態を取得する
    ''' </summary>
    ''' <param name="PI_SoukoCd">[IN]倉庫コード</param>
    ''' <param name="PI_HinCd">[IN]品番コード</param>
    ''' <param name="PI_KjnYmd">[IN]売上日付</param>
    ''' <param name="PO_GenZaiko">[OUT]在庫状態</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0:正常終了  0以外：エラーコード(C_RET～)</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2018/03/12 システム基盤対応 Mod data_noを複数指定できる機能を追加
    ''' </history>
    Private Function CalcGenZaiko(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String,
                                  ByVal PI_KjnYmd As String, ByRef PO_GenZaiko As typGenZaiko,
                                  ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 when the master read returns a value other than C_RET_NOERR or
        ' C_LOGIC_NOTFOUND, or when a later read fails.
        Dim w_Ret As Integer = -255
        Dim w_zaikoYouhi As FKDef.genmZaikoYouhi
        Dim w_Ret2 As Integer
        Dim w_ZaikoMst As FK11.gtypFK11ZaikoM = New FK11.gtypFK11ZaikoM
        Dim typRuikeiSum As New FK11.gtypFK11RuikeiSum

        Try
            PO_ErrMsg = ""
            ' Cleared first so the caller never sees values from an earlier call when this one
            ' fails.
            PO_GenZaiko.Initialize()

            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)
            ' Codes are trimmed before the blank test, so all-space input also yields -150 without
            ' touching the database.
            If PI_SoukoCd = "" OrElse PI_HinCd = "" Then
                w_Ret = -150
                Exit Try
            End If

            w_Ret2 = FK11.Read_M53_SOUKO_HIN(PI_SoukoCd, PI_HinCd, w_ZaikoMst, w_zaikoYouhi, PO_ErrMsg)
            Select Case w_Ret2
                ' Both found and not-found proceed. On not-found, the limits are taken from
                ' w_ZaikoMst as the read left it.
                Case C_RET_NOERR, C_LOGIC_NOTFOUND
                    '在庫マスタあり
                    '最低在庫数
                    PO_GenZaiko.SaiteiZai = w_ZaikoMst.SAITEI_ZAI
                    '最高在庫数
                    PO_GenZaiko.SaidaiZai = w_ZaikoMst.SAIDAI_ZAI

                    Dim w_DataNoWhere As String = ""
                    Dim w_SysKbnWhere As String = ""
                    ' In Edit_2 mode, the sales documents tied to the current inspection are
                    ' gathered so that their quantities can be excluded from the sum. This avoids
                    ' counting the record being edited against itself.
                    If m_Mode = MyMode.Edit_2 Then
                        w_SysKbnWhere = "5"
                        Dim w_lstUri As New List(Of CLS_D11_Uri.gtypUriHd)
                        ' m_clsUri.m_Joken is shared search state and is reset here, so any
                        ' earlier conditions on it are lost after this call.
                        With m_clsUri.m_Joken
                            .Initialize()
                            .KensyuDataNo = m_KensyuNew.KENSYU_DATA_NO
                        End With
                        ' A failure here ends the method with -255 before the stock sum is read.
                        w_Ret2 = m_clsUri.GetDenpyoLst(w_lstUri, PO_ErrMsg, False)
                        If w_Ret2 < C_RET_NOERR Then Exit Try

                        ' Builds a comma list of DATA_NO values, for example 101,102. An empty
                        ' result leaves the list blank while the "5" class code is still passed.
                        If w_lstUri.Count > 0 Then
                            For w_index As Integer = 0 To w_lstUri.Count - 1
                                If w_index = 0 Then
                                    w_DataNoWhere = CStr(w_lstUri(w_index).DATA_NO)
                                Else
                                    w_DataNoWhere = w_DataNoWhere & "," & CStr(w_lstUri(w_index).DATA_NO)
                                End If
                            Next
                        End If
                    Else
                        w_SysKbnWhere = ""
                        w_DataNoWhere = ""
                    End If
                    '訂正の場合、検収データの受注Noを計算対象から除外する
                    '売上・他の貸出・出荷へのリンク有りは除外しない
                    w_Ret2 = FK11.GetRuikeiSum_MultJogai(PI_SoukoCd, PI_HinCd, "", PI_KjnYmd, typRuikeiSum, PO_ErrMsg,
                                                        w_SysKbnWhere, w_DataNoWhere, True, False)
                    If w_Ret2 < C_RET_NOERR Then Exit Try

                    ' JituSur is the raw sum. Applying the pending quantity is left to the caller.
                    PO_GenZaiko.JituSur = typRuikeiSum.SUR

                    w_Ret = C_RET_NOERR
                    Exit Try
            End Select

        Catch ex As Exception
            Dim objStackTrace As New StackTrace(0)
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod.Name
        End Try
        ' Returns C_RET_NOERR, -150 or -255. PO_GenZaiko is only meaningful for C_RET_NOERR.
        Return w_Ret
    End Function

    ''' <summary>
    ''' 現時点の品番単位の在庫状態を取得する
    ''' </summary>
    ''' <param name="PI_SoukoCd">[IN]倉庫コード</param>
    ''' <param name="PI_HinCd">[IN]品番コード</param>
    ''' <param name="PI_KjnYmd">[IN]売上日付</param>
    ''' <param name="PO_GenZaiko">[OUT]在庫状態</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0:正常終了  0以外：エラーコード(C_RET～)</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2018/03/12 システム基盤対応 Mod data_noを複数指定できる機能を追加
    ''' </history>
    Private Function CalcGenZaiko_Messon(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String,
                                  ByVal PI_KjnYmd As String, ByRef PO_GenZaiko As typGenZaiko,
                                  ByRef PO_ErrMsg As String) As Integer
        ' Same flow as CalcGenZaiko. Only the Edit_2 exclusion differs.
        Dim w_Ret As Integer = -255
        Dim w_zaikoYouhi As FKDef.genmZaikoYouhi
        Dim w_Ret2 As Integer
        Dim w_ZaikoMst As FK11.gtypFK11ZaikoM = New FK11.gtypFK11ZaikoM
        Dim typRuikeiSum As New FK11.gtypFK11RuikeiSum

        Try
            PO_ErrMsg = ""
            PO_GenZaiko.Initialize()

            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)
            If PI_SoukoCd = "" OrElse PI_HinCd = "" Then
                w_Ret = -150
                Exit Try
            End If

            w_Ret2 = FK11.Read_M53_SOUKO_HIN(PI_SoukoCd, PI_HinCd, w_ZaikoMst, w_zaikoYouhi, PO_ErrMsg)
            Select Case w_Ret2
                Case C_RET_NOERR, C_LOGIC_NOTFOUND
                    '在庫マスタあり
                    '最低在庫数
                    PO_GenZaiko.SaiteiZai = w_ZaikoMst.SAITEI_ZAI
                    '最高在庫数
                    PO_GenZaiko.SaidaiZai = w_ZaikoMst.SAIDAI_ZAI

                    Dim w_DataNoWhere As String = ""
                    Dim w_SysKbnWhere As String = ""
                    ' The exclusion here is class code "E" with the inspection's own
                    ' KENSYU_DATA_NO, so no sales document lookup is made.
                    If m_Mode = MyMode.Edit_2 Then
                        w_SysKbnWhere = "E"
                        ' A single number, for example 55, is passed where CalcGenZaiko passes a
                        ' comma list.
                        w_DataNoWhere = CStr(m_KensyuNew.KENSYU_DATA_NO)
                    Else
                        w_SysKbnWhere = ""
                        w_DataNoWhere = ""
                    End If
                    '訂正の場合、検収データの受注Noを計算対象から除外する
                    '売上・他の貸出・出荷へのリンク有りは除外しない
                    w_Ret2 = FK11.GetRuikeiSum_MultJogai(PI_SoukoCd, PI_HinCd, "", PI_KjnYmd, typRuikeiSum, PO_ErrMsg,
                                                        w_SysKbnWhere, w_DataNoWhere, True, False)
                    If w_Ret2 < C_RET_NOERR Then Exit Try

                    PO_GenZaiko.JituSur = typRuikeiSum.SUR

                    w_Ret = C_RET_NOERR
                    Exit Try
            End Select

        Catch ex As Exception
            Dim objStackTrace As New StackTrace(0)
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod.Name
        End Try
        Return w_Ret
    End Function

#End Region

#Region "返却引当リストを作成する --- 2014/09/25 "

    ''' <summary>
    ''' 検収データ内容から返却対象となる返却データのリストを作成
    '''  （該当する出荷データ№から出荷データ情報を取得）
    ''' </summary>
    ''' <param name="PO_FocusCtl"></param>
    ''' <param name="PO_ErrRow"></param>
    ''' <param name="PO_ErrCol"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　0以外：エラー　15：データなし</returns>
    ''' <remarks></remarks>
    Private Function HenkListMake(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Shared across all detail rows; each search result replaces what the loop reads.
        Dim w_lstSyukka As New List(Of CLS_D08_Syukka.gtypSyukka)
        ' Every early Exit Try leaves -255. A not-found shipment search is reported as an error,
        ' not as a separate code.
        Dim w_Ret As Integer = -255
        Dim w_Ret2 As Integer = 0
        Dim wi As Integer = 0
        Dim w_UniqueKey As Integer = 0
        Dim dtHenk As DataTable

        Try
            PO_ErrMsg = ""

            ' 初期Mode依存
            '値を保持
            m_HenkNew.Clear()
            ' Both lists are rebuilt from scratch on each call. m_SyukkaHikiate then accumulates
            ' across detail rows within this call, so two rows drawing on one shipment cannot
            ' allocate more than its balance.
            m_SyukkaHikiate.Clear()

            '行Noが短い順に出荷データを検索し、返却引当を行う
            '返却引当リスト(DataTable)
            dtHenk = New DataTable
            ' Working table collected in search order and sorted into m_HenkNew at the end.
            dtHenk.Columns.Add("SYUKKA_DATA_NO", Type.GetType("System.Int32"))      '出荷データ№
            dtHenk.Columns.Add("JDATA_NO", Type.GetType("System.Int32"))            '受注データNo
            dtHenk.Columns.Add("JYU_NO", Type.GetType("System.String"))             '受注№
            dtHenk.Columns.Add("JMEI_SEQ", Type.GetType("System.Int32"))            '受注明細SEQ
            dtHenk.Columns.Add("KENSYU_MEI_SEQ", Type.GetType("System.Int32"))      '検収SEQ
            dtHenk.Columns.Add("HENK_YMD", Type.GetType("System.String"))           '変更日
            dtHenk.Columns.Add("END_YMD", Type.GetType("System.String"))            '変更日（検収）
            ' Declared as text; values are stored from Decimal and read back with CDec.
            dtHenk.Columns.Add("HENK_SUR", Type.GetType("System.String"))           '変更数量
            dtHenk.Columns.Add("SOUKO_CD", Type.GetType("System.String"))           '倉庫CD
            dtHenk.Columns.Add("D54_BIKOU", Type.GetType("System.String"))          '備考
            dtHenk.Columns.Add("D54_LEASE_END_AKA_FL", Type.GetType("System.Int32"))          'リース止赤FL
            dtHenk.Columns.Add("UniqueKey", Type.GetType("System.Int32"))           '固有キー

            With m_KensyuNew
                ' Rows are processed in Bd order, so earlier detail rows get first claim on the
                ' oldest shipments.
                For wi = 0 To .Bd.Count - 1

                    '該当の検収データ情報
                    If m_KensyuNew.Bd(wi).AraiSiji = CLS_D53_Kensyu.enmAraiSiji.Seibi Then
                        'ADD START 2018/08/09 再試問No.2-147 
                        ''''再試問指示が清で検収した場合は返却引当処理をスキップ
                        GoTo NextLoop
                        'ADD E N D 2018/08/09 再試問No.2-147 
                    End If

                    ' Quantity of this inspection row that must be spread over shipments.
                    Dim decKensyu_Sur As Decimal = .Bd(wi).SUR

                    '検索条件を作成
                    With m_clsSyukka.m_Joken
                        ' m_clsSyukka.m_Joken is reset per row so conditions from the previous row
                        ' do not carry over.
                        .Initialize()
                        .TokskCd = txtTokskCd.Text
                        .GenbaCd = txtGenbaCd.Text
                        ' A blank site code sets the blank flag instead of leaving an empty
                        ' condition; the supplier code below follows the same rule.
                        If .GenbaCd = "" Then
                            .GenbaCd_Blank = True
                        Else
                            .GenbaCd_Blank = False
                        End If
                        .HinCd = m_KensyuNew.Bd(wi).HIN_CD
                        .Kikaku = m_KensyuNew.Bd(wi).KIKAKU
                        .HinNm1 = m_KensyuNew.Bd(wi).HIN_NM1

                        .SirskCd = m_KensyuNew.Bd(wi).SIRSK_CD
                        If .SirskCd = "" Then
                            .SirskCd_Blank = True
                        Else
                            .SirskCd_Blank = False
                        End If


                        '受注データNo.が設定されている場合、その受注情報で検索する
                        If m_KensyuNew.Bd(wi).JDATA_NO <> 0 Then
                            ' When the row carries a JDATA_NO, both ends of each range are set to
                            ' that order line, limiting the search to it.
                            .JDataNo_Fr = m_KensyuNew.Bd(wi).JDATA_NO
                            .JDataNo_To = m_KensyuNew.Bd(wi).JDATA_NO
                            .JMeiSeq_Fr = m_KensyuNew.Bd(wi).JMEI_SEQ
                            .JMeiSeq_To = m_KensyuNew.Bd(wi).JMEI_SEQ
                        End If

                        ' Only shipments with a return balance left are returned, and rental only.
                        .HenSumiFl = FKDef.genmFindHenSumiFl.ZanAri    '返却残が残っているもの
                        .blnRentalOnly = True
                        ' Oldest start date first, then lowest shipping number, which fixes the
                        ' order in which balances are consumed.
                        .OrderBy = "D08.START_YMD , D08.SYUKKA_DATA_NO "        '開始日、行Noが同じ場合、出荷データ№が早いものから返却

                    End With


                    ' Edit_2 uses a search keyed on the inspection's data number; other modes use
                    ' the conditions built above.
                    If m_Mode = MyMode.Edit_2 Then
                        w_Ret2 = m_clsSyukka.GetDenpyoLst_KensyuArai(m_KensyuNew.KENSYU_DATA_NO, w_lstSyukka, PO_ErrMsg)
                    Else
                        w_Ret2 = m_clsSyukka.GetDenpyoLst(w_lstSyukka, PO_ErrMsg)

                    End If

                    ' Any result other than C_RET_NOERR, including not-found, stops the whole
                    ' list. The error cell points at the KIKAKU column of this detail row.
                    If w_Ret2 <> C_RET_NOERR Then
                        If w_Ret2 = C_LOGIC_NOTFOUND Then
                            PO_ErrMsg = "検収対象の出荷データが存在しません。" & _
                                        "行No[" & CStr(.Bd(wi).KENSYU_MEI_SEQ) & "] 商品CD[" & .Bd(wi).HIN_CD & "]"
                        End If

                        ' The grid row is the detail's row position plus the field's Dan offset.
                        With m_SpdInfo.Fld(fldId.KIKAKU)
                            PO_ErrRow = m_KensyuNew.Bd(wi).nRowPos + .Dan
                            PO_ErrCol = m_SpdInfo.Fld(fldId.KIKAKU).Retu
                        End With
                        Exit Try
                    End If


                    ' Decremented as shipments absorb it. It must reach 0 by the end of the
                    ' shipment loop.
                    Dim w_Sur As Decimal = decKensyu_Sur   '返却対象の数量

                    Dim blnFl As Boolean = False


                    ' Each shipment's usable balance is HenkZanSur less what earlier rows in this
                    ' call already took from it.
                    For wj As Integer = 0 To w_lstSyukka.Count - 1
                        Dim drHenk As DataRow = dtHenk.NewRow

                        '出荷データが作成された時から配分処理が行われるので
                        '本来ならば計算の必要なし
                        '逆処理
                        Dim typOrgSyukkaHikiate As New typSyukkaHikiate
                        Dim decOrgHikiateSur As Decimal = 0
                        Dim blnFindFlag As Boolean = False
                        Dim iHikiateIndex As Integer = 0

                        'デフォルト値
                        typOrgSyukkaHikiate.Initialize()

                        ' Linear search for an earlier allocation to this shipping number.
                        ' iHikiateIndex remembers where to write the new total.
                        If m_SyukkaHikiate.Count > 0 Then
                            For wk As Integer = 0 To m_SyukkaHikiate.Count - 1
                                If w_lstSyukka(wj).SYUKKA_DATA_NO = m_SyukkaHikiate(wk).SYUKKA_DATA_NO Then

                                    typOrgSyukkaHikiate = m_SyukkaHikiate(wk)
                                    decOrgHikiateSur = m_SyukkaHikiate(wk).decHikiateSur
                                    blnFindFlag = True
                                    iHikiateIndex = wk
                                    Exit For

                                End If
                            Next
                        End If


                        '出荷引当残数の計算
                        If w_lstSyukka(wj).HenkZanSur - decOrgHikiateSur <= 0 Then
                            '既に返却されている場合
                            Continue For

                        End If

                        ' blnFl marks that this shipment can take all of what remains. For
                        ' example, remaining 4 against a balance of 8 sets it.
                        If w_Sur <= w_lstSyukka(wj).HenkZanSur - decOrgHikiateSur Then
                            '引当する数量が出荷数量内に納まる場合
                            blnFl = True
                        End If

                        '出荷の開始日＞検収の変更日の場合
                        If w_lstSyukka(wj).HAIT_YMD > m_KensyuNew.HENK_YMD Then
                            ' Raised only for shipments that would take an allocation, since
                            ' zero-balance shipments were skipped above. HAIT_YMD and HENK_YMD are
                            ' compared as strings.
                            PO_ErrMsg = "システムエラーです。" & ControlChars.CrLf & _
                                        "行No[" & CStr(.Bd(wi).KENSYU_MEI_SEQ) & "] 商品CD[" & .Bd(wi).HIN_CD & "]" & ControlChars.CrLf & ControlChars.CrLf & _
                                        "返却日＜配達日となるデータに返却引当できません。システム管理者に連絡して下さい。"

                            With m_SpdInfo.Fld(fldId.KIKAKU)
                                PO_ErrRow = m_KensyuNew.Bd(wi).nRowPos + .Dan
                                PO_ErrCol = m_SpdInfo.Fld(fldId.KIKAKU).Retu
                            End With
                            Exit Try
                        End If
                        '変更日が配達日より前の日付で
                        'リース止日(検収)が開始日以降の場合
                        If m_KensyuNew.Bd(wi).LEASE_END_YMD <> "" AndAlso w_lstSyukka(wj).START_YMD > m_KensyuNew.Bd(wi).LEASE_END_YMD Then
                            PO_ErrMsg = "開始日より前の日付にリース止日を設定することはできません。" & ControlChars.CrLf & _
                                        "リース止日が正しく設定されているか確認して下さい。" & ControlChars.CrLf & ControlChars.CrLf & _
                                        "行No[" & CStr(.Bd(wi).KENSYU_MEI_SEQ) & "] 商品CD[" & .Bd(wi).HIN_CD & "]" & vbCrLf & _
                                        "エラー対象の受注No[" & w_lstSyukka(wj).JYU_NO & "] 受注の開始日[" & Com06_DayFmt(w_lstSyukka(wj).START_YMD) & "]"

                            With m_SpdInfo.Fld(fldId.LEASE_END_YMD)
                                PO_ErrRow = m_KensyuNew.Bd(wi).nRowPos + .Dan
                                PO_ErrCol = m_SpdInfo.Fld(fldId.LEASE_END_YMD).Retu
                            End With
                            Exit Try
                        End If

                        ' Row values come from the shipment for order keys and from the inspection
                        ' for dates, warehouse and notes.
                        drHenk.Item("SYUKKA_DATA_NO") = w_lstSyukka(wj).SYUKKA_DATA_NO
                        drHenk.Item("JDATA_NO") = w_lstSyukka(wj).JDATA_NO
                        drHenk.Item("JYU_NO") = w_lstSyukka(wj).JYU_NO
                        drHenk.Item("JMEI_SEQ") = w_lstSyukka(wj).JMEI_SEQ
                        drHenk.Item("KENSYU_MEI_SEQ") = m_KensyuNew.Bd(wi).KENSYU_MEI_SEQ
                        drHenk.Item("HENK_YMD") = m_KensyuNew.HENK_YMD
                        drHenk.Item("END_YMD") = m_KensyuNew.Bd(wi).LEASE_END_YMD

                        ' Worked example: need 10, and shipment A has 6 left, so A gets 6 and 4
                        ' remain. Shipment B has 8 left, so B gets 4, blnFl ends the loop, and
                        ' w_Sur is 0.
                        If blnFl Then
                            '全て引当てる場合
                            drHenk.Item("HENK_SUR") = w_Sur
                            ' A detail row of quantity 0 still produces one row of 0 against the
                            ' first shipment with a balance, because 0 fits any positive balance.
                            w_Sur = 0
                        Else
                            '残りがある場合
                            '返却残-前回までの引当数量
                            drHenk.Item("HENK_SUR") = w_lstSyukka(wj).HenkZanSur - decOrgHikiateSur

                            '残数量-返却対象数量をする
                            w_Sur -= CDec(drHenk.Item("HENK_SUR"))
                        End If

                        drHenk.Item("SOUKO_CD") = m_KensyuNew.SOUKO_CD
                        '2016.04.21 No.41
                        drHenk.Item("D54_BIKOU") = m_KensyuNew.Bd(wi).BIKOU

                        'ADD START 2020/02/07 共通23_No.39 「リース止赤FL」の追加対応
                        drHenk.Item("D54_LEASE_END_AKA_FL") = m_KensyuNew.Bd(wi).LEASE_END_AKA_FL
                        'ADD END 2020/02/07 共通23_No.39 「リース止赤FL」の追加対応

                        w_UniqueKey += 1     '共通のビューの並び順を固定にするため, ユニークキーをAdd

                        ' Increases once per added row across all detail rows, giving each row a
                        ' distinct key that keeps the shared view's order fixed.
                        drHenk.Item("UniqueKey") = w_UniqueKey

                        dtHenk.Rows.Add(drHenk)

                        ' Existing entries get the new amount added and are written back at the
                        ' index found earlier. New shipments get a fresh entry with this amount.
                        If blnFindFlag Then
                            typOrgSyukkaHikiate.decHikiateSur += CDec(drHenk.Item("HENK_SUR"))
                            'UPDATE 変更後の数量を設定
                            m_SyukkaHikiate(iHikiateIndex) = typOrgSyukkaHikiate
                        Else
                            '返却引当て数量を保持更新
                            typOrgSyukkaHikiate.SYUKKA_DATA_NO = CInt(drHenk.Item("SYUKKA_DATA_NO"))
                            typOrgSyukkaHikiate.decHikiateSur = CDec(drHenk.Item("HENK_SUR"))
                            'ADD
                            m_SyukkaHikiate.Add(typOrgSyukkaHikiate)
                        End If

                        ' Stops as soon as the quantity is fully placed, so later shipments keep
                        ' their balance for following rows.
                        If blnFl Then
                            '返却引当終了
                            Exit For
                        End If
                    Next

                    ' Non-zero means the shipments found had less total balance than the
                    ' inspection quantity.
                    If w_Sur <> 0 Then
                        'システムエラー
                        PO_ErrMsg = "システムエラーです。" & ControlChars.CrLf & _
                                    "行No[" & CStr(.Bd(wi).KENSYU_MEI_SEQ) & "] 商品CD[" & .Bd(wi).HIN_CD & "]" & ControlChars.CrLf & _
                                    "今回返却数と返却残への引当数が正しくありません。" & ControlChars.CrLf & _
                                    "システム管理者に連絡して下さい。"

                        With m_SpdInfo.Fld(fldId.KIKAKU)
                            PO_ErrRow = m_KensyuNew.Bd(wi).nRowPos + .Dan
                            PO_ErrCol = m_SpdInfo.Fld(fldId.KIKAKU).Retu
                        End With
                        Exit Try
                    End If
NextLoop:
                Next
            End With

            '登録用の返却IN_LISTを作成する
            If dtHenk.Rows.Count > 0 Then
                ' An empty filter selects every row. Sorting is by red flag, order number, lease
                ' end date as text, then order line, regardless of the allocation order above.
                Dim Rows() As DataRow = dtHenk.Select("", "D54_LEASE_END_AKA_FL ASC, JDATA_NO ASC, END_YMD ASC, JMEI_SEQ ASC ")
                For wi = 0 To Rows.Length - 1
                    Dim typHenk As New CLS_D13_Henk.gtypHenkyak
                    typHenk.Initialize()
                    typHenk.SYUKKA_DATA_NO = CInt(Rows(wi).Item("SYUKKA_DATA_NO"))
                    typHenk.JDATA_NO = CInt(Rows(wi).Item("JDATA_NO"))
                    typHenk.JYU_NO = CStr(Rows(wi).Item("JYU_NO"))
                    typHenk.JMEI_SEQ = CInt(Rows(wi).Item("JMEI_SEQ"))
                    typHenk.KENSYU_MEI_SEQ = CInt(Rows(wi).Item("KENSYU_MEI_SEQ"))
                    typHenk.HENK_YMD = CStr(Rows(wi).Item("HENK_YMD"))
                    typHenk.END_YMD = CStr(Rows(wi).Item("END_YMD"))
                    typHenk.HENK_SUR = CDec(Rows(wi).Item("HENK_SUR"))
                    typHenk.SOUKO_CD = CStr(Rows(wi).Item("SOUKO_CD"))
                    '出荷データ№で検索
                    Dim typSyukka As New CLS_D08_Syukka.gtypSyukka
                    ' Each row's shipment is read again to attach the full shipment record. A
                    ' failure here ends with -255 and leaves m_HenkNew holding only the rows added
                    ' so far.
                    w_Ret2 = m_clsSyukka.GetOneDenpyo(CInt(Rows(wi).Item("SYUKKA_DATA_NO")), typSyukka, PO_ErrMsg)
                    If w_Ret2 <> C_RET_NOERR Then
                        If w_Ret2 = C_LOGIC_NOTFOUND Then
                            PO_ErrMsg = "出荷データの取得に失敗しました。出荷データNo[" & CInt(Rows(wi).Item("SYUKKA_DATA_NO")) & "] "
                        End If
                        Exit Try
                    End If
                    typHenk.D08_Syukka = typSyukka
                    typHenk.D54_BIKOU = CStr(Rows(wi).Item("D54_BIKOU"))
                    typHenk.D54_LEASE_END_AKA_FL = CInt(Rows(wi).Item("D54_LEASE_END_AKA_FL"))
                    typHenk.UniqueKey = CInt(Rows(wi).Item("UniqueKey"))


                    ' m_HenkNew ends up in the sorted order, and each entry carries the UniqueKey
                    ' from allocation time.
                    m_HenkNew.Add(typHenk)
                Next
            End If

            w_Ret = C_RET_NOERR
        Catch ex As Exception
            Dim objStackTrace As New StackTrace(0)
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod.Name

        End Try

        ' The result is returned by assigning to the function name: C_RET_NOERR on success, -255
        ' otherwise.
        HenkListMake = w_Ret

    End Function

#End Region

End Class
