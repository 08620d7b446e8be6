' Handles the save side of a production-slip form. Before saving, it warns when a warehouse and
' item's stock is at or under its floor, numbers new detail lines, and asks for a lot check when
' prices change. For simultaneous ordering, it gathers the purchase orders to create, edit or
' delete in m_DoujiHtuSiji. The insert, update or delete of one slip runs on bgwKousin, which
' records its outcome in m_BgKousin. The completion handler reads that outcome and either launches
' the production-slip program through bgwKick or offers simultaneous ordering, ending in
' SubAfterKousinBtn unless a kick was started. The arrays m_ZaikoChecked and m_DoujiHtuSiji are
' searched from index 1 and grow by one slot at their current Length.
Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

#Region "定数・変数定義処理"

#End Region

#Region "在庫チェック用関数2"
    ''' <summary>
    ''' Returns 0 when there is nothing to warn about, 100 with a message when stock is short, and
    ''' FUNCTION_UNDEF_ERR_CODE with a message on failure. Weight-managed items compare weights, and every
    ''' other management kind compares counts. The priority setting picks effective stock over
    ''' actual stock.
    ''' </summary>
    Private Function ZaikoCheck2(PI_SoukoCd As String, PI_SoukoRm As String, PI_HinCd As String, PI_Sunpou1 As Decimal, PI_Sunpou2 As Decimal, PI_Sunpou3 As Decimal, PI_Sunpou4 As Decimal, PI_SurKanriKbn As FKDef.genmSurKanriKbn, ByRef PO_ErrMsg As String) As Integer
        ' Starting at the failure code means every Exit Try taken before a success assignment, and
        ' the exception path, return FUNCTION_UNDEF_ERR_CODE.
        Dim FuncRtn As Integer = FUNCTION_UNDEF_ERR_CODE
        Dim nRtn As Integer
        Dim wk_GenZaiko As typGenZaiko
        Dim wk_HimitukeYmd As String
        Dim strZaikoJuryo As String
        Dim strYukoZaikoJuryo As String
        Dim strZaikoSuryo As String
        Dim strYukoZaikoSuryo As String

        Try
            PO_ErrMsg = ""

            ' The trimmed codes are the ones compared with m_ZaikoChecked, stored there and shown
            ' in the warning text.
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_SoukoRm = Trim(PI_SoukoRm)
            PI_HinCd = Trim(PI_HinCd)

            '入力済みにあるかをチェック
            Dim i As Integer
            ' Slot 0 is never searched. A match needs only warehouse and item code, not
            ' dimensions, so a second line of the same item in the same warehouse returns 0
            ' without being checked again.
            For i = 1 To m_ZaikoChecked.Length - 1
                If m_ZaikoChecked(i).SOUKO_CD = PI_SoukoCd AndAlso _
                   m_ZaikoChecked(i).HIN_CD = PI_HinCd Then
                    FuncRtn = 0
                    Exit Try
                End If
            Next i
            'なかったら追加
            i = m_ZaikoChecked.Length
            ' The pair is recorded before the stock lookup, so it counts as checked even when
            ' CalcGenZaiko then fails or finds no stock. For example, Length 3 (slots 0 to 2)
            ' gives i = 3, the array grows to 0 to 3, and the new entry goes in slot 3.
            ReDim Preserve m_ZaikoChecked(i)
            With m_ZaikoChecked(i)
                .SOUKO_CD = PI_SoukoCd
                .SOUKO_RM = PI_SoukoRm
                .HIN_CD = PI_HinCd
            End With

            ' 現在庫が登録されているかをチェックする
            nRtn = CalcGenZaiko(PI_SoukoCd, PI_HinCd, _
                                PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, _
                                m_KjnDate.ZaikoKjnYmd, _
                                wk_GenZaiko, PO_ErrMsg)
            ' On a lookup failure, the message filled in by CalcGenZaiko is passed back unchanged
            ' with the undefined error code. Stock is computed for the date m_KjnDate.ZaikoKjnYmd.
            If nRtn = FUNCTION_UNDEF_ERR_CODE Then Exit Try
            ' Any result other than zero or FUNCTION_UNDEF_ERR_CODE is taken as no stock registered, and no
            ' warning is given.
            If nRtn <> 0 Then
                FuncRtn = 0
                Exit Try
            End If

            ' Only KanriJur takes the weight branch. Every other value of PI_SurKanriKbn,
            ' including unlisted ones, falls into the count branch.
            Select Case PI_SurKanriKbn
                Case FKDef.genmSurKanriKbn.KanriJur
                    ' 在庫重量を管理する商品
                    strZaikoJuryo = Format(wk_GenZaiko.JituJur, FK01.gstrFmtJurSyosuDisp)
                    strYukoZaikoJuryo = Format(wk_GenZaiko.YukoJur, FK01.gstrFmtJurSyosuDisp)

                    ' When this setting is on, the effective figures (YukoJur/YukoSur) are
                    ' compared. When it is off, the actual figures (JituJur/JituSur) are compared.
                    If FK01.gkinoJYU_PRIORITY_YUKOZAIKO Then        ' 優先在庫の設定
                        ' When the entered length equals the stock record's standard length, the
                        ' figure is compared with the minimum stock. For any other length, it is
                        ' only tested against zero.
                        If PI_Sunpou4 = wk_GenZaiko.Std_Sunpou Then
                            ' 在庫基準単位を確認
                            If wk_GenZaiko.SaiteiZai_Jur <= wk_GenZaiko.YukoJur Then Exit Select
                            ' Example: with SaiteiZai_Jur 100 and YukoJur 80, the test 100 <= 80
                            ' fails, so 100 and the message are returned. With YukoJur 100 the
                            ' test passes, Exit Select reaches the final FuncRtn = 0, and no
                            ' warning is given.
                            FuncRtn = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                      "寸法１＝ " & PI_Sunpou1 & " 、寸法２＝ " & PI_Sunpou2 & " 、寸法３＝ " & PI_Sunpou3 & " 、長さ＝ " & PI_Sunpou4 & vbCrLf & _
                                      " の商品の有効在庫重量が、最低在庫を割り込んでいます。" & vbCrLf & _
                                      "（最新実在庫重量＝ " & strZaikoJuryo & " 、有効在庫重量＝ " & strYukoZaikoJuryo & " ）"
                            ' Exit Try skips the final FuncRtn = 0, so 100 is what the caller
                            ' gets.
                            Exit Try
                        Else
                            ' 入力単位坪は確認しない
                            If 0 < wk_GenZaiko.YukoJur Then Exit Select
                            FuncRtn = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                      "寸法１＝ " & PI_Sunpou1 & " 、寸法２＝ " & PI_Sunpou2 & " 、寸法３＝ " & PI_Sunpou3 & " 、長さ＝ " & PI_Sunpou4 & vbCrLf & _
                                      " の商品の有効在庫重量が、0を割り込んでいます。" & vbCrLf & _
                                      "（最新実在庫重量＝ " & strZaikoJuryo & " 、有効在庫重量＝ " & strYukoZaikoJuryo & " ）"
                            Exit Try
                        End If
                    Else
                        ' 優先在庫の設定がない
                        If PI_Sunpou4 = wk_GenZaiko.Std_Sunpou Then
                            ' 在庫基準単位を確認
                            If wk_GenZaiko.SaiteiZai_Jur <= wk_GenZaiko.JituJur Then Exit Select
                            ' Same comparison as the effective-weight case, but against actual
                            ' weight (JituJur).
                            FuncRtn = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                      "寸法１＝ " & PI_Sunpou1 & " 、寸法２＝ " & PI_Sunpou2 & " 、寸法３＝ " & PI_Sunpou3 & " 、長さ＝ " & PI_Sunpou4 & vbCrLf & _
                                      " の商品の実在庫重量が、最低在庫を割り込んでいます。" & vbCrLf & _
                                      "（最新実在庫重量＝ " & strZaikoJuryo & " 、有効在庫重量＝ " & strYukoZaikoJuryo & " ）"
                            Exit Try
                        Else
                            ' 入力単位坪は確認しない
                            If 0 < wk_GenZaiko.JituJur Then Exit Select
                            FuncRtn = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                      "寸法１＝ " & PI_Sunpou1 & " 、寸法２＝ " & PI_Sunpou2 & " 、寸法３＝ " & PI_Sunpou3 & " 、長さ＝ " & PI_Sunpou4 & vbCrLf & _
                                      " の商品の実在庫重量が、0を割り込んでいます。" & vbCrLf & _
                                      "（最新実在庫重量＝ " & strZaikoJuryo & " 、有効在庫重量＝ " & strYukoZaikoJuryo & " ）"
                            Exit Try
                        End If
                    End If
                ' Count-managed items mirror the weight branch with SaiteiZai_Sur, YukoSur and
                ' JituSur, formatted with the count format.
                Case Else
                    ' 在庫員数を管理する商品
                    strZaikoSuryo = Format(wk_GenZaiko.JituSur, FK01.gstrFmtSurSyosuDisp)
                    strYukoZaikoSuryo = Format(wk_GenZaiko.YukoSur, FK01.gstrFmtSurSyosuDisp)

                    If FK01.gkinoJYU_PRIORITY_YUKOZAIKO Then
                        ' 優先在庫の設定
                        If PI_Sunpou4 = wk_GenZaiko.Std_Sunpou Then
                            ' 在庫基準単位を確認
                            If wk_GenZaiko.SaiteiZai_Sur <= wk_GenZaiko.YukoSur Then Exit Select
                            ' Example: with SaiteiZai_Sur 10 and YukoSur 12, 10 <= 12 holds and no
                            ' warning is given. With YukoSur 9, the method returns 100.
                            FuncRtn = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                      "寸法１＝ " & PI_Sunpou1 & " 、寸法２＝ " & PI_Sunpou2 & " 、寸法３＝ " & PI_Sunpou3 & " 、長さ＝ " & PI_Sunpou4 & vbCrLf & _
                                      " の商品の有効在庫員数が、最低在庫を割り込んでいます。" & vbCrLf & _
                                      "（最新実在庫重量＝ " & strZaikoSuryo & " 、有効在庫重量＝ " & strYukoZaikoSuryo & " ）"
                            Exit Try
                        Else
                            ' 入力単位坪は確認しない
                            If 0 < wk_GenZaiko.YukoSur Then Exit Select
                            ' A zero or negative effective count warns when the entered length
                            ' differs from the standard length.
                            FuncRtn = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                      "寸法１＝ " & PI_Sunpou1 & " 、寸法２＝ " & PI_Sunpou2 & " 、寸法３＝ " & PI_Sunpou3 & " 、長さ＝ " & PI_Sunpou4 & vbCrLf & _
                                      " の商品の有効在員数が、0割り込んでいます。" & vbCrLf & _
                                      "（最新実在庫重量＝ " & strZaikoSuryo & " 、有効在庫重量＝ " & strYukoZaikoSuryo & " ）"
                            Exit Try
                        End If
                    Else
                        ' 優先在庫の設定がない
                        If PI_Sunpou4 = wk_GenZaiko.Std_Sunpou Then
                            ' 在庫基準単位を確認
                            If wk_GenZaiko.SaiteiZai_Sur <= wk_GenZaiko.JituSur Then Exit Select
                            ' Actual count is below the minimum at the standard length.
                            FuncRtn = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                      "寸法１＝ " & PI_Sunpou1 & " 、寸法２＝ " & PI_Sunpou2 & " 、寸法３＝ " & PI_Sunpou3 & " 、長さ＝ " & PI_Sunpou4 & vbCrLf & _
                                      " の商品の実在庫員数が、最低在庫を割り込んでいます。" & vbCrLf & _
                                      "（最新実在庫員数＝ " & strZaikoSuryo & " 、有効在庫員数＝ " & strYukoZaikoSuryo & " ）"
                            Exit Try
                        Else
                            ' 入力単位坪は確認しない
                            If 0 < wk_GenZaiko.JituSur Then Exit Select
                            ' A zero or negative actual count warns at a non-standard length.
                            FuncRtn = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                      "寸法１＝ " & PI_Sunpou1 & " 、寸法２＝ " & PI_Sunpou2 & " 、寸法３＝ " & PI_Sunpou3 & " 、長さ＝ " & PI_Sunpou4 & vbCrLf & _
                                      " の商品の実在庫員数が、0を割り込んでいます。" & vbCrLf & _
                                      "（最新実在庫員数＝ " & strZaikoSuryo & " 、有効在庫員数＝ " & strYukoZaikoSuryo & " ）"
                            Exit Try
                        End If
                    End If
            End Select

            ' Reached only through Exit Select or the end of the Select, that is, only when no
            ' warning applies.
            FuncRtn = 0
        Catch ex As Exception
            ' A trace built here has the current method as frame 0, so the message ends with this
            ' class and method name. FuncRtn keeps the failure code.
            Dim st As New StackTrace(0, True)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try
        Return FuncRtn
    End Function
