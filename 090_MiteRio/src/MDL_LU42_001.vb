' Persists report conditions in C15_UNYO as one row per setting, scoped to PG_ID 'LU42' and the
' current company code. Each key is a five-digit condition number prefix plus a setting name.
' SaveJoken_ToDB writes the shared m_joken under a transaction, allocating a new number through
' the JokenMaxNo setting when none is given. ReadJoken_FromDB rebuilds m_joken from those rows,
' and ReadJokenNm_FromDB lists every saved number with its JokenNm value. All three depend on
' GetPrefix, so a key such as '00012_Syukei0' means the same thing on the save and read sides.
Option Explicit On
Option Strict Off

Imports System.Text

Partial Module MDL_LU42_001

    ''' <summary>運用キーの接頭辞（管理番号5桁 + "_"）</summary>
    Public Function GetPrefix(ByVal PI_No As Integer) As String
        ' Example: 12 gives '00012_'. SaveJoken_ToDB stops issuing numbers at 99999 so the prefix
        ' stays five digits, which ReadJokenNm_FromDB relies on when it parses the first five
        ' characters.
        Return String.Format("{0:00000}", PI_No) & "_"
    End Function

    ''' <summary>運用マスタの出力条件データを保存</summary>
    ''' <param name="PI_JokenNo">Jokens()配列添字+1</param>
    ''' <param name="PI_Delete">管理タブ、削除選択時True</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveJoken_ToDB(ByRef PI_JokenNo As Integer, _
                                   ByRef PI_Delete As Boolean, _
                                   ByRef PO_ErrMsg As String) As Integer

        'PI_JokenNo……保存する配列の添字+1
        Dim RtnCode As Integer = -255
        ' Receives the affected-row count from RunSql. After each UPDATE in the loop, it decides
        ' between keeping the row and inserting one.
        Dim Cnt As Integer
        ' True only while a transaction is open and uncommitted. Finally rolls back whenever it is
        ' still True, so each successful path clears it right after Commit.
        Dim TranAct As Boolean = False
        Dim Sql As New System.Text.StringBuilder

        Dim Ret As Com01Def.Com01Err
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' Database work done through gcnnMain from here to the single Commit at the end is
            ' rolled back in Finally if any step fails first.
            Ret = gcnnMain.BeginTrans
            If Ret <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                GoTo EXIT_FUNC
            End If
            TranAct = True

            Dim KeyNm As String         '１列目=運用キー
            Dim KeyDispNm As String     '２列目=キー名称
            Dim ValStr As String        '３列目=条件値
            Dim Prefix As String
            Dim ValueX As Integer       '列挙値の数値

            ' PI_JokenNo is ByRef. A value of 0 requests a new condition, and the number allocated
            ' here is written back so the caller learns it.
            If PI_JokenNo = 0 Then
                '１．管理タブで追加を選択
                '管理番号自動採番
                Dim MNo As String = ""
                ' JokenMaxNo holds the highest number issued so far. An empty value means none has
                ' been issued yet, so numbering starts at 1.
                If FK01_GetUnyoInfoOne("LU42", "", "JokenMaxNo", MNo, PO_ErrMsg, "", "", "") < 0 Then
                    GoTo EXIT_FUNC
                End If
                If MNo = "" Then
                    PI_JokenNo = 1
                Else
                    '******************************************
                    '最大値の管理番号は再利用しない
                    '******************************************
                    If MNo = "99999" Then
                        PO_ErrMsg = "管理番号が上限に達しているので追加できません"
                        GoTo EXIT_FUNC
                    End If
                    ' Example: a stored '41' gives 42, and '42' is then written back as the new
                    ' maximum.
                    PI_JokenNo = CInt(MNo) + 1
                End If

                'PI_JokenNo採番
                Dim PgId As String = "LU42"
                Dim TanCd As String = ""
                Dim Key As String = "JokenMaxNo"
                Dim Val As String = PI_JokenNo.ToString
                ' The counter is advanced before any condition rows are written.
                If FK01_WriteUnyoInfo(PgId, TanCd, Key, Val, PO_ErrMsg, True, True, "", "", "", "") < 0 Then
                    GoTo EXIT_FUNC
                End If

            Else
                '【上書き保存】
                '重要！JokenMaxNoは更新しない

                '排他処理
                Sql.Length = 0
                ' Selecting this condition's rows WITH (UPDLOCK) inside the transaction holds
                ' update locks on them, so a concurrent save of the same number waits. The rows
                ' read here are discarded.
                Sql.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
                Sql.AppendLine(" UNYO_KEY LIKE '" & GetPrefix(PI_JokenNo) & "%' AND ")
                Sql.AppendLine(" PG_ID = 'LU42' AND ")
                Sql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                ds = New DataSet
                Ret = gcnnMain.ExecuteAdapter(Sql.ToString, ds, "")
                If Ret < 0 Then
                    PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                    GoTo EXIT_FUNC
                Else
                    'OK
                End If
                'DataSet必ず破棄
                ds.Dispose()
                ds = Nothing

                Sql.Length = 0
                ' All rows of the condition are deleted before rewriting, so settings no longer in
                ' the list below do not remain. As a result, each UPDATE in the loop finds no row
                ' and falls through to INSERT.
                Sql.AppendLine("DELETE FROM C15_UNYO WHERE ")
                Sql.AppendLine(" UNYO_KEY LIKE '" & GetPrefix(PI_JokenNo) & "%' AND ")
                Sql.AppendLine(" PG_ID = 'LU42' AND ")
                Sql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                Ret = gcnnMain.RunSql(Sql.ToString, Cnt)
                If Ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "条件の削除に失敗しました。"
                    GoTo EXIT_FUNC
                End If

                ' A delete request commits here and returns 0 without writing any settings.
                If PI_Delete Then
                    '削除の時はここでcommit
                    gcnnMain.Commit()
                    TranAct = False
                    RtnCode = 0
                    GoTo EXIT_FUNC
                End If

            End If

            '３．選択して表示
            '４．上書き保存
            Prefix = GetPrefix(PI_JokenNo)
            ' Cases 0 to 26 define the 27 saved settings, and Case Else exits at 27, so the bound
            ' of 100 is never reached. A new setting needs the next Case index and a matching read
            ' in ReadJoken_FromDB.
            For i As Integer = 0 To 100
                Select Case i
                    Case 0
                        KeyNm = Prefix & "JokenNm"
                        KeyDispNm = "条件名"
                        ValStr = m_joken.JokenNm
                    Case 1
                        KeyNm = Prefix & "Syosiki"
                        KeyDispNm = "出力書式"
                        ' Enum values are stored as integer text through ValueX and read back with
                        ' CType(..., Integer).
                        ValueX = m_joken.Syosiki
                        ValStr = ValueX.ToString
                    Case 2
                        KeyNm = Prefix & "TaisyoDen"
                        KeyDispNm = "対象伝票"
                        ValueX = m_joken.TaisyoDen
                        ValStr = ValueX.ToString
                    Case 3
                        KeyNm = Prefix & "Syukei0"
                        KeyDispNm = "集計項目１"
                        ' Syukei, CodeOn and GokeiOn must already have been sized by
                        ' Joken.Initialize, or these indexed reads fail.
                        ValStr = m_joken.Syukei(0).ToString
                    Case 4
                        KeyNm = Prefix & "CodeOn0"
                        KeyDispNm = "コード出力１"
                        ' Booleans are stored as '1' or '0', and the reader treats only '1' as
                        ' True.
                        If m_joken.CodeOn(0) Then
                            ValStr = "1"
                        Else
                            ValStr = "0"
                        End If
                    Case 5
                        ' GokeiOn has only three slots, so only GokeiOn0 to GokeiOn2 are written.
                        KeyNm = Prefix & "GokeiOn0"
                        KeyDispNm = "合計出力１"
                        If m_joken.GokeiOn(0) Then
                            ValStr = "1"
                        Else
                            ValStr = "0"
                        End If
                    Case 6
                        KeyNm = Prefix & "KaiSheetOn"
                        KeyDispNm = "改シート"
                        If m_joken.KaiSheetOn Then
                            ValStr = "1"
                        Else
                            ValStr = "0"
                        End If
                    Case 7
                        KeyNm = Prefix & "Syukei1"
                        KeyDispNm = "集計項目２"
                        ValStr = m_joken.Syukei(1).ToString
                    Case 8
                        KeyNm = Prefix & "CodeOn1"
                        KeyDispNm = "コード出力２"
                        If m_joken.CodeOn(1) Then
                            ValStr = "1"
                        Else
                            ValStr = "0"
                        End If
                    Case 9
                        KeyNm = Prefix & "GokeiOn1"
                        KeyDispNm = "合計出力２"
                        If m_joken.GokeiOn(1) Then
                            ValStr = "1"
                        Else
                            ValStr = "0"
                        End If
                    Case 10
                        KeyNm = Prefix & "Syukei2"
                        KeyDispNm = "集計項目３"
                        ValStr = m_joken.Syukei(2).ToString
                    Case 11
                        KeyNm = Prefix & "CodeOn2"
                        KeyDispNm = "コード出力３"
                        If m_joken.CodeOn(2) Then
                            ValStr = "1"
                        Else
                            ValStr = "0"
                        End If
                    Case 12
                        KeyNm = Prefix & "GokeiOn2"
                        KeyDispNm = "合計出力３"
                        If m_joken.GokeiOn(2) Then
                            ValStr = "1"
                        Else
                            ValStr = "0"
                        End If
                    Case 13
                        KeyNm = Prefix & "Syukei3"
                        KeyDispNm = "集計項目４"
                        ValStr = m_joken.Syukei(3).ToString
                    Case 14
                        KeyNm = Prefix & "CodeOn3"
                        KeyDispNm = "コード出力４"
                        If m_joken.CodeOn(3) Then
                            ValStr = "1"
                        Else
                            ValStr = "0"
                        End If
                    Case 15
                        KeyNm = Prefix & "Zeikomi"
                        KeyDispNm = "税込み"
                        If m_joken.Zeikomi Then
                            ValStr = "1"
                        Else
                            ValStr = "0"
                        End If
                    Case 16
                        KeyNm = Prefix & "ZeiSyutuHou"
                        KeyDispNm = "請求時一括税出力法"
                        ValueX = m_joken.ZeiSyutuHou
                        ValStr = ValueX.ToString
                    Case 17
                        KeyNm = Prefix & "OyakoSyuyaku"
                        KeyDispNm = "親子集約出力"
                        If m_joken.OyakoSyuyaku Then
                            ValStr = "1"
                        Else
                            ValStr = "0"
                        End If
                    Case 18
                        KeyNm = Prefix & "OutputItem"
                        KeyDispNm = "出力項目"
                        ValStr = ""
                        ' Items are joined with a leading comma; for example, A and B give ',A,B'.
                        ' The reader splits, trims and drops the empty first piece.
                        For ci As Integer = 0 To m_joken.OutputItem.Count - 1
                            ValStr = ValStr & "," & m_joken.OutputItem(ci)
                        Next
                    Case 19
                        KeyNm = Prefix & "SortItem0"
                        KeyDispNm = "並び順１"
                        ValStr = m_joken.SortItem(0).ToString
                    Case 20
                        KeyNm = Prefix & "SortItem1"
                        KeyDispNm = "並び順２"
                        ValStr = m_joken.SortItem(1).ToString
                    Case 21
                        KeyNm = Prefix & "SortItem2"
                        KeyDispNm = "並び順３"
                        ValStr = m_joken.SortItem(2).ToString
                    Case 22
                        KeyNm = Prefix & "SortItem3"
                        KeyDispNm = "並び順４"
                        ValStr = m_joken.SortItem(3).ToString
                    Case 23
                        KeyNm = Prefix & "SortType0"
                        KeyDispNm = "昇順/降順１"
                        ValStr = m_joken.SortType(0).ToString
                    Case 24
                        KeyNm = Prefix & "SortType1"
                        KeyDispNm = "昇順/降順２"
                        ValStr = m_joken.SortType(1).ToString
                    Case 25
                        KeyNm = Prefix & "SortType2"
                        KeyDispNm = "昇順/降順３"
                        ValStr = m_joken.SortType(2).ToString
                    Case 26
                        KeyNm = Prefix & "SortType3"
                        KeyDispNm = "昇順/降順４"
                        ValStr = m_joken.SortType(3).ToString

                    Case Else
                        Exit For
                End Select
                ' Each setting is first tried as an UPDATE that also increments CNTER. A count of
                ' exactly 1 means the row existed, and any other count leads to the INSERT below.
                Sql.Length = 0
                Sql.AppendLine("UPDATE C15_UNYO SET ")
                Sql.AppendLine(" KEY_NM = '" & KeyDispNm & "', ")
                ' Single quotes in the value are doubled for the SQL literal. The key and display
                ' names are fixed text.
                Sql.AppendLine(" UNYO_VAL = '" & Replace(ValStr, "'", "''") & "', ")
                Sql.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                Sql.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
                Sql.AppendLine(" CNTER = CNTER+1 ")
                Sql.AppendLine("WHERE ")
                Sql.AppendLine(" UNYO_KEY = '" & KeyNm & "' AND ")
                Sql.AppendLine(" PG_ID = 'LU42' AND ")
                Sql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                Ret = gcnnMain.RunSql(Sql.ToString, Cnt)
                If Ret = Com01Def.Com01Err.Ok Then
                    If Cnt = 1 Then
                        '1行更新=OK
                    Else
                        'INSERT
                        Sql.Length = 0
                        ' TAN_CD is written as '', and TRK_YMD and MNT_YMD both receive the server
                        ' time. CNTER is not listed, so it takes the table's default.
                        Sql.AppendLine("INSERT INTO C15_UNYO ")
                        Sql.AppendLine("(")
                        Sql.AppendLine(" KAISYA_CD, PG_ID, TAN_CD,")
                        Sql.AppendLine(" UNYO_KEY, ")
                        Sql.AppendLine(" KEY_NM, ")
                        Sql.AppendLine(" UNYO_VAL, ")
                        Sql.AppendLine(" TRK_YMD , ")
                        Sql.AppendLine(" MNT_YMD , ")
                        Sql.AppendLine(" INPMAN ")
                        Sql.AppendLine(") VALUES ( ")
                        'KAISYA_CD, PG_ID, TAN_CD,
                        Sql.AppendLine("'" & gstrKaiCd & "', 'LU42', '', ")
                        'UNYO_KEY, 
                        Sql.AppendLine("'" & KeyNm & "', ")
                        'KEY_NM, 
                        Sql.AppendLine("'" & KeyDispNm & "', ")
                        'UNYO_VAL, 
                        Sql.AppendLine("'" & Replace(ValStr, "'", "''") & "', ")
                        'TRK_YMD , 
                        Sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                        'MNT_YMD, 
                        Sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                        'INPMAN 
                        Sql.AppendLine("'" & gstrInpMan & "' ")
                        Sql.AppendLine(")")
                        Ret = gcnnMain.RunSql(Sql.ToString, Cnt)
                        If Ret <> Com01Def.Com01Err.Ok Then
                            PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                            GoTo EXIT_FUNC
                        End If
                    End If
                Else
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    GoTo EXIT_FUNC
                End If

            Next i

            ' Reached only after all 27 settings succeed. Any earlier GoTo leaves TranAct True, so
            ' the deletion and any partial writes are rolled back together.
            gcnnMain.Commit()
            TranAct = False

            RtnCode = 0
        Catch ex As Exception
            ' StackTrace frame 0 is this method, so the message appends its declaring type and
            ' method name after the exception text.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & (New StackTrace).GetFrame(0).GetMethod.Name
            GoTo EXIT_FUNC
        Finally
            If ds IsNot Nothing Then
                Try
                    ds.Dispose()
                    ds = Nothing
                Catch ex As Exception
                End Try
            End If
            ' A GoTo EXIT_FUNC from inside the Try or Catch still passes through Finally, so every
            ' failure exit rolls back here before returning.
            If TranAct Then
                gcnnMain.RollBack()
            End If
        End Try

