' Provides a reference dialog for production header data, plus read helpers that load that data
' together with its log rows. ShowSansyo keeps a single dialog form and a shared hand-over
' structure at module level. It resets the structure, builds the form only on first use, shows it
' modally, and passes out the selection the structure holds afterwards; EndSansyo closes and
' forgets the form. GetOneDenpyoWithLog and GetDenpyoLstWithLog each build one query with
' MakeSqlRead, run it through gcnnMain.ExecuteAdapter into a DataSet, and map rows into
' gtypFK03PRD with SetToStruct. ShowSansyo and the two readers catch exceptions and report failure
' through a return code, ShowSansyo by a message box and the readers through a message string.
Option Explicit On
Option Strict On

Public Module FK03PRD
    ''' <summary>
    ''' Used as the caption of the error message box in ShowSansyo.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK03PRD"

    ''' <summary>
    ''' Kept across calls: ShowSansyo constructs a form only when this is Nothing, so later calls
    ''' reuse the same instance and its initial conditions until EndSansyo or a failed call sets it
    ''' back to Nothing.
    ''' </summary>
    Public m_SansyoForm As FRM_FK03_PRD            '参照フォーム
    ''' <summary>
    ''' Shared between ShowSansyo and the dialog. ShowSansyo resets it before every showing and
    ''' reads IsSelected and SelLst after ShowDialog returns. Because it is a Structure held in a
    ''' module field, calling Initialize on it changes the shared value in place.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03PRDInfo      '参照フォーム間引き渡し情報

    Public Enum genmFK03InitialCond_KeijoFl
        Mi = 0
        Sumi = 1
        Any = -1
    End Enum

    ''' <summary>
    ''' Reaches the form through gtypFK03PRDInitialCond.Default_LogData from the last optional
    ''' argument of ShowSansyo, which defaults to OutOfUse.
    ''' </summary>
    Public Enum genmFK03PRDInitialCond_LogData
        OutOfUse = 0    'ログデータ使わない
        Include = 1 'データ混在
        Declude = 2 'ログデータのみ
    End Enum

    ''' <summary>
    ''' Filled once in ShowSansyo from its optional arguments and handed to the FRM_FK03_PRD
    ''' constructor; a form instance that is reused does not see values passed on later calls.
    ''' </summary>
    Public Structure gtypFK03PRDInitialCond
        Dim CanMultiSelect As Boolean               '複数明細選択可能か
        Dim CanUseDenpyoHyouji As Boolean           '伝票表示が可能か
        Dim Default_LogData As genmFK03PRDInitialCond_LogData 'ログデータの初期表示
    End Structure

    '*** 生産情報構造体
    Public Structure gtypFK03PRD
        ''' <summary>会社コード</summary>
        Dim KAISYA_CD As String
        Dim DATA_NO As Integer                  'データ№
        Dim SETL_YMD As String                  '処理年月
        Dim MON_SIMYMD As String                '目標出荷年月
        Dim DEN_YMD As String                   '伝票日付
        Dim DEN_NO As Integer                   '伝票№
        Dim JDATA_NO As Integer                 '受注データNO
        Dim JYU_NO As String                    '受注№
        Dim JMEI_SEQ As Integer                 '受注明細SEQ
        Dim TAN_CD As String                    '担当者コード
        Dim BUKA_CD As String                   '部課コード
        Dim JIGYOU_CD As String                 '事業所コード
        Dim KANSEIHIN_CD As String              '完成品コード
        Dim SUNPOU_1 As Decimal                 'サイズ1
        Dim SUNPOU_2 As Decimal                 'サイズ2
        Dim SUNPOU_3 As Decimal                 'サイズ3
        Dim SUNPOU_4 As Decimal                 'サイズ4
        Dim LOT_RENBAN As Integer               'Lot連番
        Dim LOT_NO As String                    'Lot№
        Dim SOUKO_CD As String                  '倉庫コード
        Dim TANI_JUR As Decimal                 '単位重量
        Dim INSU As Decimal                     '員数
        Dim JUR As Decimal                      '重量
        Dim SUR_TANKA As Decimal                '数量単価
        Dim JUR_TANKA As Decimal                '重量単価
        Dim KIN As Decimal                      '金額
        Dim PRD_STATE As FKDef.genmPrdState     '生産状態
        Dim YOTEI_YMD As String                 '予定日
        Dim START_YMD As String                 '着手日
        Dim END_YMD As String                   '完成日
        Dim MEMO As String                      'メモ
        Dim CHECK_FL As Integer                 'チェックフラグ
        Dim DEN_FL As Integer                   '伝票起票フラグ
        ''' <summary>
        ''' TRK_YMD, MNT_YMD and CHG_YMD are held as text; SetToStruct formats them as yyyy/MM/dd
        ''' HH:mm:ss with the invariant culture.
        ''' </summary>
        Dim TRK_YMD As String                   '登録日時
        Dim MNT_YMD As String                   '最終保守日時
        Dim CHG_YMD As String                   '最終更新日時
        Dim INPMAN As String                    '入力者コード
        Dim CNTER As Integer                    'カウンター
        ''' <summary>
        ''' Holds 0 for rows from the live table, because MakeSqlRead selects a literal 0 there, and
        ''' the table's own LOG_FL for log rows, which the query limits to 4.
        ''' </summary>
        Dim LOG_FL As FKDef.genmLogKbn          '更新区分

        ''' <summary>
        ''' The fields from here on come from master tables joined in MakeSqlRead rather than from
        ''' the production row, and are blank when no master row matches.
        ''' </summary>
        Dim TAN_RM As String                    '担当者略名
        Dim JIGYOU_RM As String                 '事業所略名
        Dim SOUKO_RM As String                  '倉庫名略名

        '** 完成品の名称（１＆２）カナは除外
        Dim KANSEIHIN_NM1 As String             '完成品名１
        Dim KANSEIHIN_NM2 As String             '完成品名２
        Dim KANSEIHIN_RM As String              ' 完成品名略名

        ''' <summary>
        ''' Resets every field to blank or zero; SetToStruct calls it before filling from a row, so
        ''' no value survives from an earlier row when the same variable is reused.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            DATA_NO = 0         'データ№
            SETL_YMD = ""          '処理年月
            MON_SIMYMD = ""       '目標出荷年月
            DEN_YMD = ""           '伝票日付
            DEN_NO = 0   '伝票№
            JDATA_NO = 0        '受注データNO
            JYU_NO = ""                 '受注№
            JMEI_SEQ = 0        '受注明細SEQ
            TAN_CD = ""                 '担当者コード
            BUKA_CD = ""                '部課コード
            JIGYOU_CD = ""              '事業所コード
            KANSEIHIN_CD = ""           '完成品コード
            SUNPOU_1 = 0        'サイズ1
            SUNPOU_2 = 0        'サイズ2
            SUNPOU_3 = 0        'サイズ3
            SUNPOU_4 = 0        'サイズ4
            LOT_RENBAN = 0          'Lot連番
            LOT_NO = "" 'Ｌｏｔ№
            SOUKO_CD = ""               '倉庫コード
            TANI_JUR = 0        '単位重量
            INSU = 0    '員数
            JUR = 0     '重量
            SUR_TANKA = 0       '数量単価
            JUR_TANKA = 0       '重量単価
            KIN = 0     '金額
            PRD_STATE = FKDef.genmPrdState.Mi            '生産状態
            YOTEI_YMD = ""         '予定日
            START_YMD = ""         '着手日
            END_YMD = ""           '完成日
            MEMO = ""                   'メモ
            CHECK_FL = 0            'チェックフラグ
            DEN_FL = 0          '伝票起票フラグ
            TRK_YMD = ""           '登録日時
            MNT_YMD = ""           '最終保守日時
            CHG_YMD = ""           '最終更新日時
            INPMAN = "" '入力者コード
            ' CNTER alone among the numeric fields starts at -1; PRD_STATE starts at Mi and LOG_FL
            ' at 0.
            CNTER = -1          'カウンター
            LOG_FL = CType(0, FKDef.genmLogKbn)           '更新区分
            TAN_RM = ""                 '担当者略名
            JIGYOU_RM = ""              '事業所略名
            SOUKO_RM = ""               '倉庫名略名

            '** 完成品の名称（１＆２）カナは除外
            KANSEIHIN_NM1 = ""          '完成品名１
            KANSEIHIN_NM2 = ""          '完成品名２
            KANSEIHIN_RM = ""                   '完成品略名
        End Sub
    End Structure

    ''' <summary>
    ''' SelLst is what ShowSansyo hands back to its caller, and only when IsSelected is True after
    ''' the dialog returns.
    ''' </summary>
    Public Structure gtypFK03PRDInfo
        Dim SelLst As List(Of gtypFK03PRD)    '選択された生産データ
        Dim IsSelected As Boolean       '選択されたかどうか
        ''' <summary>
        ''' EndSansyo sets this to True just before closing the form; every ShowSansyo resets it to
        ''' False.
        ''' </summary>
        Dim LetFormClose As Boolean     'フォームを閉じていいかどうか

        Public Sub Initialize()
            ' A new list is created on each reset, so a list handed out by an earlier ShowSansyo
            ' call keeps its contents.
            SelLst = New List(Of gtypFK03PRD)
            SelLst.Clear()
            IsSelected = False
            LetFormClose = False
        End Sub
    End Structure

    ''' <summary>
    ''' Returns 0 when a selection was made (PO_SelLst then holds it), 100 when the dialog returned
    ''' without a selection, and -255 when the new form was already in the Abort state or an
    ''' exception occurred. The three optional flags reach the form only when it is created here;
    ''' while a form from an earlier call is still held, they are ignored.
    ''' </summary>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form，
                               ByRef PO_SelLst As List(Of gtypFK03PRD),
                               Optional PI_CanMultiSelect As Boolean = False,
                               Optional PI_CanUseDenpyoHyouji As Boolean = False,
                               Optional PI_InitialCond_LogData As genmFK03PRDInitialCond_LogData = genmFK03PRDInitialCond_LogData.OutOfUse) As Integer

        Dim strErrMsg As String = ""
        ' Starts negative so that any path leaving the Try early, whether by Exit Try or by
        ' exception, is treated as a failure in Finally and returned as -255.
        Dim NowFuncErr As Integer = -255
        Try
            strErrMsg = ""
            ' PO_SelLst must already be a list; Nothing raises here and ends in the Catch, with a
            ' message box and -255.
            PO_SelLst.Clear()
            ' Clears any selection left from a previous showing, so IsSelected reflects only this
            ' dialog.
            m_SansyoInfo.Initialize()
            If m_SansyoForm Is Nothing Then
                Dim InitialCondition As gtypFK03PRDInitialCond
                InitialCondition.CanMultiSelect = PI_CanMultiSelect
                InitialCondition.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                InitialCondition.Default_LogData = PI_InitialCond_LogData
                m_SansyoForm = New FRM_FK03_PRD(InitialCondition)
                ' A form whose DialogResult is already Abort right after construction is not
                ' shown; leaving with NowFuncErr still negative makes Finally dispose it and clear
                ' the field.
                If m_SansyoForm.DialogResult = Windows.Forms.DialogResult.Abort Then
                    Exit Try
                End If
            End If

            ' Blocks until the dialog is closed or hidden; the form instance outlives this call
            ' unless an error path disposes it.
            m_SansyoForm.ShowDialog(PI_OwnerForm)
            'Mono: 隠して閉じたダイアログの後も呼び出し元の画面を使えるようにする
            PI_OwnerForm.Enabled = True
            If m_SansyoInfo.IsSelected = True Then
                ' The caller's variable is rebound to the list held in m_SansyoInfo rather than
                ' filled item by item; the next ShowSansyo gives m_SansyoInfo a new list, so the
                ' caller's list is not cleared by it.
                PO_SelLst = m_SansyoInfo.SelLst
                NowFuncErr = 0
            Else
                NowFuncErr = 100
            End If
        Catch ex As Exception
            ' A StackTrace created here has the current method as frame 0, so the message ends
            ' with the declaring type and the method name.
            Dim objTrace As New System.Diagnostics.StackTrace
            Dim objStackFrame As System.Diagnostics.StackFrame = objTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                      & objStackFrame.GetMethod.Name
        Finally
            ' On any negative code the form is disposed and the field cleared, so the next call
            ' builds a new form; the inner Try swallows errors here, such as the field already
            ' being Nothing after a failed constructor.
            If NowFuncErr < 0 Then
                Try
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing
                Catch ex As Exception
                End Try
            End If
            ' The error is shown here rather than returned, because this function has no message
            ' parameter.
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, C_MODULE_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

        Return NowFuncErr

    End Function

    '参照画面の終了処理
    Public Sub EndSansyo()
        Try
            If m_SansyoForm Is Nothing = False Then
                ' LetFormClose is set before Close so the flag already reads True while the form
                ' is closing. Clearing the field afterwards makes the next ShowSansyo create a
                ' form with fresh initial conditions. Any exception is swallowed, and if Close
                ' throws, the field is left set.
                m_SansyoInfo.LetFormClose = True
                m_SansyoForm.Close()
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 1伝票を読み込む。
    ''' </summary>
    ''' <param name="PI_DataNo">読み込む伝票のデータ№</param>
    ''' <param name="PO_Struct">結果を格納するデータ構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージを返す文字列型変数</param>
    ''' <returns>0:成功、15:データなし、負の値:失敗</returns>
    '''<remarks></remarks>
    Public Function GetOneDenpyoWithLog(ByVal PI_DataNo As Integer，
                                        ByRef PO_Struct As gtypFK03PRD，
                                        ByRef PO_ErrMsg As String) As Integer

        ' The function name carries the return code; starting at -255 means a branch that only
        ' sets PO_ErrMsg and exits still returns a negative value.
        GetOneDenpyoWithLog = -255

        Dim Com01Err As Com01Def.Com01Err
        Dim sqlRead As String
        Dim ds As DataSet = Nothing
        Try
            PO_ErrMsg = ""
            '*************************
            '◆SQL文字列作成（生産データ、生産履歴データを同時に検索）
            '*************************
            sqlRead = MakeSqlRead(PI_DataNo, 0)
            ' Passing 0 as the slip number leaves that filter out, so the query returns the live
            ' row for this data number plus its log rows with LOG_FL 4.
            ds = New DataSet
            ' ExecuteAdapter's Inv result maps to 15 (no data) and 0 to success; any other code is
            ' a read failure, returned as -255 with a message.
            Com01Err = gcnnMain.ExecuteAdapter(sqlRead, ds, "")
            Select Case Com01Err
                Case Com01Def.Com01Err.Inv '%%データなし
                    GetOneDenpyoWithLog = 15
                    Exit Try
                Case CType(0, Com01Def.Com01Err)
                    '(何もしない）
                Case Else '%%失敗
                    PO_ErrMsg = "生産データ、生産履歴データの読み込みに失敗しました。"
                    Exit Try
            End Select
            '************************
            '◆取得データが正常
            '************************
            Dim dr As System.Data.DataRow = ds.Tables(0).Rows(0)
            Call SetToStruct(dr, PO_Struct)
            GetOneDenpyoWithLog = 0
        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace
            Dim objStackFrame As System.Diagnostics.StackFrame = objTrace.GetFrame(0)
            ' Same message layout as in ShowSansyo: the exception text, then the type and method
            ' name of frame 0.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                      & objStackFrame.GetMethod.Name
        Finally
            Try
                If ds Is Nothing = False Then
                    ' The DataSet is released on every path, and the inner Try keeps a disposal
                    ' error from escaping the Finally.
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' 指定された伝票№の伝票を持ってくる
    ''' </summary>
    ''' <param name="PI_DenNo">伝票№</param>
    ''' <param name="PO_DataList">結果を格納した生産データリスト</param>
    ''' <param name="PO_ErrMsg">エラーメッセージを返す文字列型変数</param>
    ''' <returns>0:成功、15:データなし、負の値:失敗</returns>
    '''<remarks></remarks>
    Public Function GetDenpyoLstWithLog(ByVal PI_DenNo As Integer，
                               ByRef PO_DataList As List(Of gtypFK03PRD)，
                               ByRef PO_ErrMsg As String) As Integer


        ' Same return code scheme as GetOneDenpyoWithLog: 0 success, 15 no data, -255 for any
        ' failure.
        GetDenpyoLstWithLog = -255

        Dim Com01Err As Com01Def.Com01Err
        Dim sqlRead As String
        Dim ds As DataSet = Nothing
        ' One variable is reused for every row; because gtypFK03PRD is a value type, Add stores a
        ' copy, and SetToStruct re-initializes the variable before each fill.
        Dim wrk As gtypFK03PRD = Nothing
        Try
            PO_ErrMsg = ""
            ' A Nothing list is reported as an error with -255 instead of being created, since the
            ' caller's list is filled in place.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "生産データを設定するリストがNothingです"
                Exit Try
            End If
            ' Cleared before the query, so on no data or on failure the caller gets an empty list
            ' rather than stale rows.
            PO_DataList.Clear()

            '*************************
            '◆SQL文字列作成（生産データ、生産履歴データを同時に検索）
            '*************************
            sqlRead = MakeSqlRead(0, PI_DenNo)
            ' Passing 0 as the data number filters by slip number only, so the list receives every
            ' live row with this slip number and every LOG_FL 4 log row with it.
            ds = New DataSet
            Com01Err = gcnnMain.ExecuteAdapter(sqlRead, ds, "")
            Select Case Com01Err
                Case Com01Def.Com01Err.Inv '%%データなし
                    GetDenpyoLstWithLog = 15
                    Exit Try
                Case CType(0, Com01Def.Com01Err)
                    '(何もしない）
                Case Else '%%失敗
                    PO_ErrMsg = "生産データ、生産履歴データの読み込みに失敗しました。"
                    Exit Try
            End Select
            '************************
            '◆取得データが正常
            '************************
            With ds.Tables(0)
                ' Rows are added in query order: slip date, data number and maintenance time, each
                ' descending.
                For i As Integer = 0 To .Rows.Count - 1
                    Dim dr As DataRow = .Rows(i)
                    Call SetToStruct(dr, wrk)
                    PO_DataList.Add(wrk)
                Next
            End With
            GetDenpyoLstWithLog = 0
        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace
            Dim objStackFrame As System.Diagnostics.StackFrame = objTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                      & objStackFrame.GetMethod.Name
        Finally
            Try
                If ds Is Nothing = False Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' 生産データ、生産履歴データの読み込みSQL文を作成する
    ''' </summary>
    ''' <param name="PI_DataNo">データ№</param>
    ''' <param name="PI_DenNo">伝票№</param>
    ''' <returns>作成されたSQL文</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(ByVal PI_DataNo As Integer，
                                 ByVal PI_DenNo As Integer) As String
        Dim strSQL As String = ""

        strSQL = ""

        ' Two SELECTs with identical column lists, one over D61_PRD_HD and one over
        ' DR61_PRD_HD_LOG, are joined by UNION ALL inside the derived table PHA, so a single ORDER
        ' BY sorts both. The column order must match in both halves for the UNION to line up.
        strSQL &= "SELECT "
        strSQL &= " PHA.* "
        strSQL &= "FROM "
        strSQL &= " ("

        '***************************************************
        'ヘッダー
        '***************************************************
        strSQL &= "("
        strSQL &= "SELECT "
        strSQL &= " PH.KAISYA_CD, "
        strSQL &= " PH.DATA_NO, "
        strSQL &= " PH.SETL_YMD, "
        strSQL &= " PH.MON_SIMYMD, "
        strSQL &= " PH.DEN_YMD, "
        strSQL &= " PH.DEN_NO, "
        strSQL &= " PH.JDATA_NO, "
        strSQL &= " PH.JYU_NO, "
        strSQL &= " PH.JMEI_SEQ, "
        strSQL &= " PH.TAN_CD, "
        strSQL &= " PH.BUKA_CD, "
        strSQL &= " PH.JIGYOU_CD, "
        strSQL &= " PH.KANSEIHIN_CD, "
        strSQL &= " PH.SUNPOU_1, "
        strSQL &= " PH.SUNPOU_2, "
        strSQL &= " PH.SUNPOU_3, "
        strSQL &= " PH.SUNPOU_4, "
        strSQL &= " PH.LOT_RENBAN, "
        strSQL &= " PH.LOT_NO, "
        strSQL &= " PH.SOUKO_CD, "
        strSQL &= " PH.TANI_JUR, "
        strSQL &= " PH.INSU, "
        strSQL &= " PH.JUR, "
        strSQL &= " PH.SUR_TANKA, "
        strSQL &= " PH.JUR_TANKA, "
        strSQL &= " PH.KIN, "
        strSQL &= " PH.PRD_STATE, "
        strSQL &= " PH.YOTEI_YMD, "
        strSQL &= " PH.START_YMD, "
        strSQL &= " PH.END_YMD, "
        strSQL &= " PH.MEMO, "
        strSQL &= " PH.CHECK_FL, "
        strSQL &= " PH.DEN_FL, "
        strSQL &= " PH.LINE_CNT, "
        strSQL &= " PH.MNT_PG_ID, "
        strSQL &= " PH.MNT_PC_NM, "
        strSQL &= " PH.TRK_YMD, "
        strSQL &= " PH.MNT_YMD, "
        strSQL &= " PH.CHG_YMD, "
        strSQL &= " PH.INPMAN, "
        strSQL &= " PH.CNTER, "
        ' The live table supplies no log flag here, so a constant 0 fills the column; SetToStruct
        ' then reads LOG_FL the same way for both halves.
        strSQL &= " 0 AS LOG_FL, "

        ' The master tables are LEFT JOINed, so a production row with no matching warehouse, item,
        ' staff or office is still returned; ISNULL turns the missing names into '' so the CStr
        ' calls in SetToStruct do not meet DBNull.
        strSQL &= " ISNULL(SO.SOUKO_RM, '') AS SOUKO_RM, "
        strSQL &= " ISNULL(HN.HIN_NM , '') AS KANSEIHIN_NM1, "
        strSQL &= " ISNULL(HN.HIN_NM2 , '') AS KANSEIHIN_NM2, "
        strSQL &= " ISNULL(HN.HIN_RM , '') AS KANSEIHIN_RM , "

        strSQL &= " ISNULL(TN.TAN_RM, '') AS TAN_RM, "
        strSQL &= " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "
        strSQL &= "FROM "
        strSQL &= " D61_PRD_HD AS PH "
        strSQL &= " LEFT JOIN M52_HIN AS HN ON "
        strSQL &= "  (PH.KAISYA_CD = HN.KAISYA_CD AND "
        strSQL &= "   PH.KANSEIHIN_CD = HN.HIN_CD) "
        strSQL &= " LEFT JOIN M29_TANTO AS TN ON "
        strSQL &= "  (PH.KAISYA_CD = TN.KAISYA_CD AND "
        strSQL &= "   PH.TAN_CD = TN.TAN_CD) "
        strSQL &= " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        strSQL &= "  (PH.KAISYA_CD = JG.KAISYA_CD AND "
        strSQL &= "   PH.JIGYOU_CD = JG.JIGYOU_CD) "
        strSQL &= " LEFT JOIN M50_SOUKO AS SO ON "
        strSQL &= "  (PH.KAISYA_CD = SO.KAISYA_CD AND "
        strSQL &= "   PH.SOUKO_CD = SO.SOUKO_CD) "

        strSQL &= "WHERE "
        ' Each optional filter ends in AND, and the company condition is always appended last, so
        ' the clause is well formed for any mix. Example: PI_DataNo = 12 and PI_DenNo = 0 give
        ' WHERE PH.DATA_NO = 12 AND PH.KAISYA_CD = followed by the quoted company code. A zero
        ' argument means no filter on that column.
        If PI_DataNo <> 0 Then
            strSQL &= " PH.DATA_NO = " & PI_DataNo & " AND "
        End If
        If PI_DenNo <> 0 Then
            strSQL &= " PH.DEN_NO = " & PI_DenNo & " AND "
        End If
        ' Single quotes in the company code are doubled, so the value stays inside the SQL string
        ' literal.
        strSQL &= " PH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
        strSQL &= ")"

        ' UNION ALL keeps every row from both halves, including identical ones.
        strSQL &= " UNION ALL "

        '***************************************************
        'ヘッダーログデータ
        '***************************************************
        strSQL &= "("
        strSQL &= "SELECT "
        strSQL &= " PHL.KAISYA_CD, "
        strSQL &= " PHL.DATA_NO, "
        strSQL &= " PHL.SETL_YMD, "
        strSQL &= " PHL.MON_SIMYMD, "
        strSQL &= " PHL.DEN_YMD, "
        strSQL &= " PHL.DEN_NO, "
        strSQL &= " PHL.JDATA_NO, "
        strSQL &= " PHL.JYU_NO, "
        strSQL &= " PHL.JMEI_SEQ, "
        strSQL &= " PHL.TAN_CD, "
        strSQL &= " PHL.BUKA_CD, "
        strSQL &= " PHL.JIGYOU_CD, "
        strSQL &= " PHL.KANSEIHIN_CD, "
        strSQL &= " PHL.SUNPOU_1, "
        strSQL &= " PHL.SUNPOU_2, "
        strSQL &= " PHL.SUNPOU_3, "
        strSQL &= " PHL.SUNPOU_4, "
        strSQL &= " PHL.LOT_RENBAN, "
        strSQL &= " PHL.LOT_NO, "
        strSQL &= " PHL.SOUKO_CD, "
        strSQL &= " PHL.TANI_JUR, "
        strSQL &= " PHL.INSU, "
        strSQL &= " PHL.JUR, "
        strSQL &= " PHL.SUR_TANKA, "
        strSQL &= " PHL.JUR_TANKA, "
        strSQL &= " PHL.KIN, "
        strSQL &= " PHL.PRD_STATE, "
        strSQL &= " PHL.YOTEI_YMD, "
        strSQL &= " PHL.START_YMD, "
        strSQL &= " PHL.END_YMD, "
        strSQL &= " PHL.MEMO, "
        strSQL &= " PHL.CHECK_FL, "
        strSQL &= " PHL.DEN_FL, "
        strSQL &= " PHL.LINE_CNT, "
        strSQL &= " PHL.MNT_PG_ID, "
        strSQL &= " PHL.MNT_PC_NM, "
        strSQL &= " PHL.TRK_YMD, "
        strSQL &= " PHL.MNT_YMD, "
        strSQL &= " PHL.CHG_YMD, "
        strSQL &= " PHL.INPMAN, "
        strSQL &= " PHL.CNTER, "
        strSQL &= " PHL.LOG_FL, "

        strSQL &= " ISNULL(SO.SOUKO_RM, '') AS SOUKO_RM, "
        strSQL &= " ISNULL(HN.HIN_NM , '') AS KANSEIHIN_NM1, "
        strSQL &= " ISNULL(HN.HIN_NM2 , '') AS KANSEIHIN_NM2, "
        strSQL &= " ISNULL(HN.HIN_RM , '') AS KANSEIHIN_RM , "

        strSQL &= " ISNULL(TN.TAN_RM, '') AS TAN_RM, "
        strSQL &= " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "
        strSQL &= "FROM "
        strSQL &= " DR61_PRD_HD_LOG AS PHL "
        strSQL &= " LEFT JOIN M52_HIN AS HN ON "
        strSQL &= "  (PHL.KAISYA_CD = HN.KAISYA_CD AND "
        strSQL &= "   PHL.KANSEIHIN_CD = HN.HIN_CD) "
        strSQL &= " LEFT JOIN M29_TANTO AS TN ON "
        strSQL &= "  (PHL.KAISYA_CD = TN.KAISYA_CD AND "
        strSQL &= "   PHL.TAN_CD = TN.TAN_CD) "
        strSQL &= " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        strSQL &= "  (PHL.KAISYA_CD = JG.KAISYA_CD AND "
        strSQL &= "   PHL.JIGYOU_CD = JG.JIGYOU_CD) "
        strSQL &= " LEFT JOIN M50_SOUKO AS SO ON "
        strSQL &= "  (PHL.KAISYA_CD = SO.KAISYA_CD AND "
        strSQL &= "   PHL.SOUKO_CD = SO.SOUKO_CD) "

        strSQL &= "WHERE "
        If PI_DataNo <> 0 Then
            strSQL &= " PHL.DATA_NO = " & PI_DataNo & " AND "
        End If
        If PI_DenNo <> 0 Then
            strSQL &= " PHL.DEN_NO = " & PI_DenNo & " AND "
        End If
        ' Only log rows with LOG_FL 4 are included, whatever the other filters.
        strSQL &= " PHL.LOG_FL = " & 4 & " AND "
        strSQL &= " PHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
        strSQL &= ")"

        strSQL &= " ) AS PHA "

        'ソート指定
        strSQL &= "ORDER BY "
        ' Rows sharing DEN_YMD and DATA_NO are ordered with the latest MNT_YMD first;
        ' GetOneDenpyoWithLog relies on this by taking row 0.
        strSQL &= " PHA.DEN_YMD DESC, PHA.DATA_NO DESC, PHA.MNT_YMD DESC "

        Return strSQL
    End Function

    ''' <summary>
    ''' 指定されたデータ相互の値を移し変える
    ''' </summary>
    ''' <param name="PI_dr">元のDataRow</param>
    ''' <param name="PO_Struct">出力データ構造体</param>
    ''' <remarks></remarks>
    Public Sub SetToStruct(ByRef PI_dr As DataRow，
                           ByRef PO_Struct As gtypFK03PRD)

        ' Initialize runs first, so if a conversion below throws, the fields not yet reached hold
        ' reset values rather than data from an earlier row.
        PO_Struct.Initialize()

        ' Each column is read by name, so the query must return every name used here. CStr, CInt
        ' and CDec throw on DBNull, so every column not wrapped in ISNULL must be non-null in the
        ' tables.
        PO_Struct.KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD"))                              '会社コード
        PO_Struct.DATA_NO = CInt(PI_dr.Item("DATA_NO"))                     'データ№
        PO_Struct.SETL_YMD = CStr(PI_dr.Item("SETL_YMD"))                       '処理年月
        PO_Struct.MON_SIMYMD = CStr(PI_dr.Item("MON_SIMYMD"))                   '目標出荷年月
        PO_Struct.DEN_YMD = CStr(PI_dr.Item("DEN_YMD"))                     '伝票日付
        PO_Struct.DEN_NO = CInt(PI_dr.Item("DEN_NO"))                   '伝票№
        PO_Struct.JDATA_NO = CInt(PI_dr.Item("JDATA_NO"))                       '受注データNO
        PO_Struct.JYU_NO = CStr(PI_dr.Item("JYU_NO"))                       '受注№
        PO_Struct.JMEI_SEQ = CInt(PI_dr.Item("JMEI_SEQ"))                       '受注明細SEQ
        PO_Struct.TAN_CD = CStr(PI_dr.Item("TAN_CD"))                       '担当者コード
        PO_Struct.BUKA_CD = CStr(PI_dr.Item("BUKA_CD"))                 '部課コード
        PO_Struct.JIGYOU_CD = CStr(PI_dr.Item("JIGYOU_CD"))             '事業所コード
        PO_Struct.KANSEIHIN_CD = CStr(PI_dr.Item("KANSEIHIN_CD"))           '完成品コード
        PO_Struct.SUNPOU_1 = CDec(PI_dr.Item("SUNPOU_1"))                   'サイズ1
        PO_Struct.SUNPOU_2 = CDec(PI_dr.Item("SUNPOU_2"))                   'サイズ2
        PO_Struct.SUNPOU_3 = CDec(PI_dr.Item("SUNPOU_3"))                   'サイズ3
        PO_Struct.SUNPOU_4 = CDec(PI_dr.Item("SUNPOU_4"))                   'サイズ4
        PO_Struct.LOT_RENBAN = CInt(PI_dr.Item("LOT_RENBAN"))               'Lot連番
        PO_Struct.LOT_NO = CStr(PI_dr.Item("LOT_NO"))                   'Lot№
        PO_Struct.SOUKO_CD = CStr(PI_dr.Item("SOUKO_CD"))                   '倉庫コード
        PO_Struct.TANI_JUR = CDec(PI_dr.Item("TANI_JUR"))                   '単位重量
        PO_Struct.INSU = CDec(PI_dr.Item("INSU"))                               '員数
        PO_Struct.JUR = CDec(PI_dr.Item("JUR"))                                 '重量
        PO_Struct.SUR_TANKA = CDec(PI_dr.Item("SUR_TANKA"))                     '数量単価
        PO_Struct.JUR_TANKA = CDec(PI_dr.Item("JUR_TANKA"))                 '重量単価
        PO_Struct.KIN = CDec(PI_dr.Item("KIN"))                                 '金額
        ' The stored number is cast to the enum without a range check; a value outside the defined
        ' members is kept as is.
        PO_Struct.PRD_STATE = CType(PI_dr.Item("PRD_STATE"), FKDef.genmPrdState)      '生産状態
        PO_Struct.YOTEI_YMD = CStr(PI_dr.Item("YOTEI_YMD"))                 '予定日
        PO_Struct.START_YMD = CStr(PI_dr.Item("START_YMD"))                 '着手日
        PO_Struct.END_YMD = CStr(PI_dr.Item("END_YMD"))                     '完成日
        PO_Struct.MEMO = CStr(PI_dr.Item("MEMO"))                   'メモ
        PO_Struct.CHECK_FL = CInt(PI_dr.Item("CHECK_FL"))                   'チェックフラグ
        PO_Struct.DEN_FL = CInt(PI_dr.Item("DEN_FL"))                       '伝票起票フラグ
        ' The invariant culture keeps the slash and colon literal, so the text reads yyyy/MM/dd
        ' HH:mm:ss whatever the machine's regional settings.
        PO_Struct.TRK_YMD = CDate(PI_dr.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)                                   '登録日時
        PO_Struct.MNT_YMD = CDate(PI_dr.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) '最終保守日時
        PO_Struct.CHG_YMD = CDate(PI_dr.Item("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) '最終更新日時
        ' Trim is applied to INPMAN and the joined names only; the other text columns are kept as
        ' stored.
        PO_Struct.INPMAN = CStr(PI_dr.Item("INPMAN")).Trim                          '入力者コード
        PO_Struct.CNTER = CInt(PI_dr.Item("CNTER"))                         'カウンター
        PO_Struct.LOG_FL = CType(PI_dr.Item("LOG_FL"), FKDef.genmLogKbn)          '更新区分
        PO_Struct.TAN_RM = CStr(PI_dr.Item("TAN_RM")).Trim          '担当者略名
        PO_Struct.JIGYOU_RM = CStr(PI_dr.Item("JIGYOU_RM")).Trim                    '事業所略名
        PO_Struct.SOUKO_RM = CStr(PI_dr.Item("SOUKO_RM")).Trim                      '倉庫名略名

        '** 完成品の名称（１＆２）カナは除外
        PO_Struct.KANSEIHIN_NM1 = CStr(PI_dr.Item("KANSEIHIN_NM1")).Trim                '完成品名１
        PO_Struct.KANSEIHIN_NM2 = CStr(PI_dr.Item("KANSEIHIN_NM2")).Trim            '完成品名２
        PO_Struct.KANSEIHIN_RM = CStr(PI_dr.Item("KANSEIHIN_RM")).Trim              ' 完成品略名
    End Sub

End Module