#End Region 'ZaikoCheck2

#Region "生産ファイルデータUPDATE処理関数"
    ''' <summary>
    ''' Gives new detail lines their sequence numbers. When existing data is being edited, it may
    ''' ask for a lot confirmation. Returns C_OK, or FUNCTION_UNDEF_ERR_CODE on a refused
    ''' confirmation or an exception.
    ''' </summary>
    Private Function UpdateBdList(
            ByRef PO_ErrMsg As String
        ) As Integer

        Dim FuncRtn As Integer = FUNCTION_UNDEF_ERR_CODE      ' 戻り値

        Dim nMaxMei As Integer
        Dim i As Integer
        Dim tBd As CLS_D61_Prd.gtypPrdBd

        Dim tLotInfo As FK29LotCheck.gtypeCheckLotInfo      ' ロットチェック関連（未更新チェック用）

        Try
            PO_ErrMsg = ""

            '自動採番
            If m_Mode = MyMode.Add_2 Then
                ' New data starts numbering at 1. Edited data continues after
                ' m_PrdOld.Max_MEI_SEQ. Example: with a maximum of 5, two new lines holding
                ' MEI_SEQ 0 get 6 and 7, and lines that already have a number keep it.
                nMaxMei = 0
            Else
                nMaxMei = m_PrdOld.Max_MEI_SEQ
            End If
            For i = 0 To m_PrdNew.Bd.Count - 1
                ' Lines marked for deletion are skipped and get no number.
                If m_PrdNew.Bd(i).DelChk = False Then
                    tBd = m_PrdNew.Bd(i)
                    If tBd.MEI_SEQ = 0 Then
                        nMaxMei += 1
                        tBd.MEI_SEQ = nMaxMei
                    End If
                    ' Storing tBd back at the same index keeps the assigned MEI_SEQ in
                    ' m_PrdNew.Bd.
                    m_PrdNew.Bd(i) = tBd
                End If
            Next

            ' 未更新チェック
            If m_PrdOld.Bd.Count() <> 0 Then
                ' This runs only when the old data has detail lines, so a brand-new slip skips the
                ' lot confirmation and returns C_OK.
                tLotInfo.Initialize()
                tLotInfo.DEN_BNR_CD = "A"
                tLotInfo.DATA_NO = m_Target.DATA_NO
                ' The slip number is taken from the text box as typed, trimmed.
                tLotInfo.DEN_NO = Trim(txtDenNo.Text)

                ' A lot number is queued when the weight price or the count price changed.
                If m_PrdNew.Kanseihin_LOT_FL = FKDef.genmLotFl.LOT AndAlso _
                   m_PrdNew.KanseihinLotCnt <> 0 AndAlso _
                   (m_PrdNew.JUR_TANKA <> m_PrdOld.JUR_TANKA OrElse _
                   m_PrdNew.SUR_TANKA <> m_PrdOld.SUR_TANKA) Then
                    ' Queued only for a lot-managed finished product that has a nonzero lot count.
                    tLotInfo.CheckLotRenbanList.Add(m_PrdNew.LOT_RENBAN)
                End If
                ' With nothing queued, no dialog is shown.
                If tLotInfo.CheckLotRenbanList.Count() <> 0 Then
                    ' A refusal here leaves the result at FUNCTION_UNDEF_ERR_CODE with an empty message.
                    If FK29LotCheck.ShowSansyo(Me, tLotInfo) <> C_OK Then
                        Exit Try
                    End If
                End If
            End If

            FuncRtn = C_OK

        Catch ex As Exception
            Dim st As New StackTrace(0, True)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

        Return FuncRtn
    End Function
#End Region '生産ファイルデータUPDATE処理関数

#Region "発注Dテーブルのシーク処理"
    ''' <summary>
    ''' 発注Dテーブルのシーク処理
    ''' </summary>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>抽出したレコードはレコードセットを解放する</remarks>
    Private Function Seek_D21_HTU_HD(ByVal PI_JDataNo As Integer, _
                                     ByRef PO_ErrMsg As String) As Integer

        '********************************************************************************
        '機能：   発注Dテーブルのデータを読み込む
        '
        '引数：   PI_JDataNo - I - 検索する受注データNO
        '
        '戻値：   0 - 正常終了
        '        15 - 該当データなし
        '        上記以外 - エラー
        '
        '備考：   抽出したレコードはレコードセットを解放する
        '********************************************************************************
        Dim FuncRtn As Integer = FUNCTION_UNDEF_ERR_CODE

        Dim exCom As Com01Def.Com01Err
        Dim strSelect As String
        Dim ds As DataSet = Nothing
        Try
            PO_ErrMsg = ""
            strSelect = ""

            '発注データヘッダのシーク処理（受注NO条件）
            strSelect &= "SELECT "
            ' Only the outcome code of the query is used. The filled DataSet is disposed in
            ' Finally without its rows being read.
            strSelect &= " HH.HDATA_NO, HH.HTU_NO "
            strSelect &= "FROM "
            strSelect &= " D21_HTU_HD AS HH "
            strSelect &= "WHERE "
            strSelect &= " HH.JDATA_NO = " & PI_JDataNo & " AND "
            ' The order number is an Integer and goes into the SQL as is. The company code has its
            ' single quotes doubled so it stays inside the string literal.
            strSelect &= " HH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            ds = New DataSet()

            ' ExecuteAdapter's result code, not an exception, reports both "no rows" (Inv) and
            ' other failures.
            exCom = FK01.gcnnMain.ExecuteAdapter(strSelect, ds, "")

            If exCom <> Com01Def.Com01Err.Ok Then
                ' No matching data returns C_ERR_NODATA with an empty message, while any other
                ' failure returns FUNCTION_UNDEF_ERR_CODE with a message.
                If exCom = Com01Def.Com01Err.Inv Then
                    '該当データなし
                    FuncRtn = C_ERR_NODATA
                    Exit Try
                End If
                '発注データ読み込みに失敗
                PO_ErrMsg = "発注データヘッダの読み込みに失敗しました。"
                Exit Try
            End If

            ' C_OK means at least the query succeeded with data, as Inv was handled above.
            FuncRtn = C_OK

        Catch ex As Exception
            Dim st As New StackTrace(0, True)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name

        Finally
            ' Disposal is wrapped separately so a failure while disposing cannot replace the
            ' result or message already set.
            Try
                If ds IsNot Nothing Then ds.Dispose() : ds = Nothing
            Catch ex As Exception
            End Try

        End Try

        Return FuncRtn
    End Function