EXIT_FUNC:
        ' Returns 0 on success, or -255 with PO_ErrMsg set.
        Return RtnCode
    End Function

    ''' <summary>運用マスタから出力条件データを取得して、m_joken内部変数に保持する</summary>
    ''' <param name="PI_JokenNo">Jokens()配列添字+1</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadJoken_FromDB(ByVal PI_JokenNo As Integer, _
                                        ByRef PO_ErrMsg As String) As Integer

        ' -255 signals failure. 0 is returned both when a condition is loaded and when nothing is
        ' stored for the number.
        Dim RtnCode As Integer = -255
        Dim Ret As Com01Def.Com01Err

        Dim ds As DataSet = Nothing
        Dim dt As DataTable
        Dim dr As DataRow

        Dim Sql As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            Sql.AppendLine("SELECT * FROM C15_UNYO WHERE ")
            Sql.AppendLine(" UNYO_KEY LIKE '" & GetPrefix(PI_JokenNo) & "%' AND ")
            Sql.AppendLine(" PG_ID = 'LU42' AND ")
            Sql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
            ds = New DataSet
            ' A negative result is treated as an error and Com01Err.Inv as no stored rows. Any
            ' other result is read as data.
            Ret = gcnnMain.ExecuteAdapter(Sql.ToString, ds, "")
            If Ret < 0 Then
                PO_ErrMsg = "運用設定マスタから条件取得に失敗しました。"
                GoTo EXIT_FUNC
            ElseIf Ret = Com01Def.Com01Err.Inv Then
                'もともと該当データが無い場合
                m_joken.Initialize()

                m_jokenNo = 0
                RtnCode = 0
                GoTo EXIT_FUNC

            Else
                '１列目=管理番号
                '２列目=目的毎のキー名
                '３列目=条件値

                dt = ds.Tables(0)
                ' Making UNYO_KEY the primary key lets Rows.Find look up full keys such as
                ' '00012_Syukei0'. Two rows with the same key would throw into the Catch.
                dt.PrimaryKey = New DataColumn() {dt.Columns("UNYO_KEY")}
                Dim KeySearch As String = GetPrefix(PI_JokenNo)
                ' Initialize runs first so that settings absent from the table keep their
                ' defaults, such as SortType 'ASC'. It also leaves OutputItem empty before items
                ' are appended below.
                m_joken.Initialize()
                With m_joken

                    dr = dt.Rows.Find(KeySearch & "JokenNm")
                    If dr IsNot Nothing Then
                        .JokenNm = CType(dr("UNYO_VAL"), String)
                    End If

                    dr = dt.Rows.Find(KeySearch & "Syosiki")
                    If dr IsNot Nothing Then
                        .Syosiki = CType(dr("UNYO_VAL"), Integer)
                    End If

                    dr = dt.Rows.Find(KeySearch & "TaisyoDen")
                    If dr IsNot Nothing Then
                        .TaisyoDen = CType(dr("UNYO_VAL"), Integer)
                    End If

                    ' Syukei and CodeOn are read for four slots. GokeiOn is read only for 0 to 2
                    ' to fit its three-slot array, and KaiSheetOn is read once, on the first pass.
                    For sno As Integer = 0 To 3
                        dr = dt.Rows.Find(KeySearch & "Syukei" & sno)
                        If dr IsNot Nothing Then
                            .Syukei(sno) = CType(dr("UNYO_VAL"), Integer)
                        End If

                        dr = dt.Rows.Find(KeySearch & "CodeOn" & sno)
                        If dr IsNot Nothing Then
                            ' Only the exact text '1' sets True; any other stored value gives
                            ' False.
                            If CType(dr("UNYO_VAL"), String) = "1" Then
                                .CodeOn(sno) = True
                            Else
                                .CodeOn(sno) = False
                            End If
                        End If

                        If sno <= 2 Then
                            dr = dt.Rows.Find(KeySearch & "GokeiOn" & sno)
                            If dr IsNot Nothing Then
                                If CType(dr("UNYO_VAL"), String) = "1" Then
                                    .GokeiOn(sno) = True
                                Else
                                    .GokeiOn(sno) = False
                                End If
                            End If
                        End If

                        If sno = 0 Then
                            dr = dt.Rows.Find(KeySearch & "KaiSheetOn")
                            If dr IsNot Nothing Then
                                If CType(dr("UNYO_VAL"), String) = "1" Then
                                    .KaiSheetOn = True
                                Else
                                    .KaiSheetOn = False
                                End If
                            End If
                        End If
                    Next

                    dr = dt.Rows.Find(KeySearch & "Zeikomi")
                    If dr IsNot Nothing Then
                        If CType(dr("UNYO_VAL"), String) = "1" Then
                            .Zeikomi = True
                        Else
                            .Zeikomi = False
                        End If
                    End If

                    dr = dt.Rows.Find(KeySearch & "ZeiSyutuHou")
                    If dr IsNot Nothing Then
                        .ZeiSyutuHou = CType(dr("UNYO_VAL"), Integer)
                    End If

                    dr = dt.Rows.Find(KeySearch & "OyakoSyuyaku")
                    If dr IsNot Nothing Then
                        If CType(dr("UNYO_VAL"), String) = "1" Then
                            .OyakoSyuyaku = True
                        Else
                            .OyakoSyuyaku = False
                        End If
                    End If

                    dr = dt.Rows.Find(KeySearch & "OutputItem")
                    If dr IsNot Nothing Then
                        ' Example: ',A, B' splits into '', 'A' and ' B'. The blank piece is
                        ' skipped and the others are trimmed, giving A and B in their stored
                        ' order.
                        Dim vals As String() = Split(CType(dr("UNYO_VAL"), String), ",")
                        For ci As Integer = 0 To vals.Length - 1
                            If vals(ci).Trim = "" Then Continue For
                            .OutputItem.Add(vals(ci).Trim)
                        Next
                    End If

                    For sno As Integer = 0 To 3
                        dr = dt.Rows.Find(KeySearch & "SortItem" & CStr(sno))
                        If dr IsNot Nothing Then
                            ' Sort item and direction text are trimmed, so padding in the stored
                            ' value is dropped.
                            .SortItem(sno) = (CType(dr("UNYO_VAL"), String)).Trim
                        End If

                        dr = dt.Rows.Find(KeySearch & "SortType" & CStr(sno))
                        If dr IsNot Nothing Then
                            .SortType(sno) = (CType(dr("UNYO_VAL"), String)).Trim
                        End If
                    Next

                End With

                ds.Dispose()
                ds = Nothing

                RtnCode = 0
            End If

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & (New StackTrace).GetFrame(0).GetMethod.Name
            GoTo EXIT_FUNC
        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

