' Prepares and runs the save of a sales slip on a background worker, then handles the follow-up
' steps once it finishes. UpdateUriNewStruct_IkkatuZei rewrites the edited slip m_UriNew against
' the slip as read, m_UriOld, before a batch-tax update. bgwKousin_DoWork dispatches on
' m_BgKousin.TaskType and records the outcome in m_BgKousin. The completion handler calls
' RaiseEvent_AfterBgwKousin, and the AfterBgwKousin handler shows warnings, may start
' delivery-note issue through Sokuden_Mit, or offers simultaneous-purchase actions, then calls
' SubAfterKousinBtn unless a follow-up step started. The lookup functions report through a return
' code and a ByRef message: 0 for success, 15 for no data, and -255 left in place on failure.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "ローカル定数"
#End Region

#Region "ローカル変数"

    '----- 更新前ヘッダ情報 -----

    '----- 更新後ヘッダ情報 -----

    '即伝の可能性があるか

    '伝票更新ワーカープロセス(売上)

    'パラメータ

#End Region

#Region "コントロール"
#End Region

#Region "一括税"

    '各データに一括消費税を計算する処理
    Private Function UpdateUriNewStruct_IkkatuZei(ByRef PO_ErrMsg As String) As Integer
        ' rtn starts at -255 so any early exit, whether an unmatched body line or an exception,
        ' reports failure; only running through to the end sets 0.
        Dim rtn As Integer = -255
        Dim oneUribodyNew As New CLS_D11_Uri.gtypUriBd
        Dim oneUribodyOld As New CLS_D11_Uri.gtypUriBd
        '見つけたかどうかのフラグを初期化
        Dim bfoundflg As Boolean = False


        Try
            PO_ErrMsg = ""
            ' m_UriNew is changed in place; m_UriOld is only read, for the previous transfer flag
            ' and each line's previous tax.
            With m_UriNew '売上伝票データ
                .INPMAN = gstrInpMan

                '2023/10/17 赤黒適用時
                '--売上伝票データの赤黒適用
                ' 　　  ヘッダ.赤黒適用フラグ＝赤黒適用フラグ.「適用」の場合
                ' ＜（仮）基本仕様No.19.6.5．（１）＞
                ' ［読込時イメージ］
                If gunyAKAKUROTENKI_KBN = genmAkakuroTenkiKbn.Ari Then

                    ' 　　　　  売上伝票データ.伝送済みフラグ=2（伝送済み）の場合
                    ' 　　　　　⇒2(変更）
                    ' ［無ければ更新前をそのまま採用］
                    If m_UriOld.TENSO_FL = genmTensoFl.Sumi Then
                        .TENSO_FL = genmTensoFl.Henko
                    Else
                        .TENSO_FL = m_UriOld.TENSO_FL
                    End If
                Else
                    '赤黒適用でない場合は更新前をそのまま採用（現状の仕様を変えないため）
                    .TENSO_FL = m_UriOld.TENSO_FL
                End If

                ' The billing flag is forced to 0 (unbilled) whatever the old slip held.
                .SEIQ_FL = 0 ' -1:請求済み 0:未請求
                .KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                ' Each new body line is paired with the old line that has the same MEI_SEQ by a
                ' linear scan of m_UriOld.Bd, so the work grows with the product of the two line
                ' counts.
                For intpos As Integer = 0 To .Bd.Count - 1
                    oneUribodyNew.Initialize()
                    oneUribodyOld.Initialize()
                    ' Cleared for every line so a match from the previous line cannot carry over.
                    bfoundflg = False

                    oneUribodyNew = .Bd(intpos)
                    For intpos_old As Integer = 0 To m_UriOld.Bd.Count - 1
                        If oneUribodyNew.MEI_SEQ = m_UriOld.Bd(intpos_old).MEI_SEQ Then
                            oneUribodyOld = m_UriOld.Bd(intpos_old)
                            bfoundflg = True
                            Exit For
                        End If
                    Next
                    ' A new line with no old counterpart aborts the whole pass with rtn still
                    ' -255; lines already rewritten earlier in the loop stay changed in m_UriNew.
                    If bfoundflg = False Then
                        PO_ErrMsg = "読込時のボディデータの取得に失敗しました。(一括税)"
                        GoTo exit_function
                    End If

                    '----[売上削除・追加両方に頻繁に出てくる処理項目]----
                    '税額の加減算
                    oneUribodyNew.ZEI = oneUribodyOld.ZEI + (oneUribodyNew.IKKATUZEI - oneUribodyOld.IKKATUZEI)

                    ' The ZEI computed above keeps the old line's tax and adds only the change in
                    ' batch tax, e.g. old ZEI 520, old IKKATUZEI 500, new IKKATUZEI 700 gives 720.
                    ' The line is then stamped with the input user, CNTER -1 and an update
                    ' instruction.
                    oneUribodyNew.INPMAN = gstrInpMan
                    oneUribodyNew.CNTER = -1
                    oneUribodyNew.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd

                    ' The edited line is written back into its own slot so the change is held in
                    ' m_UriNew.
                    .Bd(intpos) = oneUribodyNew

                Next

            End With




            ' Reached only when every body line found its old counterpart.
            rtn = 0
        Catch ex As Exception
            ' The message joins the exception text with the type and name of the method in stack
            ' frame 0, which is the method running here.
            Dim stMsg As String = ex.Message & vbCrLf & vbCrLf _
              & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
              & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

            PO_ErrMsg = stMsg
        End Try
