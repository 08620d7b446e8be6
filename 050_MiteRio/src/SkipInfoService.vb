''' <summary>
''' Loads the current company's skip rows from C11_KOUMOKU into the eleven shared lists of
''' MDL_C11_Main, one list per DEN_BNR_CD, and saves changed flags back. GetSkipInfo clears every
''' list and sets CHECK_FL and CHECK_FL_New to the same stored value, so it must run before any
''' edits. KousinSkip then locks the company's rows inside a transaction, sends one UPDATE for each
''' row whose two flags differ, and commits. Both methods put the reason for a failure in PO_ErrMsg;
''' GetSkipInfo can also return 0 with a message when no rows exist.
''' </summary>
Module SkipInfoService
    ''' <summary>
    ''' スキップテーブルから色々
    ''' </summary>
    Public Function GetSkipInfo(ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        Dim errcd As Com01Def.Com01Err
        Dim tuSkip As MDL_C11_Main.typSkip
        tuSkip = New MDL_C11_Main.typSkip

        ' This stays the result on every path that leaves Try early or throws.
        GetSkipInfo = -255
        Try

            PO_ErrMsg = ""

            strSQL = "SELECT * FROM C11_KOUMOKU WHERE "
            ' Only rows in use (SIYO_KBN = 1) for gstrKaiCd; doubling quotes keeps the company
            ' code a single SQL literal.
            strSQL = strSQL & "SIYO_KBN = 1 AND " & "KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "
            ' The ordering means each list holds its rows in EDABAN order.
            strSQL = strSQL & "ORDER BY DEN_BNR_CD,EDABAN "

            Dim ds_Skip As DataSet
            Dim dt_Skip As DataTable

            ds_Skip = New DataSet
            errcd = gcnnMain.ExecuteAdapter(strSQL, ds_Skip, "")
            ' Inv, meaning no data, is not treated as a failure: the lists are still cleared so no
            ' earlier rows survive, and the function returns 0 with the message set.
            If errcd <> Com01Def.Com01Err.Ok And errcd <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "項目スキップテーブルからの取得に失敗しました"
                Exit Try
            End If
            If errcd = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "項目スキップテーブルにデータがありませんでした"
            End If

            'Initialize
            MDL_C11_Main.m_SkipHtu.Clear()
            MDL_C11_Main.m_SkipSir.Clear()
            MDL_C11_Main.m_SkipSha.Clear()
            MDL_C11_Main.m_SkipMit.Clear()
            MDL_C11_Main.JyuSkipList.Clear()
            MDL_C11_Main.m_SkipUri.Clear()
            MDL_C11_Main.m_SkipNyk.Clear()
            MDL_C11_Main.m_SkipNsk.Clear()
            MDL_C11_Main.m_SkipPrd.Clear()
            MDL_C11_Main.m_SkipCut.Clear()
            MDL_C11_Main.m_SkipMac.Clear()

            dt_Skip = ds_Skip.Tables(0)

            'ループ
            For ii As Integer = 0 To dt_Skip.Rows.Count - 1
                ' tuSkip is a structure, so each Add stores a copy and reusing one variable is
                ' harmless; EDABAN stays empty because it is never read.
                tuSkip.Initialize()
                ' Trimmed so a padded code such as "0 " matches the Case labels below.
                tuSkip.DEN_BNR_CD = Trim(CStr(dt_Skip.Rows(ii)("DEN_BNR_CD")))
                tuSkip.KOUMOKU = Trim(CStr(dt_Skip.Rows(ii)("KOUMOKU")))
                ' Copied untrimmed into both flags so every loaded row starts out unchanged.
                tuSkip.CHECK_FL = CStr(dt_Skip.Rows(ii)("CHECK_FL"))
                tuSkip.CHECK_FL_New = CStr(dt_Skip.Rows(ii)("CHECK_FL"))
                tuSkip.HYOUJI_MEI = Trim(CStr(dt_Skip.Rows(ii)("HYOUJI_MEI")))

                ' A row with any other code, for example "2", goes into no list and is never
                ' updated by KousinSkip.
                Select Case tuSkip.DEN_BNR_CD
                    Case "0"
                        MDL_C11_Main.m_SkipHtu.Add(tuSkip)
                    Case "1"
                        MDL_C11_Main.m_SkipSir.Add(tuSkip)
                    Case "3"
                        MDL_C11_Main.m_SkipSha.Add(tuSkip)
                    Case "C"
                        MDL_C11_Main.m_SkipMit.Add(tuSkip)
                    Case "4"
                        MDL_C11_Main.JyuSkipList.Add(tuSkip)
                    Case "5"
                        MDL_C11_Main.m_SkipUri.Add(tuSkip)
                    Case "6"
                        MDL_C11_Main.m_SkipNyk.Add(tuSkip)
                    Case "7"
                        MDL_C11_Main.m_SkipNsk.Add(tuSkip)
                    Case "A"
                        MDL_C11_Main.m_SkipPrd.Add(tuSkip)
                    Case "D"
                        MDL_C11_Main.m_SkipCut.Add(tuSkip)
                    Case "K"
                        MDL_C11_Main.m_SkipMac.Add(tuSkip)
                End Select
            Next

            dt_Skip = Nothing

            GetSkipInfo = 0
        Catch ex As Exception
            Dim strReturn As String
            Dim st As StackTrace = New StackTrace(0)

            strReturn = ex.Message & vbNewLine & vbNewLine &
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                        st.GetFrame(0).GetMethod.Name

            PO_ErrMsg = strReturn
        End Try
    End Function

    Public Function KousinSkip(ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        Dim wkAffectCnt As Integer
        Dim ds As DataSet = Nothing
        Dim needRollBack As Boolean

        KousinSkip = -255

        Try
            PO_ErrMsg = ""

            'トランザクション開始 
            If gcnnMain.BeginTrans <> Com01Def.Com01Err.Ok Then
                'エラーの場合
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If

            ' Set only after BeginTrans succeeds, so Finally never rolls back a transaction that
            ' was not opened.
            needRollBack = True


            ' The rows read here are discarded; the query only takes update locks on all of the
            ' company's rows before the updates.
            strSQL = "SELECT CHECK_FL FROM C11_KOUMOKU WITH (UPDLOCK) "

            strSQL = strSQL & " WHERE "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ds = New DataSet
            If gcnnMain.ExecuteAdapter(strSQL, ds, "") < 0 Then
                PO_ErrMsg = "項目スキップのロックに失敗しました。"
                Exit Try
            End If
            ds.Dispose()
            ds = Nothing

            '項目スキップを検索
            For Idx1 As Integer = 0 To 10
                Dim slist As System.Collections.Generic.List(Of MDL_C11_Main.typSkip)
                Select Case Idx1
                    Case 0
                        slist = MDL_C11_Main.m_SkipHtu
                    Case 1
                        slist = MDL_C11_Main.m_SkipSir
                    Case 2
                        slist = MDL_C11_Main.m_SkipSha
                    Case 3
                        slist = MDL_C11_Main.m_SkipMit
                    Case 4
                        slist = MDL_C11_Main.JyuSkipList
                    Case 5
                        slist = MDL_C11_Main.m_SkipUri
                    Case 6
                        slist = MDL_C11_Main.m_SkipNyk
                    Case 7
                        slist = MDL_C11_Main.m_SkipNsk
                    Case 8
                        slist = MDL_C11_Main.m_SkipPrd
                    Case 9
                        slist = MDL_C11_Main.m_SkipCut
                    Case Else
                        slist = MDL_C11_Main.m_SkipMac
                End Select

                For Idx2 As Integer = 0 To slist.Count - 1
                    ' For example, CHECK_FL "0" with CHECK_FL_New "1" produces an UPDATE setting
                    ' 1, while equal flags send nothing.
                    If slist(Idx2).CHECK_FL <> slist(Idx2).CHECK_FL_New Then
                        strSQL = "UPDATE C11_KOUMOKU SET "
                        ' The flag is inserted without quotes, so it is sent as a numeric literal.
                        strSQL = strSQL & " CHECK_FL = " & slist(Idx2).CHECK_FL_New & ", "
                        strSQL = strSQL & " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "' "

                        strSQL = strSQL & "WHERE "
                        ' The key is DEN_BNR_CD, KOUMOKU and company only; EDABAN and SIYO_KBN are
                        ' not part of the match.
                        strSQL = strSQL & " DEN_BNR_CD = '" & Replace(slist(Idx2).DEN_BNR_CD, "'", "''") & "' AND "
                        strSQL = strSQL & " KOUMOKU = '" & Replace(slist(Idx2).KOUMOKU, "'", "''") & "' AND "
                        strSQL = strSQL & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

                        ' Exactly one row must change; zero or several matches abort the whole
                        ' save, and Finally rolls it back.
                        If gcnnMain.RunSql(strSQL, wkAffectCnt) <> Com01Def.Com01Err.Ok Or wkAffectCnt <> 1 Then
                            PO_ErrMsg = "項目スキップテーブルの更新に失敗しました"
                            Exit Try
                        End If
                    End If
                Next
            Next

            'コミット
            If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            ' Cleared after the commit so that Finally does not roll back committed work.
            needRollBack = False

            KousinSkip = 0

        Catch ex As Exception
            Dim strReturn As String
            Dim st As StackTrace = New StackTrace(0)

            strReturn = ex.Message & vbNewLine & vbNewLine &
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                        st.GetFrame(0).GetMethod.Name

            PO_ErrMsg = strReturn

        Finally
            ' Rolls back on every early exit or exception once the transaction is open.
            If KousinSkip <> 0 And needRollBack = True Then
                gcnnMain.RollBack()
                needRollBack = False
            End If

            If ds IsNot Nothing Then
                ds.Dispose()
                ds = Nothing
            End If
        End Try

    End Function
End Module
