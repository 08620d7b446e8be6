Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    '2020/01/28 Ins Start
    '2020/01/28 Ins End

    '2020/12/01 Ins Start
    '2020/12/01 Ins End

    ''' <summary>
    ''' スプレッドにて表示されているデータをｸﾗｽ側へ読み込む(コード項目を含む、都度請求一括税抜額自動設定の前に呼ぶ)
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常終了、0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function ReadSpdToList_IkkatuZei( _
                            ByRef PO_ErrMsg As String _
                      ) As Integer

        ' The value stays -255 unless the loop runs to the end, so each GoTo Ret and each caught
        ' exception returns -255.
        Dim RtnCode As Integer = -255
        Dim iCntR As Integer = 0
        Dim intRowCount As Integer

        Dim jj As Integer
        Dim lngIdx As Integer
        Dim lngIdx_found As Integer
        Dim strWk As String
        Dim wkHeader As CLS_D31_Sir.gtypSirBd                   'ワーク用

        wkHeader = New CLS_D31_Sir.gtypSirBd()

        Try
            PO_ErrMsg = ""

            ' The list is cleared so a repeated call does not duplicate rows. If a later step
            ' fails, the list is left partly filled.
            m_SirNew.Bd.Clear()

            intRowCount = CInt((spd1_Main.RowCount - 1))
            With m_SpdInfo
                ' In row-add mode the last DanSuu rows are the blank entry row and are left out.
                If (m_GamenKyoka.RowAdd = True) Then        'セルの選択（行追加モードで行を追加するとBk～Cl列のﾌｫｰﾑﾙｰﾙでエラーになるのでその列へのデータ書き込みはセルが選択されていないときのみ行う）
                    intRowCount -= .DanSuu
                End If

                ' Each record spans DanSuu rows, and each field sits at row iCntR + .Dan, column
                ' .Retu. Example: RowCount 9 and DanSuu 3 give intRowCount 8 and iCntR 0, 3, 6
                ' (three records). In row-add mode intRowCount is 5 and iCntR is 0, 3 (two
                ' records).
                For iCntR = 0 To CInt(intRowCount - .DanSuu + 1) Step CInt(.DanSuu)

                    With .Fld(fldId.MEI_SEQ)
                        jj = CInt(SpdComm.GetCellValue_Integer(spd1_Main, (iCntR + .Dan), .Retu))
                    End With

                    ' MEI_SEQ is the key that ties a grid record to its loaded record, so 0 is
                    ' rejected.
                    If jj = 0 Then
                        PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & vbNewLine & _
                                    "明細SEQ＝0のデータが検出されました。"
                        GoTo Ret
                    End If

                    '読込み時と同じ明細SEQのデータを検索する
                    lngIdx_found = -1
                    ' Linear search in which the first match wins. A MEI_SEQ that is not in the
                    ' loaded list is an error, so this path cannot add new records.
                    For lngIdx = 0 To m_SirOld.Bd.Count - 1
                        If m_SirOld.Bd(lngIdx).MEI_SEQ = jj Then
                            lngIdx_found = lngIdx
                            Exit For
                        End If
                    Next
                    If lngIdx_found = -1 Then
                        PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & vbNewLine & _
                                    "明細SEQ＝" & jj & "のデータが読み込み時のリスト内に見つかりません。"
                        GoTo Ret
                    End If
                    ' The loaded record is the starting point, so any field not read from the grid
                    ' below keeps its loaded value.
                    wkHeader = m_SirOld.Bd(lngIdx_found)

                    With .Fld(fldId.HIN_NM1)       '品名１
                        wkHeader.HIN_NM1 = CStr(SpdComm.GetCellValue_String(spd1_Main, (iCntR + .Dan), .Retu))
                    End With
                    With .Fld(fldId.KIKAKU)       '規格
                        wkHeader.KIKAKU = CStr(SpdComm.GetCellValue_String(spd1_Main, (iCntR + .Dan), .Retu))
                    End With
                    With .Fld(fldId.KIN)        '一括税抜額
                        strWk = wkHeader.DENKU_CD
                        ' The same grid column feeds one of two fields, chosen by DENKU_CD. "997"
                        ' goes to MIHA_IKKATUZEI and every other code goes to KAIK_IKKATUZEI; the
                        ' other field keeps its loaded value.
                        Select Case strWk
                            Case "997"                              '回収・未払一括
                                wkHeader.MIHA_IKKATUZEI = CDec(SpdComm.GetCellValue_Decimal(spd1_Main, (iCntR + .Dan), .Retu))
                            Case Else                               '回収一括
                                wkHeader.KAIK_IKKATUZEI = CDec(SpdComm.GetCellValue_Decimal(spd1_Main, (iCntR + .Dan), .Retu))
                        End Select
                    End With

                    With .Fld(fldId.ZEIRIT)       '税率
                        wkHeader.ZEIRIT = CInt(SpdComm.GetCellValue_Integer(spd1_Main, (iCntR + .Dan), .Retu))
                    End With

                    With .Fld(fldId.KAZEI_CD)      '課税区分
                        wkHeader.KAZEI_CD = CStr(SpdComm.GetCellValue_String(spd1_Main, (iCntR + .Dan), .Retu))
                    End With

                    With .Fld(fldId.BIKOU)       '備考
                        wkHeader.BIKOU = CStr(SpdComm.GetCellValue_String(spd1_Main, (iCntR + .Dan), .Retu))
                    End With

                    With .Fld(fldId.MILL_NO)       'ﾐﾙｼｰﾄNo
                        wkHeader.MILL_NO = CStr(SpdComm.GetCellValue_String(spd1_Main, (iCntR + .Dan), .Retu))
                    End With
                    '2017/09/06 Ins End

                    With .Fld(fldId.CHECK_MK)         '照合ﾏｰｸ
                        ' The checkbox state is stored as 1 or 0.
                        If CBool(SpdComm.GetCellValue_Boolean(spd1_Main, (iCntR + .Dan), .Retu)) = True Then
                            wkHeader.CHECK_MK = 1
                        Else
                            wkHeader.CHECK_MK = 0
                        End If
                    End With

                    With .Fld(fldId.CHOKUSO_FL)        '直送区分(値としては全出荷区分)
                        If CBool(SpdComm.GetCellValue_Boolean(spd1_Main, (iCntR + .Dan), .Retu)) = True Then
                            wkHeader.CHOKUSO_FL = 1
                        Else
                            wkHeader.CHOKUSO_FL = 0
                        End If
                    End With

                    ' The tax amount is set to zero here rather than read from the grid.
                    wkHeader.ZEI = Decimal.Zero                         '消費税額

                    wkHeader.INPMAN = FK01.gstrInpMan             '入力担当者

                    ' Every rebuilt record gets CNTER -1 and the Upd update instruction, whatever
                    ' its loaded values were.
                    wkHeader.CNTER = -1
                    wkHeader.KousinSiji = CLS_D31_Sir.enmKouSiji.Upd    '2016/06/22 Ins

                    ' Records are appended in grid order, which may differ from the order of
                    ' m_SirOld.Bd.
                    m_SirNew.Bd.Add(wkHeader)   '2013/04/11 ステップフォールスルーのため最終行削除し追加  

                Next

            End With

            RtnCode = 0

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message holds the exception text, the
            ' declaring type and this method's name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