exit_function:
        Return rtn
    End Function

#End Region

#Region "販売ＤＢの入力・更新で必要な項目を取得"

    '売上修正において同時仕入2の形成で必要な発注変更・更新 時の同時仕入項目を取得

    '===============================================================================
    '　機能：売上伝票に紐づく発注伝票を全て検索する
    '　引数：int PI_JDataNo     : J伝票のデータNo
    '　　　：ref string PO_ErrMsg     : エラーメッセージ
    '===============================================================================
    Private Function Seek_D21_HTU_HD(ByVal PI_JDataNo As Integer, _
                           ByRef PO_ErrMsg As String) As Integer


        ' Return codes: 0 when the query succeeds, 15 when ExecuteAdapter reports Com01Err.Inv
        ' (treated as no matching order), and -255 with a message for any other failure or
        ' exception.
        Dim Rtn As Integer = -255
        Dim com As Com01Def.Com01Err
        Dim iTyp As Integer

        Dim sqlstr As String
        Dim dset As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            '発注伝票読み込み処理
            sqlstr = ""
            sqlstr += "SELECT "
            sqlstr += " HH.HDATA_NO, HH.HTU_NO "
            sqlstr += "FROM "
            sqlstr += " D21_HTU_HD AS HH "
            sqlstr += "WHERE "
            ' PI_JDataNo is an Integer, so it is concatenated as a number; the company code has
            ' its single quotes doubled to stay a valid SQL literal.
            sqlstr += " HH.JDATA_NO = " & PI_JDataNo & " AND "
            sqlstr += " HH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            dset = New DataSet
            ' ExecuteAdapter fills dset and returns a Com01Err status, where any nonzero value is
            ' a failure and Inv is split out as no data.
            com = gcnnMain.ExecuteAdapter(sqlstr, dset, "")

            iTyp = com

            If iTyp <> 0 Then
                If com = Com01Def.Com01Err.Inv Then
                    Rtn = 15 '対象データなし
                    GoTo exit_function
                End If
                PO_ErrMsg = "発注データヘッダの読み込みに失敗しました。"
                GoTo exit_function
            End If

            Rtn = 0

        Catch ex As Exception
            Dim stMsg As String = ex.Message & vbCrLf & vbCrLf _
              & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
              & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
            PO_ErrMsg = stMsg
        Finally
            ' Disposal has its own Try so a cleanup error cannot replace the return code or
            ' message already set.
            Try
                If dset IsNot Nothing Then
                    dset.Dispose()
                    dset = Nothing
                End If

            Catch ex As Exception

            End Try
        End Try