#End Region 'Seek_D21_HTU_HD

#Region "同時発注する対象をArrayに加える"
    ''' <summary>
    ''' 同時発注する対象をArrayに加える(新規、且つ仕入先ありの明細のみ）
    ''' </summary>
    ''' <param name="PI_SirskCd">[I]仕入先コード</param>
    ''' <param name="PI_MeiSeq">[I]行連番</param>
    ''' <remarks></remarks>
    Private Sub AddToDoujiHtuSijiArray_AsAdd(ByVal PI_SirskCd As String, _
                                             ByVal PI_MeiSeq As Integer)
        ' Groups new lines by supplier. Each supplier gets one Add entry holding the list of line
        ' numbers to order together.
        Dim nAlreadyExist As Integer = 0

        Dim i As Integer

        ' 既に同じ発注先があるかどうか
        nAlreadyExist = 0
        For i = 1 To m_DoujiHtuSiji.Length - 1
            With m_DoujiHtuSiji(i)
                If .SyoriType = enmDoujiHtuType.Add AndAlso _
                   .SIRSK_CD.Trim = PI_SirskCd.Trim Then
                    nAlreadyExist = i
                    Exit For
                End If
            End With
        Next

        ' 同じ仕入先がないなら追加
        If nAlreadyExist = 0 Then
            ' No match was found, so a slot is appended at the old Length. Its Initialize runs
            ' before the supplier code is set and before MEI_SEQ.Add below uses the slot.
            nAlreadyExist = m_DoujiHtuSiji.Length
            ReDim Preserve m_DoujiHtuSiji(nAlreadyExist)
            With m_DoujiHtuSiji(nAlreadyExist)
                .Initialize()
                .SyoriType = FRM_D61_001.enmDoujiHtuType.Add
                ' The supplier code is stored as passed, untrimmed. Later searches trim it again.
                .SIRSK_CD = PI_SirskCd
            End With
        End If

        ' 明細を追加
        m_DoujiHtuSiji(nAlreadyExist).MEI_SEQ.Add(PI_MeiSeq)
    End Sub
#End Region 'AddToDoujiHtuSijiArray_AsAdd

#Region "同時発注する対象をArrayに加える"
    ''' <summary>
    ''' 同時発注する対象をArrayに加える(変更削除、且つ過去仕入できる可能性のある仕入データの取り込み）
    ''' </summary>
    ''' <returns>Integer - 処理結果（0 - 正常終了, 上記以外 - エラー）</returns>
    ''' <remarks></remarks>
    Private Function AddToDoujiHtuSijiArray_AsEditOrDelete(
            ByVal PI_DataNo As Integer, _
            ByVal PI_MeiSeq As Integer, _
            ByVal PI_SyoriType As enmDoujiHtuType, _
            ByRef PO_ErrMsg As String) As Integer

        ' Stays at the failure code unless the query returns Ok or Inv and the loop finishes.
        Dim nRtn As Integer = FUNCTION_UNDEF_ERR_CODE
        Dim exCom As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder()
        Dim ds As DataSet = Nothing
        Dim HDataNo As Integer
        Dim i As Integer

        Dim nIdx As Integer = 0

        Try
            PO_ErrMsg = ""

            ' 発注データボディをPDATA_NO, PMEI_SEQにて探してくる
            strSQL.Length = 0
            ' DISTINCT gives each purchase-order header once, even when several of its body rows
            ' point at the same production line.
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine(" D22.HDATA_NO ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D22_HTU_BD AS D22 ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" D22.PDATA_NO = " & PI_DataNo & " AND ")
            strSQL.AppendLine(" D22.PMEI_SEQ = " & PI_MeiSeq & " AND ")
            strSQL.AppendLine(" D22.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine("ORDER BY ")
            strSQL.AppendLine(" D22.HDATA_NO ")

            ds = New DataSet()

            exCom = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")

            Select Case exCom
                ' Inv is accepted together with Ok, so "no order body" is not treated as an error.
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                    For i = 0 To ds.Tables(0).Rows.Count - 1
                        HDataNo = CInt(ds.Tables(0).Rows(i)("HDATA_NO"))
                        nIdx = 0

                        ' Existing entries are matched by HDATA_NO alone, whatever their
                        ' SyoriType.
                        For j As Integer = 1 To m_DoujiHtuSiji.Length - 1
                            If m_DoujiHtuSiji(j).HDATA_NO = HDataNo Then
                                nIdx = j
                                Exit For
                            End If
                        Next

                        ' A header seen for the first time is recorded with the processing type
                        ' passed in.
                        If nIdx = 0 Then
                            ' 既に同じ発注先があるかどうか
                            nIdx = m_DoujiHtuSiji.Length
                            ReDim Preserve m_DoujiHtuSiji(nIdx)
                            With m_DoujiHtuSiji(nIdx)
                                .Initialize()
                                .SyoriType = PI_SyoriType
                                .HDATA_NO = HDataNo
                            End With
                        Else
                            ' 既に存在している
                            If PI_SyoriType = FRM_D61_001.enmDoujiHtuType.Edit Then
                                With m_DoujiHtuSiji(nIdx)
                                    If .SyoriType = FRM_D61_001.enmDoujiHtuType.Delete Then
                                        ' 削除してしまわないよう注意
                                        .SyoriType = FRM_D61_001.enmDoujiHtuType.Edit
                                    End If
                                End With
                            End If
                        End If

                    Next
                ' Any other result code leaves nRtn at the failure code with this message.
                Case Else
                    PO_ErrMsg = "発注データボディの読み込みに失敗しました。"
                    Exit Try
            End Select
            nRtn = C_OK

        Catch ex As Exception
            Dim st As New StackTrace(0, True)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        Finally
            ' As in the seek method, disposal errors are swallowed so they cannot change the
            ' result.
            Try
                If ds IsNot Nothing Then ds.Dispose() : ds = Nothing
            Catch ex As Exception
            End Try
        End Try

        Return nRtn
    End Function
#End Region 'AddToDoujiHtuSijiArray_AsEditOrDelete

#Region "別スレッドで更新・削除中の中"

    ''' <summary>
    ''' Runs on the worker thread with no UI access. It reads TaskType and writes Result, ErrMsg and
    ''' SaiWrnMsg in m_BgKousin for the completion handler. An unlisted TaskType leaves Result as it
    ''' was.
    ''' </summary>
    Private Sub bgwKousin_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKousin.DoWork
        Dim nRtn As Integer
        Select Case m_BgKousin.TaskType
            Case bgKousinType.DataInsert
                ' Only the insert call fills SaiWrnMsg, which the completion handler shows before
                ' anything else.
                nRtn = m_clsPrd.InsertOneDenpyo(m_PrdNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, m_BgKousin.SaiWrnMsg, True)
                ' Return codes -150 and -100 are both recorded as Warikomi, C_OK as Ok, and any
                ' other value as Err. The update and delete branches use the same mapping.
                If nRtn = -150 OrElse nRtn = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf nRtn = C_OK Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If
            Case bgKousinType.DataUpdate
                nRtn = m_clsPrd.UpdateOneDenpyo(m_PrdNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True, False, True)
                If nRtn = -150 OrElse nRtn = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf nRtn = C_OK Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If
            Case bgKousinType.DataDelete
                ' Delete works on the loaded old data, while insert and update send m_PrdNew.
                nRtn = m_clsPrd.DeleteOneDenpyo(m_PrdOld, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True)
                If nRtn = -150 OrElse nRtn = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf nRtn = C_OK Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If
            Case Else
                ' 未対応
        End Select
    End Sub

    ''' <summary>
    ''' Progress is not reported, so this handler does nothing.
    ''' </summary>
    Private Sub bgwKousin_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKousin.ProgressChanged
    End Sub

    ''' <summary>
    ''' Passes completion on to the AfterBgwKousin handler below.
    ''' </summary>
    Private Sub bgwKousin_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted

        RaiseEvent_AfterBgwKousin()

    End Sub

    ''' <summary>
    ''' Shows any warning first, even on failure. On success it may start the production-slip kick
    ''' and, if that did not start, offer simultaneous ordering. Collected errors go into
    ''' m_BgKick.ErrMsg, and SubAfterKousinBtn runs unless a background kick was started.
    ''' </summary>
    Private Sub FRM_D61_001_AfterBgwKousin(ByRef sender As Object) Handles Me.AfterBgwKousin

        Dim strErrMsg As String = ""
        Dim bIsKicked As Boolean = False

        Try

            If m_BgKousin.SaiWrnMsg <> "" Then
                MessageBox.Show(m_BgKousin.SaiWrnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If m_BgKousin.Result <> bgKousinResult.Ok Then
                ' This default text goes only into m_BgKousin.ErrMsg. strErrMsg stays empty, so
                ' nothing is appended to m_BgKick.ErrMsg on this path.
                If m_BgKousin.ErrMsg = "" Then m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。"
                Exit Try
            End If

            If m_nSokudenType = enmSokudenType.PrdLst Then
                bIsKicked = Sokuden_Mit(strErrMsg)
                ' When the kick started, the simultaneous-order prompt is skipped. When it did
                ' not, its error text is kept and the prompt still follows.
                If bIsKicked Then Exit Try
            End If
            If m_bLetDoujiHtu = True Then
                If MessageBox.Show("同時発注処理を行いますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' DoujiHtu's result also decides whether SubAfterKousinBtn is called below.
                    bIsKicked = DoujiHtu(strErrMsg)
                End If
            End If

        Catch ex As Exception
            Dim st As New StackTrace(0, True)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        Finally

            If strErrMsg <> "" Then
                ' Messages collected earlier are separated from the new one by a blank line.
                If m_BgKick.ErrMsg <> "" Then m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                m_BgKick.ErrMsg &= strErrMsg
            End If

            ' A started kick defers SubAfterKousinBtn, so it is not called here in that case.
            If bIsKicked = False Then
                SubAfterKousinBtn()
            End If
        End Try

    End Sub

#End Region

#Region "別スレッドに投げる前段階の処理"


#Region "即伝"
    ''' <summary>
    ''' Fills m_BgKick with what is needed to launch the production-slip program for
    ''' m_PrdNew.DATA_NO. Returns True only after bgwKick has been started, and False with PO_ErrMsg
    ''' otherwise.
    ''' </summary>
    Private Function Sokuden_Mit(ByRef PO_ErrMsg As String) As Boolean
        Dim FuncRtn As Boolean = False
        Dim nRtn As Integer                '関数戻り値

        Dim strWPCName As String = ""
        Dim strHostName As String = ""

        Try
            PO_ErrMsg = ""

            '即伝にキック用情報を入れる
            With m_BgKick
                ' Reset happens before any check, so a failure below leaves m_BgKick partly filled
                ' with IsEntryOk still unset.
                .Initialize()
                .TaskType = bgKickType.Sokuden

                .TargetPgId = C_PRDLST_PGID
                .TargetPgNm = "生産票"
                .TargetExeNm = C_PRDLST_EXENAME

                'プログラムが実行中かどうかをチェック
                FK01.FK01_FncToTopGamenEx(Me.Handle, "")
                Me.Show()
                '↑１画面しかないならばこれは不要である。

                Call Com05_PathBuild(FK01.gstrExeDirNm, .TargetExeNm, .ExeFullPath)
                ' Space-separated arguments in order: company code, input user, terminal, terminal
                ' name, this window's handle, a fixed label, and the data number.
                .ExeCmdLine = FK01.gstrKaiCd & " " & _
                              FK01.gstrInpMan & " " & _
                              FK01.gstrTanmatu & " " & _
                              FK01.gstrTanmatuName & " " & _
                              CInt(Me.Handle) & " " & _
                              "生産即伝" & " " & _
                              m_PrdNew.DATA_NO

                ' When CheckHyojiPG fails, the function returns False with that function's
                ' message.
                If CheckHyojiPG(C_PRDLST_PGID, _
                                "生産票", _
                                "生産票の即時発行", _
                                PO_ErrMsg) <> C_OK Then
                    Exit Function
                End If

                'プログラム起動管理起動
                nRtn = FK01.FK01_FncEntry_PGID(.TargetPgId, strWPCName, strHostName, PO_ErrMsg, False)
                ' A positive code replaces the message with one naming the host already running
                ' the program. A negative code keeps the message from FK01_FncEntry_PGID. Both get
                ' the advice to print later from the menu.
                If nRtn <> C_OK Then
                    If nRtn > 0 Then
                        PO_ErrMsg = "他端末もしくは自端末で 『" & strHostName & "』 が起動されているため、" & vbCrLf & _
                                        "この端末で 『生産票』 を起動することはできません。"
                    End If
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & _
                                "即時発行できませんので、後で[メニュー]→[生産票]で処理して下さい。"
                    Exit Function
                End If

                ' Marked only after the program entry succeeded.
                .IsEntryOk = True

                '操作ログ書き込み
                FK01.FK01_WriteOpeLog("発行", _
                                      "生産指示書, 生産No: " & Me.txtDenNo.Text)

                ' The worker starts last, after the log entry. From here on, the True result tells
                ' the caller that completion is handled elsewhere.
                bgwKick.RunWorkerAsync()
            End With

            FuncRtn = True

        Catch ex As Exception
            Dim st As New StackTrace(0, True)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name

        End Try

        Return FuncRtn
    End Function
#End Region '即伝

#End Region

End Class
