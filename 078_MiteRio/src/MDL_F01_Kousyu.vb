''' <summary>
''' 鋼種マスタインポート モジュール
''' </summary>
Module MDL_F01_Kousyu

    Private m_clsKousyu As CLS_M11_KOUSYU '---鋼種Ｍ取得用
    Private m_existMyRec As Boolean

    Private Enum MyId
        KOUSYU_CD
        KOUSYU_NM
        HIJYU
        ListEnd
    End Enum

    ''' <summary>鋼種マスタインポート関数</summary>
    ''' <param name="PI_FilePath">読込ファイルパス</param>
    ''' <param name="PI_IdLineNo">ID指定行のシート上の行位置</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ返却用</param>
    ''' <returns>0:成功  0以外:失敗</returns>
    Public Function Import_Kousyu(ByVal PI_FilePath As String, _
                                  ByVal PI_IdLineNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' The loop index i is a 0-based position in strLines, while error messages report i + 1 as
        ' the 1-based row number.
        Dim strLines() As String
        Dim i As Integer
        Dim udt As CLS_M11_KOUSYU.gtypKousyu
        Dim intRtn As Integer
        Dim blnBeginTran As Boolean = False

        ' -255 stays the result unless every step reaches the final assignment; the Finally block
        ' relies on that non-zero value to roll back.
        Import_Kousyu = -255

        Try

            PO_ErrMsg = ""

            ' m_insCnt and m_updCnt are reset here and incremented per row in Kousin, so after a
            ' run they count only rows written by this call.
            m_insCnt = 0
            m_updCnt = 0

            If PI_FilePath = "" Then
                PO_ErrMsg = "鋼種マスタインポートのファイルパスが指定されていません"
                Exit Try
            End If

            m_frmSyori.SetBarValue(1, 0, 0)

            ' Setting 0 reads the file as code page 932 (Shift_JIS); any other value reads it as
            ' 65001 (UTF-8).
            If m_txtCharactorCode = 0 Then
                strLines = IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(932))
            Else
                strLines = IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(65001))
            End If

            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' This creates the table accessor m_clsKousyu, which CheckDataLine and Kousin both
            ' use; it must run before the row loop.
            If GetMasterList_NeedAlways(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            m_frmSyori.SetBarValue(strLines.Length, 0, 0)

            ' blnBeginTran records that a transaction is open, so the Finally block rolls back
            ' only one that was actually started.
            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnBeginTran = True

            ' PI_IdLineNo is the 1-based sheet row of the ID line, so as a 0-based index it points
            ' at the first row after it. For example, if the IDs are on row 1, the loop starts at
            ' index 1, which is row 2.
            For i = PI_IdLineNo To (strLines.Length - 1)

                udt = New CLS_M11_KOUSYU.gtypKousyu

                ' A fresh structure per row keeps values loaded or parsed for the previous row
                ' from leaking into this one.
                intRtn = CheckDataLine(strLines(i), udt, PO_ErrMsg)

                ' The first bad row stops the whole import with its row number prefixed, and no
                ' later rows are attempted.
                If intRtn <> 0 Then
                    PO_ErrMsg = CStr(i + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Try
                Else
                    intRtn = Kousin(udt, PO_ErrMsg)
                    If intRtn <> 0 Then
                        PO_ErrMsg = CStr(i + 1) & "行目" & vbCrLf & PO_ErrMsg
                        Exit Try
                    End If
                End If

                m_frmSyori.CountUp(3)
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next

            ' Commit is reached only when every row passed both validation and the write; an Exit
            ' Try anywhere above skips it.
            gcnnMain.Commit()
            blnBeginTran = False

            Import_Kousyu = 0

        Catch ex As Exception
            ' Frame 0 is the current method, so the message carries the exception text plus this
            ' module's type and method name.
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

        Finally
            ' Any non-zero result with an open transaction, whether from a validation exit, a
            ' cancel or an exception, undoes every row already written in this run.
            If Import_Kousyu <> 0 And blnBeginTran = True Then
                gcnnMain.RollBack()
                blnBeginTran = False
            End If

        End Try

    End Function


    ''' <summary>マスタリスト初期取得項目以外の定位置取得関数</summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ返却用</param>
    ''' <returns>0:成功  0以外:失敗</returns>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer

        GetMasterList_NeedAlways = -255

        Try

            PO_ErrMsg = ""

            m_frmSyori.SetBarValue(1, 0, 0)

            ' The accessor is bound to the shared connection gcnnMain, so its locks and writes
            ' take part in the transaction opened by Import_Kousyu.
            m_clsKousyu = New CLS_M11_KOUSYU(gcnnMain)

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            GetMasterList_NeedAlways = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

        End Try

    End Function


    ''' <summary>データ行（1行チェック）関数</summary>
    ''' <param name="PI_Line">データ行</param>
    ''' <param name="PO_Struct">データ行の各項目を格納する構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ返却用</param>
    ''' <returns>0:成功  0以外:失敗</returns>
    Private Function CheckDataLine(ByVal PI_Line As String, ByRef PO_Struct As CLS_M11_KOUSYU.gtypKousyu, _
                                   ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer
        Dim strItemName As String

        CheckDataLine = -255

        Dim strVals() As String
        Dim strW As String
        Dim objShiftJis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Try
            PO_ErrMsg = ""

            ' The defaults "(名称なし)" and 0 remain for a new code when the name or ratio column is
            ' not among the imported IDs.
            PO_Struct.Initialize()
            PO_Struct.KOUSYU_NM = "(名称なし)"
            PO_Struct.HIJYU = 0

            strVals = Nothing
            ' Setting 0 splits on tabs and any other value splits on commas. A field containing
            ' the separator is split regardless of quotes.
            If m_txtSeparator = 0 Then
                strVals = PI_Line.Split(CChar(vbTab))
            Else
                strVals = PI_Line.Split(CChar(","))
            End If

            ' Extra columns beyond m_arrID.Count are allowed and ignored; only the first
            ' m_arrID.Count fields are read, in the order of m_arrID.
            If strVals.Length < m_arrID.Count Then
                PO_ErrMsg = "項目ID行で指定している項目数よりデータ行の項目数が少ないです"
                Exit Try
            End If

            For i As Integer = 0 To m_arrID.Count - 1

                strVals(i) = strVals(i).Trim
                strW = strVals(i).Trim

                If strW <> "" Then
                    ' Only one double quote is removed from each end. For example, "AB1" becomes
                    ' AB1, and a lone " becomes an empty string.
                    If strW.Substring(0, 1) = """" Then
                        strW = strW.Substring(1)
                    End If

                    If strW <> "" AndAlso strW.Substring(strW.Length - 1, 1) = """" Then
                        strW = strW.Substring(0, strW.Length - 1)
                    End If
                End If

                Select Case m_arrID.Item(i)
                    Case MyId.KOUSYU_CD

                        strItemName = "鋼種ｺｰﾄﾞ (" & CStr(i + 1) & "列目) "

                        If strW = "" Then
                            PO_ErrMsg = strItemName & "が指定されていません"
                            Exit Try
                        End If

                        ' Shift_JIS encodes half-width characters in one byte and full-width ones
                        ' in two. For example, "AB" gives 2 bytes and length 2, while "Ａ" gives 2
                        ' bytes and length 1, which is rejected.
                        If strW.Length <> objShiftJis.GetByteCount(strW) Then
                            PO_ErrMsg = strItemName & "に全角文字が入っています"
                            Exit Try
                        End If

                        If strW.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strItemName & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています     値 = " & strW
                            Exit Try
                        End If

                        If strW.IndexOf("*") >= 0 Or _
                           strW.IndexOf("/") >= 0 Or _
                           strW.IndexOf("!") >= 0 Or _
                           strW.IndexOf("#") >= 0 Or _
                           strW.IndexOf("&") >= 0 Or _
                           strW.IndexOf("?") >= 0 Or _
                           strW.IndexOf("@") >= 0 Or _
                           strW.IndexOf("(") >= 0 Or _
                           strW.IndexOf(")") >= 0 Or _
                           strW.IndexOf("<") >= 0 Or _
                           strW.IndexOf(">") >= 0 Or _
                           strW.IndexOf("[") >= 0 Or _
                           strW.IndexOf("]") >= 0 Or _
                           strW.IndexOf("「") >= 0 Or _
                           strW.IndexOf("」") >= 0 Or _
                           strW.IndexOf("{") >= 0 Or _
                           strW.IndexOf("}") >= 0 Or _
                           strW.IndexOf("【") >= 0 Or _
                           strW.IndexOf("】") >= 0 Or _
                           strW.IndexOf("|") >= 0 Or _
                           strW.IndexOf("~") >= 0 Or _
                           strW.IndexOf("`") >= 0 Or _
                           strW.IndexOf("^") >= 0 Or _
                           strW.IndexOf("_") >= 0 Or _
                           strW.IndexOf("=") >= 0 Or _
                           strW.IndexOf(":") >= 0 Or _
                           strW.IndexOf(";") >= 0 Then

                            PO_ErrMsg = strItemName & "に下記いずれかの使用禁止記号が入っています" & vbCrLf & _
                                        "* / ! # & ? @  () <> [] 「」{} 【】| ~ ` ^ _ = : ; " & vbCrLf & _
                                        "値 = " & strW
                            Exit Try
                        End If

                        If Com06_IsCdVal(strW) = False Then
                            PO_ErrMsg = strItemName & "に a～z、A～Z、0～9および、半角記号（+ - $ % \ , .）以外の文字が入っています     値 = " & strW
                            Exit Try
                        End If

                        ' After the full-width check every character is one byte, so a length
                        ' limit of 15 is the same as the 15-byte limit in the message.
                        If strW.Length > 15 Then
                            PO_ErrMsg = strItemName & "が" & 15 & "ﾊﾞｲﾄを超えています"
                            Exit Try
                        End If

                        PO_Struct.KOUSYU_CD = strW

                        ' m_existMyRec is module state read later by Kousin to choose between
                        ' insert and update for this same row.
                        m_existMyRec = False
                        ' A return of 0 means the code exists and its row is now locked, -150
                        ' means it does not exist, and any other value aborts with the message set
                        ' by the accessor.
                        intRtn = m_clsKousyu.FncLockMyRec(PO_Struct.KOUSYU_CD, PO_ErrMsg, -1)
                        If intRtn = 0 Then
                            m_existMyRec = True
                            ' The stored record is loaded into PO_Struct, so fields from columns
                            ' that follow in m_arrID overwrite it, and fields not imported keep
                            ' their stored values.
                            intRtn = m_clsKousyu.GetOneKousyu(PO_Struct.KOUSYU_CD, PO_Struct, PO_ErrMsg)
                            If intRtn < 0 Then
                                Exit Try
                            End If

                        ElseIf intRtn = -150 Then
                            m_existMyRec = False
                        Else
                            Exit Try
                        End If

                    Case MyId.KOUSYU_NM

                        strItemName = "鋼種名  (" & CStr(i + 1) & "列目) "

                        If strW = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strItemName & "は必ず値を指定してください"
                            Exit Try
                        End If

                        '鋼種名にシングルコーテーションが含まれていればSQLエラーとなるため、全角に変換します
                        strW = strW.Replace("'", "’")

                        ' The same 20 limit is shown in the tooltip built by SetListKousyuItem.
                        strW = Com06_StrCut(strW, 20, "L", False)
                        PO_Struct.KOUSYU_NM = strW

                    Case MyId.HIJYU

                        strItemName = "比重  (" & CStr(i + 1) & "列目)  "

                        ' IsNumeric accepts an empty string as false, so a blank ratio column is
                        ' an error rather than 0.
                        If IsNumeric(strW) = False Then
                            PO_ErrMsg = strItemName & "が数値ではありません     値 = " & strW
                            Exit Try
                        End If

                        ' Both ends are inclusive. For example, 0 and 9999.999999 pass, while -0.1
                        ' and 10000 are rejected.
                        If CDec(strW) < 0 Or CDec(strW) > 9999.999999 Then
                            PO_ErrMsg = strItemName & "が範囲外です(指定可能範囲　0～" & 9999.999999 & ")     値 = " & strW
                            Exit Try
                        End If
                        PO_Struct.HIJYU = CDec(strW)

                    ' Any ID value not handled above, including ListEnd, fails the row.
                    Case Else
                        PO_ErrMsg = "指定された項目IDが見つかりません"
                        Exit Try
                End Select

            Next i

            ' An existing row gets both MNT_YMD and TRK_YMD set to server time, while a new row
            ' gets only MNT_YMD; both record gstrInpMan as the input person.
            If m_existMyRec = True Then
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            Else
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            End If

            CheckDataLine = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

        End Try

    End Function

    ''' <summary>データ行の更新関数</summary>
    ''' <param name="PI_Struct">データ行の各項目を格納する構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ返却用</param>
    ''' <returns>0:成功  0以外:失敗</returns>
    Private Function Kousin(ByRef PI_Struct As CLS_M11_KOUSYU.gtypKousyu, ByRef PO_ErrMsg As String) As Integer

        Kousin = -255

        Try

            PO_ErrMsg = ""

            ' m_existMyRec was set by the KOUSYU_CD check for the row just validated, so
            ' CheckDataLine must run before this for each row.
            If m_existMyRec = False Then
                ' A negative return is treated as failure, and the counters are bumped only after
                ' a successful write.
                If m_clsKousyu.FncInsert(PI_Struct, False, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
                m_insCnt += 1
            Else
                If m_clsKousyu.FncUpdate(PI_Struct, False, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
                m_updCnt += 1
            End If

            Kousin = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

        End Try

    End Function

    ''' <summary>インポート項目名を設定する関数</summary>
    ''' <param name="PO_ListView">一覧名称</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ返却用</param>
    ''' <returns>0:成功  0以外:失敗</returns>
    Public Function SetListKousyuItem(ByRef PO_ListView As ListView, ByRef PO_ErrMsg As String) As Integer

        SetListKousyuItem = -255

        Try
            PO_ErrMsg = ""

            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Try
            End If

            ' The list is rebuilt from scratch, so repeated calls do not duplicate items.
            PO_ListView.Items.Clear()

            Dim item As ListViewItem

            ' ListEnd is the count of real IDs (3), so i runs 0 to 2 over KOUSYU_CD, KOUSYU_NM and
            ' HIJYU.
            For i As Integer = 0 To MyId.ListEnd - 1
                item = New ListViewItem

                Select Case i
                    Case MyId.KOUSYU_CD
                        ' The code column is not offered as a selectable item, and Continue For
                        ' also skips the Tag and Add below for it.
                        Continue For
                    Case MyId.KOUSYU_NM
                        item.Text = "鋼種名"
                        ' The tooltip starts with a line break because it is assigned directly
                        ' rather than appended.
                        item.ToolTipText = vbCrLf & 20 & " ﾊﾞｲﾄまで"
                    Case MyId.HIJYU
                        item.Text = "比重"
                        item.ToolTipText &= vbCrLf & "数値を指定"
                        item.ToolTipText &= vbCrLf & "0～" & 9999.999999
                End Select

                ' Tag holds the MyId integer, which the caller can use to build the ID list that
                ' CheckDataLine later matches in its Select Case.
                item.Tag = i
                PO_ListView.Items.Add(item)
            Next i

            SetListKousyuItem = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

        End Try

    End Function

End Module