exit_function:
        Return Rtn
    End Function

    '===============================================================================
    '　機能：売上伝票に紐づく仕入データを検索する
    '　引数：int PI_JDataNo     : J伝票のデータNo
    '　　　：ref string PO_ErrMsg     : エラーメッセージ
    '===============================================================================
    Private Function Seek_D31_SIR_HD(ByVal PI_JDataNo As Integer, _
                           ByRef PO_ErrMsg As String) As Integer


        ' Uses the same return convention as Seek_D21_HTU_HD, applied to purchase headers in
        ' D31_SIR_HD.
        Dim Rtn As Integer = -255
        Dim com As Com01Def.Com01Err
        Dim iTyp As Integer

        Dim sqlstr As String
        Dim dset As DataSet = Nothing

        Try
            PO_ErrMsg = ""


            sqlstr = ""
            sqlstr += "SELECT "
            sqlstr += " SH.DATA_NO "
            sqlstr += "FROM "
            sqlstr += " D31_SIR_HD AS SH "
            sqlstr += "WHERE "
            sqlstr += " SH.JDATA_NO = " & PI_JDataNo & " AND "
            sqlstr += " SH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            dset = New DataSet
            com = gcnnMain.ExecuteAdapter(sqlstr, dset, "")

            iTyp = com

            If iTyp <> 0 Then
                If com = Com01Def.Com01Err.Inv Then
                    Rtn = 15 '対象データなし
                    GoTo exit_function
                End If
                PO_ErrMsg = "仕入データヘッダの読み込みに失敗しました。"
                GoTo exit_function
            End If

            Rtn = 0

        Catch ex As Exception
            Dim stMsg As String = ex.Message & vbCrLf & vbCrLf _
              & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
              & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
            PO_ErrMsg = stMsg
        Finally
            ' Disposal is guarded separately so cleanup errors never surface.
            Try
                If dset IsNot Nothing Then
                    dset.Dispose()
                    dset = Nothing
                End If

            Catch ex As Exception

            End Try
        End Try

