''' <summary>
''' Module-level state is shared across calls; Import_ExtraTnk loads the masters again on each run.
''' </summary>
Module MDL_F01_ExtraTnk

    ''' <summary>
    ''' The values match the IDs held in m_arrID, one per file column in file order. ListEnd counts
    ''' the real IDs and must stay last.
    ''' </summary>
    Private Enum MyId
        ''' <summary>
        ''' TABLE_FL is 0 and the members count up in declaration order to JUR_DEC at 6, so ListEnd
        ''' is 7. The Integer entries of m_arrID are compared against these members in
        ''' GetOtherMaster and CheckDataLine.
        ''' </summary>
        TABLE_FL
        KOUSYU_CD
        TO_SUNPOU
        SUR_WARI_FL
        SUR_DEC
        JUR_WARI_FL
        JUR_DEC
        ListEnd
    End Enum

    ''' <summary>
    ''' Created in GetMasterList_NeedAlways on FK01.gcnnMain, the same connection Import_ExtraTnk
    ''' later opens its transaction on. Every lock, read, insert and update in CheckDataLine,
    ''' CheckData and Kousin goes through this object, so those calls run inside that transaction.
    ''' </summary>
    Private m_clsExtraTnk As CLS_M58_ExtraTnk
    ''' <summary>
    ''' Replaced by a new instance each time the stored unit-price rows are loaded, in
    ''' GetMasterList_NeedAlways and again in GetOtherMaster.
    ''' </summary>
    Private m_clsHinBnrTnk As CLS_M57_HinBnrTanka

    ''' <summary>品番単価マスタを表すList(Struct)</summary>
    Private m_lstHinBnrTnk As New List(Of CLS_M57_HinBnrTanka.gtypTanka)

    ''' <summary>
    ''' Reset only when a To-size column is processed; at the end of CheckDataLine it decides
    ''' whether TRK_YMD is set.
    ''' </summary>
    Private m_existMyRec As Boolean
    Private m_existIdNuki As Boolean
    Private m_existIdKomi As Boolean
    ''' <summary>
    ''' Stored rows per table; table flag 3 is kept in the _4 list.
    ''' </summary>
    Private m_lstExtraTnk_1 As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)
    ''' <summary>
    ''' GetExtraTnk fills these three lists once per run, before any file row is checked. CheckData
    ''' compares against them, and Kousin writes only after CheckData has finished. So the
    ''' comparisons see the stored rows as loaded, not rows written during this import.
    ''' </summary>
    Private m_lstExtraTnk_2 As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)
    Private m_lstExtraTnk_4 As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)

    ''' <summary>
    ''' ファイルからエキストラ単価マスタを取り込む
    ''' </summary>
    ''' <param name="PI_FilePath">入力ファイルパス</param>
    ''' <param name="PI_IdLineNo">先頭行が項目IDだった場合の有効データ先頭行のインデックス</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了,0以外:異常終了</returns>
    ''' <remarks></remarks>
    Public Function Import_ExtraTnk(ByVal PI_FilePath As String, ByVal PI_IdLineNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Const FUNC_NAME As String = "Import_ExtraTnk"

        Dim ExistsTransaction As Boolean = False
        Import_ExtraTnk = -255
        ' Collects one struct per data line from CheckDataLine. CheckData refills it in place with
        ' KousinSiji set, and Kousin then writes the rows in the same order.
        Dim lstImportData As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)
        Try
            lstImportData.Clear()
            PO_ErrMsg = ""
            ' Counted in Kousin; inserts of the maximum row are not counted.
            m_insCnt = 0
            m_updCnt = 0

            'ファイルパスの再チェック
            If (PI_FilePath = "") Then
                ' This exit happens before BeginTrans, so there is nothing to roll back and the
                ' result stays -255.
                PO_ErrMsg = "エキストラ単価マスタインポートのファイルパスが指定されていません"
                Exit Function
            End If

            m_frmSyori.SetBarValue(1, 0, 0)   '1ステップ
            Dim rowData As String() = Nothing

            ' Code page 932 is Shift_JIS and 65001 is UTF-8.
            If m_txtCharactorCode = 0 Then
                ' Any m_txtCharactorCode other than 0 is read as UTF-8. The whole file is read at
                ' once, one array element per line without its line ending.
                rowData = IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(932))
            Else
                rowData = IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(65001))
            End If

            m_frmSyori.CountUp(0)    '1
            ' DoEvents lets a click on the cancel button be handled before CancelClicked is
            ' polled. The same pairing follows every CountUp in this module.
            Application.DoEvents()
            If (m_frmSyori.CancelClicked() = True) Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            'テーブル全件を取り込み中のエキストラ単価マスタと照合する必要のあるマスタリストを取得
            If (GetMasterList_NeedAlways(PO_ErrMsg) <> 0) Then Exit Function

            'ソースデータに寸法単価区分がないのでGetMasterList_NeedAlwaysを呼ばない設定にした場合、
            '別途取り込み中のエキストラ単価マスタと照合する必要のあるマスタリストを取得する
            If (GetOtherMaster(PO_ErrMsg) <> 0) Then Exit Function

            '取り込みデータ段階でもう一度ファイル行数を取り直し
            m_frmSyori.SetBarValue(rowData.Length, 0, 0)   '2ステップ
            ' Begun after the masters are loaded and before the row checks, so the FncLockMyRec
            ' calls in CheckDataLine and CheckData and all writes run in this one transaction.
            If (FK01.gcnnMain.BeginTrans() <> 0) Then
                ' Every exit before this point leaves ExistsTransaction False, so the Finally
                ' block does not call RollBack for it.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            ' Set only after BeginTrans has returned 0, so Finally rolls back only a transaction
            ' that was actually opened.
            ExistsTransaction = True


            'データ行チェック
            For i_Row As Integer = PI_IdLineNo To rowData.Length - 1
                Dim udtDataStruct As New CLS_M58_ExtraTnk.gtypExtraTnk
                If (CheckDataLine(rowData(i_Row), udtDataStruct, PO_ErrMsg) <> 0) Then
                    ' The line number is i_Row + 1, the 1-based position in the file, so header
                    ' lines are included in the count.
                    PO_ErrMsg = CStr(i_Row + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Function
                End If

                ' Nothing is written while lines are being read. One failing line ends the import
                ' before any insert or update, and Finally then rolls back the transaction.
                lstImportData.Add(udtDataStruct)

            Next

            '整合性チェック
            If (CheckData(lstImportData, PO_ErrMsg) <> 0) Then
                ' CheckData builds row numbers into its own check messages, so no prefix is added
                ' here.
                Exit Function
            End If

            '取り込みデータの登録
            For i = 0 To lstImportData.Count - 1
                Dim sunpouTnk As New CLS_M58_ExtraTnk.gtypExtraTnk
                ' Here i + 1 counts rows of the imported list from 1, not lines of the file. With
                ' PI_IdLineNo 1, the first data row appears as 2行目 in CheckDataLine messages and
                ' as 1行目 in Kousin messages.
                sunpouTnk = lstImportData(i)

                If (Kousin(sunpouTnk, PO_ErrMsg) <> 0) Then
                    PO_ErrMsg = CStr(i + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Function
                End If

                m_frmSyori.CountUp(3) '3
                Application.DoEvents()
                ' A cancel here comes after some rows have been written. The -255 result makes
                ' Finally roll those writes back.
                If (m_frmSyori.CancelClicked() = True) Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If

            Next

            ' ExistsTransaction is cleared so the Finally block does not roll back after the
            ' commit.
            FK01.gcnnMain.Commit()
            ExistsTransaction = False

            Return 0
        Catch ex As Exception
            Dim thisMethod As System.Reflection.MethodBase
            ' A StackTrace created here has this method at frame 0. The message therefore ends
            ' with the module's type name and the method name after the exception text.
            thisMethod = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString() & vbCrLf & thisMethod.Name
        Finally
            ' The result stays -255 on every early exit, cancel and exception, so each of these
            ' rolls back everything written so far; only the Return 0 after Commit skips this.
            If (Import_ExtraTnk <> 0) And (ExistsTransaction = True) Then
                FK01.gcnnMain.RollBack()
                ExistsTransaction = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' このプログラムで常に照合対象になる可能性のあるマスタリストを取得する
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了,0以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer

        Const FUNC_NAME As String = "GetMasterList_NeedAlways"

        ' A cancel or a failed load leaves -255. Import_ExtraTnk then exits before BeginTrans, so
        ' no lock has been taken.
        GetMasterList_NeedAlways = -255
        Try
            PO_ErrMsg = ""

            ' Four steps are set here and three are counted, one after each load.
            m_frmSyori.SetBarValue(4, 0, 0)

            ' Each master object takes FK01.gcnnMain, the connection the import transaction is
            ' later opened on.
            m_clsExtraTnk = New CLS_M58_ExtraTnk(FK01.gcnnMain)
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If (m_frmSyori.CancelClicked() = True) Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '品番単価マスタを全件取得
            m_clsHinBnrTnk = New CLS_M57_HinBnrTanka(FK01.gcnnMain)
            ' A negative return is failure; zero or more rows pass.
            If (m_clsHinBnrTnk.GetHinBnrTanka(m_lstHinBnrTnk, PO_ErrMsg) < 0) Then
                ' PO_ErrMsg keeps whatever message GetHinBnrTanka set and is passed up unchanged.
                Exit Function
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If (m_frmSyori.CancelClicked() = True) Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            m_clsExtraTnk = New CLS_M58_ExtraTnk(FK01.gcnnMain)
            'エキストラ単価マスタを全件取得
            If (m_clsExtraTnk.GetExtraTnk(m_lstExtraTnk_1, m_lstExtraTnk_2, m_lstExtraTnk_4, PO_ErrMsg) < 0) Then
                ' A negative return keeps GetExtraTnk's message. The three lists are then not all
                ' known to be filled, and the import stops before any row check.
                Exit Function
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If (m_frmSyori.CancelClicked() = True) Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            Return 0

        Catch ex As Exception
            Dim thisMethod As System.Reflection.MethodBase
            thisMethod = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            ' An exception leaves the result at -255, which Import_ExtraTnk treats like any other
            ' failure.
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString() & vbCrLf & thisMethod.Name
        End Try

    End Function


    ''' <summary>
    ''' 取り込み時に索引列となれる項目に該当する全件マスタを取得する
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了,0以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function GetOtherMaster(ByRef PO_ErrMsg As String) As Integer

        Const FUNC_NAME As String = "GetOtherMaster"

        GetOtherMaster = -255
        Try
            PO_ErrMsg = ""

            ' Only a code column triggers the reload; other IDs need no extra master.
            For i = 0 To m_arrID.Count - 1
                ' Entries of m_arrID are column IDs in file order. Only a KOUSYU_CD entry loads
                ' anything, once for each time it appears.
                Dim thisID As Integer = m_arrID(i)
                Select Case thisID

                    Case MyId.KOUSYU_CD

                        '品番単価マスタを全件取得
                        m_clsHinBnrTnk = New CLS_M57_HinBnrTanka(FK01.gcnnMain)
                        ' A negative return leaves -255 with the loader's message, and
                        ' Import_ExtraTnk exits before the transaction starts.
                        If (m_clsHinBnrTnk.GetHinBnrTanka(m_lstHinBnrTnk, PO_ErrMsg) < 0) Then
                            Exit Function
                        End If


                End Select
            Next

            ' If m_arrID has no KOUSYU_CD entry, or is empty, nothing is loaded and the result is
            ' still 0.
            Return 0

        Catch ex As Exception
            Dim thisMethod As System.Reflection.MethodBase
            thisMethod = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString() & vbCrLf & thisMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 1行毎の入力チェック
    ''' </summary>
    ''' <param name="PI_Line">入力文字列</param>
    ''' <param name="PO_Struct">出力データ構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了,0以外:異常終了</returns>
    Private Function CheckDataLine(ByVal PI_Line As String, ByRef PO_Struct As CLS_M58_ExtraTnk.gtypExtraTnk, _
                                    ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer
        CheckDataLine = -255
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Try
            PO_ErrMsg = ""
            ' Initialize clears the struct first. Any field whose column is missing from m_arrID
            ' keeps its initialized value, unless GetOneExtraTnk fills it.
            PO_Struct.Initialize()
            Dim arrData As String() = Nothing

            If m_txtSeparator = 0 Then
                arrData = PI_Line.Split(vbTab)
            Else
                arrData = PI_Line.Split(",")
            End If

            '項目数の確認
            If (arrData.Length < m_arrID.Count) Then
                ' Only too few fields fail. With seven IDs, a six-field line is rejected, while an
                ' eight-field line passes and its eighth field is ignored.
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Function
            End If

            Dim strEL As String
            For i = 0 To m_arrID.Count - 1

                ' Field i of the line is interpreted by m_arrID(i), so the order of m_arrID
                ' decides which struct member each column fills.
                Dim thisID As Integer = m_arrID(i)

                ' Splitting ignores quotes, so a value must not contain the separator.
                arrData(i) = arrData(i).Trim()
                Dim s As String = arrData(i).Trim

                ' Only one leading and one trailing double quote are removed: "12.5" becomes 12.5,
                ' and inner quotes stay.
                If (s <> "") Then
                    If (s.Substring(0, 1) = """") Then
                        s = s.Substring(1)
                    End If
                    ' The s <> "" test matters for a field that is a single quote character.
                    ' Removing the leading quote leaves "", and taking Substring(-1) of it would
                    ' throw.
                    If (s <> "") AndAlso (s.Substring(s.Length - 1, 1) = """") Then
                        s = s.Substring(0, s.Length - 1)
                    End If
                End If

                Select Case thisID

                    Case MyId.TABLE_FL

                        ' Flag 1 maps to M58_EXTRA_TNK_1, 2 to M58_EXTRA_TNK_2 and 3 to
                        ' M58_EXTRA_TNK_4.
                        If (s <> "1") And (s <> "2") And (s <> "3") Then
                            ' The comparison is an exact string match after trimming and quote
                            ' removal. So "01" or "1.0" is rejected, as is any empty value.
                            PO_ErrMsg = "寸法区分 (" & CStr(i + 1) & "列目)  に 1、2、3以外の値が指定されています     値 = " & s
                            Exit Function
                        End If
                        If (s = "1") Then
                            PO_Struct.sTableNm = "M58_EXTRA_TNK_1"
                        ElseIf (s = "2") Then
                            PO_Struct.sTableNm = "M58_EXTRA_TNK_2"
                        Else
                            PO_Struct.sTableNm = "M58_EXTRA_TNK_4"
                        End If
                    Case MyId.KOUSYU_CD

                        'これ以外の列は先にTo寸法の列があればそれを元に取得した登録済レコードがあるのでそれを元にエラーチェック等する
                        strEL = "鋼種コード  (" & CStr(i + 1) & "列目)  "

                        ' An empty code is accepted here; CheckData shows it as 空白 in its
                        ' messages.
                        PO_Struct.KOUSYU_CD = s.Trim

                    Case MyId.TO_SUNPOU
                        '主キー要素の初回処理

                        strEL = "To寸法 (" & CStr(i + 1) & "列目) "

                        ' IsNumeric runs first so that the CDbl and CDec conversions below cannot
                        ' throw on text such as "abc". Such text gets this message instead.
                        If (IsNumeric(s) = False) Then
                            PO_ErrMsg = strEL & "が数値ではありません     値 = " & s
                            Exit Function
                        End If
                        ' The range is 0 to 999999.99; 999999.99 is also the To-size of the
                        ' maximum row that Kousin adds.
                        If (CDbl(s) < 0) OrElse (CDbl(s) > 999999.99) OrElse (CDec(s) > 999999.99D) Then
                            ' Both bounds are inclusive: 0 and 999999.99 pass, while -0.01 and
                            ' 1000000 fail with this message.
                            PO_ErrMsg = strEL & "が範囲外です(指定可能範囲　0～" & CStr(999999.99) & ")     値 = " & s
                            Exit Function
                        End If
                        'To寸法の値をストラクトにセット
                        PO_Struct.TO_SUNPOU = CDec(s)

                        'エキストラ単価の主キーが れた状態で登録済データが既に存在するかどうかチェックし、結果をストラクトに反映する
                        m_existMyRec = False    '初期化
                        ' Needs sTableNm and KOUSYU_CD already set, so in m_arrID the table and
                        ' code columns must come before To-size. Returns 0 when a stored row
                        ' exists and -150 when none; any other value fails the row with
                        ' FncLockMyRec's message.
                        RtnCode = m_clsExtraTnk.FncLockMyRec(PO_Struct.sTableNm, PO_Struct, PO_ErrMsg, -1)
                        If (RtnCode = 0) Then
                            m_existMyRec = True
                            '既に登録されている場合は登録値をストラクトに取得する
                            RtnCode = m_clsExtraTnk.GetOneExtraTnk(PO_Struct.sTableNm, PO_Struct.KOUSYU_CD, CStr(PO_Struct.TO_SUNPOU), PO_Struct, PO_ErrMsg)
                            ' Anything GetOneExtraTnk puts into PO_Struct stays there unless a
                            ' column later in m_arrID sets the same field from the file. A
                            ' negative return keeps GetOneExtraTnk's message.
                            If (RtnCode < 0) Then
                                Exit Function
                            End If
                        ElseIf (RtnCode = -150) Then
                            m_existMyRec = False
                        Else
                            ' Any lock result other than 0 or -150 ends the line with
                            ' FncLockMyRec's own message. Import_ExtraTnk adds the line number in
                            ' front of it.
                            Exit Function
                        End If


                    Case MyId.SUR_WARI_FL

                        ' Must be exactly "0" or "1" after trimming and quote removal; "1.0" or
                        ' "01" is rejected.
                        If (s <> CStr(0)) And (s <> CStr(1)) Then
                            PO_ErrMsg = "員数割増区分 (" & CStr(i + 1) & "列目)  に0、1以外の値が指定されています     値 = " & s
                            Exit Function
                        End If
                        ' CInt cannot fail here because s is already known to be "0" or "1".
                        PO_Struct.SUR_WARI_FL = CInt(s)
                    Case MyId.SUR_DEC

                        strEL = "員数設定値  (" & CStr(i + 1) & "列目)  "

                        If (IsNumeric(s) = False) Then
                            PO_ErrMsg = strEL & "が数値ではありません     値 = " & s
                            Exit Function
                        End If
                        ' Decimals are allowed and both bounds are inclusive.
                        If (CDec(s) < 0) Or (CDec(s) > 999999999D) Then
                            PO_ErrMsg = strEL & "が範囲外です(指定可能範囲　0～" & CStr(999999999D) & ")     値 = " & s
                            Exit Function
                        End If
                        'ストラクトにセット
                        PO_Struct.SUR_DEC = CDec(s)

                    Case MyId.JUR_WARI_FL

                        ' Follows the same exact-match rule as the unit-count flag: only "0" or
                        ' "1" is accepted.
                        If (s <> CStr(0)) And (s <> CStr(1)) Then
                            PO_ErrMsg = "重量割増区分 (" & CStr(i + 1) & "列目)  に0、1以外の値が指定されています     値 = " & s
                            Exit Function
                        End If
                        PO_Struct.JUR_WARI_FL = CInt(s)
                    Case MyId.JUR_DEC

                        strEL = "重量設定値  (" & CStr(i + 1) & "列目)  "

                        If (IsNumeric(s) = False) Then
                            PO_ErrMsg = strEL & "が数値ではありません     値 = " & s
                            Exit Function
                        End If
                        ' These are the same inclusive bounds as the unit-count value. For
                        ' example, 0 and 0.5 pass, while 1000000000 fails.
                        If (CDec(s) < 0) Or (CDec(s) > 999999999D) Then
                            PO_ErrMsg = strEL & "が範囲外です(指定可能範囲　0～" & CStr(999999999D) & ")     値 = " & s
                            Exit Function
                        End If
                        'ストラクトにセット
                        PO_Struct.JUR_DEC = CDec(s)

                    ' Any ID not handled above, ListEnd included, fails the row.
                    Case Else
                        PO_ErrMsg = "指定された項目IDが見つかりません"
                        Exit Function
                End Select
            Next

            ' Only new rows get TRK_YMD; rows already stored get MNT_YMD and INPMAN only.
            If (m_existMyRec = True) Then

                PO_Struct.MNT_YMD = FK01.gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = FK01.gstrInpMan

            Else

                ' TRK_YMD and MNT_YMD come from two separate GetSvrTime calls.
                PO_Struct.TRK_YMD = FK01.gcnnMain.GetSvrTime(False)
                PO_Struct.MNT_YMD = FK01.gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = FK01.gstrInpMan

            End If

            Return 0

        Catch ex As Exception
            Dim thisMethod As System.Reflection.MethodBase
            thisMethod = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString() & vbCrLf & thisMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 取り込んだデータ同士のチェック
    ''' </summary>
    ''' <param name="PI_List">入力・出力データリスト</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了,0以外:異常終了</returns>
    Private Function CheckData(ByRef PI_List As List(Of CLS_M58_ExtraTnk.gtypExtraTnk), _
                                ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer
        CheckData = -255

        Dim rowData As New CLS_M58_ExtraTnk.gtypExtraTnk
        Dim strExsistsData As String = ""
        Dim strExsistsData_2 As String = ""
        Dim strEL As String
        ' Holds one "table,code,SUR,JUR" string per combination already accepted from this file,
        ' for example M58_EXTRA_TNK_1,A,0,1. Later rows with the same table and code must carry
        ' the same two flags.
        Dim lstWARI_FL As New List(Of String)
        '取り込んだデータをストラクトとしてリストにまとめる
        Dim lstImportData As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)(PI_List)

        Try
            PO_ErrMsg = ""

            ' If a check fails, PI_List holds only the rows accepted before the failing one.
            PI_List.Clear()
            For iRow As Integer = 0 To lstImportData.Count - 1

                rowData.Initialize()
                rowData = lstImportData(iRow)

                strExsistsData = ""

                ' Only the first stored row with the same trimmed code in the same table is
                ' compared.
                Select Case rowData.sTableNm
                    Case "M58_EXTRA_TNK_1"
                        '寸法区分 = "1" の場合
                        For i As Integer = 0 To m_lstExtraTnk_1.Count - 1
                            '鋼種が登録済のデータと同じかを確認
                            If (m_lstExtraTnk_1(i).KOUSYU_CD.Trim() = rowData.KOUSYU_CD.Trim()) Then
                                ' strExsistsData stays "" when no stored row has this code in this
                                ' table. CStr of a flag is never "", so "" reliably means "nothing
                                ' to compare".
                                strExsistsData = CStr(m_lstExtraTnk_1(i).SUR_WARI_FL)
                                Exit For
                            End If
                        Next
                    Case "M58_EXTRA_TNK_2"
                        '寸法区分 = "2" の場合
                        For i As Integer = 0 To m_lstExtraTnk_2.Count - 1
                            '鋼種が登録済のデータと同じかを確認
                            If (m_lstExtraTnk_2(i).KOUSYU_CD.Trim() = rowData.KOUSYU_CD.Trim()) Then
                                strExsistsData = CStr(m_lstExtraTnk_2(i).SUR_WARI_FL)
                                Exit For
                            End If
                        Next
                    Case Else
                        '寸法区分 = "3" の場合
                        For i As Integer = 0 To m_lstExtraTnk_4.Count - 1
                            '鋼種が登録済のデータと同じかを確認
                            If (m_lstExtraTnk_4(i).KOUSYU_CD.Trim() = rowData.KOUSYU_CD.Trim()) Then
                                strExsistsData = CStr(m_lstExtraTnk_4(i).SUR_WARI_FL)
                                Exit For
                            End If
                        Next
                End Select
                '業務ロジック的にエキストラ単価マスタの員数割増区分は、テーブル全件では、同じ鋼種には
                '寸法の区分によらず同じ員数区分が入っているべき。
                '取り込みファイル中のデータは万が一異なる値が入っている可能性を考慮する。
                If (strExsistsData <> "") And (strExsistsData <> CStr(rowData.SUR_WARI_FL)) Then
                    If (rowData.KOUSYU_CD.Trim() = "") Then
                        strEL = "空白"
                    Else
                        strEL = rowData.KOUSYU_CD.Trim()
                    End If
                    Select Case rowData.sTableNm
                        Case "M58_EXTRA_TNK_1"
                            strExsistsData_2 = "1:寸法１"
                        Case "M58_EXTRA_TNK_2"
                            strExsistsData_2 = "2:寸法２"
                        Case Else
                            strExsistsData_2 = "3:長さ"
                    End Select
                    ' For example, if the first stored row for code A in table 1 has flag 0 and
                    ' the file row has 1, the row fails and the message shows the file's value 1.
                    PO_ErrMsg = CStr(iRow + 1) & "行目" & vbCrLf & "登録済の割増員数区分と違う区分が設定されています" & _
                        "  寸法区分 = " & strExsistsData_2 & " 商品分類ｺｰﾄﾞ = " & strEL & " 員数割増区分 = " & CStr(rowData.SUR_WARI_FL)
                    Exit Function
                End If


                '2行以上の同じ鋼種で SUR_WARI_FLの値が異なっている場合はエラーとする
                For i_Way As Integer = 0 To lstWARI_FL.Count - 1
                    ' Each entry splits into table, code, SUR flag and JUR flag. Only the table
                    ' and code are matched here; the flags are checked afterwards.
                    Dim SplitData As String() = lstWARI_FL(i_Way).Split(",")
                    If (SplitData(0) = rowData.sTableNm) And (SplitData(1) = rowData.KOUSYU_CD.Trim()) Then
                        If (rowData.KOUSYU_CD.Trim() = "") Then
                            strEL = "空白"
                        Else
                            strEL = rowData.KOUSYU_CD.Trim()
                        End If
                        Select Case rowData.sTableNm
                            Case "M58_EXTRA_TNK_1"
                                strExsistsData_2 = "1:寸法１"
                            Case "M58_EXTRA_TNK_2"
                                strExsistsData_2 = "2:寸法２"
                            Case Else
                                strExsistsData_2 = "3:長さ"
                        End Select

                        ' For example, if an earlier file row left M58_EXTRA_TNK_1,A,0,0 and this
                        ' row has code A in table 1 with SUR flag 1, the row fails here.
                        If (SplitData(2) <> CStr(rowData.SUR_WARI_FL)) Then
                            PO_ErrMsg = CStr(iRow + 1) & "行目" & vbCrLf & "取り込みデータ内の同じ商品分類で、寸法毎の員数割増区分が揃っていません　" & _
                                "寸法区分 = " & strExsistsData_2 & " 商品分類ｺｰﾄﾞ = " & strEL & " 員数割増区分 = " & CStr(rowData.SUR_WARI_FL)
                            Exit Function
                        End If
                    End If
                Next

                '----------------------------------------------------------------------------------------------------------

                strExsistsData = ""
                ' Repeats the stored-row comparison for JUR_WARI_FL, again using only the first
                ' stored row with the same trimmed code in the same table.
                Select Case rowData.sTableNm
                    Case "M58_EXTRA_TNK_1"
                        '寸法区分 = "1" の場合
                        For i As Integer = 0 To m_lstExtraTnk_1.Count - 1
                            '鋼種が登録済のデータと同じかを確認
                            If (m_lstExtraTnk_1(i).KOUSYU_CD.Trim() = rowData.KOUSYU_CD.Trim()) Then
                                strExsistsData = CStr(m_lstExtraTnk_1(i).JUR_WARI_FL)
                                Exit For
                            End If
                        Next
                    Case "M58_EXTRA_TNK_2"
                        '寸法区分 = "2" の場合
                        For i As Integer = 0 To m_lstExtraTnk_2.Count - 1
                            '鋼種が登録済のデータと同じかを確認
                            If (m_lstExtraTnk_2(i).KOUSYU_CD.Trim() = rowData.KOUSYU_CD.Trim()) Then
                                strExsistsData = CStr(m_lstExtraTnk_2(i).JUR_WARI_FL)
                                Exit For
                            End If
                        Next
                    Case Else
                        '寸法区分 = "3" の場合
                        For i As Integer = 0 To m_lstExtraTnk_4.Count - 1
                            '鋼種が登録済のデータと同じかを確認  
                            If (m_lstExtraTnk_4(i).KOUSYU_CD.Trim() = rowData.KOUSYU_CD.Trim()) Then
                                strExsistsData = CStr(m_lstExtraTnk_4(i).JUR_WARI_FL)
                                Exit For
                            End If
                        Next
                End Select
                '業務ロジック的にエキストラ単価マスタの員数割増区分は、テーブル全件では、同じ鋼種には
                '重量の区分によらず同じ員数区分が入っているべき。
                '取り込みファイル中のデータは万が一異なる値が入っている可能性を考慮する。
                If (strExsistsData <> "") And (strExsistsData <> CStr(rowData.JUR_WARI_FL)) Then
                    If (rowData.KOUSYU_CD.Trim() = "") Then
                        strEL = "空白"
                    Else
                        strEL = rowData.KOUSYU_CD.Trim()
                    End If
                    Select Case rowData.sTableNm
                        Case "M58_EXTRA_TNK_1"
                            strExsistsData_2 = "1:寸法１"
                        Case "M58_EXTRA_TNK_2"
                            strExsistsData_2 = "2:寸法２"
                        Case Else
                            strExsistsData_2 = "3:長さ"
                    End Select
                    PO_ErrMsg = CStr(iRow + 1) & "行目" & vbCrLf & "登録済の割増重量区分と違う区分が設定されています" & _
                        "  寸法区分 = " & strExsistsData_2 & " 商品分類ｺｰﾄﾞ = " & strEL & " 員数割増区分 = " & CStr(rowData.JUR_WARI_FL)
                    Exit Function
                End If
                '2行以上の同じ鋼種で JUR_WARI_FLの値が異なっている場合はエラーとする
                For i_Way As Integer = 0 To lstWARI_FL.Count - 1
                    Dim SplitData As String() = lstWARI_FL(i_Way).Split(",")
                    If (SplitData(0) = rowData.sTableNm) And (SplitData(1) = rowData.KOUSYU_CD.Trim()) Then
                        ' Index 3 is the JUR flag from the entry's string.
                        If (SplitData(3) <> CStr(rowData.JUR_WARI_FL)) Then
                            If (rowData.KOUSYU_CD.Trim() = "") Then
                                strEL = "空白"
                            Else
                                strEL = rowData.KOUSYU_CD.Trim()
                            End If

                            Select Case rowData.sTableNm
                                Case "M58_EXTRA_TNK_1"
                                    strExsistsData_2 = "1:寸法１"
                                Case "M58_EXTRA_TNK_2"
                                    strExsistsData_2 = "2:寸法２"
                                Case Else
                                    strExsistsData_2 = "3:長さ"
                            End Select

                            PO_ErrMsg = CStr(iRow + 1) & "行目" & vbCrLf & "取り込みデータ内の同じ商品分類で、寸法毎の重量割増区分が揃っていません　" & _
                                "寸法区分 = " & strExsistsData_2 & " 商品分類ｺｰﾄﾞ = " & strEL & " 重量割増区分 = " & CStr(rowData.JUR_WARI_FL)
                            Exit Function
                        End If
                    End If
                Next

                '----------------------------------------------------------------------------------------------------------

                '重複なしの場合、リストに追加
                strExsistsData = rowData.sTableNm & "," & rowData.KOUSYU_CD.Trim() & "," & CStr(rowData.SUR_WARI_FL) & "," & CStr(rowData.JUR_WARI_FL)
                ' The checks above exit whenever an entry has the same table and code but a
                ' different flag. So each table and code ends up with at most one entry, and an
                ' exact repeat is not added twice.
                Dim bolAdd As Boolean = True
                For i As Integer = 0 To lstWARI_FL.Count - 1
                    If (lstWARI_FL(i) = strExsistsData) Then
                        bolAdd = False
                        Exit For
                    End If

                Next
                If (bolAdd = True) Then lstWARI_FL.Add(strExsistsData)

                '主キーが ある場合は
                'データのロックを行い、ロック後の状態を再検索しておく(この時にInsert/Update/Delete判定もする)
                RtnCode = m_clsExtraTnk.FncLockMyRec(rowData.sTableNm, rowData, PO_ErrMsg, -1)
                ' The lock is taken again here, and its result decides the write. For example,
                ' table 1, code A, To-size 100 becomes Upd if the row is stored and Add if it is
                ' not.
                If (RtnCode = 0) Then
                    'Update
                    rowData.KousinSiji = MstDef.defKousin.Upd
                ElseIf (RtnCode = -150) Then
                    'Insert
                    rowData.KousinSiji = MstDef.defKousin.Add
                Else
                    ' Any other return replaces FncLockMyRec's message with this fixed one.
                    PO_ErrMsg = CStr(iRow + 1) & "行目" & vbCrLf & "データのロックに失敗しました"
                    Exit Function
                End If

                '対象１レコードのチェック成功
                'ストラクトをリストに追加
                PI_List.Add(rowData)

            Next

            Return 0

        Catch ex As Exception
            Dim thisMethod As System.Reflection.MethodBase
            thisMethod = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString() & vbCrLf & thisMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 1レコードの更新
    ''' </summary>
    ''' <param name="PI_Struct">データレコード(Struct)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了,0以外:異常終了</returns>
    Private Function Kousin(ByRef PI_Struct As CLS_M58_ExtraTnk.gtypExtraTnk, _
                            ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer
        Kousin = -255

        Try
            PO_ErrMsg = ""

            ' A row with neither Add nor Upd writes nothing but still goes through the maximum-row
            ' step below.
            Select Case PI_Struct.KousinSiji


                '2008.12.5 Update
                '.INSERTはLockしない方針なので、必要になったタイミングでLock処理を行うが、作り込みが面倒。
                '　　　そのため.INSERT時はCheck時にロックしたまま行うようにする	Start ----------------------------------------
                Case MstDef.defKousin.Add
                    ' RtnCode starts at -150, so an Add row below the maximum goes straight to
                    ' FncInsert without another lock.
                    RtnCode = -150
                    ' A row added at 999999.99 may already have been created by an earlier row of
                    ' this import through the maximum-row step. For example, new rows A 100 then A
                    ' 999999.99: row 100 inserts the maximum row with its own values, then row
                    ' 999999.99 finds that row and updates it with the file values.
                    If (PI_Struct.TO_SUNPOU = 999999.99D) Then
                        RtnCode = m_clsExtraTnk.FncLockMyRec(PI_Struct.sTableNm, PI_Struct, PO_ErrMsg, -1)
                    End If
                    If (RtnCode = 0) Then
                        '同じ取り込み中に先に追加した最大値のレコードは取り込み値で更新する
                        RtnCode = m_clsExtraTnk.FncUpdate(PI_Struct.sTableNm, PI_Struct, False, PO_ErrMsg)
                    ElseIf (RtnCode = -150) Then
                        RtnCode = m_clsExtraTnk.FncInsert(PI_Struct.sTableNm, PI_Struct, False, PO_ErrMsg)
                    Else
                        ' A lock result other than 0 or -150 fails with FncLockMyRec's message.
                        Exit Function
                    End If
                    If (RtnCode < 0) Then
                        Exit Function
                    Else
                        ' An Add row is counted here whether it was inserted or took the update
                        ' path for an already-added maximum row.
                        m_insCnt += 1
                    End If
                    '2008.12.5 Update End --------------------------------------------------------------------------------------
                Case MstDef.defKousin.Upd

                    RtnCode = m_clsExtraTnk.FncUpdate(PI_Struct.sTableNm, PI_Struct, False, PO_ErrMsg)
                    If (RtnCode < 0) Then
                        Exit Function
                    Else
                        ' Only rows marked Upd by CheckData are counted here.
                        m_updCnt += 1
                    End If


                Case Else
                    '更新対象外

            End Select

            ' Every imported table and code gets a row at To-size 999999.99 carrying this row's
            ' flags and amounts, unless one already exists. Example: code A at 100 and 500 with no
            ' max row; after row 100 a 999999.99 row with row 100's values is inserted, and row
            ' 500 finds it and adds nothing. An existing max row is left unchanged, and the added
            ' row is not counted in m_insCnt.
            If (PI_Struct.TO_SUNPOU <> 999999.99) Then
                '最大値のレコードが無ければ追加しておく
                Dim maxPlusOneRec As New CLS_M58_ExtraTnk.gtypExtraTnk
                ' Only the table, code, flags and amounts are copied. TRK_YMD, MNT_YMD and INPMAN
                ' are not set and keep their initialized values.
                maxPlusOneRec.Initialize()
                maxPlusOneRec.sTableNm = PI_Struct.sTableNm
                maxPlusOneRec.KOUSYU_CD = PI_Struct.KOUSYU_CD
                maxPlusOneRec.SUR_WARI_FL = PI_Struct.SUR_WARI_FL
                maxPlusOneRec.SUR_DEC = PI_Struct.SUR_DEC
                maxPlusOneRec.JUR_WARI_FL = PI_Struct.JUR_WARI_FL
                maxPlusOneRec.JUR_DEC = PI_Struct.JUR_DEC
                maxPlusOneRec.TO_SUNPOU = 999999.99D
                ' A return of 0 means the maximum row already exists, so it is left as it is and
                ' nothing is written.
                RtnCode = m_clsExtraTnk.FncLockMyRec(maxPlusOneRec.sTableNm, maxPlusOneRec, PO_ErrMsg, -1)
                If (RtnCode <> 0) Then
                    If (RtnCode = -150) Then
                        '無い場合はInsert
                        RtnCode = m_clsExtraTnk.FncInsert(PI_Struct.sTableNm, maxPlusOneRec, False, PO_ErrMsg)
                        If (RtnCode < 0) Then
                            Exit Function
                        End If
                    Else
                        ' A lock result other than 0 or -150 fails the row with FncLockMyRec's
                        ' message.
                        Exit Function
                    End If
                End If
            End If

            Return 0

        Catch ex As Exception
            Dim thisMethod As System.Reflection.MethodBase
            thisMethod = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString() & vbCrLf & thisMethod.Name
        End Try

    End Function


    ''' <summary>
    ''' インポート項目リストをリストビューにセットする
    ''' </summary>
    ''' <param name="PO_ListView">出力先リストビュー</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了,0以外:異常終了</returns>
    Public Function SetListExtraTnkItem(ByRef PO_ListView As ListView, ByRef PO_ErrMsg As String) As Integer
        Const FUNC_NAME As String = "SetListExtraTnkItem"

        SetListExtraTnkItem = -255
        Try
            PO_ErrMsg = ""

            If (PO_ListView Is Nothing) Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Function
            End If

            ' Clearing first means repeated calls rebuild the list rather than adding items again.
            PO_ListView.Items.Clear()

            '各項目行の追加
            For i As Integer = 0 To CInt(MyId.ListEnd) - 1
                Dim item As New ListViewItem
                Select Case i
                    ' The table flag, code and To-size are not shown, so the list holds the four
                    ' value items only, with Tags 3 to 6.
                    Case MyId.TABLE_FL, MyId.KOUSYU_CD, MyId.TO_SUNPOU
                        Continue For
                    Case MyId.SUR_WARI_FL
                        item.Text = "員数割増区分"
                        ' ToolTipText starts empty, so the text begins with a line break.
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "0:単価 1:割増掛率"
                    Case MyId.SUR_DEC
                        item.Text = "員数割増設定値"
                        item.ToolTipText &= vbCrLf & "数値を指定"
                        ' These are the same bounds that CheckDataLine enforces.
                        item.ToolTipText &= vbCrLf & "0～" & CStr(999999999D)
                    Case MyId.JUR_WARI_FL
                        item.Text = "重量割増区分"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "0:単価 1:割増掛率"
                    Case MyId.JUR_DEC
                        item.Text = "重量割増設定値"
                        item.ToolTipText &= vbCrLf & "数値を指定"
                        item.ToolTipText &= vbCrLf & "0～" & CStr(999999999D)
                End Select
                ' Tag holds the MyId value as an Integer, the same form as the entries of m_arrID.
                item.Tag = i
                PO_ListView.Items.Add(item)
            Next
            Return 0

        Catch ex As Exception
            Dim thisMethod As System.Reflection.MethodBase
            thisMethod = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            ' The message format matches the other methods: exception text, then the type name and
            ' method name.
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString() & vbCrLf & thisMethod.Name
        End Try

    End Function

End Module