EXIT_FUNC:

        Return RtnCode

    End Function

    ''' <summary>運用マスタから名称を取得して、出力条件一覧に渡すリストに格納</summary>
    ''' <param name="PO_List">登録された出力条件一覧を渡すリスト</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadJokenNm_FromDB(ByRef PO_List As List(Of TyohyoSyurui), ByRef PO_ErrMsg As String) As Integer
        ' Returns -255 on failure, and 0 on success even when no conditions are stored.
        Dim RtnCode As Integer = -255
        Dim Sql As New System.Text.StringBuilder
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            Sql.AppendLine("SELECT UNYO_KEY, UNYO_VAL FROM C15_UNYO WHERE ")
            ' Matches the name setting of every condition for this program and company. ORDER BY
            ' UNYO_VAL sorts the list by condition name rather than by number.
            Sql.AppendLine(" UNYO_KEY LIKE '%_JokenNm' AND ")
            Sql.AppendLine(" PG_ID = 'LU42' AND ")
            Sql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
            Sql.AppendLine(" ORDER BY UNYO_VAL ")
            ds = New DataSet
            If gcnnMain.ExecuteAdapter(Sql.ToString, ds, "") < 0 Then
                PO_ErrMsg = "運用設定マスタから条件取得に失敗しました。"
                GoTo EXIT_FUNC
            Else
                '複数行返される

                PO_List.Clear()
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    Dim ret As New MDL_LU42_001.TyohyoSyurui
                    ' The number comes from the first five characters of the key, so
                    ' '00012_JokenNm' gives 12. This depends on the five-digit prefix from
                    ' GetPrefix.
                    ret.No = CInt(CType(ds.Tables(0).Rows(i).Item("UNYO_KEY"), String).Substring(0, 5))
                    ret.Nm = CType(ds.Tables(0).Rows(i).Item("UNYO_VAL"), String).Trim
                    PO_List.Add(ret)
                Next

                ds.Dispose()
                ds = Nothing

                RtnCode = 0
            End If
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & (New StackTrace).GetFrame(0).GetMethod.Name
            GoTo EXIT_FUNC
        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

EXIT_FUNC:

        Return RtnCode

    End Function

End Module