exit_function:
        Return Rtn
    End Function

    '売上伝票に紐づく発注伝票のうち、同時仕入が未納品である発注伝票を検索する
    Private Function GetMinyuuHtuOnJDataNo( _
                            ByVal PI_JDataNo As Integer _
                            , ByRef P_DoujiHtuSir As typDoujiHtuSir _
                            , ByRef PO_ErrMsg As String _
                            ) As Integer


        ' Return codes: 0 when rows were merged into P_DoujiHtuSir, 15 for no matching orders,
        ' -255 with a message otherwise.
        Dim Rtn As Integer = -255
        Dim com As Com01Def.Com01Err
        Dim iTyp As Integer

        Dim sqlstr As String
        Dim dset As DataSet = Nothing
        Dim drow As DataRow

        Dim objsirskHd As New typDoujiHtuSir_Hd
        Dim objsirskBd As New typDoujiHtuSir_Bd

        Dim iCount As Integer
        Dim pos As Integer
        Dim pos2 As Integer
        Dim iHdataNo As Integer
        Dim bflgSet As Boolean

        Try
            PO_ErrMsg = ""

            '発注ヘッダ読み込み処理
            sqlstr = ""
            ' Gives one row per order header tied to the slip, with the count of its body lines
            ' still not received. The tax-total line, DENKU_CD 090 lines and lines with NYUUKA_FL
            ' 1 are left out. Because of the inner joins, a header with no such lines or no
            ' supplier master row does not appear. Rows come sorted by supplier, KAKOU_FL and
            ' HDATA_NO.
            sqlstr += "SELECT "
            sqlstr += " HH.HDATA_NO, HH.HTU_NO, HH.KAKOU_FL, HH.SIRSK_CD, "
            sqlstr += " SR.SIRSK_RM, "
            sqlstr += " COUNT(HB.HMEI_SEQ) AS MINYUU_CNT "
            sqlstr += "FROM "
            sqlstr += " D21_HTU_HD AS HH "
            sqlstr += " INNER JOIN M42_SIRSK AS SR ON "
            sqlstr += "  (HH.KAISYA_CD = SR.KAISYA_CD AND"
            sqlstr += "   HH.SIRSK_CD = SR.SIRSK_CD) "
            sqlstr += " INNER JOIN D22_HTU_BD AS HB ON "
            sqlstr += "  (HH.KAISYA_CD = HB.KAISYA_CD AND"
            sqlstr += "   HH.HTU_NO = HB.HTU_NO) "
            sqlstr += "WHERE "
            sqlstr += " HH.JDATA_NO = " & PI_JDataNo & " AND "
            sqlstr += " HB.LINE_NO <> " & gunyTAX_LAST_LINE_NO & " AND "
            sqlstr += " HB.DENKU_CD <> '090' AND "      'プラ明細以外
            sqlstr += " HB.NYUUKA_FL <> " & 1 & " AND "
            sqlstr += " HH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "
            sqlstr += "GROUP BY "
            sqlstr += " HH.HDATA_NO, HH.HTU_NO, HH.KAKOU_FL, HH.SIRSK_CD, "
            sqlstr += " SR.SIRSK_RM "
            sqlstr += "ORDER BY "
            sqlstr += " HH.SIRSK_CD, HH.KAKOU_FL, HH.HDATA_NO "

            dset = New DataSet
            com = gcnnMain.ExecuteAdapter(sqlstr, dset, "")

            iTyp = com

            If iTyp <> 0 Then
                If com = Com01Def.Com01Err.Inv Then
                    Rtn = 15 '対象データなし
                    GoTo exit_function
                End If
                PO_ErrMsg = "発注データ、仕入先マスタの読み込みに失敗しました。"
                GoTo exit_function
            End If


            '発注データを全て読込み


            If gkinoSIR_USE_HTUNOMEISAI = True Then
                ' With this setting on, orders are grouped: one Sirsk entry per supplier code and
                ' KAKOU_FL pair, each holding a list of that pair's orders.
                For pos = 0 To dset.Tables(0).Rows.Count - 1
                    drow = dset.Tables(0).Rows(pos)

                    iCount = -1
                    ' P_DoujiHtuSir is ByRef and may already hold groups, so the search for an
                    ' existing pair also merges rows into groups that came from the caller.
                    For pos2 = 0 To P_DoujiHtuSir.Sirsk.Count - 1
                        If P_DoujiHtuSir.Sirsk(pos2).SIRSK_CD = CType(drow("SIRSK_CD"), String).Trim() AndAlso _
                            P_DoujiHtuSir.Sirsk(pos2).KAKOU_FL = CType(drow("KAKOU_FL"), genmKakouFl) Then
                            iCount = pos2
                            Exit For
                        End If
                    Next

                    ' A new group is appended and iCount is pointed at it, so the order below
                    ' always has a target group.
                    If iCount = -1 Then
                        '初めてヒットする加工区分・仕入先の場合
                        objsirskHd.Initialize()
                        objsirskHd.SIRSK_CD = CType(drow("SIRSK_CD"), String).Trim()
                        objsirskHd.SIRSK_RM = CType(drow("SIRSK_RM"), String).Trim()
                        objsirskHd.KAKOU_FL = CType(drow("KAKOU_FL"), genmKakouFl)
                        P_DoujiHtuSir.Sirsk.Add(objsirskHd)

                        iCount = P_DoujiHtuSir.Sirsk.Count - 1
                    End If

                    '作業用配列に、発注伝票登録
                    bflgSet = False
                    ' Keeps each HtuLst ascending by HDATA_NO. The order is inserted before the
                    ' first larger number, and skipped if the same number is already present, so
                    ' it is counted once. Example: a list 3,7 with row 5 becomes 3,5,7, while row
                    ' 7 is skipped.
                    For pos2 = 0 To P_DoujiHtuSir.Sirsk(iCount).HtuLst.Count - 1
                        iHdataNo = P_DoujiHtuSir.Sirsk(iCount).HtuLst(pos2).HDATA_NO
                        If iHdataNo > CInt(drow("HDATA_NO")) Then
                            objsirskBd.Initialize()
                            objsirskBd.HDATA_NO = CInt(drow("HDATA_NO"))
                            objsirskBd.HTU_NO = CType(drow("HTU_NO"), String).Trim()
                            objsirskBd.MinyuuCnt = CInt(drow("MINYUU_CNT"))
                            P_DoujiHtuSir.Sirsk(iCount).HtuLst.Insert(pos2, objsirskBd)
                            P_DoujiHtuSir.TotalCnt_HtuLst += 1
                            bflgSet = True
                            Exit For
                        ElseIf iHdataNo = CInt(drow("HDATA_NO")) Then
                            bflgSet = True
                            Exit For
                        End If
                    Next

                    ' When no larger or equal entry was found, including an empty list, the order
                    ' goes at the end. TotalCnt_HtuLst grows only when an order is actually added.
                    If bflgSet = False Then
                        objsirskBd.Initialize()
                        objsirskBd.HDATA_NO = CInt(drow("HDATA_NO"))
                        objsirskBd.HTU_NO = CType(drow("HTU_NO"), String).Trim()
                        objsirskBd.MinyuuCnt = CInt(drow("MINYUU_CNT"))
                        P_DoujiHtuSir.Sirsk(iCount).HtuLst.Add(objsirskBd)
                        P_DoujiHtuSir.TotalCnt_HtuLst += 1
                    End If
                Next
            Else
                ' With the setting off, each order is its own group holding a single entry. A row
                ' matches an existing group only when supplier, KAKOU_FL and that group's first
                ' HDATA_NO all agree.
                For pos = 0 To dset.Tables(0).Rows.Count - 1
                    drow = dset.Tables(0).Rows(pos)

                    iCount = -1
                    For pos2 = 0 To P_DoujiHtuSir.Sirsk.Count - 1
                        If P_DoujiHtuSir.Sirsk(pos2).SIRSK_CD = CType(drow("SIRSK_CD"), String).Trim() AndAlso _
                            P_DoujiHtuSir.Sirsk(pos2).KAKOU_FL = CType(drow("KAKOU_FL"), genmKakouFl) AndAlso _
                            P_DoujiHtuSir.Sirsk(pos2).HtuLst(0).HDATA_NO = CInt(drow("HDATA_NO")) Then
                            iCount = pos2
                            Exit For
                        End If
                    Next

                    If iCount = -1 Then
                        '1件読込に付き初期化し、取得データ登録
                        objsirskBd.Initialize()
                        objsirskBd.HDATA_NO = CInt(drow("HDATA_NO"))
                        objsirskBd.HTU_NO = CType(drow("HTU_NO"), String).Trim()
                        objsirskBd.MinyuuCnt = CInt(drow("MINYUU_CNT"))

                        objsirskHd.Initialize()
                        objsirskHd.SIRSK_CD = CType(drow("SIRSK_CD"), String).Trim()
                        objsirskHd.SIRSK_RM = CType(drow("SIRSK_RM"), String).Trim()
                        objsirskHd.KAKOU_FL = CType(drow("KAKOU_FL"), genmKakouFl)
                        objsirskHd.HtuLst.Add(objsirskBd)

                        P_DoujiHtuSir.Sirsk.Add(objsirskHd)
                        ' One count per new group, which here is one per order.
                        P_DoujiHtuSir.TotalCnt_HtuLst += 1
                    End If
                Next
            End If


            Rtn = 0

        Catch ex As Exception
            Dim stMsg As String = ex.Message & vbCrLf & vbCrLf _
              & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
              & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
            PO_ErrMsg = stMsg
        Finally
            Try
                If dset IsNot Nothing Then
                    dset.Dispose()
                    dset = Nothing
                End If

            Catch ex As Exception

            End Try
        End Try

