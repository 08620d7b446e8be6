' Builds the field definition lists for program C22 from the operational settings table C15_UNYO
' for the current company code, and loads them into m_Koumoku. For each of seven targets (Mit,
' Jyu, Uri, Htu, Sir, Nyk, Sha), it looks up a setting row keyed "Koumoku_" plus the target
' suffix. If that row exists, its comma-separated value gives the field IDs in order. If not, a
' built-in default list is used, preceded by the target's number field when that target's g_Saiban
' numbering method is Nyuryoku. Every ID goes through MakeKoumokuDef and is handed to
' m_Koumoku.AddSetKoumoku in the order listed, so list order is the order fields are added.
Imports System.Text

Partial Module MDL_C22_001

    ''' <summary>
    ''' Returns 0 on success and -255 on any failure; PO_ErrMsg is the only channel for the reason,
    ''' so callers must check the return value before reading m_Koumoku.
    ''' </summary>
    Public Function GetKoumoku(ByRef PO_ErrMsg As String) As Integer

        Dim ds As DataSet = Nothing
        Dim dt As DataTable
        Dim Row As DataRow

        Dim strb As New StringBuilder

        ' Pre-set failure code: every exit except the final Return 0 yields -255, including the
        ' early return after a failed query and falling out of the Catch block.
        GetKoumoku = -255
        ' Scratch holder reused for every entry; only its ID is read afterwards, and Initialize is
        ' called before each new ID is set.
        Dim typDef As New MDL_C22_001.KoumokuDef

        Try

            ' Cleared up front so a successful call leaves the caller's message empty rather than
            ' holding a previous error.
            PO_ErrMsg = ""
            strb.Clear()

            ' PG_ID is fixed to 'C22' and the company code has single quotes doubled so it stays a
            ' valid SQL literal inside the concatenated query; the ORDER BY has no effect on the
            ' lookups below, which go by key.
            strb.AppendLine("SELECT UNYO_KEY, UNYO_VAL FROM C15_UNYO WHERE ")
            strb.AppendLine(" PG_ID = 'C22' AND ")
            strb.AppendLine(" KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            strb.AppendLine("ORDER BY KEY_NM ")

            ds = New DataSet
            ' A negative result from ExecuteAdapter is treated as failure; the DataSet created
            ' just above is still disposed in Finally on this early return.
            If gcnnMain.ExecuteAdapter(strb.ToString(), ds, "") < 0 Then
                PO_ErrMsg = "運用設定から設定項目の取得に失敗しました"
                Return GetKoumoku
            End If
            dt = ds.Tables(0)
            ' A primary key on UNYO_KEY is what lets Rows.Find look rows up by key name; if two
            ' rows for this company shared a UNYO_KEY, setting the key would throw and the call
            ' would end in Catch with -255.
            dt.PrimaryKey = New DataColumn() {dt.Columns("UNYO_KEY")}

            With m_Koumoku
                ' Initialize runs before any target is added, and the targets are then filled one
                ' after another in a fixed sequence.
                .Initialize()
                ' Find returns Nothing when no row has this key, which selects the default list in
                ' the Else branch.
                Row = dt.Rows.Find("Koumoku_Mit")
                If Row IsNot Nothing Then
                    ' CStr on a database null throws, which sends the whole call to Catch rather
                    ' than falling back to defaults.
                    Dim strValue As String = CStr(Row.Item("UNYO_VAL"))
                    ' StringSplitOptions.None keeps empty items, e.g. "DEN_YMD,HIN_CD," gives
                    ' {"DEN_YMD","HIN_CD",""}.
                    Dim arrValue As String() = strValue.Split(New String() {","}, StringSplitOptions.None)
                    For i As Integer = 0 To arrValue.Length - 1
                        ' Only a trailing empty item is skipped, so "DEN_YMD,HIN_CD," adds two
                        ' fields. An empty middle item as in "A,,B" is still passed on. A value of
                        ' "" splits to {""}, whose single item is the last and empty, so the
                        ' target gets no fields at all and the defaults are not used either.
                        If i = arrValue.Length - 1 And arrValue(i) = "" Then
                            Exit For
                        End If

                        typDef.Initialize()
                        typDef.ID = arrValue(i)
                        ' Passes arrValue(i) directly; this is the same string just stored in
                        ' typDef.ID.
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Mit, MakeKoumokuDef(arrValue(i), MDL_C22_Main.enmTaisyo.Mit)) '項目定義セット
                    Next
                Else
                    ' The number field is added first only for the Nyuryoku numbering method;
                    ' otherwise the list starts at DEN_YMD.
                    If g_Saiban.SaibanHou_Mit = genmSaibanHou.Nyuryoku Then
                        typDef.Initialize()
                        typDef.ID = "MIT_NO"
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Mit, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Mit)) '項目定義セット
                    End If
                    ' Eight defaults for Mit (indexes 0 to 7), added in case order; the loop bound
                    ' must be changed together with the cases or an index will add an empty ID.
                    For i As Integer = 0 To 7
                        typDef.Initialize()
                        Select Case i
                            Case 0
                                typDef.ID = "DEN_YMD"
                            Case 1
                                typDef.ID = "TOKSK_CD" '請求取引先
                            Case 2
                                typDef.ID = "DENKU_CD"

                            Case 3
                                typDef.ID = "SOUKO_CD"

                            Case 4
                                typDef.ID = "HIN_CD"

                            Case 5
                                typDef.ID = "INSU"

                            Case 6
                                typDef.ID = "TANKA"

                            Case 7
                                typDef.ID = "GENTANKA"

                        End Select
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Mit, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Mit)) '項目定義セット
                    Next
                End If

                ' Jyu follows the same pattern as Mit: a configured list if present, otherwise
                ' defaults.
                Row = dt.Rows.Find("Koumoku_Jyu")
                If Row IsNot Nothing Then
                    Dim strValue As String = CStr(Row.Item("UNYO_VAL"))
                    Dim arrValue As String() = strValue.Split(New String() {","}, StringSplitOptions.None)
                    For i As Integer = 0 To arrValue.Length - 1
                        If i = arrValue.Length - 1 And arrValue(i) = "" Then
                            Exit For
                        End If
                        typDef.Initialize()
                        typDef.ID = arrValue(i)
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Jyu, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Jyu)) '項目定義セット
                    Next
                Else
                    ' JYU_NO is the leading number field for Jyu when its numbering method is
                    ' Nyuryoku.
                    If g_Saiban.SaibanHou_Jyu = genmSaibanHou.Nyuryoku Then
                        typDef.Initialize()
                        typDef.ID = "JYU_NO"
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Jyu, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Jyu)) '項目定義セット
                    End If
                    ' Nine defaults for Jyu; compared with Mit, NOUKI_YMD is inserted second.
                    For i As Integer = 0 To 8
                        typDef.Initialize()
                        Select Case i
                            Case 0
                                typDef.ID = "DEN_YMD" '帳票発行日
                            Case 1
                                typDef.ID = "NOUKI_YMD"
                            Case 2
                                typDef.ID = "TOKSK_CD" '請求取引先
                            Case 3
                                typDef.ID = "DENKU_CD"

                            Case 4
                                typDef.ID = "SOUKO_CD" '出庫元
                            Case 5
                                typDef.ID = "HIN_CD"

                            Case 6
                                typDef.ID = "INSU"

                            Case 7
                                typDef.ID = "TANKA"

                            Case 8
                                typDef.ID = "GENTANKA"

                        End Select

                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Jyu, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Jyu)) '項目定義セット

                    Next

                End If

                ' Uri follows the same pattern; its default list matches Mit's eight fields.
                Row = dt.Rows.Find("Koumoku_Uri")
                If Row IsNot Nothing Then
                    Dim strValue As String = CStr(Row.Item("UNYO_VAL"))
                    Dim arrValue As String() = strValue.Split(New String() {","}, StringSplitOptions.None)
                    For i As Integer = 0 To arrValue.Length - 1
                        If i = arrValue.Length - 1 And arrValue(i) = "" Then
                            Exit For
                        End If
                        typDef.Initialize()
                        typDef.ID = arrValue(i)
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Uri, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Uri)) '項目定義セット
                    Next
                Else
                    ' DEN_NO is the leading number field for Uri; Sir, Nyk and Sha also use
                    ' DEN_NO.
                    If g_Saiban.SaibanHou_Uri = genmSaibanHou.Nyuryoku Then
                        typDef.Initialize()
                        typDef.ID = "DEN_NO"
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Uri, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Uri)) '項目定義セット
                    End If
                    For i As Integer = 0 To 7
                        typDef.Initialize()
                        Select Case i
                            Case 0
                                typDef.ID = "DEN_YMD"
                            Case 1
                                typDef.ID = "TOKSK_CD"
                            Case 2
                                typDef.ID = "DENKU_CD"
                            Case 3
                                typDef.ID = "SOUKO_CD"
                            Case 4
                                typDef.ID = "HIN_CD"
                            Case 5
                                typDef.ID = "INSU"
                            Case 6
                                typDef.ID = "TANKA"
                            Case 7
                                typDef.ID = "GENTANKA"
                        End Select
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Uri, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Uri)) '項目定義セット
                    Next
                End If
                ' Htu follows the same pattern with its own number field HTU_NO.
                Row = dt.Rows.Find("Koumoku_Htu")
                If Row IsNot Nothing Then
                    Dim strValue As String = CStr(Row.Item("UNYO_VAL"))
                    Dim arrValue As String() = strValue.Split(New String() {","}, StringSplitOptions.None)
                    For i As Integer = 0 To arrValue.Length - 1
                        If i = arrValue.Length - 1 And arrValue(i) = "" Then
                            Exit For
                        End If
                        typDef.Initialize()
                        typDef.ID = arrValue(i)
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Htu, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Htu)) '項目定義セット
                    Next
                Else
                    If g_Saiban.SaibanHou_Htu = genmSaibanHou.Nyuryoku Then
                        typDef.Initialize()
                        typDef.ID = "HTU_NO"
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Htu, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Htu)) '項目定義セット
                    End If
                    ' Eight defaults for Htu: NOUKI_YMD is included, SIRSK_CD takes the place of
                    ' TOKSK_CD, and GENTANKA is absent.
                    For i As Integer = 0 To 7
                        typDef.Initialize()
                        Select Case i
                            Case 0
                                typDef.ID = "DEN_YMD"
                            Case 1
                                typDef.ID = "NOUKI_YMD"

                            Case 2 '支払先
                                typDef.ID = "SIRSK_CD"

                            Case 3
                                typDef.ID = "DENKU_CD"

                            Case 4
                                typDef.ID = "SOUKO_CD"

                            Case 5
                                typDef.ID = "HIN_CD"

                            Case 6
                                typDef.ID = "INSU"

                            Case 7
                                typDef.ID = "TANKA"
                        End Select
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Htu, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Htu)) '項目定義セット
                    Next
                End If
                ' Sir follows the same pattern.
                Row = dt.Rows.Find("Koumoku_Sir")
                If Row IsNot Nothing Then
                    Dim strValue As String = CStr(Row.Item("UNYO_VAL"))
                    Dim arrValue As String() = strValue.Split(New String() {","}, StringSplitOptions.None)
                    For i As Integer = 0 To arrValue.Length - 1
                        If i = arrValue.Length - 1 And arrValue(i) = "" Then
                            Exit For
                        End If
                        typDef.Initialize()
                        typDef.ID = arrValue(i)
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Sir, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Sir)) '項目定義セット
                    Next
                Else
                    If g_Saiban.SaibanHou_Sir = genmSaibanHou.Nyuryoku Then
                        typDef.Initialize()
                        typDef.ID = "DEN_NO"
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Sir, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Sir)) '項目定義セット
                    End If
                    ' Seven defaults for Sir (indexes 0 to 6): SIRSK_CD in place of TOKSK_CD, and
                    ' no GENTANKA.
                    For i As Integer = 0 To 6
                        typDef.Initialize()
                        Select Case i
                            Case 0
                                typDef.ID = "DEN_YMD"
                            Case 1
                                typDef.ID = "SIRSK_CD"
                            Case 2
                                typDef.ID = "DENKU_CD"
                            Case 3
                                typDef.ID = "SOUKO_CD"

                            Case 4
                                typDef.ID = "HIN_CD"
                            Case 5
                                typDef.ID = "INSU"
                            Case 6
                                typDef.ID = "TANKA"
                        End Select
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Sir, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Sir)) '項目定義セット
                    Next
                End If

                ' Nyk follows the same pattern.
                Row = dt.Rows.Find("Koumoku_Nyk")
                If Row IsNot Nothing Then
                    Dim strValue As String = CStr(Row.Item("UNYO_VAL"))
                    Dim arrValue As String() = strValue.Split(New String() {","}, StringSplitOptions.None)
                    For i As Integer = 0 To arrValue.Length - 1
                        If i = arrValue.Length - 1 And arrValue(i) = "" Then
                            Exit For
                        End If
                        typDef.Initialize()
                        typDef.ID = arrValue(i)
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Nyk, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Nyk)) '項目定義セット

                    Next
                Else
                    If g_Saiban.SaibanHou_Nyk = genmSaibanHou.Nyuryoku Then
                        typDef.Initialize()
                        typDef.ID = "DEN_NO"
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Nyk, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Nyk)) '項目定義セット
                    End If
                    ' Only four defaults for Nyk (indexes 0 to 3), with no item-level fields:
                    ' date, SEQSK_CD, DENKU_CD and KIN.
                    For i As Integer = 0 To 3

                        typDef.Initialize()

                        Select Case i

                            Case 0

                                typDef.ID = "DEN_YMD"

                            Case 1

                                typDef.ID = "SEQSK_CD"

                            Case 2

                                typDef.ID = "DENKU_CD"

                            Case 3

                                typDef.ID = "KIN"

                        End Select

                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Nyk, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Nyk)) '項目定義セット

                    Next

                End If

                ' Sha follows the same pattern and is the last target filled.
                Row = dt.Rows.Find("Koumoku_Sha")
                If Row IsNot Nothing Then
                    Dim strValue As String = CStr(Row.Item("UNYO_VAL"))
                    Dim arrValue As String() = strValue.Split(New String() {","}, StringSplitOptions.None)
                    For i As Integer = 0 To arrValue.Length - 1
                        If i = arrValue.Length - 1 And arrValue(i) = "" Then
                            Exit For
                        End If
                        typDef.Initialize()
                        typDef.ID = arrValue(i)
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Sha, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Sha)) '項目定義セット

                    Next
                Else
                    If g_Saiban.SaibanHou_Sha = genmSaibanHou.Nyuryoku Then
                        typDef.Initialize()
                        typDef.ID = "DEN_NO"
                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Sha, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Sha)) '項目定義セット
                    End If
                    ' Four defaults for Sha, the same shape as Nyk but with SIHSK_CD as the second
                    ' field.
                    For i As Integer = 0 To 3
                        typDef.Initialize()

                        Select Case i

                            Case 0

                                typDef.ID = "DEN_YMD"

                            Case 1 '支払先

                                typDef.ID = "SIHSK_CD"

                            Case 2

                                typDef.ID = "DENKU_CD"

                            Case 3

                                typDef.ID = "KIN"

                        End Select

                        .AddSetKoumoku(MDL_C22_Main.enmTaisyo.Sha, MakeKoumokuDef(typDef.ID, MDL_C22_Main.enmTaisyo.Sha)) '項目定義セット

                    Next

                End If
            End With

            ' Reached only after all seven targets have been filled; this is the single path that
            ' changes the result from -255.
            Return 0

        Catch ex As Exception

            ' A new StackTrace taken here has this method as frame 0, so the message names
            ' GetKoumoku and its declaring type, not the frame that threw. The return value stays
            ' at -255.
            Dim objStack As New StackTrace()
            PO_ErrMsg = ex.Message & C_CHR_LINE_SEPARATER_vbcrlf & vbCrLf & objStack.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & objStack.GetFrame(0).GetMethod.Name

        Finally

            ' Disposal is wrapped in its own Try so an error while disposing can neither raise out
            ' of the function nor change the result already set.
            Try

                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try

    End Function

End Module