Ret:
        Return RtnCode

    End Function

    ''' <summary>
    ''' 見積回収仕入データの設定（現在都度締切の7・2（直接印刷）のときのみ）
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常終了、0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function SetYoteiData_Tudo( _
                        ByRef PO_ErrMsg As String _
                ) As Integer

        Dim RtnCode As Integer = -255
        Dim intKaisyuRtn As Integer

        Try
            PO_ErrMsg = ""

            ' The totals and the master record are reset first so values from an earlier call
            ' cannot carry into this one.
            With m_SirNew
                .GokeiKin_for_KesaiYoteiData = 0            '2013/04/11加算合計金額が重複して表示された
                .UtiKaikKin_for_KesaiYoteiData = 0
                .UtiMihaKin_for_KesaiYoteiData = 0
                .KaisyuMstRec.Initialize()                  ' 2014/03/18 非同期のため、ここの無しだと、１つ後の処理で前回値で予定が作成されるので追加
            End With

            ' The schedule is rebuilt only when all three flags match: credit purchase,
            ' per-transaction closing and already posted. In any other case it is marked
            ' delete-only.
            If m_SirNew.GENKAKE_FL = FKDef.genmGenKakeFl.Kake AndAlso _
                    m_Sirsk.SIME_TYPE = FKDef.genmSimeType.Tudo AndAlso _
                    m_SirNew.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                m_SirNew.AutoMake_KesaiYoteiData = CLS_D31_Sir.enmAutoMakeKesaiYotei.ReMake    '「1：直接印刷時[計上済]で自動再作成する。」

                ' With DenUti only the amounts excluding bulk tax are summed. Otherwise each
                ' rate's bulk tax is added too. Example: KIN 1000 and 500 with IKKATUZEI 100 and
                ' 50 give 1500 with DenUti and 1650 otherwise.
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then

                    For i As Integer = 0 To g_TotalByZeirit.Count - 1
                        m_SirNew.GokeiKin_for_KesaiYoteiData += g_TotalByZeirit(i).KIN
                        m_SirNew.UtiKaikKin_for_KesaiYoteiData += g_TotalByZeirit(i).Kake_KIN
                        m_SirNew.UtiMihaKin_for_KesaiYoteiData += g_TotalByZeirit(i).Syokeihi_KIN
                    Next

                Else '指示額指定

                    For i As Integer = 0 To g_TotalByZeirit.Count - 1
                        m_SirNew.GokeiKin_for_KesaiYoteiData += g_TotalByZeirit(i).KIN + g_TotalByZeirit(i).IKKATUZEI
                        m_SirNew.UtiKaikKin_for_KesaiYoteiData += g_TotalByZeirit(i).Kake_KIN + g_TotalByZeirit(i).Kake_IKKATUZEI
                        m_SirNew.UtiMihaKin_for_KesaiYoteiData += g_TotalByZeirit(i).Syokeihi_KIN + g_TotalByZeirit(i).Syokeihi_IKKATUZEI
                    Next

                End If

                '2020/04/22 標準ビルドへ取り込み
                m_SirNew.KaisyuMstRec.Initialize()
                ' The lookup uses the collection code and the grand total. It fills KaisyuMstRec
                ' and may write PO_ErrMsg.
                intKaisyuRtn = m_clsKaisyu.GetOneKaisyu(m_sKaisyuCd, m_SirNew.GokeiKin_for_KesaiYoteiData, m_SirNew.KaisyuMstRec, PO_ErrMsg)

                Select Case intKaisyuRtn
                    Case 0
                        '2020/04/22 標準ビルドへ取り込み

                    Case 15                             '2020/05/21 標準ビルドへ取り込み ※エラーコード15の場合、空メッセージとnewlineシンボルを追加している。
                        ' Code 15 means no master row covers this code and amount. The message
                        ' names both values, and Ret_KakuninKing then appends guidance. RtnCode
                        ' stays -255.
                        PO_ErrMsg = "回収・支払方法マスタのデータが不足しているため、" & vbCrLf & _
                                            "都度締切の支払予定データを作成できません。" & vbCrLf & _
                                            "（回収方法コード[" & m_sKaisyuCd & "]　対象金額[" & m_SirNew.GokeiKin_for_KesaiYoteiData & "]）" & vbCrLf & _
                                            ""
                        GoTo Ret_KakuninKing

                    ' Any other nonzero code returns with whatever message GetOneKaisyu left in
                    ' PO_ErrMsg.
                    Case Else
                        GoTo Ret
                End Select
            Else
                m_SirNew.AutoMake_KesaiYoteiData = CLS_D31_Sir.enmAutoMakeKesaiYotei.DeleteOnly '「9：削除のみ」
            End If

            '2020/04/22 標準ビルドへ取り込み
            RtnCode = 0

            ' On success this jump skips the guidance text.
            GoTo Ret
Ret_KakuninKing:
            ' This is reached only from code 15. It then falls through to Ret with RtnCode still
            ' -255.
            PO_ErrMsg &= vbCrLf & _
                                    "一旦、この画面を終了し、[メニュー]→[回収・支払方法登録]で" & vbCrLf & _
                                    "回収・支払方法登録画面を開き、この回収方法コードでこの対象金額が" & vbCrLf & _
                                    "範囲内になるデータが登録されているか確認して下さい。"
            '2020/04/22 標準ビルドへ取り込み

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

' Every path, including the error jumps, ends here.
Ret:
        Return RtnCode

    End Function

End Class