exit_function:
        Return Rtn
    End Function

#End Region

#Region "ワーカー用ロジック"

    '===============================================================================
    '　機能：伝票更新ワーカークラス用逃がし先関数
    '===============================================================================
    Private Sub bgwKousin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKousin.DoWork
        ' Runs on the worker thread. It uses m_UriNew, m_UriOld and m_BgKousin, which are prepared
        ' before the worker starts, and passes its result back only through m_BgKousin.
        Dim iRet As Integer

        '伝票更新処理
        Select Case m_BgKousin.TaskType

            ' The Select has no Case Else, so any other TaskType does nothing and leaves Result as
            ' it was.
            Case bgKousinType.DataInsert
                iRet = m_clsUri.InsertOneDenpyo_D11(m_UriNew, m_BgKousin.MntYmd, True _
                                                    , m_BgKousin.ErrMsg, m_BgKousin.SaiWrnMsg, True)
                ' Return -150 or -100 maps to Warikomi, 0 to Ok, and any other value to Err; every
                ' case below uses the same mapping.
                If iRet = -150 OrElse iRet = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf iRet = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If

            Case bgKousinType.DataUpdate

                ' The update also receives the read-time KEIJO_FL and SIME_YMD taken from
                ' m_UriOld.
                iRet = m_clsUri.UpdateOneDenpyo(m_UriNew, m_BgKousin.MntYmd, True _
                                                       , m_UriOld.KEIJO_FL, m_UriOld.SIME_YMD, m_BgKousin.ErrMsg, True, False, True)
                If iRet = -150 OrElse iRet = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf iRet = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If

            Case bgKousinType.DataUpdate_IkkatuZei
                iRet = m_clsUri.UpdateOneDenpyo_IkkatuZei(m_UriNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True)
                If iRet = -150 OrElse iRet = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf iRet = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If

            Case bgKousinType.DataDelete
                ' Deletions work from m_UriOld, the slip as read, not from the edited copy.
                iRet = m_clsUri.DeleteOneDenpyo(m_UriOld, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True)

                If iRet = -150 OrElse iRet = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf iRet = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If

            Case bgKousinType.DataDelete_IkkatuZei
                iRet = m_clsUri.DeleteOneDenpyo_IkkatuZei(m_UriOld, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True)

                If iRet = -150 OrElse iRet = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf iRet = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If
        End Select

    End Sub

    '===============================================================================
    '　機能：伝票更新バックグラウンドプロセス中イベント
    '===============================================================================
    '参考：https://msdn.microsoft.com/ja-jp/library/cc221403(v=vs.95).aspx
    Private Sub bgwKousin_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKousin.ProgressChanged
    End Sub

    '===============================================================================
    '　機能：伝票更新ワーカークラス用ドール関数
    '===============================================================================
    Private Sub bgwKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted
        ' Runs after DoWork ends; all follow-up work is handed on through
        ' RaiseEvent_AfterBgwKousin.
        Call RaiseEvent_AfterBgwKousin()
    End Sub

    '===============================================================================
    '　機能：追加・修正・削除完了後の処理
    '===============================================================================
    Private Sub FRM_D11_001_AfterBgwKousin(ByRef sender As Object) Handles Me.AfterBgwKousin
        ' msWork gathers errors from the follow-up steps, and Finally appends it to
        ' m_BgKick.ErrMsg. bCheck becomes True only when a follow-up step reports that it started,
        ' and in that case SubAfterKousinBtn is skipped.
        Dim msWork As String = ""

        Dim bCheck As Boolean = False

        Try
            '再警告メッセージがあるばあいは、表示
            If Not m_BgKousin.SaiWrnMsg = "" Then
                ' The re-warning is shown before the result is checked, so it appears even when
                ' the update failed.
                System.Windows.Forms.MessageBox.Show(m_BgKousin.SaiWrnMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If

            With m_BgKousin

                ' Any Result other than 0 stops the follow-up steps. An empty ErrMsg gets a
                ' generic text, and Finally still calls SubAfterKousinBtn because bCheck is False.
                If Not .Result = 0 Then
                    If .ErrMsg = "" Then
                        .ErrMsg = "バックグラウンド処理でエラーが発生しました。"
                    End If
                    '処理中止
                    Return
                End If

            End With

            '行追加可能・データが読み込まれているならば、即伝を行う。
            If m_bLetSokudenNhn = True Then
                ' Delivery-note issue comes first. If it starts, the simultaneous-purchase steps
                ' are skipped; if it fails, its message goes to msWork and the flow continues.
                bCheck = Sokuden_Mit(msWork)

                If bCheck = True Then
                    Return
                End If
            End If


            '同時仕入に付いて
            If gkinoURI_USE_DOJISIR = True Then

                '売上削除を行った場合
                If FK01_Kengen_CanDelete(m_nKyokaKbn_SirInp) = True AndAlso m_DoujiDeleteSirDataNo.Length > 1 Then

                    ' The delete prompt needs delete permission and an m_DoujiDeleteSirDataNo
                    ' array longer than 1. Element 0 is not counted, so an array of length 3 shows
                    ' 2 slips.
                    If System.Windows.Forms.MessageBox.Show(
                    "削除した売上伝票には" & CStr(m_DoujiDeleteSirDataNo.Length - 1) & "件の同時仕入伝票が存在します。" & vbCrLf _
                    & "同時仕入伝票の削除も行いますか？", C_GAMEN_NAME _
                                ,
                        System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question _
                            ) = Windows.Forms.DialogResult.Yes Then
                        bCheck = DoujiDeleteSir(msWork)

                        If bCheck = True Then
                            Return
                        End If

                    End If
                Else
                    ' Reached when deletion is not allowed or no linked purchase slips exist, and
                    ' offers creation, edits and received-order input instead.
                    Dim msgHtuRelay As String = ""
                    Dim msgNew As String = ""
                    Dim msgEdit As String = ""
                    Call Make_DoujiSirMeg(msgHtuRelay, msgNew, msgEdit)

                    ' If nothing is pending or permitted, the handler returns and Finally runs
                    ' SubAfterKousinBtn.
                    If msgHtuRelay = "" AndAlso msgNew = "" AndAlso msgEdit = "" Then
                        Return
                    End If


                    Dim msg As String = ""
                    ' The parts are joined in the order edit, new, order relay, separated by line
                    ' breaks, and one question closes the message.
                    If msgEdit <> "" Then
                        msg = msg & msgEdit
                    End If

                    If msgNew <> "" Then
                        msg = msg & If(msg <> "", vbCrLf, "") & msgNew
                    End If

                    If msgHtuRelay <> "" Then
                        msg = msg & If(msg <> "", vbCrLf, "") & msgHtuRelay
                    End If

                    msg = msg & vbCrLf & "を行いますか？"

                    '同時仕入の生成・修正
                    '未入荷伝票の処理と差はない。と決定。そのまま流用。
                    If System.Windows.Forms.MessageBox.Show(
                        msg, C_GAMEN_NAME _
                                ,
                        System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question _
                            ) = Windows.Forms.DialogResult.Yes Then
                        ' A True result means DoujiSir_AddEdtRelay started and SubAfterKousinBtn
                        ' is skipped.
                        bCheck = DoujiSir_AddEdtRelay(msWork)

                        If bCheck = True Then
                            Return
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            Dim stMsg As String = ex.Message & vbCrLf & vbCrLf _
              & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
              & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

            ' An exception's text goes to msWork so it also ends up in m_BgKick.ErrMsg.
            msWork = stMsg
        Finally

            If Not msWork = "" Then
                ' Each new message is separated from earlier text by a blank line.
                If Not m_BgKick.ErrMsg = "" Then
                    m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg &= msWork
            End If

            If bCheck = False Then
                Call SubAfterKousinBtn()
            End If
        End Try

    End Sub

    Private Sub Make_DoujiSirMeg(ByRef PO_MsgHtuRelay As String, _
                                 ByRef PO_MsgNew As String, _
                                 ByRef PO_MsgEdt As String _
                                 )
        ' Outputs are cleared first so a part without permission stays empty and is dropped by the
        ' caller.
        PO_MsgHtuRelay = ""
        PO_MsgNew = ""
        PO_MsgEdt = ""

        'ここで否認があった場合、red表示されたままとなるので。
        m_BgKick.DoujiSir_Sumi = (m_DoujiSir_New.Length <= 1)
        ' Each Sumi flag, including the one set above, is True when nothing is pending (array
        ' length 1 or less, count 0), and is set before any permission check.
        m_BgKick.DoujiHtuSir_Sumi = (m_DoujiSir_New_HtuRelay.TotalCnt_HtuLst <= 0)
        m_BgKick.DoujiEditSir_Sumi = (m_DoujiSir_Edit.Length <= 1)

        If FK01_Kengen_CanAdd(m_nKyokaKbn_SirInp) AndAlso m_DoujiSir_New_HtuRelay.TotalCnt_HtuLst <> 0 Then
            PO_MsgHtuRelay = m_DoujiSir_New_HtuRelay.TotalCnt_HtuLst.ToString & "件の未入荷の同時発注伝票の仕入入力"
        End If

        ' Element 0 is not counted, so an m_DoujiSir_New of length 3 yields 2 new slips; the edit
        ' count below works the same way.
        If FK01_Kengen_CanAdd(m_nKyokaKbn_SirInp) AndAlso m_DoujiSir_New.Length - 1 <> 0 Then
            PO_MsgNew = CStr(m_DoujiSir_New.Length - 1) & "件の同時仕入（新規）"
        End If

        ' Edits need edit permission, while new slips and order relay need add permission.
        If FK01_Kengen_CanEdit(m_nKyokaKbn_SirInp) AndAlso m_DoujiSir_Edit.Length - 1 <> 0 Then
            PO_MsgEdt = CStr(m_DoujiSir_Edit.Length - 1) & "件の同時仕入（修正）"
        End If

    End Sub

    '===============================================================================
    '　機能：納品書の即時発行（即伝）を起動する
    '　引数：ref string PO_ErrMsg     : エラーメッセージ
    '===============================================================================
    Private Function Sokuden_Mit(ByRef PO_ErrMsg As String) As Boolean
        ' Returns True only once bgwKick has been started. On False, PO_ErrMsg explains why and
        ' the caller continues with its other steps.
        Dim bRtn As Boolean = False
        Dim iRtn As Integer
        Dim strEntryWk As String = ""
        Dim strEntryPgNm As String = ""

        Try
            PO_ErrMsg = ""

            With m_BgKick
                ' m_BgKick is prepared for the delivery-note launch before any check runs.
                .Initialize()
                .TaskType = bgKickType.KickNhn
                .TargetPgId = C_NHNLST_PGID
            End With

            ' The form is brought to the front and shown before the launch is prepared.
            Call FK01_FncToTopGamenEx(Me.Handle, "")
            MyBase.Show()

            Call Com05_PathBuild(gstrExeDirNm, C_NHNLST_EXENAME, m_BgKick.ExeFullPath)
            ' The command line is space-separated: company, input user, terminal, terminal name,
            ' window handle as an integer, a fixed label, and the slip's DATA_NO.
            m_BgKick.ExeCmdLine = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName _
                                & " " & CInt(Me.Handle) & " 売上即伝 " & m_UriNew.DATA_NO

            ' A nonzero result from the display check aborts, and its message is returned.
            If CheckHyojiPG(C_NHNLST_PGID, "納品書", "納品書の即時発行", PO_ErrMsg) <> 0 Then
                GoTo exit_function
            End If

            '起動中チェック
            iRtn = FK01_FncEntry_PGID(m_BgKick.TargetPgId, strEntryWk, strEntryPgNm, PO_ErrMsg, False)
            If iRtn <> 0 Then
                If iRtn > 0 Then
                    PO_ErrMsg = "他端末もしくは自端末で 『" & strEntryPgNm & "』 が起動されているため、" & vbCrLf _
                              & "この端末で 『納品書』 を起動することはできません。"
                End If
                PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & "即時発行できませんので、後で[メニュー]→[納品書]で処理して下さい。"
                GoTo exit_function
            End If

            ' IsEntryOk is set only after the entry check passes; the operation is then logged and
            ' the worker started.
            m_BgKick.IsEntryOk = True
            Call FK01_WriteOpeLog("発行", "納品書, 売上No: " & txtDenNo.Text)

            ' RunWorkerAsync returns at once, and the actual launch happens in bgwKick's worker
            ' handler.
            bgwKick.RunWorkerAsync()

            bRtn = True

        Catch ex As Exception
            Dim stMsg As String = ex.Message & vbCrLf & vbCrLf _
              & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
              & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
            PO_ErrMsg = stMsg
        End Try

exit_function:
        Return bRtn
    End Function

#End Region

End Class
