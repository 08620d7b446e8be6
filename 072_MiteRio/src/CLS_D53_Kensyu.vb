' Reads inspection (検収) slips and their maintenance-detail (整備) rows from the database into
' gtypKensyuHd structures, one slip or a list of slips. Each loader puts its search condition in
' the shared m_Joken and builds SQL with MakeSqlRead and MakeSqlRead_Bd_Seibi. Both queries fill
' one DataSet, as tables "Kensyu" and "Seibi". Rows are then mapped by SetToStructHd, then
' SetToStructBd for each detail line, then SetToStructBd_Seibi for that line's maintenance rows.
' Results are 0 on success, 15 when the header read reports Com01Def.Com01Err.Inv, and -255 on any
' other failure, with text in PO_ErrMsg.
Imports CommonConst
Imports CommonConstClass

Partial Public Class CLS_D53_Kensyu
    Private Const C_CLASS_NAME As String = "CLS_D53_Kensyu"
    ''' <summary>
    ''' Database access object passed in by the caller; every query here runs through its
    ''' ExecuteAdapter.
    ''' </summary>
    Private m_Com01 As Com01
    ''' <summary>
    ''' Public search condition read by the SQL builders. The GetOneDenpyo* methods reset and
    ''' overwrite it, but GetDenpyoLst uses it exactly as the caller left it.
    ''' </summary>
    Public m_Joken As gtypSearch
    Private m_clsSyukka As CLS_D08_Syukka
    Private m_clsUri As CLS_D11_Uri
    Private m_clsHenk As CLS_D13_Henk
    Private m_clsTok As CLS_M32_Toksk

