''' <summary>
''' Shows a search dialog for maintenance-sales records and reads those records, optionally together
''' with their log rows, from the database. ShowSansyo builds the dialog once, keeps it in a module
''' field and reuses it on later calls. The result comes back through the shared m_SansyoInfo, which
''' is reset before each showing and read after the dialog returns. The read functions fill the
''' shared condition m_JokenFk03Seu; MakeSqlRead_FK03Seu turns it into one SQL text,
''' gcnnMain.ExecuteAdapter runs it, and SetToStruct copies each row into a gtypFK03Seu. Because the
''' conditions are one shared module field, each read overwrites whatever conditions were set before
''' it, and EndSansyo closes and releases the kept dialog.
''' </summary>
Public Module FK03SEU
    ''' <summary>
    ''' Used as the caption of the error message box shown by ShowSansyo.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK03Seu"

    ''' <summary>
    ''' Kept across calls: once created it is reused by every later ShowSansyo, so the options
    ''' passed on later calls do not reach it. It returns to Nothing only after EndSansyo or a
    ''' failed ShowSansyo.
    ''' </summary>
    Public m_SansyoForm As FRM_FK03_SEU
    ''' <summary>
    ''' Result exchange with the dialog: reset by ShowSansyo before the dialog is shown and read
    ''' after it returns.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03SeuInfo
    ''' <summary>
    ''' Search conditions read by MakeSqlRead_FK03Seu, which takes no condition arguments, so any
    ''' caller must fill this field, starting from Initialize, before asking for SQL.
    ''' </summary>
    Public m_JokenFk03Seu As gtypFK03Seu_Joken


    '*************************************************************************************
    '	機能：参照機能メインエントリー	FK03SEU用
    '	引数：I PI_OwnerForm : オーナーフォームオブジェクト
    '           O PO_SelLst : 選択された行の整備売上リスト．戻り値が 0 のときのみ有効．
    '             I PI_CanMultiSelect : True .. 複数行選択が可能．False .. 複数行選択は不可．
    '         I    PI_CanUseDenpyoHyouji ... False のとき，伝票表示ボタンは表示されない。
    '         I    PI_InitialCond_LogData ... ログデータ検索条件の初期値。
    '	戻値： 0     ： 選択した。
    '             0以外 ： 選択しなかった。
    '*************************************************************************************
    Public Function ShowSansyo(ByRef PI_OwnerForm As System.Windows.Forms.Form,
                               ByRef PO_SelLst As List(Of gtypFK03Seu),
                               Optional ByVal PI_CanMultiSelect As Boolean = False,
                               Optional ByVal PI_CanUseDenpyoHyouji As Boolean = False,
                               Optional ByVal PI_InitialCond_LogData As genmFK03SeuInitialCond_LogData = genmFK03SeuInitialCond_LogData.OutOfUse
                               ) As Integer
        ' -255 stays the result whenever the method leaves early or throws; the Finally block
        ' treats any negative value as a failure and disposes the dialog, so the next call builds
        ' a fresh one.
        Dim RtnCode As Integer = -255
        Dim Msg As String = ""

        Try
            Msg = ""
            ' The caller's list must exist; if it is Nothing, Clear throws, the Catch turns that
            ' into a message and -255 is returned.
            PO_SelLst.Clear()

            ' Gives the shared result a new empty list and clears its flags, so a selection from
            ' an earlier showing cannot leak into this one and a list already handed out is not
            ' altered.
            m_SansyoInfo.Initialize()

            ' The initial options are applied only here, when the form is first built; a reused
            ' form keeps the options of the call that created it.
            If m_SansyoForm Is Nothing Then
                Dim IniCond As New gtypFK03SeuInitialCond
                With IniCond
                    .CanMultiSelect = PI_CanMultiSelect
                    .CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                    .Default_LogData = PI_InitialCond_LogData
                End With
                m_SansyoForm = New FRM_FK03_SEU(IniCond)
                ' An Abort result right after construction is treated as a failed setup: leaving
                ' with -255 makes the Finally block dispose the form and clear the field.
                If m_SansyoForm.DialogResult = DialogResult.Abort Then
                    Exit Try
                End If
            End If
            ' Blocks until the dialog is closed or hidden; the same form object is shown again on
            ' the next call.
            m_SansyoForm.ShowDialog(PI_OwnerForm)
            'Mono: 隠して閉じたダイアログの後も呼び出し元の画面を使えるようにする
            PI_OwnerForm.Enabled = True
            ' Example: if the dialog set IsSelected and put two rows in SelLst, the caller
            ' receives those two rows and 0; otherwise it keeps the empty list and gets 100.
            If m_SansyoInfo.IsSelected Then
                ' Hands over the shared list itself rather than a copy; the next Initialize points
                ' the shared field at a new list, so the caller's list stays as returned.
                PO_SelLst = m_SansyoInfo.SelLst
                RtnCode = 0
            Else
                RtnCode = 100
            End If
        Catch ex As Exception
            ' The message combines the exception text with the declaring type and method name
            ' taken from the current stack frame.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            Msg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        Finally
            ' Only failures drop the form; the inner Try absorbs the exception raised when the
            ' field is already Nothing.
            If RtnCode < 0 Then
                Try
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing
                Catch exLocal As Exception
                End Try
            End If
            ' Shown only when the Catch set a message, so a normal selection or a cancel shows
            ' nothing.
            If Msg <> "" Then
                MessageBox.Show(Msg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return RtnCode
    End Function

    '*************************************************************************************
    '	機能：参照機能終了処理	SEIBI用
    '	引数：
    '	戻値：
    '*************************************************************************************
    Public Sub EndSansyo()
        Try
            ' Does nothing if no form exists. The flag is set before Close, so it is already True
            ' while the form closes; clearing the field makes the next ShowSansyo create a new
            ' form. Any exception is swallowed.
            If m_SansyoForm IsNot Nothing Then
                m_SansyoInfo.LetFormClose = True
                m_SansyoForm.Close()
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    '*************************************************************************************
    '   機能末尾
    '*************************************************************************************


    '*************************************************************************************
    '	機能：	整備売上データ一伝票分とそのログデータを取得する。
    '	引数：	I	PI_DataNo      : 検収データ番号
    '	O       PO_ErrMsg  : エラーメッセージ
    '   　　O	PO_Struct  : 読み込んだ伝票データ．
    '	戻値：	==0	：	正常終了：PO_Structに読み込んだ伝票を設定した．
    '			==15：	対象データなし
    '			!= 0：	異常終了
    '*************************************************************************************
    Public Function GetOneDenpyoWithLog(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypFK03Seu, ByRef PO_ErrMsg As String) As Integer
        ' -255 remains for a failed SQL build, a read error or an exception, with PO_ErrMsg
        ' holding the reason; 15 is returned when the adapter reports Com01Err.Inv.
        Dim RtnCode As Integer = -255
        Dim ErrCode As Com01Err
        Dim SQL As String
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' Resetting first drops every condition left by the dialog or an earlier read; topN
            ' keeps its default True, so the TOP limit and the per-part sorting apply.
            m_JokenFk03Seu.Initialize()
            ' Using the same value for both bounds gives an exact match; for example, 123 yields
            ' KENSYU_DATA_NO >= 123 AND KENSYU_DATA_NO <= 123 in both the live and the log part.
            m_JokenFk03Seu.KENSYU_DATA_NO_from = CStr(PI_DataNo)
            m_JokenFk03Seu.KENSYU_DATA_NO_to = CStr(PI_DataNo)
            m_JokenFk03Seu.LogData_Include = True

            SQL = ""
            ' On failure PO_ErrMsg already carries the builder's message and -255 is returned.
            If MakeSqlRead_FK03Seu(SQL, PO_ErrMsg) <> 0 Then Exit Try

            ds = New DataSet
            ErrCode = gcnnMain.ExecuteAdapter(SQL, ds, "")
            If ErrCode <> 0 Then
                If ErrCode = Com01Err.Inv Then
                    RtnCode = 15    'No Data
                Else
                    PO_ErrMsg = "整備売上データ、整備売上履歴データの読み込みに失敗しました。"
                End If
                Exit Try
            End If
            ' Only the first row is copied, even when several live or log rows share the number.
            ' Which row comes first follows the default sort: sale date descending, then sales
            ' number and data number descending.
            SetToStruct(ds.Tables(0).Rows(0), PO_Struct)
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        Finally
            Try
                ' The DataSet is disposed on every path, including early exits and exceptions.
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return RtnCode
    End Function                'Function	GetOneDenpyoWithLog()　末尾
    '*************************************************************************************
    '	機能：	整備売上伝票No指定で整備売上データとそのログデータを読み込む．
    '	引数：	I	PI_DenNo: 整備売上伝票番号
    '	O       PO_ErrMsg	: エラーメッセージ
    '   　　O	PO_DataList	: 読み込んだ伝票データ．
    '	戻値：	==0 ：	正常終了：PO_DataListに読み込んだ伝票を設定した．
    '			==15：	対象データなし
    '			!= 0：	異常終了
    '*************************************************************************************
    Public Function GetDenpyoLstWithLog(ByVal PI_DenNo As String, ByRef PO_DataList As List(Of gtypFK03Seu), ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255
        Dim ErrCode As Com01Err
        Dim SQL As String
        Dim ds As DataSet = Nothing

        ' One value-type buffer is reused for every row. Add stores a copy of the structure, and
        ' SetToStruct re-initializes it before each fill, so rows neither share nor inherit
        ' values.
        Dim OneData As New gtypFK03Seu

        Try
            PO_ErrMsg = ""
            ' A missing list is reported through PO_ErrMsg with -255 rather than by an exception.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "整備売上データを設定するリストがNothingです"
                Exit Try
            End If
            PO_DataList.Clear()

            m_JokenFk03Seu.Initialize()
            ' The sales number is compared as a string padded to nine characters; for example,
            ' "123" becomes six spaces followed by 123, for both bounds.
            m_JokenFk03Seu.SEIBIURI_NO_from = PI_DenNo
            m_JokenFk03Seu.SEIBIURI_NO_to = PI_DenNo
            m_JokenFk03Seu.LogData_Include = True
            ' Turning topN off removes the TOP limit, so every live row and every cancelled log
            ' row for the number is returned, sorted only by the outer ORDER BY.
            m_JokenFk03Seu.topN = False

            SQL = ""
            If MakeSqlRead_FK03Seu(SQL, PO_ErrMsg) <> 0 Then Exit Try

            ds = New DataSet
            ErrCode = gcnnMain.ExecuteAdapter(SQL, ds, "")
            If ErrCode <> 0 Then
                If ErrCode = Com01Err.Inv Then
                    RtnCode = 15    'No Data
                Else
                    PO_ErrMsg = "整備売上データ、整備売上履歴データの読み込みに失敗しました。"
                End If
                Exit Try
            End If
            ' Rows are added in the SQL's sort order; with the default sort that is sale date
            ' descending.
            With ds.Tables(0)
                For i As Integer = 0 To .Rows.Count - 1
                    SetToStruct(.Rows(i), OneData)
                    PO_DataList.Add(OneData)
                Next
            End With

            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return RtnCode
    End Function
    '*************************************************************************************
    '	機能：	SQL文字列リテラル用に単一引用符をエスケープする．
    '*************************************************************************************
    Private Function SqlEsc(ByVal PI_Value As String) As String
        ' Doubles each single quote so the value stays one SQL string literal; for example, a'b
        ' becomes a''b. Nothing gives an empty literal.
        If PI_Value Is Nothing Then Return ""
        Return PI_Value.Replace("'", "''")
    End Function
    '*************************************************************************************
    '	機能：	SQL数値条件用．数値でない場合は NULL を返す．
    '*************************************************************************************
    Private Function SqlNum(ByVal PI_Value As String) As String
        Dim Num As Long
        ' Only text that parses as a Long is written as a number, normalized by ToString, so "007"
        ' becomes 7. Anything else becomes NULL, and a comparison with NULL is never true, so a
        ' non-numeric bound makes the query match no row.
        If Long.TryParse(PI_Value, Num) Then Return Num.ToString()
        Return "NULL"
    End Function
    '*************************************************************************************
    '	機能：	整備売上データ読込用SQL作成
    '	引数：	O	PO_Sql: 作成したSQL文字列
    '	O       PO_ErrMsg	: エラーメッセージ
    '	戻値：	==0 ：	正常終了： PO_Sql に作成した SQL を設定した .
    '			!=0 ： 異常終了
    '*************************************************************************************
    Public Function MakeSqlRead_FK03Seu(ByRef PO_Sql As String,
                                        ByRef PO_ErrMsg As String) As Integer
        ' -255 is returned only when an exception occurs, and PO_Sql then stays empty.
        Dim RtnCode As Integer = -255
        Dim sb As New System.Text.StringBuilder()

        ' Both parts are built with the same column list, so they can be joined by UNION ALL.
        Dim UnionPatSQL As String = ""      '[PAT-0] 整備売上データ側の SQL
        Dim SQLLogPat As String = ""        '[PAT-1] 整備売上履歴データ側の SQL

        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            ' Pass 0 builds the query on the live header table. Pass 1, reached only when log data
            ' is included, builds the same query on the log table. Each pass wraps a DISTINCT
            ' select in a derived table named HIT.
            For Pat As Integer = 0 To 1
                Dim tblSEIBIURI_HD As String = ""
                If (Pat = 0) Then
                    tblSEIBIURI_HD = "D57_SEIBIURI_HD"
                Else
                    '[PAT-1]以降の準備…ログ取得指定がされていない場合はここで終了する．
                    tblSEIBIURI_HD = "DR57_SEIBIURI_HD_LOG"

                    If (m_JokenFk03Seu.LogData_Include) Then
                        ' Clears the builder so pass 1 does not append to the text already saved
                        ' from pass 0.
                        sb.Length = 0                   'Patの区切り．StringBuilder初期化．
                    Else
                        SQLLogPat = ""
                        Exit For
                    End If

                End If
                ' When topN is set, each part is limited to FK01.gunyDEN_SEARCH_TOP rows; with log
                ' data, the outer select applies the same limit again.
                If m_JokenFk03Seu.topN Then
                    sb.AppendLine("SELECT TOP " & FK01.gunyDEN_SEARCH_TOP & " HIT.*  ")
                Else
                    sb.AppendLine("SELECT HIT.*  ")
                End If
                sb.AppendLine("FROM ")
                sb.AppendLine(" ( ")
                sb.AppendLine("SELECT DISTINCT ")
                sb.AppendLine(" SH.SEIBIURI_DATA_NO, ")
                sb.AppendLine(" SH.SEIBIURI_NO, ")
                sb.AppendLine(" SH.KENSYU_DATA_NO, ")
                sb.AppendLine(" SH.URI_YMD, ")
                sb.AppendLine(" SH.TAN_CD, ")
                sb.AppendLine(" SH.LINE_CNT, ")
                sb.AppendLine(" SH.MNT_YMD, ")
                sb.AppendLine(" SH.CHG_YMD, ")
                sb.AppendLine(" SH.INPMAN, ")
                If Pat = 0 Then
                    ' The live part writes a constant 0 as LOG_FL, so both parts have the same
                    ' column count and order.
                    sb.AppendLine(" 0 AS LOG_FL, ")
                Else
                    sb.AppendLine(" SH.LOG_FL AS LOG_FL, ")
                End If

                ' Inspection-header columns come through a LEFT JOIN, so ISNULL turns missing
                ' values into 0 or an empty string; SetToStruct relies on this when it converts
                ' them with CStr.
                sb.AppendLine(" ISNULL(KH.KENSYU_NO,0) AS KENSYU_NO, ")
                sb.AppendLine(" ISNULL(KH.TOKSK_CD,'') AS TOKSK_CD, ")
                sb.AppendLine(" ISNULL(KH.TOKSK_NM1,'') AS TOKSK_NM1, ")
                sb.AppendLine(" ISNULL(KH.TOKSK_NM2,'') AS TOKSK_NM2, ")
                sb.AppendLine(" ISNULL(KH.GENBA_CD,'') AS GENBA_CD, ")
                sb.AppendLine(" ISNULL(KH.HENK_YMD,'') AS HENK_YMD, ")
                sb.AppendLine(" ISNULL(KH.KENSYU_YMD,'') AS KENSYU_YMD, ")
                sb.AppendLine(" ISNULL(KH.LEASE_END_YMD,'') AS LEASE_END_YMD, ")
                sb.AppendLine(" ISNULL(KH.SOUKO_CD,'') AS SOUKO_CD, ")

                sb.AppendLine(" ISNULL(TK.TOKSK_NM1, '') AS M32_TOKSK_NM1, ")
                sb.AppendLine(" ISNULL(TK.TOKSK_NM2, '') AS M32_TOKSK_NM2, ")
                sb.AppendLine(" ISNULL(GN.GENBA_NM1, '') AS GENBA_NM1, ")
                sb.AppendLine(" ISNULL(GN.GENBA_NM2, '') AS GENBA_NM2, ")
                sb.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
                sb.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
                sb.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")

                sb.AppendLine("FROM ")
                ' The table name is the only difference in FROM between the two passes. Every
                ' lookup is a LEFT JOIN, so a header row is kept even when a master or inspection
                ' row is missing.
                sb.AppendLine(" " & tblSEIBIURI_HD & " AS SH ")
                sb.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
                sb.AppendLine("   TN1.TAN_CD = SH.TAN_CD AND ")
                sb.AppendLine("   TN1.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

                sb.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
                sb.AppendLine("   JG.JIGYOU_CD = SH.JIGYOU_CD AND ")
                sb.AppendLine("   JG.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

                sb.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
                sb.AppendLine("   TN2.TAN_CD = SH.INPMAN AND ")
                sb.AppendLine("   TN2.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

                sb.AppendLine(" LEFT JOIN D53_KENSYU_HD AS KH ON ")
                sb.AppendLine("   KH.KENSYU_DATA_NO = SH.KENSYU_DATA_NO AND ")
                sb.AppendLine("   KH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

                sb.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
                sb.AppendLine("   TK.TOKSK_CD = KH.TOKSK_CD AND ")
                sb.AppendLine("   TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

                sb.AppendLine(" LEFT JOIN M33_GENBA AS GN ON ")
                sb.AppendLine("   GN.TOKSK_CD = KH.TOKSK_CD AND ")
                sb.AppendLine("   GN.GENBA_CD = KH.GENBA_CD AND ")
                sb.AppendLine("   GN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

                sb.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
                sb.AppendLine("   SK.SOUKO_CD = KH.SOUKO_CD AND ")
                sb.AppendLine("   SK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                ' Every optional condition below ends in AND, and the company-code condition
                ' closes the list, so the WHERE clause is valid whichever conditions are present.
                sb.AppendLine("WHERE ")

                If (Pat <> 0) Then
                    sb.AppendLine(" SH.LOG_FL = " & 4 & " AND ")    'ログデータなら，取り消しデータ．
                End If

                '検索項目に入力があった場合のみ，条件を追加する．
                If (m_JokenFk03Seu.SEIBIURI_DATA_NO_from.Trim() <> "") Then
                    sb.AppendLine(" SH.SEIBIURI_DATA_NO >= " & SqlNum(m_JokenFk03Seu.SEIBIURI_DATA_NO_from.Trim()) & " AND ")
                End If
                If (m_JokenFk03Seu.SEIBIURI_DATA_NO_to.Trim() <> "") Then
                    sb.AppendLine(" SH.SEIBIURI_DATA_NO <= " & SqlNum(m_JokenFk03Seu.SEIBIURI_DATA_NO_to.Trim()) & " AND ")
                End If

                If (m_JokenFk03Seu.SEIBIURI_NO_from.Trim() <> "") Then
                    ' Sales numbers are right-aligned to nine characters before the string
                    ' comparison.
                    sb.AppendLine(" SH.SEIBIURI_NO >= '" & SqlEsc(m_JokenFk03Seu.SEIBIURI_NO_from.Trim().PadLeft(9)) & "' AND ")
                End If
                If (m_JokenFk03Seu.SEIBIURI_NO_to.Trim() <> "") Then
                    ' Giving an upper bound also excludes sales number 0.
                    sb.AppendLine(" SH.SEIBIURI_NO <> 0 AND " & vbCrLf & _
                                  " SH.SEIBIURI_NO <= '" & SqlEsc(m_JokenFk03Seu.SEIBIURI_NO_to.Trim().Trim().PadLeft(9)) & "' AND ")
                End If

                If (m_JokenFk03Seu.KENSYU_DATA_NO_from.Trim() <> "") Then
                    sb.AppendLine(" SH.KENSYU_DATA_NO >= " & SqlNum(m_JokenFk03Seu.KENSYU_DATA_NO_from.Trim()) & " AND ")
                End If
                If (m_JokenFk03Seu.KENSYU_DATA_NO_to.Trim() <> "") Then
                    sb.AppendLine(" SH.KENSYU_DATA_NO <= " & SqlNum(m_JokenFk03Seu.KENSYU_DATA_NO_to.Trim()) & " AND ")
                End If

                If (m_JokenFk03Seu.URI_YMD_from.Trim() <> "") Then
                    sb.AppendLine(" SH.URI_YMD >= '" & SqlEsc(m_JokenFk03Seu.URI_YMD_from.Trim()) & "' AND ")
                End If
                If (m_JokenFk03Seu.URI_YMD_to.Trim() <> "") Then
                    sb.AppendLine(" SH.URI_YMD <= '" & SqlEsc(m_JokenFk03Seu.URI_YMD_to.Trim()) & "' AND ")
                End If

                If (m_JokenFk03Seu.JIGYOU_CD.Trim() <> "") Then
                    sb.AppendLine(" SH.JIGYOU_CD = '" & SqlEsc(m_JokenFk03Seu.JIGYOU_CD.Trim()) & "' AND ")
                End If
                If (m_JokenFk03Seu.BUKA_CD.Trim() <> "") Then
                    sb.AppendLine(" SH.BUKA_CD = '" & SqlEsc(m_JokenFk03Seu.BUKA_CD.Trim()) & "' AND ")
                End If
                If (m_JokenFk03Seu.TAN_CD.Trim() <> "") Then
                    sb.AppendLine(" SH.TAN_CD = '" & SqlEsc(m_JokenFk03Seu.TAN_CD.Trim()) & "' AND ")
                End If
                If (m_JokenFk03Seu.INPMAN.Trim() <> "") Then
                    sb.AppendLine(" SH.INPMAN = '" & SqlEsc(m_JokenFk03Seu.INPMAN.Trim()) & "' AND ")
                End If

                If (m_JokenFk03Seu.LastChgYmd_from.Trim() <> "") Then
                    ' The lower bound becomes midnight of the formatted day, so the whole of that
                    ' day is included.
                    sb.AppendLine(" SH.CHG_YMD >= '" & SqlEsc(Com06_DayFmt(m_JokenFk03Seu.LastChgYmd_from.Trim())) & " 00:00:00' AND ")
                End If


                ' Conditions on KH columns sit in WHERE, not in the join. Once any of them is
                ' given, a header without a matching inspection row is dropped, because its KH
                ' values are NULL.
                If (m_JokenFk03Seu.KENSYU_NO_from.Trim() <> "") Then
                    sb.AppendLine(" KH.KENSYU_NO >= '" & SqlEsc(m_JokenFk03Seu.KENSYU_NO_from.Trim().PadLeft(9)) & "' AND ")
                End If
                If (m_JokenFk03Seu.KENSYU_NO_to.Trim() <> "") Then
                    ' Whenever an upper bound is given, an inspection number that is empty or all
                    ' spaces is excluded, since LTRIM reduces it to an empty string.
                    sb.AppendLine(" LTRIM(KH.KENSYU_NO) <> '' AND " & vbCrLf &
                                  " KH.KENSYU_NO <= '" & SqlEsc(m_JokenFk03Seu.KENSYU_NO_to.Trim().Trim().PadLeft(9)) & "' AND ")
                End If
                If (m_JokenFk03Seu.KENSYU_YMD_from.Trim() <> "") Then
                    sb.AppendLine(" KH.KENSYU_YMD >= '" & SqlEsc(m_JokenFk03Seu.KENSYU_YMD_from.Trim()) & "' AND ")
                End If
                If (m_JokenFk03Seu.KENSYU_YMD_to.Trim() <> "") Then
                    sb.AppendLine(" KH.KENSYU_YMD <= '" & SqlEsc(m_JokenFk03Seu.KENSYU_YMD_to.Trim()) & "' AND ")
                End If
                If (m_JokenFk03Seu.HENK_YMD_from.Trim() <> "") Then
                    sb.AppendLine(" KH.HENK_YMD >= '" & SqlEsc(m_JokenFk03Seu.HENK_YMD_from.Trim()) & "' AND ")
                End If
                If (m_JokenFk03Seu.HENK_YMD_to.Trim() <> "") Then
                    sb.AppendLine(" KH.HENK_YMD <= '" & SqlEsc(m_JokenFk03Seu.HENK_YMD_to.Trim()) & "' AND ")
                End If

                If (m_JokenFk03Seu.LEASE_END_YMD_from.Trim() <> "") Then
                    sb.AppendLine(" KH.LEASE_END_YMD >= '" & SqlEsc(m_JokenFk03Seu.LEASE_END_YMD_from.Trim()) & "' AND ")
                End If
                If (m_JokenFk03Seu.LEASE_END_YMD_to.Trim() <> "") Then
                    sb.AppendLine(" KH.LEASE_END_YMD <= '" & SqlEsc(m_JokenFk03Seu.LEASE_END_YMD_to.Trim()) & "' AND ")
                End If

                If (m_JokenFk03Seu.TOKSK_CD.Trim() <> "") Then
                    sb.AppendLine(" KH.TOKSK_CD = '" & SqlEsc(m_JokenFk03Seu.TOKSK_CD.Trim()) & "' AND ")
                End If
                If (m_JokenFk03Seu.GENBA_CD.Trim() <> "") Then
                    sb.AppendLine(" KH.GENBA_CD = '" & SqlEsc(m_JokenFk03Seu.GENBA_CD.Trim()) & "' AND ")
                End If
                If (m_JokenFk03Seu.GENBA_NM_like.Trim() <> "") Then
                    ' Matches the text anywhere in either site name. SqlEsc escapes only quotes,
                    ' so a % or _ in the input still acts as a LIKE wildcard.
                    sb.AppendLine(" (GN.GENBA_NM1 LIKE '%" & SqlEsc(m_JokenFk03Seu.GENBA_NM_like.Trim()) & "%' OR " & _
                                                        "GN.GENBA_NM2 LIKE '%" & SqlEsc(m_JokenFk03Seu.GENBA_NM_like.Trim()) & "%') AND ")
                End If

                If (m_JokenFk03Seu.SOUKO_CD.Trim() <> "") Then
                    sb.AppendLine(" KH.SOUKO_CD = '" & SqlEsc(m_JokenFk03Seu.SOUKO_CD.Trim()) & "' AND ")
                End If

                sb.AppendLine(" SH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                sb.AppendLine(" ) AS HIT ")

                ' Inside the union, each part needs its own ORDER BY for its TOP to pick rows by
                ' the chosen sort; without log data, the single part is sorted after the loop
                ' instead.
                If (m_JokenFk03Seu.topN) AndAlso (m_JokenFk03Seu.LogData_Include) Then
                    sb.AppendLine("ORDER BY ")
                    ' Every sort ends with the data number as a tie-breaker, so rows with equal
                    ' sort keys still come in a fixed order.
                    If m_JokenFk03Seu.SortField = genmFK03SeuSort.URI_YMD Then
                        If Not m_JokenFk03Seu.SortAsc Then
                            sb.AppendLine(" HIT.URI_YMD DESC, HIT.SEIBIURI_NO DESC, HIT.SEIBIURI_DATA_NO DESC ")
                        Else
                            sb.AppendLine(" HIT.URI_YMD ASC, HIT.SEIBIURI_NO ASC, HIT.SEIBIURI_DATA_NO ASC ")
                        End If
                    ElseIf m_JokenFk03Seu.SortField = FK03SEU.genmFK03SeuSort.CHG_YMD Then
                        If Not m_JokenFk03Seu.SortAsc Then
                            sb.AppendLine(" HIT.CHG_YMD DESC, HIT.SEIBIURI_DATA_NO DESC ")
                        Else
                            sb.AppendLine(" HIT.CHG_YMD ASC, HIT.SEIBIURI_DATA_NO ASC ")
                        End If
                    Else
                        If Not m_JokenFk03Seu.SortAsc Then
                            sb.AppendLine(" HIT.SEIBIURI_NO DESC, HIT.SEIBIURI_DATA_NO DESC ")
                        Else
                            sb.AppendLine(" HIT.SEIBIURI_NO ASC, HIT.SEIBIURI_DATA_NO ASC ")
                        End If
                    End If
                End If

                ' Pass 0 is saved as the first part of the union; when log data is excluded, it is
                ' the whole query.
                If (Pat = 0) Then
                    UnionPatSQL = sb.ToString()
                Else
                    SQLLogPat = sb.ToString()
                End If

                '処理中 Pat = 0 or 1 が終わったところ
            Next

            '全体を UNION ALL で結ぶ．
            If (m_JokenFk03Seu.LogData_Include) Then
                sb.Length = 0
                ' The If operator leaves out the TOP clause when topN is off.
                sb.AppendLine("SELECT " & If(m_JokenFk03Seu.topN, "TOP " & FK01.gunyDEN_SEARCH_TOP & " ", ""))
                sb.AppendLine(" KHA.* ")
                sb.AppendLine("FROM ")
                sb.AppendLine(" (")
                sb.AppendLine("(" & UnionPatSQL & ")")
                sb.AppendLine(" UNION ALL ")
                sb.AppendLine("(" & SQLLogPat & ")")
                sb.AppendLine(" ) AS KHA ")

                sb.AppendLine("ORDER BY ")
                If m_JokenFk03Seu.SortField = genmFK03SeuSort.URI_YMD Then
                    If Not m_JokenFk03Seu.SortAsc Then
                        sb.AppendLine(" KHA.URI_YMD DESC, KHA.SEIBIURI_NO DESC, KHA.SEIBIURI_DATA_NO DESC ")
                    Else
                        sb.AppendLine(" KHA.URI_YMD ASC, KHA.SEIBIURI_NO ASC, KHA.SEIBIURI_DATA_NO ASC ")
                    End If
                ElseIf m_JokenFk03Seu.SortField = FK03SEU.genmFK03SeuSort.CHG_YMD Then
                    If Not m_JokenFk03Seu.SortAsc Then
                        sb.AppendLine(" KHA.CHG_YMD DESC, KHA.SEIBIURI_DATA_NO DESC ")
                    Else
                        sb.AppendLine(" KHA.CHG_YMD ASC, KHA.SEIBIURI_DATA_NO ASC ")
                    End If
                Else
                    If Not m_JokenFk03Seu.SortAsc Then
                        sb.AppendLine(" KHA.SEIBIURI_NO DESC, KHA.SEIBIURI_DATA_NO DESC ")
                    Else
                        sb.AppendLine(" KHA.SEIBIURI_NO ASC, KHA.SEIBIURI_DATA_NO ASC ")
                    End If
                End If
            Else
                ' Without log data, the pass-0 text is used alone with this ORDER BY appended,
                ' which is why pass 0 adds no ORDER BY of its own in that case.
                sb.Length = 0
                sb.AppendLine(UnionPatSQL)
                sb.AppendLine("ORDER BY ")
                If m_JokenFk03Seu.SortField = genmFK03SeuSort.URI_YMD Then
                    If Not m_JokenFk03Seu.SortAsc Then
                        sb.AppendLine(" HIT.URI_YMD DESC, HIT.SEIBIURI_NO DESC, HIT.SEIBIURI_DATA_NO DESC ")
                    Else
                        sb.AppendLine(" HIT.URI_YMD ASC, HIT.SEIBIURI_NO ASC, HIT.SEIBIURI_DATA_NO ASC ")
                    End If
                ElseIf m_JokenFk03Seu.SortField = FK03SEU.genmFK03SeuSort.CHG_YMD Then
                    If Not m_JokenFk03Seu.SortAsc Then
                        sb.AppendLine(" HIT.CHG_YMD DESC, HIT.SEIBIURI_DATA_NO DESC ")
                    Else
                        sb.AppendLine(" HIT.CHG_YMD ASC, HIT.SEIBIURI_DATA_NO ASC ")
                    End If
                Else
                    If Not m_JokenFk03Seu.SortAsc Then
                        sb.AppendLine(" HIT.SEIBIURI_NO DESC, HIT.SEIBIURI_DATA_NO DESC ")
                    Else
                        sb.AppendLine(" HIT.SEIBIURI_NO ASC, HIT.SEIBIURI_DATA_NO ASC ")
                    End If
                End If
            End If

            PO_Sql = sb.ToString()
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

        Return RtnCode
    End Function
    '*************************************************************************************
    '	機能：	テーブル項目の値を構造体にセットする．
    '	引数：	I   PI_dr	    :データ行
    '			O	PO_Struct	: 構造体
    '	戻値：	なし
    '*************************************************************************************
    Public Sub SetToStruct(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypFK03Seu)
        ' Resets every field first, so anything not read from the row ends up at its initial
        ' value. Each named column must be present in the row, as the SELECT of
        ' MakeSqlRead_FK03Seu provides; LINE_CNT, MNT_YMD, CHG_YMD, INPMAN_RM and the M32 name
        ' columns are selected but not copied here.
        PO_Struct.Initialize()

        ' Numeric columns are assigned to Integer fields through implicit conversion.
        PO_Struct.SEIBIURI_DATA_NO = PI_dr("SEIBIURI_DATA_NO")
        PO_Struct.SEIBIURI_NO = PI_dr("SEIBIURI_NO")

        PO_Struct.KENSYU_DATA_NO = PI_dr("KENSYU_DATA_NO")
        PO_Struct.KENSYU_NO = PI_dr("KENSYU_NO")

        ' Text columns are trimmed of padding. CStr throws on a DBNull, which the ISNULL wrappers
        ' prevent for the inspection-header and lookup columns.
        PO_Struct.URI_YMD = CStr(PI_dr("URI_YMD")).Trim()
        PO_Struct.HENK_YMD = CStr(PI_dr("HENK_YMD")).Trim()
        PO_Struct.KENSYU_YMD = CStr(PI_dr("KENSYU_YMD")).Trim()
        PO_Struct.LEASE_END_YMD = CStr(PI_dr("LEASE_END_YMD")).Trim()

        PO_Struct.TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim()
        PO_Struct.TOKSK_NM1 = CStr(PI_dr("TOKSK_NM1")).Trim()
        PO_Struct.TOKSK_NM2 = CStr(PI_dr("TOKSK_NM2")).Trim()

        PO_Struct.GENBA_CD = CStr(PI_dr("GENBA_CD")).Trim()
        PO_Struct.GENBA_NM1 = CStr(PI_dr("GENBA_NM1")).Trim()
        PO_Struct.GENBA_NM2 = CStr(PI_dr("GENBA_NM2")).Trim()

        ' 0 for rows from the live part, 4 for rows from the log part, as the two SQL parts
        ' produce.
        PO_Struct.LOG_FL = PI_dr("LOG_FL")

        PO_Struct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim()
        PO_Struct.SOUKO_RM = CStr(PI_dr("SOUKO_RM")).Trim()

        ' The name looked up through TN1, which is joined on the header's TAN_CD.
        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim()

    End Sub
    '*************************************************************************************
    '	機能：	参照処理用検索条件
    '			string以外の項目を検索するときは，それにあわせて型を変更する必要がある．
    '*************************************************************************************
    Public Structure gtypFK03Seu_Joken
        ''' <summary>
        ''' An empty or blank value means no condition. The numeric bounds must parse as integers to
        ''' match anything, since SqlNum turns anything else into NULL.
        ''' </summary>
        Public SEIBIURI_DATA_NO_from As String
        Public SEIBIURI_DATA_NO_to As String

        Public SEIBIURI_NO_from As String
        Public SEIBIURI_NO_to As String

        Public TOKSK_CD As String           '完全一致
        Public GENBA_CD As String           '完全一致
        Public GENBA_NM_like As String       '部分一致

        Public URI_YMD_from As String
        Public URI_YMD_to As String

        Public KENSYU_DATA_NO_from As String
        Public KENSYU_DATA_NO_to As String

        Public KENSYU_NO_from As String
        Public KENSYU_NO_to As String

        Public KENSYU_YMD_from As String
        Public KENSYU_YMD_to As String

        Public HENK_YMD_from As String
        Public HENK_YMD_to As String

        Public LEASE_END_YMD_from As String
        Public LEASE_END_YMD_to As String

        Public JIGYOU_CD As String          '完全一致
        Public BUKA_CD As String            '完全一致
        Public TAN_CD As String             '完全一致
        Public SOUKO_CD As String           '完全一致

        Public LastChgYmd_from As String    '更新日時
        Public INPMAN As String    '入力担当者

        Public HIN_CD As String
        Public HIN_NM1_like As String
        Public KIKAKU_like As String

        ''' <summary>
        ''' When LogData_Include is also on, the limit applies to each part and again to the union.
        ''' </summary>
        Public topN As Boolean         '上位N件のみを対象とする。
        Public LogData_Include As Boolean   'ログデータも対象とする。

        ''' <summary>
        ''' URI_YMD and CHG_YMD choose their own sort keys, and any other value sorts by sales
        ''' number. When SortAsc is False, every key is sorted descending.
        ''' </summary>
        Public SortField As genmFK03SeuSort
        Public SortAsc As Boolean

        '検索条件初期化プロシージャ
        Public Sub Initialize()
            ' Must run before the structure is used, because MakeSqlRead_FK03Seu calls Trim on
            ' every string condition and Trim on Nothing throws.
            SEIBIURI_DATA_NO_from = ""
            SEIBIURI_DATA_NO_to = ""
            SEIBIURI_NO_from = ""
            SEIBIURI_NO_to = ""
            TOKSK_CD = ""
            GENBA_CD = ""
            GENBA_NM_like = ""
            URI_YMD_from = ""
            URI_YMD_to = ""
            KENSYU_DATA_NO_from = ""
            KENSYU_DATA_NO_to = ""
            KENSYU_NO_from = ""
            KENSYU_NO_to = ""
            KENSYU_YMD_from = ""
            KENSYU_YMD_to = ""
            HENK_YMD_from = ""
            HENK_YMD_to = ""
            LEASE_END_YMD_from = ""
            LEASE_END_YMD_to = ""
            JIGYOU_CD = ""
            BUKA_CD = ""
            TAN_CD = ""
            SOUKO_CD = ""
            LastChgYmd_from = ""
            INPMAN = ""
            HIN_CD = ""
            HIN_NM1_like = ""
            KIKAKU_like = ""

            ' Defaults: a limited search over live data only, with the newest sale date first.
            topN = True
            LogData_Include = False

            SortField = genmFK03SeuSort.URI_YMD
            SortAsc = False

        End Sub
    End Structure
    ''' <summary>
    ''' Numbering starts at 0, so ColCnt is 15, the count of the members before it. The members
    ''' after it continue from SEIBIURI_DATA_NO at 16 to MNT_YMD at 21, with ListEnd at 22.
    ''' </summary>
    Public Enum colIdx_FK03Seu
        LOG_FL
        SEIBIURI_NO         '1
        KENSYU_NO
        URI_YMD
        TOKSK_NM1
        TOKSK_NM2
        GENBA_NM1
        KENSYU_YMD
        HENK_YMD
        LEASE_END_YMD
        SOUKO_RM
        TAN_RM
        LINE_CNT
        INPMAN_RM
        CHG_YMD

        ColCnt              '15

        SEIBIURI_DATA_NO    '16
        KENSYU_DATA_NO      '17
        TOKSK_CD
        GENBA_CD
        SOUKO_CD
        MNT_YMD

        ListEnd
    End Enum
    ''' <summary>
    ''' Passed to the dialog as Default_LogData; OutOfUse is ShowSansyo's default.
    ''' </summary>
    Public Enum genmFK03SeuInitialCond_LogData
        OutOfUse
        Include
        Declude
    End Enum
    ''' <summary>
    ''' Given to the dialog's constructor only when ShowSansyo creates a new form.
    ''' </summary>
    Public Structure gtypFK03SeuInitialCond
        Public CanMultiSelect As Boolean
        Public CanUseDenpyoHyouji As Boolean
        Public Default_LogData As genmFK03SeuInitialCond_LogData
    End Structure

#Region "整備売上参照　クラス"
    Public Enum genmFK03SeuSort
        URI_YMD
        CHG_YMD
        SEIBIURI_NO
    End Enum
    ''' <summary>
    ''' A value type: assigning it or adding it to a list copies all its fields, which
    ''' GetDenpyoLstWithLog relies on when it reuses one buffer.
    ''' </summary>
    Public Structure gtypFK03Seu
        Public SEIBIURI_DATA_NO As Integer
        Public SEIBIURI_NO As Integer

        Public KENSYU_DATA_NO As Integer
        Public KENSYU_NO As Integer

        Public URI_YMD As String
        Public HENK_YMD As String
        Public KENSYU_YMD As String
        Public LEASE_END_YMD As String

        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String

        Public GENBA_CD As String
        Public GENBA_NM1 As String
        Public GENBA_NM2 As String

        Public SOUKO_CD As String
        Public SOUKO_RM As String

        ''' <summary>
        ''' Holds 0 for rows from the live table and the log table's own LOG_FL value otherwise.
        ''' </summary>
        Public LOG_FL As FKDef.genmLogKbn

        Public TAN_RM As String


        Public Sub Initialize()
            SEIBIURI_DATA_NO = 0
            SEIBIURI_NO = 0

            KENSYU_DATA_NO = 0
            KENSYU_NO = 0

            URI_YMD = ""
            HENK_YMD = ""
            KENSYU_YMD = ""
            LEASE_END_YMD = ""

            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""

            GENBA_CD = ""
            GENBA_NM1 = ""
            GENBA_NM2 = ""

            SOUKO_CD = ""
            SOUKO_RM = ""

            ' 0 is cast to the enum, the same value the live part of the query reports.
            LOG_FL = CType(0, FKDef.genmLogKbn)

            TAN_RM = ""
        End Sub
    End Structure
#End Region
    '*************************************************************************************
    '*************************************************************************************
    '// 参照結果受け渡し用構造体
    '*************************************************************************************
    Public Structure gtypFK03SeuInfo
        ''' <summary>
        ''' ShowSansyo hands this list to its caller only when IsSelected is True.
        ''' </summary>
        Public SelLst As List(Of gtypFK03Seu)
        Public IsSelected As Boolean
        ''' <summary>
        ''' Set by EndSansyo just before it closes the kept form.
        ''' </summary>
        Public LetFormClose As Boolean

        Public Sub Initialize()
            ' A new list each time, so a list already returned to a caller is not reused.
            SelLst = New List(Of gtypFK03Seu)
            SelLst.Clear()
            IsSelected = False
            LetFormClose = False
        End Sub
    End Structure 'gtypFK03SeuInfo

End Module
