' Imports delivery-destination master rows from a tab- or comma-separated text file. Import_Nounyu
' reads every line, creates the record class, and loads the customer and office code lists only
' when those columns are chosen. It then runs CheckDataLine and Kousin for each data line inside
' one transaction. CheckDataLine maps field i to item ID m_arrID(i), validates and cuts the value
' into the record, and sets m_existMyRec by locking any stored row with that code; Kousin reads
' that flag to insert or update. The first bad row, exception or cancel rolls back the whole file,
' and SetListNounyuItem lists the items a user can pick.
Option Explicit On

Module MDL_F01_Nounyu
    ''' <summary>
    ''' Item IDs: their numeric values are what m_arrID holds and what SetListNounyuItem stores in
    ''' each item's Tag, so reordering them changes which field a chosen column fills. ListEnd
    ''' serves as the item count.
    ''' </summary>
    Private Enum MyId
        NOUNYU_CD       '納入先コード
        NOUNYU_KM       '納入先カナ名
        NOUNYU_NM1      '納入先名１
        NOUNYU_NM2      '納入先名２
        KEISYO_NM       '敬称
        NOUNYU_RM       '納入先略名
        POST_NO         '郵便番号
        ADR1            '住所１
        ADR2            '住所２
        TELNO           '電話番号
        FAXNO           'ＦＡＸ番号
        MAIL            'メールアドレス
        URL             'URL
        TOKSK_CD        '得意先コード
        JIGYOU_CD       '事業所コード
        BIKOU           '備考
        SIYO_KBN        '使用区分
        ListEnd
    End Enum

    Private m_clsNounyu As CLS_M33_Nounyu
    Private m_clsJigyou As CLS_M20_Jigyou
    Private m_clsToksk As CLS_M32_Toksk
    ''' <summary>
    ''' True when the current row's code already exists. CheckDataLine sets it while handling the
    ''' code column, and Kousin consumes it for the same row.
    ''' </summary>
    Private m_existMyRec As Boolean
    ''' <summary>
    ''' True when the short-name column is among the chosen columns; NM1 then no longer fills the
    ''' short name.
    ''' </summary>
    Private m_existIdRm As Boolean

    ''' <summary>
    ''' Filled by GetOtherMaster and searched by CheckDataLine to reject unknown office and customer
    ''' codes.
    ''' </summary>
    Private m_lstJigyou As New List(Of CLS_M20_Jigyou.gtypJigyou)
    Private m_lstToksk As New List(Of CLS_M32_Toksk.gtypToksk)


    ''' <summary>
    ''' Returns 0 on success and -255 otherwise, with PO_ErrMsg set. PI_IdLineNo is the zero-based
    ''' index of the first data line, so 1 skips a single header line. m_frmSyori, m_arrID and the
    ''' encoding and separator switches must be set before the call.
    ''' </summary>
    Public Function Import_Nounyu(ByVal PI_FilePath As String, _
                                 ByVal PI_IdLineNo As Integer, _
                                 ByRef PO_ErrMsg As String) As Integer

        Dim lngRtn As Integer = -255
        Dim tranStart As Boolean = False

        Try
            PO_ErrMsg = ""
            m_insCnt = 0
            m_updCnt = 0

            If PI_FilePath = "" Then
                PO_ErrMsg = "納入先マスタインポートのファイルパスが指定されていません"
                Exit Try
            End If

            m_frmSyori.SetBarValue(1, 0, 0)
            Dim arySrc() As String
            ' 0 reads the file as Shift_JIS (code page 932); any other value reads it as UTF-8
            ' (65001). The whole file is held in memory.
            If m_txtCharactorCode = 0 Then
                arySrc = IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(932))
            Else
                arySrc = IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(65001))
            End If
            m_frmSyori.CountUp(0)

            '処理を中止するのか調べる
            System.Windows.Forms.Application.DoEvents()
            ' The DoEvents call before this check lets a click on the progress form's cancel
            ' button be processed before the flag is read.
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' Both master loads happen before the transaction begins, so a failure here leaves
            ' nothing to roll back.
            If GetMasterList_NeedAlways(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            If GetOtherMaster(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            m_frmSyori.SetBarValue(arySrc.Length, 0, 0)

            'トランザクション開始
            If FK01.gcnnMain.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' Tells Finally that an open transaction must be rolled back if the import does not
            ' reach success.
            tranStart = True

            Dim i As Integer
            Dim udtMst As CLS_M33_Nounyu.gtypNounyu
            ' Errors are prefixed with the 1-based line number: index 4 is reported as "5行目".
            For i = PI_IdLineNo To arySrc.Length - 1
                udtMst = New CLS_M33_Nounyu.gtypNounyu
                If CheckDataLine(arySrc(i), udtMst, PO_ErrMsg) <> 0 Then
                    PO_ErrMsg = CStr(i + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Try
                End If
                If Kousin(udtMst, PO_ErrMsg) <> 0 Then
                    PO_ErrMsg = CStr(i + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Try
                End If
                m_frmSyori.CountUp(3)
                System.Windows.Forms.Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            ' Commit happens only after every line was checked and written; the counters then hold
            ' the numbers of inserted and updated rows.
            FK01.gcnnMain.Commit()
            tranStart = False

            lngRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' lngRtn is still -255 after any Exit Try or exception past BeginTrans, so a bad row
            ' also undoes every row written before it in this file.
            If lngRtn <> 0 And tranStart = True Then
                FK01.gcnnMain.RollBack()
                tranStart = False
            End If
        End Try

        Return lngRtn
    End Function

    ''' <summary>
    ''' Creates the record class on the main connection. This must run before CheckDataLine, which
    ''' uses m_clsNounyu for locking and lookup. Returns 0, or -255 on exception or cancel.
    ''' </summary>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            m_frmSyori.SetBarValue(1, 0, 0)
            m_clsNounyu = New CLS_M33_Nounyu(FK01.gcnnMain)
            m_frmSyori.CountUp(1)

            '処理を中止するのか調べる
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            RtnCode = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return RtnCode
    End Function

    ''' <summary>
    ''' Scans the chosen item IDs once. It records whether the short-name column is present and
    ''' calls the customer or office loader only when that column is chosen. A negative loader
    ''' return leaves -255 with the loader's message.
    ''' </summary>
    Private Function GetOtherMaster(ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            m_existIdRm = False
            For i As Integer = 0 To m_arrID.Count - 1
                If m_arrID(i) = MyId.NOUNYU_RM Then
                    m_existIdRm = True
                End If
                Select Case m_arrID(i)
                    Case MyId.TOKSK_CD
                        m_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)
                        If m_clsToksk.GetToksk(m_lstToksk, PO_ErrMsg) < 0 Then
                            Exit Try
                        End If
                    Case MyId.JIGYOU_CD
                        m_clsJigyou = New CLS_M20_Jigyou(FK01.gcnnMain)
                        If m_clsJigyou.GetJigyou(m_lstJigyou, PO_ErrMsg) < 0 Then
                            Exit Try
                        End If
                    Case Else
                        Continue For
                End Select
            Next

            RtnCode = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return RtnCode
    End Function

    ''' <summary>
    ''' Parses one line into PO_Struct. NM1 and RM start as "(名称なし)" so a row without those columns
    ''' still has a name. Returns 0, or -255 with PO_ErrMsg naming the column by its 1-based
    ''' position.
    ''' </summary>
    Private Function CheckDataLine(ByVal PI_Line As String, _
                                   ByRef PO_Struct As CLS_M33_Nounyu.gtypNounyu, _
                                   ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer = -255
        Dim lngRtn As Integer
        Dim MstName As String
        Dim SrcItem() As String
        Dim Find As Boolean
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Try
            PO_ErrMsg = ""
            PO_Struct.Initialize()
            PO_Struct.NM1 = "(名称なし)"
            PO_Struct.RM = "(名称なし)"

            SrcItem = Nothing

            If m_txtSeparator = 0 Then
                SrcItem = PI_Line.Split(vbTab)
            Else : SrcItem = PI_Line.Split(",")
            End If
            ' Extra trailing fields are ignored and too few fail: with three chosen columns, "a,b"
            ' is rejected and "a,b,c,d" uses only a, b and c.
            If SrcItem.Length < m_arrID.Count Then
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Try
            End If

            For i As Integer = 0 To m_arrID.Count - 1
                SrcItem(i) = SrcItem(i).Trim()
                Dim SrcVal As String = SrcItem(i).Trim()

                ' After trimming, one leading and one trailing double quote are removed, so "A01"
                ' in quotes becomes A01, while spaces inside the quotes stay.
                If SrcVal <> "" Then
                    If SrcVal.Substring(0, 1) = Chr(34) Then SrcVal = SrcVal.Substring(1)
                    If SrcVal <> "" AndAlso SrcVal.Substring(SrcVal.Length - 1, 1) = Chr(34) Then SrcVal = SrcVal.Substring(0, SrcVal.Length - 1)
                End If

                Select Case m_arrID(i)
                    Case MyId.NOUNYU_CD
                        MstName = "納入先ｺｰﾄﾞ (" & CStr(i + 1) & "列目) "
                        If SrcVal = "" Then
                            PO_ErrMsg = MstName & "が指定されていません"
                            Exit Try
                        End If
                        ' Under Shift_JIS a full-width character takes two bytes, so its byte
                        ' count exceeds its length: "A１" has length 2 but 3 bytes and is rejected.
                        If sjis.GetByteCount(SrcVal) <> SrcVal.Length Then
                            PO_ErrMsg = MstName & "に全角文字が入っています" & _
                                         "     値 = " & SrcVal
                            Exit Try
                        End If
                        If SrcVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = MstName & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                         "     値 = " & SrcVal
                            Exit Try
                        End If
                        If SrcVal.IndexOf("*") >= 0 Or _
                           SrcVal.IndexOf("/") >= 0 Or _
                           SrcVal.IndexOf("!") >= 0 Or _
                           SrcVal.IndexOf("#") >= 0 Or _
                           SrcVal.IndexOf("&") >= 0 Or _
                           SrcVal.IndexOf("?") >= 0 Or _
                           SrcVal.IndexOf("@") >= 0 Or _
                           SrcVal.IndexOf("(") >= 0 Or _
                           SrcVal.IndexOf(")") >= 0 Or _
                           SrcVal.IndexOf("<") >= 0 Or _
                           SrcVal.IndexOf(">") >= 0 Or _
                           SrcVal.IndexOf("[") >= 0 Or _
                           SrcVal.IndexOf("]") >= 0 Or _
                           SrcVal.IndexOf("「") >= 0 Or _
                           SrcVal.IndexOf("」") >= 0 Or _
                           SrcVal.IndexOf("{") >= 0 Or _
                           SrcVal.IndexOf("}") >= 0 Or _
                           SrcVal.IndexOf("【") >= 0 Or _
                           SrcVal.IndexOf("】") >= 0 Or _
                           SrcVal.IndexOf("|") >= 0 Or _
                           SrcVal.IndexOf("~") >= 0 Or _
                           SrcVal.IndexOf("`") >= 0 Or _
                           SrcVal.IndexOf("^") >= 0 Or _
                           SrcVal.IndexOf("_") >= 0 Or _
                           SrcVal.IndexOf("=") >= 0 Or _
                           SrcVal.IndexOf(":") >= 0 Or _
                           SrcVal.IndexOf(";") >= 0 Then
                            PO_ErrMsg = MstName & "に下記いずれかの使用禁止記号が入っています" & vbCrLf & _
                                        "* / ! # & ? @  () <> [] 「」{} 【】| ~ ` ^ _ = : ; " & vbCrLf & _
                                        "値 = " & SrcVal
                            Exit Try
                        End If
                        If Com06.Com06_IsCdVal(SrcVal) = False Then
                            PO_ErrMsg = MstName & "に a～z、A～Z、0～9および、半角記号（+ - $ % \ , .）以外の文字が入っています" & _
                                         "     値 = " & SrcVal
                            Exit Try
                        End If
                        ' Every character is single-byte by this point, so the 14-character limit
                        ' equals the 14-byte limit in the message.
                        If SrcVal.Length > 14 Then
                            PO_ErrMsg = MstName & "が" & CStr(14) & "ﾊﾞｲﾄを超えています" & _
                                         "     値 = " & SrcVal
                            Exit Try
                        End If
                        PO_Struct.CD = SrcVal
                        m_existMyRec = False
                        ' A return of 0 means a row with this code exists: it is loaded into
                        ' PO_Struct whatever its usage flag (defFindSiyoKbn.All), and the row
                        ' becomes an update. -150 makes the row an insert; any other value aborts
                        ' with the message the call left.
                        lngRtn = m_clsNounyu.FncLockMyRec(PO_Struct.CD, PO_ErrMsg, -1)
                        If lngRtn = 0 Then
                            m_existMyRec = True
                            lngRtn = m_clsNounyu.GetOneNounyu(PO_Struct.CD, PO_Struct, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
                            If lngRtn < 0 Then Exit Try
                        ElseIf lngRtn = -150 Then
                            m_existMyRec = False
                        Else
                            Exit Try
                        End If

                    Case MyId.NOUNYU_KM
                        ' Free-text fields turn a half-width ' into the full-width ’ and are cut
                        ' with Com06_StrCut to the limits the list view tooltips give in bytes.
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 100, "L", False)
                        PO_Struct.KM = SrcVal

                    Case MyId.NOUNYU_NM1
                        MstName = "納入先名１  (" & CStr(i + 1) & "列目) "
                        ' An empty NM1 is an error only when its column is chosen; otherwise the
                        ' default name stays.
                        If SrcVal = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & MstName & "は必ず値を指定してください"
                            Exit Try
                        End If
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 100, "L", False)
                        PO_Struct.NM1 = SrcVal
                        ' With no short-name column, RM takes NM1 cut to 20 while RM is still the
                        ' default or blank. With that column chosen, RM comes only from it.
                        If m_existIdRm = False And (PO_Struct.RM.Trim = "(名称なし)" Or PO_Struct.RM.Trim = "") Then
                            PO_Struct.RM = Com06.Com06_StrCut(SrcVal, 20, "L", False)
                        End If

                    Case MyId.NOUNYU_NM2
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 100, "L", False)
                        PO_Struct.NM2 = SrcVal

                    Case MyId.KEISYO_NM
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 4, "L", False)
                        PO_Struct.KEISYO_NM = SrcVal

                    Case MyId.NOUNYU_RM
                        MstName = "納入先略名  (" & CStr(i + 1) & "列目) "
                        If SrcVal = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & MstName & "は必ず値を指定してください"
                            Exit Try
                        End If
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 20, "L", False)
                        PO_Struct.RM = SrcVal

                    Case MyId.POST_NO
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 8, "L", False)
                        PO_Struct.POST_NO = SrcVal

                    Case MyId.ADR1
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 100, "L", False)
                        PO_Struct.ADR1 = SrcVal

                    Case MyId.ADR2
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 100, "L", False)
                        PO_Struct.ADR2 = SrcVal

                    Case MyId.TELNO
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 15, "L", False)
                        PO_Struct.TELNO = SrcVal

                    Case MyId.FAXNO
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 15, "L", False)
                        PO_Struct.FAXNO = SrcVal

                    Case MyId.MAIL
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 50, "L", False)
                        PO_Struct.MAIL = SrcVal

                    Case MyId.URL
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 50, "L", False)
                        PO_Struct.URL = SrcVal

                    Case MyId.TOKSK_CD
                        ' An empty customer code is accepted and stored as empty. A value must
                        ' exactly match a loaded code after the stored code is trimmed.
                        If SrcVal <> "" Then
                            Find = False
                            For ii As Integer = 0 To m_lstToksk.Count - 1
                                If m_lstToksk(ii).CD.Trim = SrcVal Then
                                    Find = True
                                    Exit For
                                End If
                            Next
                            If Find = False Then
                                PO_ErrMsg = "得意先ｺｰﾄﾞ (" & CStr(i + 1) & "列目) に未登録のコードが指定されています" & _
                                            "     値 = " & SrcVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.TOKSK_CD = SrcVal

                    Case MyId.JIGYOU_CD
                        ' Office codes follow the same rule, checked against m_lstJigyou.
                        If SrcVal <> "" Then
                            Find = False
                            For ii As Integer = 0 To m_lstJigyou.Count - 1
                                If m_lstJigyou(ii).CD.Trim = SrcVal Then
                                    Find = True
                                    Exit For
                                End If
                            Next
                            If Find = False Then
                                PO_ErrMsg = "事業所コード (" & CStr(i + 1) & "列目) に未登録のコードが指定されています" & _
                                            "     値 = " & SrcVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.JIGYOU_CD = SrcVal

                    Case MyId.BIKOU
                        SrcVal = SrcVal.Replace("'", "’")
                        SrcVal = Com06.Com06_StrCut(SrcVal, 40, "L", False)
                        PO_Struct.BIKOU = SrcVal

                    Case MyId.SIYO_KBN
                        ' Only the exact strings "0" and "1" pass, so empty or "2" fails, and CInt
                        ' cannot fail below.
                        If SrcVal <> CStr(0) And _
                           SrcVal <> CStr(1) Then
                            PO_ErrMsg = "使用区分 (" & CStr(i + 1) & "列目) に " & CStr(0) & "," & CStr(1) & " 以外の値が指定されています" & _
                                        "     値 = " & SrcVal
                            Exit Try
                        End If
                        PO_Struct.SIYO_KBN = CInt(SrcVal)

                    ' An ID outside MyId stops the row instead of skipping the field.
                    Case Else
                        PO_ErrMsg = "指定された項目IDが見つかりません"
                        Exit Try
                End Select
            Next

            ' An existing row leaves TRK_YMD as loaded and gets only a new maintenance date. A new
            ' row gets both dates from server time.
            If m_existMyRec = True Then
                PO_Struct.MNT_YMD = FK01.gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = FK01.gstrInpMan
            Else
                PO_Struct.TRK_YMD = FK01.gcnnMain.GetSvrTime(False)
                PO_Struct.MNT_YMD = FK01.gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = FK01.gstrInpMan
            End If

            RtnCode = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return RtnCode
    End Function

    ''' <summary>
    ''' Writes the row checked by the preceding CheckDataLine call, inserting or updating according
    ''' to m_existMyRec, so it must follow CheckDataLine for the same row. A counter rises only
    ''' after a successful write.
    ''' </summary>
    Private Function Kousin(ByRef PI_Struct As CLS_M33_Nounyu.gtypNounyu, _
                            ByRef PO_ErrMsg As String) As Integer

        Dim lngRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            If m_existMyRec = False Then
                If m_clsNounyu.FncInsert(PI_Struct, False, PO_ErrMsg) < 0 Then Exit Try
                m_insCnt = m_insCnt + 1
            Else
                If m_clsNounyu.FncUpdate(PI_Struct, False, PO_ErrMsg) < 0 Then Exit Try
                m_updCnt = m_updCnt + 1
            End If

            lngRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return lngRtn

    End Function

    ''' <summary>
    ''' Fills the list view with one item per selectable field: Text holds the label, ToolTipText
    ''' the limit or rule, and Tag the MyId value. A null list view returns -255 with a message.
    ''' </summary>
    Public Function SetListNounyuItem(ByRef PO_ListView As System.Windows.Forms.ListView, _
                                      ByRef PO_ErrMsg As String) As Integer

        Dim lngRtn As Integer = -255
        Dim itemListView As ListViewItem

        Try
            PO_ErrMsg = ""
            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Try
            End If
            PO_ListView.Items.Clear()

            For i As Integer = 0 To MyId.ListEnd - 1
                itemListView = New ListViewItem
                Select Case i
                    ' The code item is not offered here, so it cannot be chosen or left out from
                    ' this list.
                    Case MyId.NOUNYU_CD
                        Continue For
                    Case MyId.NOUNYU_KM
                        itemListView.Text = "納入先カナ名"
                        itemListView.ToolTipText = vbCrLf & _
                                                   CStr(100) & " ﾊﾞｲﾄまで"
                    Case MyId.NOUNYU_NM1
                        itemListView.Text = "納入先名１"
                        itemListView.ToolTipText = vbCrLf & _
                                                   CStr(100) & " ﾊﾞｲﾄまで"
                    Case MyId.NOUNYU_NM2
                        itemListView.Text = "納入先名２"
                        itemListView.ToolTipText = vbCrLf & _
                                                   CStr(100) & " ﾊﾞｲﾄまで"
                    Case MyId.KEISYO_NM
                        itemListView.Text = "敬称"
                        itemListView.ToolTipText = vbCrLf & _
                                                   CStr(4) & " ﾊﾞｲﾄまで"
                    Case MyId.NOUNYU_RM
                        itemListView.Text = "納入先略名"
                        itemListView.ToolTipText = vbCrLf & _
                                                   CStr(20) & " ﾊﾞｲﾄまで"
                    Case MyId.POST_NO
                        itemListView.Text = "郵便番号"
                        ' A new item's ToolTipText starts empty, so &= here gives the same text as
                        ' = above: a line break followed by the limit.
                        itemListView.ToolTipText &= vbCrLf & _
                                                    CStr(8) & " ﾊﾞｲﾄまで"
                    Case MyId.ADR1
                        itemListView.Text = "住所１"
                        itemListView.ToolTipText &= vbCrLf & _
                                                    CStr(100) & " ﾊﾞｲﾄまで"
                    Case MyId.ADR2
                        itemListView.Text = "住所２"
                        itemListView.ToolTipText &= vbCrLf & _
                                                    CStr(100) & " ﾊﾞｲﾄまで"
                    Case MyId.TELNO
                        itemListView.Text = "電話番号   "
                        itemListView.ToolTipText &= vbCrLf & _
                                                    CStr(15) & " ﾊﾞｲﾄまで"
                    Case MyId.FAXNO
                        itemListView.Text = "ＦＡＸ番号"
                        itemListView.ToolTipText &= vbCrLf & _
                                                    CStr(15) & " ﾊﾞｲﾄまで"
                    Case MyId.MAIL
                        itemListView.Text = "メールアドレス"
                        itemListView.ToolTipText &= vbCrLf & _
                                                    CStr(50) & " ﾊﾞｲﾄまで"
                    Case MyId.URL
                        itemListView.Text = "URL"
                        itemListView.ToolTipText &= vbCrLf & _
                                                    CStr(50) & " ﾊﾞｲﾄまで"
                    Case MyId.TOKSK_CD
                        itemListView.Text = "得意先コード"
                        itemListView.ToolTipText &= vbCrLf & _
                                                    "得意先マスタに登録済みのコードを指定"
                    Case MyId.JIGYOU_CD
                        itemListView.Text = "事業所コード"
                        itemListView.ToolTipText &= vbCrLf & _
                                                    "事業所マスタに登録済みのコードを指定"
                    Case MyId.BIKOU
                        itemListView.Text = "備考"
                        itemListView.ToolTipText &= vbCrLf & _
                                                    CStr(40) & " ﾊﾞｲﾄまで"
                    Case MyId.SIYO_KBN
                        itemListView.Text = "使用区分"
                        itemListView.ToolTipText &= vbCrLf & _
                                                    "数字を指定"
                        itemListView.ToolTipText &= vbCrLf & _
                                                    "0:使用しない　1:使用する"
                End Select
                ' Tag keeps the MyId value so a picked item can be mapped back to its column ID.
                itemListView.Tag = i
                PO_ListView.Items.Add(itemListView)
            Next

            lngRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return lngRtn

    End Function

End Module
