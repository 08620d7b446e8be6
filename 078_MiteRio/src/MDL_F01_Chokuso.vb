' Imports rows of a delimited text file into the Chokuso master through CLS_M34_Chokuso, and fills
' a ListView with the columns an import can map. Import_Chokuso reads the file and loads lookup
' data through GetMasterList_NeedAlways and GetOtherMaster. Then, inside one transaction on
' gcnnMain, it passes each row to CheckDataLine, which validates the row into a gtypChokuso record
' and sets m_existMyRec, and then to Kousin, which inserts or updates according to that flag. The
' i-th entry of m_arrID names the MyId of the i-th field in a row, and module-level fields carry
' results from one step to the next, so the calls must run in that order.
Imports System.Text
Imports FkRegExp = System.Text.RegularExpressions

Module MDL_F01_Chokuso

#Region "項目ID定義"
    ''' <summary>
    ''' Each value identifies one importable column, and entries of m_arrID are compared against
    ''' these values. ListEnd is one past the last real ID and bounds the loop in
    ''' SetListChokusoItem, so any new ID must be placed before it.
    ''' </summary>
    Private Enum MyId As Integer
        CHOKUSO_CD = 0
        CHOKUSO_KM = 1
        CHOKUSO_NM1 = 2
        CHOKUSO_NM2 = 3
        KEISYO_NM = 4
        CHOKUSO_RM = 5
        POST_NO = 6
        ADR1 = 7
        ADR2 = 8
        TELNO = 9
        FAXNO = 10
        MAIL = 11
        URL = 12
        SIRSK_CD = 13
        JIGYOU_CD = 14
        BIKOU = 15
        SIYO_KBN = 16
        ListEnd = 17
    End Enum
#End Region

#Region "クラス変数定義"
    ''' <summary>
    ''' Created anew for each import by GetMasterList_NeedAlways. CheckDataLine uses it to lock and
    ''' read an existing code, and Kousin uses it to insert or update.
    ''' </summary>
    Private m_clsChokuso As CLS_M34_Chokuso
    Private m_clsJigyou As CLS_M20_Jigyou
    ''' <summary>
    ''' Like m_clsJigyou, this is created only when GetOtherMaster finds its column in m_arrID. The
    ''' code lists declared below are filled there and scanned by CheckDataLine. m_existMyRec is set
    ''' per row by CheckDataLine and read by Kousin. m_existIdRm records whether the file has its
    ''' own CHOKUSO_RM column.
    ''' </summary>
    Private m_clsSirsk As CLS_M42_Sirsk
#End Region

#Region "その他変数定義"
    'テーブルレコードフラグ
    Private m_existMyRec As Boolean

    '直送先略名の項目IDが存在するか
    Private m_existIdRm As Boolean

    '事業所マスタ検索用
    Private m_lstJigyou As New List(Of CLS_M20_Jigyou.gtypJigyou)

    '仕入れ先取得用
    Private m_lstSirsk As New List(Of CLS_M42_Sirsk.gtypSirsk)

#End Region

#Region "インポート"
    ''' <summary>
    ''' インポート処理
    ''' </summary>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Public Function Import_Chokuso(ByVal PI_FilePath As String, ByVal PI_IdLineNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Returns Com01Def.C_OK only after every line from index PI_IdLineNo to the end has been
        ' checked, written and committed; lines before that zero-based index are not imported. Any
        ' failure or cancel returns Com01Def.C_ERR with PO_ErrMsg set. m_insCnt and m_updCnt are
        ' reset here and counted up by Kousin.
        Const THIS_METHOD_NAME As String = "Import_Chokuso"

        ' rtn stays Com01Def.C_ERR until after Commit, so every Exit Try and every exception ends in the
        ' Finally rollback.
        Dim rtn As Integer = Com01Def.C_ERR
        ' True only while a transaction opened here is in progress, so the Finally block never
        ' calls RollBack when BeginTrans was not reached or did not succeed.
        Dim blnTran As Boolean = False
        Try
            PO_ErrMsg = ""
            m_insCnt = 0
            m_updCnt = 0

            'パラメータチェック
            If PI_FilePath = "" Then
                PO_ErrMsg = "直送先マスタインポートのファイルパスが指定されていません"
                Exit Try
            End If

            '初期化
            m_frmSyori.SetBarValue(1, 0, 0)

            '(1) ファイルオープン
            Dim InputLine As String()
            ' A value of 0 reads the file as code page 932 (Shift_JIS), and any other value reads
            ' it as 65001 (UTF-8). ReadAllLines loads the whole file before any row is checked.
            If m_txtCharactorCode = 0 Then
                InputLine = IO.File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(932))
            Else
                InputLine = IO.File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(65001))
            End If
            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress form handle a click on its cancel button before
            ' CancelClicked is read.
            Application.DoEvents()
            ' The master lookups that follow run before the transaction opens. They must precede
            ' the row loop because CheckDataLine relies on m_clsChokuso, m_existIdRm and the code
            ' lists that they set up.
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '必ず取得するマスターの検索処理
            If GetMasterList_NeedAlways(PO_ErrMsg) <> Com01Def.C_OK Then Exit Try

            'インポートファイルに項目があったときのみ取得するマスタの検索処理
            If GetOtherMaster(PO_ErrMsg) <> Com01Def.C_OK Then Exit Try

            '初期化
            m_frmSyori.SetBarValue(InputLine.Length, 0, 0)

            '(4) 全体をトランザクション開始
            If gcnnMain.BeginTrans() <> Com01Def.C_OK Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTran = True

            '行ごとにインポート
            For i As Integer = PI_IdLineNo To InputLine.Length - 1
                ' A new record is made for each row, and CheckDataLine also calls Initialize on it
                ' before filling it.
                Dim rec As New CLS_M34_Chokuso.gtypChokuso

                '(5) データ行の解析
                If CheckDataLine(InputLine(i), rec, PO_ErrMsg) <> Com01Def.C_OK Then
                    ' i is zero-based, so messages number rows from one. For example, with
                    ' PI_IdLineNo = 1 the first row read is InputLine(1), and an error there is
                    ' reported as 2行目.
                    PO_ErrMsg = CStr(i + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Try
                End If

                '(6) データ解析内容をもとにインポート処理
                If Kousin(rec, PO_ErrMsg) <> Com01Def.C_OK Then
                    ' Kousin must follow CheckDataLine for the same row, because it chooses insert
                    ' or update from the m_existMyRec value that CheckDataLine has just set.
                    PO_ErrMsg = CStr(i + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Try
                End If

                m_frmSyori.CountUp(3)
                Application.DoEvents()

                ' Cancelling leaves rtn at Com01Def.C_ERR, so rows already written in this run are
                ' rolled back too and nothing is partly imported.
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next i

            '(6) コミット
            gcnnMain.Commit()
            blnTran = False

            rtn = Com01Def.C_OK

        Catch ex As Exception
            ' GetFrame(0) of a trace built here is the current method, so the message names
            ' Import_Chokuso and its declaring type rather than the place that threw. The same
            ' pattern in the other methods names each of them.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        Finally
            ' Rolls back on any non-OK outcome, whether a validation error, a write error, a
            ' cancel or an exception, but only once the transaction has been opened.
            If rtn <> Com01Def.C_OK And blnTran = True Then
                gcnnMain.RollBack()
                blnTran = False
            End If
        End Try

        Return rtn
    End Function

    '必ず取得するマスタの検索処理
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer
        ' Always creates m_clsChokuso on gcnnMain so that CheckDataLine can look up codes. It
        ' returns Com01Def.C_OK unless the user cancels or an exception occurs; then rtn stays
        ' Com01Def.C_ERR and PO_ErrMsg explains why.
        Const THIS_METHOD_NAME As String = "GetMasterList_NeedAlways"
        Dim rtn As Integer = Com01Def.C_ERR

        Try
            'メンバー変数初期化
            PO_ErrMsg = ""

            m_frmSyori.SetBarValue(1, 0, 0)

            '直送先マスタ存在チェック用インスタンス生成
            m_clsChokuso = New CLS_M34_Chokuso(gcnnMain)

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            Return Com01Def.C_OK
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

        Return rtn
    End Function

    'インポートファイルに項目がある場合のみ検索するデータ
    Private Function GetOtherMaster(ByRef PO_ErrMsg As String) As Integer
        ' Walks m_arrID once. It notes whether the file supplies CHOKUSO_RM, and for a SIRSK_CD or
        ' JIGYOU_CD column it creates the matching master class and loads that master's codes into
        ' m_lstSirsk or m_lstJigyou. Masters for unmapped columns are not queried. A loader result
        ' below Com01Def.C_OK stops here with the loader's message.
        Const THIS_METHOD_NAME As String = "GetOtherMaster"
        Dim rtn As Integer = Com01Def.C_ERR

        Try
            'メンバー変数初期化
            PO_ErrMsg = ""
            ' Reset on every import so that a CHOKUSO_RM column seen in an earlier file does not
            ' stop CheckDataLine from deriving RM from NM1.
            m_existIdRm = False
            'インポート項目を判定して必要な検索を実行する
            For i = 0 To m_arrID.Count - 1
                '直送先略名チェック
                If m_arrID(i) = MyId.CHOKUSO_RM Then
                    m_existIdRm = True
                End If

                Select Case m_arrID(i)
                    Case MyId.SIRSK_CD
                        '仕入れ先マスタの検索処理
                        m_clsSirsk = New CLS_M42_Sirsk(gcnnMain)
                        If m_clsSirsk.GetSirsk(m_lstSirsk, PO_ErrMsg) < Com01Def.C_OK Then Exit Try

                    Case MyId.JIGYOU_CD
                        '事業所マスタの検索処理
                        m_clsJigyou = New CLS_M20_Jigyou(gcnnMain)
                        If m_clsJigyou.GetJigyou(m_lstJigyou, PO_ErrMsg) < Com01Def.C_OK Then Exit Try
                End Select
            Next

            Return Com01Def.C_OK
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' データ行の妥当性チェック
    ''' 仮登録の存在する場合は更新用の構造体にデータを設定
    ''' どちらにせよ構造体に最低限のデータを設定する
    ''' </summary>
    ''' <param name="PI_Line">データ行の文字列</param>
    ''' <param name="PO_Struct">データを設定する構造体</param>
    ''' <param name="PO_ErrMsg">エラーの場合のエラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Private Function CheckDataLine(ByVal PI_Line As String, _
                                   ByRef PO_Struct As CLS_M34_Chokuso.gtypChokuso, _
                                   ByRef PO_ErrMsg As String _
                                  ) As Integer

        ' Splits one line, checks each mapped field and copies it into PO_Struct. Only the code
        ' column touches the database: it locks the code, reads the row if it exists and sets
        ' m_existMyRec. It returns Com01Def.C_OK, or Com01Def.C_ERR with PO_ErrMsg naming the
        ' column by its one-based position.
        Const THIS_METHOD_NAME As String = "CheckDataLine"
        Dim rtnSub As Integer
        Dim rtn As Integer = Com01Def.C_ERR
        Dim chkString As String()
        Dim strItemName As String = ""

        ' Used only by the CHOKUSO_CD check. In Shift_JIS a half-width character takes one byte
        ' and a full-width one takes two, so the byte count equals the length only when the text
        ' has no full-width characters.
        Dim objSJis As Encoding = Encoding.GetEncoding("Shift_JIS")

        Try
            PO_ErrMsg = ""

            '初期化
            PO_Struct.Initialize()

            '直送先名1と直送先略名が必要な項目だが現在入力のすべての値をなしにして固定で（名称なし）を入れ込み
            PO_Struct.NM1 = "(名称なし)"
            ' NM1 and RM start with this placeholder so that a row without those columns still
            ' fills both fields. An NM1 column replaces the NM1 placeholder, and RM follows NM1
            ' unless the file has its own RM column.
            PO_Struct.RM = "(名称なし)"

            '指定文字列でSplit
            chkString = Nothing
            ' A value of 0 splits on tab and any other value splits on comma. The split is plain,
            ' so a comma inside a quoted field still starts a new field.
            If m_txtSeparator = 0 Then
                '区切り文字タブ
                chkString = PI_Line.Split(vbTab)
            Else
                '区切り文字カンマ
                chkString = PI_Line.Split(",")
            End If

            '項目数が足りてますか？
            If chkString.Length < m_arrID.Count Then
                ' Fields beyond m_arrID.Count are ignored. A blank line splits into one empty
                ' field, so it fails here whenever more than one column is mapped.
                PO_ErrMsg = "項目ID行で指定している項目数よりデータ行の項目数が少ないです"
                Exit Try
            End If

            '値妥当性をチェック
            For i As Integer = 0 To m_arrID.Count - 1

                '前後の空白を除去
                chkString(i) = chkString(i).Trim()

                'ダブルクォーテーションを除去
                Dim StrVal As String = chkString(i).Trim
                ' After trimming, at most one leading and one trailing double quote are removed.
                ' For example, "ABC" becomes ABC, and a lone " becomes empty, which skips the
                ' trailing-quote test.
                If StrVal <> "" Then
                    If StrVal.Substring(0, 1) = """" Then
                        StrVal = StrVal.Substring(1)
                    End If
                    If StrVal <> "" AndAlso StrVal.Substring(StrVal.Length - 1, 1) = """" Then
                        StrVal = StrVal.Substring(0, StrVal.Length - 1)
                    End If
                End If

                Select Case m_arrID(i)

                    '直送先コード(KEY)
                    Case MyId.CHOKUSO_CD
                        ' The code is checked in this order: present, no full-width characters, no
                        ' single quote, none of the listed symbols, Com06_IsCdVal, then length.
                        ' Full-width characters are already rejected before the length check, so
                        ' StrVal.Length equals the Shift_JIS byte count that the message reports.
                        strItemName = "直送先ｺｰﾄﾞ (" & CStr(i + 1) & "列目) "

                        If StrVal = "" Then
                            PO_ErrMsg = strItemName & "が指定されていません"
                            Exit Try
                        End If

                        '全角文字チェック
                        If objSJis.GetByteCount(StrVal) <> StrVal.Length Then
                            PO_ErrMsg = strItemName & "に全角文字が入っています"
                            Exit Try
                        End If

                        '禁則ワードチェック　
                        If StrVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strItemName & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています     値 = " & StrVal
                            Exit Try
                        End If
                        ' These symbols are tested before Com06_IsCdVal, so a code containing any
                        ' of them gets this message, which lists them, rather than the general
                        ' one.
                        If StrVal.IndexOf("*") >= 0 Or _
                           StrVal.IndexOf("/") >= 0 Or _
                           StrVal.IndexOf("!") >= 0 Or _
                           StrVal.IndexOf("#") >= 0 Or _
                           StrVal.IndexOf("&") >= 0 Or _
                           StrVal.IndexOf("?") >= 0 Or _
                           StrVal.IndexOf("@") >= 0 Or _
                           StrVal.IndexOf("(") >= 0 Or _
                           StrVal.IndexOf(")") >= 0 Or _
                           StrVal.IndexOf("<") >= 0 Or _
                           StrVal.IndexOf(">") >= 0 Or _
                           StrVal.IndexOf("[") >= 0 Or _
                           StrVal.IndexOf("]") >= 0 Or _
                           StrVal.IndexOf("「") >= 0 Or _
                           StrVal.IndexOf("」") >= 0 Or _
                           StrVal.IndexOf("{") >= 0 Or _
                           StrVal.IndexOf("}") >= 0 Or _
                           StrVal.IndexOf("【") >= 0 Or _
                           StrVal.IndexOf("】") >= 0 Or _
                           StrVal.IndexOf("|") >= 0 Or _
                           StrVal.IndexOf("~") >= 0 Or _
                           StrVal.IndexOf("`") >= 0 Or _
                           StrVal.IndexOf("^") >= 0 Or _
                           StrVal.IndexOf("_") >= 0 Or _
                           StrVal.IndexOf("=") >= 0 Or _
                           StrVal.IndexOf(":") >= 0 Or _
                           StrVal.IndexOf(";") >= 0 Then
                            Dim Kinsi As String = vbCrLf _
                                                    & "* / ! # & ? @  () <> [] 「」{} 【】| ~ ` ^ _ = : ; " & vbCrLf _
                                                    & "値 = " & StrVal
                            PO_ErrMsg = strItemName & "に下記いずれかの使用禁止記号が入っています" & Kinsi
                            Exit Try
                        End If

                        'a～z、A～Z、0～9、および+ - $ % \ , .チェック
                        If Not Com06_IsCdVal(StrVal) Then
                            PO_ErrMsg = strItemName & "に a～z、A～Z、0～9および、半角記号（+ - $ % \ , .）以外の文字が入っています     値 = " & StrVal
                            Exit Try
                        End If

                        'データ長チェック
                        If StrVal.Length > MstDef.LEN_CHOKUSO_CD Then
                            PO_ErrMsg = strItemName & "が" & MstDef.LEN_CHOKUSO_CD & "ﾊﾞｲﾄを超えています"
                            Exit Try
                        End If

                        ' This trimmed, quote-stripped value is the key for the lock, the read and
                        ' the later insert or update.
                        PO_Struct.CD = StrVal

                        '各マスタに追加する情報の再定義　使われる項目のみ
                        'レコードの存在チェック
                        m_existMyRec = False
                        ' Com01Def.C_OK means the row exists and Com01Def.Com01Err.NoMyRec means a new
                        ' code. Any other result aborts with the message set by the call.
                        rtnSub = m_clsChokuso.FncLockMyRec(PO_Struct.CD, PO_ErrMsg, -1)
                        ' For an existing code, GetOneChokuso reads the stored row into PO_Struct
                        ' with MstDef.defFindSiyoKbn.All. Columns that come after the code column
                        ' are assigned later, so their file values replace what it read.
                        If rtnSub = Com01Def.C_OK Then
                            ' 直送先マスタの情報を取得
                            m_existMyRec = True
                            rtnSub = m_clsChokuso.GetOneChokuso(PO_Struct.CD, _
                                                                PO_Struct, _
                                                                PO_ErrMsg, _
                                                                MstDef.defFindSiyoKbn.All _
                                                               )
                            If rtnSub < Com01Def.C_OK Then Exit Try
                        ElseIf rtnSub = Com01Def.Com01Err.NoMyRec Then
                            m_existMyRec = False
                        Else
                            Exit Try
                        End If

                    ' The plain text fields all follow one pattern: a half-width single quote
                    ' becomes the full-width ’, and the value goes through Com06_StrCut with its
                    ' MstDef length. None of them is checked for emptiness.
                    Case MyId.CHOKUSO_KM  '直送先カナ名

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_KANA_NAME, "L", False)
                        PO_Struct.KM = StrVal

                    Case MyId.CHOKUSO_NM1  '直送先名１

                        ' NM1 and RM reject an empty value only when their column is mapped.
                        ' Leaving the column out keeps the placeholder instead.
                        strItemName = "直送先名１  (" & CStr(i + 1) & "列目) "

                        If StrVal = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strItemName & "は必ず値を指定してください"
                            Exit Try
                        End If

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_NAME1, "L", False)

                        PO_Struct.NM1 = StrVal
                        ' RM follows NM1 only when the file has no RM column and RM still holds
                        ' the placeholder or is blank. For example, NM1 = ABC商店 with no RM column
                        ' gives RM = Com06_StrCut(ABC商店, MstDef.LEN_CHOKUSO_RM, "L", False). An RM
                        ' already present that is neither the placeholder nor blank is kept.
                        If m_existIdRm = False And (PO_Struct.RM.Trim = "(名称なし)" Or PO_Struct.RM.Trim = "") Then
                            PO_Struct.RM = Com06_StrCut(StrVal, MstDef.LEN_CHOKUSO_RM, "L", False)
                        End If

                    Case MyId.CHOKUSO_NM2  '直送先名２

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_NAME2, "L", False)
                        PO_Struct.NM2 = StrVal

                    Case MyId.KEISYO_NM  '敬称

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_KEISYO_NAME, "L", False)
                        PO_Struct.KEISYO_NM = StrVal

                    Case MyId.CHOKUSO_RM  '直送先略名

                        ' When this column is mapped, m_existIdRm is True, so NM1 never overwrites
                        ' RM, whichever of the two columns comes first.
                        strItemName = "直送先略名  (" & CStr(i + 1) & "列目) "

                        If StrVal = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strItemName & "は必ず値を指定してください"
                            Exit Try
                        End If

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_CHOKUSO_RM, "L", False)
                        PO_Struct.RM = StrVal

                    Case MyId.POST_NO  '郵便番号

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_POST_NO, "L", False)
                        PO_Struct.POST_NO = StrVal

                    Case MyId.ADR1  '住所１

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_ADR, "L", False)
                        PO_Struct.ADR1 = StrVal

                    Case MyId.ADR2  '住所２

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_ADR, "L", False)
                        PO_Struct.ADR2 = StrVal

                    Case MyId.TELNO  '電話番号

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_TELNO, "L", False)
                        PO_Struct.TELNO = StrVal

                    Case MyId.FAXNO  'ＦＡＸ番号

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_FAXNO, "L", False)
                        PO_Struct.FAXNO = StrVal

                    Case MyId.MAIL  'メールアドレス

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_MAIL, "L", False)
                        PO_Struct.MAIL = StrVal

                    Case MyId.URL  'URL

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_URL, "L", False)
                        PO_Struct.URL = StrVal

                    Case MyId.SIRSK_CD  '仕入先コード

                        ' An empty value is allowed and stored as empty. A non-empty value must
                        ' equal the trimmed CD of some entry in m_lstSirsk, found by a
                        ' case-sensitive linear scan.
                        If StrVal <> "" Then
                            Dim Matchf As Boolean = False
                            For j As Integer = 0 To m_lstSirsk.Count - 1
                                If m_lstSirsk(j).CD.Trim = StrVal Then
                                    Matchf = True
                                    Exit For
                                End If
                            Next
                            If Matchf = False Then
                                PO_ErrMsg = "仕入先ｺｰﾄﾞ (" & CStr(i + 1) & "列目) に未登録のコードが指定されています"
                                Exit Try
                            End If
                        End If

                        PO_Struct.SIRSK_CD = StrVal

                    Case MyId.JIGYOU_CD  '事業所コード

                        ' Follows the same rule as SIRSK_CD: empty is allowed, and a non-empty
                        ' value must match a trimmed CD in m_lstJigyou.
                        If StrVal <> "" Then
                            Dim Matchf As Boolean = False
                            For j As Integer = 0 To m_lstJigyou.Count - 1
                                If m_lstJigyou(j).CD.Trim = StrVal Then
                                    Matchf = True
                                    Exit For
                                End If
                            Next
                            If Matchf = False Then
                                PO_ErrMsg = "事業所コード" & " (" & CStr(i + 1) & "列目) に未登録のコードが指定されています"
                                Exit Try
                            End If
                        End If

                        PO_Struct.JIGYOU_CD = StrVal

                    Case MyId.BIKOU  '備考

                        StrVal = StrVal.Replace("'", "’")
                        StrVal = Com06_StrCut(StrVal, MstDef.LEN_BIKOU, "L", False)
                        PO_Struct.BIKOU = StrVal

                    Case MyId.SIYO_KBN  '使用区分

                        ' Only the exact text of one of the two MstDef constants is accepted, so
                        ' an empty value or one with extra characters fails. CInt runs only after
                        ' that match.
                        If StrVal <> CStr(MstDef.DEF_SIYO_KBN_HUKATUYOU) And StrVal <> CStr(MstDef.DEF_SIYO_KBN_HATUSIN) Then
                            PO_ErrMsg = "使用区分 (" & CStr(i + 1) & "列目) に " & MstDef.DEF_SIYO_KBN_HUKATUYOU & "," & MstDef.DEF_SIYO_KBN_HATUSIN & " 以外の値が指定されています     値 = " & StrVal
                            Exit Try
                        Else
                            PO_Struct.SIYO_KBN = CInt(StrVal)
                        End If

                    Case Else

                        ' Reached by any ID that has no branch above, including ListEnd or a
                        ' number outside MyId.
                        PO_ErrMsg = "指定された項目IDが見つかりません"
                        Exit Try

                End Select
            Next

            ' For an existing record, MNT_YMD and TRK_YMD both get the server time; a new record
            ' gets only MNT_YMD. INPMAN is gstrInpMan in both cases. m_existMyRec is set only
            ' while CHOKUSO_CD is processed, so this relies on that column being mapped.
            If m_existMyRec = True Then
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            Else
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            End If

            Return Com01Def.C_OK

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' 更新処理
    ''' </summary>
    ''' <param name="PI_Struct"></param>
    ''' <param name="PO_ErrMsg">エラーの場合のエラーメッセージ</param>
    ''' <returns>0以上:正常 0未満:異常</returns>
    ''' <remarks></remarks>
    Private Function Kousin(ByRef PI_Struct As CLS_M34_Chokuso.gtypChokuso, _
                            ByRef PO_ErrMsg As String _
                           ) As Integer

        ' Inserts when CheckDataLine found no stored row for the code and updates otherwise,
        ' counting each success in m_insCnt or m_updCnt. Both calls go through m_clsChokuso, which
        ' was built on gcnnMain, while the transaction from Import_Chokuso is open. A result below
        ' Com01Def.C_OK returns Com01Def.C_ERR with the class's message.
        Const THIS_METHOD_NAME As String = "Kousin"
        Dim rtn As Integer = Com01Def.C_ERR

        Try
            'メンバー変数初期化
            PO_ErrMsg = ""

            '直送先マスタの追加・更新
            If m_existMyRec = False Then
                If m_clsChokuso.FncInsert(PI_Struct, False, PO_ErrMsg) < Com01Def.C_OK Then Exit Try
                m_insCnt += 1
            Else
                If m_clsChokuso.FncUpdate(PI_Struct, False, PO_ErrMsg) < Com01Def.C_OK Then Exit Try
                m_updCnt += 1
            End If

            Return Com01Def.C_OK
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' リストビューにインポート可能項目をセットする
    ''' </summary>
    ''' <param name="PO_ListView"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetListChokusoItem(ByRef PO_ListView As ListView, ByRef PO_ErrMsg As String) As Integer

        ' Clears PO_ListView and adds one item per importable column. Each item carries a label, a
        ' tooltip with the byte limit or allowed values, and a Tag holding its MyId value.
        ' CHOKUSO_CD reaches Case Else and is skipped, so 16 of the 17 IDs are listed. Returns
        ' Com01Def.C_ERR when PO_ListView is Nothing.
        Const THIS_METHOD_NAME As String = "SetListChokusoItem"
        Dim rtn As Integer = Com01Def.C_ERR

        Try
            'メンバー変数初期化
            PO_ErrMsg = ""

            'エラーチェック()
            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Try
            End If

            ' リストの項目を全部消す
            PO_ListView.Items.Clear()

            ' i runs from 0 to 16. A new MyId gets no item unless it also gets a Case here.
            For i As Integer = 0 To MyId.ListEnd - 1

                Dim itm As New ListViewItem

                Select Case i
                    Case MyId.CHOKUSO_KM  '直送先カナ名
                        itm.Text = "直送先カナ名"
                        itm.ToolTipText = vbCrLf & MstDef.LEN_KANA_NAME & " ﾊﾞｲﾄまで"
                    Case MyId.CHOKUSO_NM1  '直送先名１
                        itm.Text = "直送先名１"
                        itm.ToolTipText = vbCrLf & MstDef.LEN_NAME1 & " ﾊﾞｲﾄまで"
                    Case MyId.CHOKUSO_NM2  '直送先名２
                        itm.Text = "直送先名２"
                        itm.ToolTipText = vbCrLf & MstDef.LEN_NAME2 & " ﾊﾞｲﾄまで"
                    Case MyId.KEISYO_NM  '敬称
                        itm.Text = "敬称"
                        itm.ToolTipText = vbCrLf & MstDef.LEN_KEISYO_NAME & " ﾊﾞｲﾄまで"
                    Case MyId.CHOKUSO_RM  '直送先略名
                        itm.Text = "直送先略名"
                        itm.ToolTipText = vbCrLf & MstDef.LEN_CHOKUSO_RM & " ﾊﾞｲﾄまで"
                    Case MyId.POST_NO  '郵便番号
                        itm.Text = "郵便番号"
                        itm.ToolTipText &= vbCrLf & MstDef.LEN_POST_NO & " ﾊﾞｲﾄまで"
                    Case MyId.ADR1  '住所１
                        itm.Text = "住所１"
                        itm.ToolTipText &= vbCrLf & MstDef.LEN_ADR & " ﾊﾞｲﾄまで"
                    Case MyId.ADR2  '住所２
                        itm.Text = "住所２"
                        itm.ToolTipText &= vbCrLf & MstDef.LEN_ADR & " ﾊﾞｲﾄまで"
                    Case MyId.TELNO  '電話番号   
                        itm.Text = "電話番号   "
                        itm.ToolTipText &= vbCrLf & MstDef.LEN_TELNO & " ﾊﾞｲﾄまで"
                    Case MyId.FAXNO  'ＦＡＸ番号
                        itm.Text = "ＦＡＸ番号"
                        itm.ToolTipText &= vbCrLf & MstDef.LEN_FAXNO & " ﾊﾞｲﾄまで"
                    Case MyId.MAIL  'メールアドレス
                        itm.Text = "メールアドレス"
                        itm.ToolTipText &= vbCrLf & MstDef.LEN_MAIL & " ﾊﾞｲﾄまで"
                    Case MyId.URL  'URL
                        itm.Text = "URL"
                        itm.ToolTipText &= vbCrLf & MstDef.LEN_URL & " ﾊﾞｲﾄまで"
                    Case MyId.SIRSK_CD  '仕入先コード
                        itm.Text = "仕入先コード"
                        itm.ToolTipText &= vbCrLf & "仕入先マスタに登録済みのコードを指定"
                    Case MyId.JIGYOU_CD  '事業所コード 
                        itm.Text = "事業所コード"
                        itm.ToolTipText &= vbCrLf & "事業所マスタに登録済みのコードを指定"
                    Case MyId.BIKOU  '備考
                        itm.Text = "備考"
                        itm.ToolTipText &= vbCrLf & MstDef.LEN_BIKOU & " ﾊﾞｲﾄまで"
                    Case MyId.SIYO_KBN  '使用区分
                        itm.Text = "使用区分"
                        itm.ToolTipText &= vbCrLf & "数字を指定"
                        itm.ToolTipText &= vbCrLf & MstDef.DEF_SIYO_KBN_HUKATUYOU & ":使用しない　" _
                                                  & MstDef.DEF_SIYO_KBN_HATUSIN & ":使用する"
                    Case Else
                        Continue For
                End Select

                ' Tag stores i, which is the MyId value of the column shown by this item.
                itm.Tag = i
                PO_ListView.Items.Add(itm)
            Next

            Return Com01Def.C_OK

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

        Return rtn
    End Function
#End Region

End Module