#Region "初期化"
    ''' <summary>
    ''' Throws when PI_Com01 is Nothing, so no instance exists without a database object. The four
    ''' helper classes are built on the FK01.gcnnMain connection.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_D53_Kensyu初期化エラー  PI_Com01がNothingです")
        Else
            m_Com01 = PI_Com01
        End If
        m_clsSyukka = New CLS_D08_Syukka(FK01.gcnnMain)
        m_clsUri = New CLS_D11_Uri(FK01.gcnnMain)
        m_clsHenk = New CLS_D13_Henk(FK01.gcnnMain)
        m_clsTok = New CLS_M32_Toksk(FK01.gcnnMain)

        ' Clears the search condition so a fresh instance never carries stale criteria into
        ' GetDenpyoLst.
        m_Joken.Initialize()
    End Sub
#End Region

#Region "データ取得"
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer,
                                 ByRef PO_Struct As gtypKensyuHd,
                                 ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        ' Any early Exit Function, or a caught exception, returns -255 unless 15 or 0 has been
        ' assigned first.
        GetOneDenpyo = -255

        Dim iRet As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dsData As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            With Me.m_Joken
                .Initialize()
                ' From and To are both PI_DataNo, so the header query returns only the rows of
                ' this one slip.
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            ' ヘッダー　読込
            strSQL = MakeSqlRead(PI_GetHdOnly, False, False)
            dsData = New DataSet
            ' Any non-zero code aborts. The Inv code returns 15 and leaves PO_ErrMsg empty, and
            ' every other code returns -255 with a message.
            iRet = m_Com01.ExecuteAdapter(strSQL, dsData, "Kensyu")
            If iRet <> 0 Then
                If iRet = Com01Def.Com01Err.Inv Then
                    GetOneDenpyo = 15
                Else
                    PO_ErrMsg = "検収データの読み込みに失敗しました。"
                End If
                Exit Function
            End If

            ' 整備詳細　読込
            strSQL = ""
            ' Built from the same m_Joken and added to the same DataSet as table "Seibi", so the
            ' header and maintenance rows cover the same slips.
            strSQL = MakeSqlRead_Bd_Seibi()

            iRet = m_Com01.ExecuteAdapter(strSQL, dsData, "Seibi")
            ' Unlike the header read, only a negative code aborts here. A non-negative non-zero
            ' code lets the slip load without maintenance rows.
            If iRet < 0 Then
                PO_ErrMsg = "検収データ(整備詳細)の読み込みに失敗しました。"
                Exit Function
            End If

            Dim dt As DataTable = dsData.Tables("Kensyu")
            ' Header fields come from the first row, and each row of "Kensyu" is one detail line
            ' of the slip. An empty table makes Rows(0) throw, which is caught and returns -255.
            SetToStructHd(dt.Rows(0), PO_Struct)
            If PI_GetHdOnly = False Then
                For ii As Integer = 0 To dt.Rows.Count - 1
                    ' The code below treats Bd(Bd.Count - 1) as the line just mapped, so it
                    ' expects SetToStructBd to append the new line at the end of PO_Struct.Bd.
                    If SetToStructBd(dt.Rows(ii), PO_Struct, PO_ErrMsg) <> 0 Then
                        Exit Function
                    End If
                    ' Picks the maintenance rows for this detail line, ordered by KENSYU_LINE_NO.
                    ' For example, KENSYU_DATA_NO 100 and KENSYU_MEI_SEQ 2 give the filter
                    ' "KENSYU_DATA_NO = 100 AND KENSYU_MEI_SEQ = 2 ". CInt throws if either column
                    ' is DBNull.
                    Dim DRs() As DataRow = dsData.Tables("Seibi").Select("KENSYU_DATA_NO = " & CInt(dt.Rows(ii).Item("KENSYU_DATA_NO")) _
                                                                           & " AND KENSYU_MEI_SEQ = " & CInt(dt.Rows(ii).Item("KENSYU_MEI_SEQ")) & " ", "KENSYU_LINE_NO")
                    If DRs.Length > 0 Then
                        For jj As Integer = 0 To DRs.Length - 1
                            ' Attaches each maintenance row to the detail line added last. The
                            ' first failing row stops the load with -255.
                            If SetToStructBd_Seibi(DRs(jj), PO_Struct.Bd(PO_Struct.Bd.Count - 1), PO_ErrMsg) <> 0 Then
                                Exit Function
                            End If
                        Next
                    End If
                Next
            End If
            dt = Nothing

            GetOneDenpyo = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message gives the exception text followed by the
            ' class and method name.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod().Name
        Finally
            ' Cleanup runs in its own Try so a disposal error never replaces the result already
            ' set.
            Try
                If dsData IsNot Nothing Then
                    dsData.Dispose()
                    dsData = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' 検収・返品・残伝票１件読込み
    ''' </summary>
    ''' <param name="PI_DataNo">データ№</param>
    ''' <param name="PI_TokskCd">得意先CD</param>
    ''' <param name="PI_GenbaCd">現場CD</param>
    ''' <param name="PI_HenkZanKjnYmd">返品残基準日</param>
    ''' <param name="PO_Struct">返値構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集領域</param>
    ''' <returns>リターンコード</returns>
    Public Function GetOneDenpyo_HenkZan(ByVal PI_DataNo As Integer,
                                         ByVal PI_TokskCd As String,
                                         ByVal PI_GenbaCd As String,
                                         ByVal PI_HenkZanKjnYmd As String,
                                         ByRef PO_Struct As gtypKensyuHd,
                                         ByRef PO_ErrMsg As String) As Integer
        GetOneDenpyo_HenkZan = -255

        Dim iRet As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dsData As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            With Me.m_Joken
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
                ' Adds the customer, site and base date, and excludes this same slip number. With
                ' the second MakeSqlRead flag set to True, the query reads the slip together with
                ' its returned and remaining data.
                .TokskCd = PI_TokskCd
                .GenbaCd = PI_GenbaCd
                .HenkZanKjnYmd = PI_HenkZanKjnYmd
                .HenkZanJogaiDataNo = PI_DataNo
            End With

            ' ヘッダー　読込
            strSQL = MakeSqlRead(False, True, False)
            dsData = New DataSet
            iRet = m_Com01.ExecuteAdapter(strSQL, dsData, "Kensyu")
            If iRet <> 0 Then
                If iRet = Com01Def.Com01Err.Inv Then
                    GetOneDenpyo_HenkZan = 15
                Else
                    PO_ErrMsg = "検収データの読み込みに失敗しました。"
                End If
                Exit Function
            End If

            ' 整備詳細　読込
            strSQL = ""
            strSQL = MakeSqlRead_Bd_Seibi()

            iRet = m_Com01.ExecuteAdapter(strSQL, dsData, "Seibi")
            If iRet < 0 Then
                PO_ErrMsg = "検収データ(整備詳細)の読み込みに失敗しました。"
                Exit Function
            End If

            Dim dt As DataTable = dsData.Tables("Kensyu")
            SetToStructHd(dt.Rows(0), PO_Struct)
            ' Unlike GetOneDenpyo there is no header-only option; detail lines and maintenance
            ' rows are always loaded.
            For ii As Integer = 0 To dt.Rows.Count - 1
                If SetToStructBd(dt.Rows(ii), PO_Struct, PO_ErrMsg) <> 0 Then
                    Exit Function
                End If
                Dim DRs() As DataRow = dsData.Tables("Seibi").Select("KENSYU_DATA_NO = " & CInt(dt.Rows(ii).Item("KENSYU_DATA_NO")) _
                                                                       & " AND KENSYU_MEI_SEQ = " & CInt(dt.Rows(ii).Item("KENSYU_MEI_SEQ")) & " ", "KENSYU_LINE_NO")
                If DRs.Length > 0 Then
                    For jj As Integer = 0 To DRs.Length - 1
                        If SetToStructBd_Seibi(DRs(jj), PO_Struct.Bd(PO_Struct.Bd.Count - 1), PO_ErrMsg) <> 0 Then
                            Exit Function
                        End If
                    Next
                End If
            Next
            dt = Nothing

            GetOneDenpyo_HenkZan = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod.Name
        Finally
            Try
                If dsData IsNot Nothing Then
                    dsData.Dispose()
                    dsData = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Same read as GetOneDenpyo, but with the third MakeSqlRead flag set to True. It also drops
    ''' detail lines that have no maintenance content and treats a slip left with no lines as not
    ''' found.
    ''' </summary>
    Public Function GetOneDenpyo_SeibiUriJogai(ByVal PI_DataNo As Integer,
                                               ByRef PO_Struct As gtypKensyuHd,
                                               ByRef PO_ErrMsg As String,
                                               Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        GetOneDenpyo_SeibiUriJogai = -255

        Dim iRet As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dsData As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            With Me.m_Joken
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            ' ヘッダー　読込
            strSQL = MakeSqlRead(PI_GetHdOnly, False, True)
            dsData = New DataSet
            iRet = m_Com01.ExecuteAdapter(strSQL, dsData, "Kensyu")
            If iRet <> 0 Then
                If iRet = Com01Def.Com01Err.Inv Then
                    GetOneDenpyo_SeibiUriJogai = 15
                Else
                    ' Error texts in this method end in "(整備売上)" so they can be told apart from
                    ' GetOneDenpyo's.
                    PO_ErrMsg = "検収データの読み込みに失敗しました。(整備売上)"
                End If
                Exit Function
            End If

            ' 整備詳細　読込
            strSQL = ""
            strSQL = MakeSqlRead_Bd_Seibi()

            iRet = m_Com01.ExecuteAdapter(strSQL, dsData, "Seibi")
            If iRet < 0 Then
                PO_ErrMsg = "検収データ(整備詳細)の読み込みに失敗しました。(整備売上)"
                Exit Function
            End If

            Dim dt As DataTable = dsData.Tables("Kensyu")
            SetToStructHd(dt.Rows(0), PO_Struct)
            If PI_GetHdOnly = False Then
                For ii As Integer = 0 To dt.Rows.Count - 1
                    If SetToStructBd(dt.Rows(ii), PO_Struct, PO_ErrMsg) <> 0 Then
                        Exit Function
                    End If
                    Dim DRs() As DataRow = dsData.Tables("Seibi").Select("KENSYU_DATA_NO = " & CInt(dt.Rows(ii).Item("KENSYU_DATA_NO")) _
                                                                           & " AND KENSYU_MEI_SEQ = " & CInt(dt.Rows(ii).Item("KENSYU_MEI_SEQ")) & " ", "KENSYU_LINE_NO")
                    If DRs.Length > 0 Then
                        For jj As Integer = 0 To DRs.Length - 1
                            If SetToStructBd_Seibi(DRs(jj), PO_Struct.Bd(PO_Struct.Bd.Count - 1), PO_ErrMsg) <> 0 Then
                                Exit Function
                            End If
                        Next
                    End If
                Next

                ' 整備詳細がスペースの場合、削除する
                For ii As Integer = PO_Struct.Bd.Count - 1 To 0 Step -1
                    ' The loop runs backward so each Remove only shifts indexes that have already
                    ' been checked.
                    Dim wBd As gtypKensyuBd = Nothing
                    wBd = PO_Struct.Bd.Item(ii)

                    ' A line is dropped only when both product codes are empty and SumSeibiSur is
                    ' zero. One non-empty code or any quantity keeps it.
                    If wBd.MESSON_HIN_CD = "" _
                        AndAlso wBd.ZENSON_HIN_CD = "" _
                        AndAlso wBd.SumSeibiSur = Decimal.Zero Then
                        PO_Struct.Bd.Remove(wBd)
                    End If
                Next

                ' If every line was dropped, the method returns 15, as the not-found case does,
                ' even though the header has already been filled.
                If PO_Struct.Bd.Count = 0 Then
                    GetOneDenpyo_SeibiUriJogai = 15
                    Exit Function
                End If
            End If
            dt = Nothing

            GetOneDenpyo_SeibiUriJogai = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod.Name
        Finally
            Try
                If dsData IsNot Nothing Then
                    dsData.Dispose()
                    dsData = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Returns every slip that matches the condition the caller left in m_Joken. Rows are grouped
    ''' into slips by KENSYU_DATA_NO, so rows of one slip must be adjacent in the result, or that
    ''' slip is split into several list entries.
    ''' </summary>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypKensyuHd),
                                  ByRef PO_ErrMsg As String,
                                  Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        GetDenpyoLst = -255

        Dim iRet As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dsData As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' A Nothing list returns -255 with a message. Otherwise the list is cleared so it
            ' holds only this read.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "検収データを設定するリストがNothingです"
                Exit Function
            Else
                PO_DataList.Clear()
            End If

            ' ヘッダー　読込
            strSQL = MakeSqlRead(PI_GetHdOnly, False, False)
            dsData = New DataSet
            iRet = m_Com01.ExecuteAdapter(strSQL, dsData, "Kensyu")
            If iRet <> 0 Then
                If iRet = Com01Def.Com01Err.Inv Then
                    GetDenpyoLst = 15
                Else
                    PO_ErrMsg = "検収データの読み込みに失敗しました。"
                End If
                Exit Function
            End If

            ' 整備詳細　読込
            strSQL = ""
            strSQL = MakeSqlRead_Bd_Seibi()

            iRet = m_Com01.ExecuteAdapter(strSQL, dsData, "Seibi")
            If iRet < 0 Then
                PO_ErrMsg = "検収データ(整備詳細)の読み込みに失敗しました。"
                Exit Function
            End If

            ' Index 0 is the "Kensyu" table because it was filled first.
            Dim dt As DataTable = dsData.Tables(0)  ' ヘッダー
            ' The accumulator is seeded from the first row, so the first row never counts as a
            ' slip change. An empty result throws here and returns -255.
            Dim str_D08Struct As New gtypKensyuHd
            SetToStructHd(dt.Rows(0), str_D08Struct)
            For ii As Integer = 0 To dt.Rows.Count - 1
                ' A new slip number emits the slip built so far and restarts from this row. For
                ' rows numbered 5, 5, 7, lines one and two build slip 5. Row three adds slip 5 to
                ' the list and starts slip 7, and the final Add after the loop emits slip 7.
                If CInt(dt.Rows(ii).Item("KENSYU_DATA_NO")) <> str_D08Struct.KENSYU_DATA_NO Then
                    '(変わったら出力する
                    PO_DataList.Add(str_D08Struct)
                    SetToStructHd(dt.Rows(ii), str_D08Struct)
                End If
                ' With PI_GetHdOnly set, only the slip boundaries are tracked and no lines are
                ' mapped.
                If PI_GetHdOnly = False Then
                    If SetToStructBd(dt.Rows(ii), str_D08Struct, PO_ErrMsg) <> 0 Then
                        Exit Function
                    End If
                    Dim DRs() As DataRow = dsData.Tables("Seibi").Select("KENSYU_DATA_NO = " & CInt(dt.Rows(ii).Item("KENSYU_DATA_NO")) _
                                                                           & " AND KENSYU_MEI_SEQ = " & CInt(dt.Rows(ii).Item("KENSYU_MEI_SEQ")) & " ", "KENSYU_LINE_NO")
                    If DRs.Length > 0 Then
                        For jj As Integer = 0 To DRs.Length - 1
                            ' Maintenance rows go onto the last line of the slip being
                            ' accumulated, not onto an entry already in the list.
                            If SetToStructBd_Seibi(DRs(jj), str_D08Struct.Bd(str_D08Struct.Bd.Count - 1), PO_ErrMsg) <> 0 Then
                                Exit Function
                            End If
                        Next
                    End If
                End If
            Next
            '最後の伝票を出力する
            PO_DataList.Add(str_D08Struct)
            dt = Nothing

            GetDenpyoLst = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod.Name
        Finally
            Try
                If dsData IsNot Nothing Then
                    dsData.Dispose()
                    dsData = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

#End Region

End Class
