' Opens the acceptance search dialog and returns the records picked in it. It also builds and runs
' the SQL that reads acceptance headers from the live tables and, on request, from their history
' tables. Three module-level values link the pieces: m_SansyoForm holds one dialog instance reused
' across ShowSansyo calls, m_SansyoInfo carries the selection back from the dialog, and
' m_JokenFk03Ken holds the search conditions. MakeSqlRead_FK03Ken reads those conditions directly
' instead of taking parameters, so the conditions must be set before it runs. GetOneDenpyoWithLog
' and GetDenpyoLstWithLog fill the conditions, build and run the SQL through gcnnMain, and map
' each row with SetToStruct.
Option Strict On
Option Explicit On
Imports System.Text

Public Module FK03Ken
    ''' <summary>
    ''' Used as the caption of the error dialog in ShowSansyo and as the prefix of each function's
    ''' name constant.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK03Ken"

    '検収検索form関連
    Public m_SansyoForm As FRM_FK03_KEN     '検収検索form

#Region "構造体"
    '========================================================================================
    ' 構造体 : 検収検索に規定する情報
    '========================================================================================
    Public Structure gtypFK03KenInfo
        ''' <summary>
        ''' The dialog fills this list. ShowSansyo hands this same list object to the caller, and
        ''' Initialize assigns a new list rather than clearing the old one, so a list already held
        ''' by a caller is not emptied by the next reset.
        ''' </summary>
        Public SelLst As List(Of gtypFK03Ken) '検索で選択された検収データのリスト
        ''' <summary>
        ''' Read by ShowSansyo after the dialog returns: True gives return code 0 and hands over
        ''' SelLst, False gives 100. This module only resets it to False.
        ''' </summary>
        Public IsSelected As Boolean    '単体選択されたか？
        ''' <summary>
        ''' Within this module it is set to True only by EndSansyo, immediately before Close is
        ''' called on the form.
        ''' </summary>
        Public LetFormClose As Boolean  'true : Formの復帰の都度、クローズする

        ''' <summary>
        ''' Called at the start of every ShowSansyo, so a selection left from an earlier dialog
        ''' session cannot be returned again.
        ''' </summary>
        Public Sub Initialize()
            SelLst = New List(Of gtypFK03Ken)
            SelLst.Clear()
            IsSelected = False
            LetFormClose = False
        End Sub
    End Structure
    ''' <summary>
    ''' Shared with the dialog and reset on each ShowSansyo call; the outcome of a search is passed
    ''' back through it rather than through ShowDialog's return value.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03KenInfo

    '検収データを検索する条件
    Public Structure gtypFK03Ken_Joken
        ''' <summary>
        ''' Every bound is a string. A value that is empty after Trim means no condition. The
        ''' from/to pairs are inclusive (&gt;= and &lt;=) and independent, so either side may be set
        ''' alone.
        ''' </summary>
        Public KENSYU_DATA_NO_from As String
        Public KENSYU_DATA_NO_to As String
        Public KENSYU_NO_from As String
        Public KENSYU_NO_to As String
        Public HENK_YMD_from As String
        Public HENK_YMD_to As String
        Public TOKSK_CD As String
        Public GENBA_CD As String
        ''' <summary>
        ''' Matched as a substring, wrapped in % on both sides, against GENBA_NM1 or GENBA_NM2 of
        ''' the site master; a match on either name is enough.
        ''' </summary>
        Public GENBA_NM_like As String
        Public KENSYU_YMD_from As String
        Public KENSYU_YMD_to As String
        Public SOUKO_CD As String
        ''' <summary>
        ''' Only a lower bound exists for CHG_YMD; it is compared from 00:00:00 of the given day, so
        ''' that whole day is included.
        ''' </summary>
        Public LastChgYmd_from As String
        Public LEASE_END_YMD_from As String
        Public LEASE_END_YMD_to As String
        Public JIGYOU_CD As String
        Public BUKA_CD As String
        Public TAN_CD As String
        Public INPMAN As String
        ''' <summary>
        ''' These four body-line conditions are exactly the ones IsNeedBdJoin checks, and the only
        ''' ones that refer to the KB alias. Adding a body condition here therefore requires adding
        ''' it to IsNeedBdJoin as well, or the SQL would reference a table that was not joined.
        ''' </summary>
        Public HIN_CD As String  '検収伝票のbody行の内容で検索する条件
        Public HIN_NM1_like As String   ''
        Public KIKAKU_like As String    ''
        Public BIKOU_like As String     ''
        ''' <summary>
        ''' When True, each generated SELECT is limited to gunyDEN_SEARCH_TOP rows, and the outer
        ''' union query is limited to the same number.
        ''' </summary>
        Public topN As Boolean              'True: DB速度改善のため、上位 N件に制限
        ''' <summary>
        ''' When True, the SQL also reads the history tables and unions them with the live ones. The
        ''' join and count filter of both Seibi exclusions are then left out; only the non-empty
        ''' KENSYU_YMD test still applies.
        ''' </summary>
        Public LogData_Include As Boolean   'true : 検索時に対象となる検収履歴データを含む
        Public SeibiUriJogai As Boolean     'true: 精算済みの検収データを除く
        Public SeibiKanryoJogai As Boolean     'true: 精算完了の検収データを除く
        ''' <summary>
        ''' Drives every ORDER BY the builder emits. Any value other than KENSYU_YMD or CHG_YMD
        ''' sorts by KENSYU_NO, and ties are broken by KENSYU_DATA_NO in the same direction.
        ''' </summary>
        Public SortField As genmFK03KenSort
        Public SortAsc As Boolean

#Region "Function : 初期化"
        '======================================================================== 
        ' 機  能  : 条件項目値クリア  
        ' 返り値  : なし
        ' 機能説明: 初期値を設定項目に設定
        ' 備  考  :  
        '========================================================================
        Public Sub Initialize()
            '項目値をクリア
            Me.KENSYU_DATA_NO_from = ""
            ' MakeSqlRead_FK03Ken calls Trim on every string condition, and calling Trim on
            ' Nothing throws. A default structure has them all Nothing, so Initialize must run
            ' before the first search.
            Me.KENSYU_DATA_NO_to = ""
            Me.KENSYU_NO_from = ""
            Me.KENSYU_NO_to = ""
            Me.HENK_YMD_from = ""
            Me.HENK_YMD_to = ""
            Me.KENSYU_YMD_from = ""
            Me.KENSYU_YMD_to = ""
            Me.TOKSK_CD = ""
            Me.GENBA_CD = ""
            Me.GENBA_NM_like = ""
            Me.SOUKO_CD = ""
            Me.LastChgYmd_from = ""
            Me.LEASE_END_YMD_from = ""
            Me.LEASE_END_YMD_to = ""
            Me.JIGYOU_CD = ""
            Me.BUKA_CD = ""
            Me.TAN_CD = ""
            Me.INPMAN = ""
            Me.HIN_CD = ""
            Me.HIN_NM1_like = ""
            Me.KIKAKU_like = ""
            Me.BIKOU_like = ""
            ' Searches are limited by default; a caller that needs every match, such as
            ' GetDenpyoLstWithLog, turns this off after calling Initialize.
            Me.topN = True
            Me.LogData_Include = False
            Me.SeibiUriJogai = False
            Me.SeibiKanryoJogai = False
            '並び順初期値
            Me.SortField = genmFK03KenSort.KENSYU_NO
            Me.SortAsc = True
        End Sub
#End Region

#Region "Function : Body行を検索するJoinが必要か？の判定"
        '========================================================================
        ' 機  能  : Body行を検索するJoinが必要か？の判定
        ' 返り値  : True : Body行のJoinが必要
        ' 機能説明: Body行の検索条件が指定されているかを判定する
        ' 備  考  : 
        '========================================================================
        Public Function IsNeedBdJoin() As Boolean
            ' Whitespace-only values count as empty here, the same test MakeSqlRead_FK03Ken uses
            ' before emitting each KB condition. With all four empty the body table is not joined,
            ' so headers that have no body lines can still be found.
            Return Me.HIN_CD.Trim <> "" OrElse
                   Me.HIN_NM1_like.Trim <> "" OrElse
                   Me.KIKAKU_like.Trim <> "" OrElse
                   Me.BIKOU_like.Trim <> ""
        End Function
#End Region

    End Structure
    ''' <summary>
    ''' The module-wide search conditions. Both Get functions call Initialize on them and overwrite
    ''' them, so any conditions another caller stored here are gone after either function runs.
    ''' </summary>
    Public m_JokenFk03Ken As gtypFK03Ken_Joken


    '検収伝票画面へ受け渡す検収データの構造体
    Public Structure gtypFK03Ken
        ''' <summary>
        ''' An Integer, unlike the string bounds used to search for it; SetToStruct fills it with
        ''' CInt.
        ''' </summary>
        Public KENSYU_DATA_NO As Integer  '検収データNO
        Public KENSYU_NO As String      '検収番号
        Public HENK_YMD As String       '返却日
        Public KENSYU_YMD As String     '検収日
        Public LEASE_END_YMD As String  'ﾚｰｽ終了日
        ''' <summary>
        ''' SetToStruct fills TOKSK_NM1 and TOKSK_NM2 from the header's own name columns, not from
        ''' the customer master names the query exposes as M32_TOKSK_NM1 and M32_TOKSK_NM2.
        ''' </summary>
        Public TOKSK_CD As String       '  M32_TOKSK.TOKSK_CD
        Public TOKSK_NM1 As String      '  M32_TOKSK.TOKSK_NM1
        Public TOKSK_NM2 As String      '  M32_TOKSK.TOKSK_NM2
        Public GENBA_CD As String       '  M33_GENBA.GENBA_CD
        ''' <summary>
        ''' Comes from the site master through a LEFT JOIN wrapped in ISNULL, so it is an empty
        ''' string when no site master row matches.
        ''' </summary>
        Public GENBA_NM1 As String      '  M33_GENBA.GENBA_NM1
        Public GENBA_NM2 As String      '  M33_GENBA.GENBA_NM2
        Public SOUKO_CD As String
        '-- Form画面 検収検索で表示する項目用
        Public SOUKO_RM As String

        ''' <summary>
        ''' Rows from the live table always carry 0, because the query emits a literal; rows from
        ''' the history table are restricted to LOG_FL = 4.
        ''' </summary>
        Public LOG_FL As FKDef.genmLogKbn   '0: 確定済  4: 未処理（履歴テーブル）
        Public TAN_RM As String
        Public Sub Initialize()
            KENSYU_DATA_NO = 0
            KENSYU_NO = ""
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
            LOG_FL = FKDef.genmLogKbn.Current
            TAN_RM = ""

        End Sub

    End Structure

#End Region

#Region "戻り値定数・Enum"
    '==================================================================
    '  検収検索で『読込み』ボタンが押下された時の定数
    '==================================================================
    '読込ボタン押下時の しめ日処理 分岐内容
    Public Enum genmFK03KenInitialCond_LogData
        ''' <summary>
        ''' Passed through ShowSansyo into gtypFK03KenInitialCond.Default_LogData; OutOfUse is the
        ''' default when the caller gives no value.
        ''' </summary>
        OutOfUse = 0
        Include = 1
        Declude = 2
    End Enum

    '検収検索の並び順
    Public Enum genmFK03KenSort
        ''' <summary>
        ''' The values are implicit: KENSYU_YMD = 0, CHG_YMD = 1, KENSYU_NO = 2. KENSYU_NO is what
        ''' Initialize selects and what the Case Else branches of the SQL builder handle.
        ''' </summary>
        KENSYU_YMD      '検収日
        CHG_YMD         '最終更新日

        KENSYU_NO
    End Enum

    '  検収検索に渡す情報
    Public Structure gtypFK03KenInitialCond
        ''' <summary>
        ''' These values are built only when ShowSansyo constructs a new dialog. While a dialog
        ''' instance exists, later calls reuse it, so changed values take effect only after
        ''' EndSansyo or a failed call has discarded the old instance.
        ''' </summary>
        Public CanMultiSelect As Boolean
        Public CanUseDenpyoHyouji As Boolean
        Public Default_LogData As genmFK03KenInitialCond_LogData   'しめ日処理時に「読込」ボタン押下時 の初期値
        Public SeibiUriJogai As Boolean     'true: 精算済みの検収データを除く
        Public SeibiKanryoJogai As Boolean     'true: 精算完了の検収データを除く

    End Structure
    '検収Grid列順: 初期列位置＝0ベース
    Public Enum colIdx_FK03Ken
        ''' <summary>
        ''' The members take implicit values in order: LOG_FL = 0 through CHG_YMD = 12, then ColCnt
        ''' = 13, the number of members before it. KENSYU_DATA_NO, TOKSK_CD and MNT_YMD continue at
        ''' 14, 15 and 16, and ListEnd is 17. Inserting or reordering a member shifts every later
        ''' index.
        ''' </summary>
        LOG_FL              '0: 確定済み、4: 未処理（論理削除データ）、他
        KENSYU_NO           '1: 検収番号
        KENSYU_YMD          '2: 検収日
        HENK_YMD            '3: 返却日
        LEASE_END_YMD       '4: レース終了日
        SOUKO_CD
        TOKSK_NM1
        TOKSK_NM2
        GENBA_NM1
        TAN_RM
        LINE_CNT
        INPMAN_RM
        CHG_YMD
        ColCnt

        KENSYU_DATA_NO
        TOKSK_CD
        MNT_YMD     '最終修正日

        ListEnd
    End Enum

#End Region
    '=====================================================================================
    ' FNC : 検収検索で選択された検収データのリストを返す
    '-------------------------------------------------------------------------------------
    Public Function ShowSansyo(ByRef PI_OwnerForm As System.Windows.Forms.Form _
                             , ByRef PO_SelLst As List(Of gtypFK03Ken) _
                             , Optional ByVal PI_CanMultiSelect As Boolean = False _
                             , Optional ByVal PI_CanUseDenpyoHyouji As Boolean = False _
                             , Optional ByVal PI_InitialCond_LogData As genmFK03KenInitialCond_LogData = genmFK03KenInitialCond_LogData.OutOfUse _
                             , Optional ByVal PI_SeibiUriJogai As Boolean = False _
                             , Optional ByVal PI_SeibiKanryoJogai As Boolean = False _
                                ) As Integer

        Const THIS_FNC_NAME As String = C_MODULE_NAME & "." & "ShowSansyo"
        Dim wstrErrMsg As String = ""
        ' Stays -255 when the dialog's constructor leaves DialogResult at Abort or when an
        ' exception occurs. The Finally block treats any negative value as failure.
        Dim wIntRtn As Integer = -255

        Try
            '初期化
            wstrErrMsg = ""
            ' Clears the caller's list in place, so a caller that gets 100 or -255 back holds an
            ' empty list rather than stale entries.
            PO_SelLst.Clear()
            m_SansyoInfo.Initialize()


            ' The initial conditions are applied only when the dialog is created here. An existing
            ' instance keeps the conditions it was built with.
            If (m_SansyoForm Is Nothing) Then
                Dim wKenCnd As gtypFK03KenInitialCond
                wKenCnd.CanMultiSelect = PI_CanMultiSelect
                wKenCnd.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                wKenCnd.Default_LogData = PI_InitialCond_LogData
                wKenCnd.SeibiUriJogai = PI_SeibiUriJogai
                wKenCnd.SeibiKanryoJogai = PI_SeibiKanryoJogai

                m_SansyoForm = New FRM_FK03_KEN(wKenCnd)
                ' If the constructor sets DialogResult to Abort, the call returns -255. No message
                ' is shown because wstrErrMsg stays empty, and Finally disposes the instance.
                If m_SansyoForm.DialogResult = DialogResult.Abort Then
                    Exit Try
                End If
            End If

            ' Runs modally until the dialog hides or closes. Its return value is ignored, because
            ' the outcome is read from m_SansyoInfo.
            m_SansyoForm.ShowDialog(PI_OwnerForm)
            'Mono: 隠して閉じたダイアログの後も呼び出し元の画面を使えるようにする
            PI_OwnerForm.Enabled = True

            ' PO_SelLst is ByRef, so on a selection the caller's variable is pointed at
            ' m_SansyoInfo.SelLst itself. The next ShowSansyo gives that field a new list, so the
            ' caller keeps this one.
            If m_SansyoInfo.IsSelected Then
                '検収が選択された場合
                PO_SelLst = m_SansyoInfo.SelLst
                wIntRtn = 0
            Else
                ' 100 means the dialog returned without a selection. It is not a failure, so the
                ' dialog instance is kept for reuse.
                wIntRtn = 100
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with the module's
            ' type name and ShowSansyo; the other Catch blocks build their messages the same way.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            wstrErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString _
                       & vbCrLf & st.GetMethod.Name
        Finally
            ' Only a failure discards the dialog; after 0 or 100 it stays in m_SansyoForm for the
            ' next call. If m_SansyoForm is Nothing at this point, the exception from Dispose is
            ' swallowed by the inner Catch.
            If wIntRtn < 0 Then
                Try
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing

                Catch ex As Exception
                    '無視する
                End Try
            End If

            ' Exceptions are shown to the user here and not rethrown; the caller sees only -255.
            If Not wstrErrMsg = "" Then
                Call MessageBox.Show(wstrErrMsg, C_MODULE_NAME _
                                    , MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        '=== 関数の引数 .IsSelected は判定のみに使い、呼び元にはコントロールを渡さない
        Return wIntRtn
    End Function

    '=====================================================================================
    ' FNC : 検収検索用画面クローズ
    '-------------------------------------------------------------------------------------
    Public Sub EndSansyo()
        Const THIS_FNC_NAME As String = C_MODULE_NAME & "." & "EndSansyo"

        Try
            ' Does nothing when no dialog exists, so it can be called repeatedly.
            If Not m_SansyoForm Is Nothing Then
                ' Set before Close, so the flag is already True while the form handles its
                ' closing.
                m_SansyoInfo.LetFormClose = True
                m_SansyoForm.Close()
                ' Clearing the reference makes the next ShowSansyo construct a new dialog using
                ' that call's initial conditions.
                m_SansyoForm = Nothing
            End If

        Catch ex As Exception
            '無視する
        End Try
    End Sub

#Region "検収データ"

#Region "Function : 検収データを１件取得する (検収履歴含)"
    '=====================================================================================
    ' FNC : 検収データNOで検収データを１件取得する
    '-------------------------------------------------------------------------------------
    Public Function GetOneDenpyoWithLog(ByVal PI_DataNo As Integer _
                                       , ByRef PO_Struct As gtypFK03Ken _
                                       , ByRef PO_ErrMsg As String) As Integer
        Const THIS_FNC_NAME As String = C_MODULE_NAME & "." & "GetOneDenpyoWithLog"
        ' Returns 0 with PO_Struct filled, or 15 when ExecuteAdapter reports Inv, with PO_ErrMsg
        ' left empty. Any other database error or exception gives -255 with a message.
        Dim wIntRtn As Integer = -255
        Dim wSql As String
        Dim wCom01Err As Com01Def.Com01Err

        Dim wDs As System.Data.DataSet = Nothing

        Try
            '初期化
            PO_ErrMsg = ""
            '検収検索の条件を設定
            m_JokenFk03Ken.Initialize()
            ' Setting both bounds to one number makes the range an exact match. Initialize runs
            ' first, so conditions left behind by the search form cannot narrow the result; topN
            ' stays at its default of True.
            m_JokenFk03Ken.KENSYU_DATA_NO_from = CStr(PI_DataNo)
            m_JokenFk03Ken.KENSYU_DATA_NO_to = CStr(PI_DataNo)
            m_JokenFk03Ken.LogData_Include = True       '履歴データを含める

            'SQL文作成
            wSql = ""
            ' The SQL is built only from m_JokenFk03Ken, so the assignments above must come before
            ' this call.
            If MakeSqlRead_FK03Ken(wSql, PO_ErrMsg) <> 0 Then Exit Try

            'SQL実行
            'DBから検収データを取得
            wDs = New System.Data.DataSet
            ' ExecuteAdapter fills wDs; table 0 holds the live rows and, because history is
            ' included, the history rows as well.
            wCom01Err = gcnnMain.ExecuteAdapter(wSql, wDs, "")

            If wCom01Err <> 0 Then
                If wCom01Err = Com01Def.Com01Err.Inv Then
                    wIntRtn = 15
                    Exit Try
                End If

                PO_ErrMsg = "検収データ、検収履歴データの読み込みに失敗しました。"
                Exit Try
            End If

            ' Only the first row of the sorted result is used. When nothing matches, Rows(0)
            ' throws, and the Catch turns that into PO_ErrMsg with return code -255.
            SetToStruct(wDs.Tables(0).Rows(0), PO_Struct)

            wIntRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString _
                       & vbCrLf & st.GetMethod.Name

        Finally
            Try
                ' Runs on every path, including the Exit Try exits and exceptions, so the DataSet
                ' is always disposed.
                If Not wDs Is Nothing Then
                    wDs.Dispose()
                    wDs = Nothing
                End If
            Catch ex As Exception
                '無視する
            End Try
        End Try

        Return wIntRtn
    End Function
#End Region

#Region "Function : 検収番号で検収データのリストを取得する (検収履歴含)"
    '=====================================================================================
    ' FNC : 検収番号で検収データのリストを取得する
    '-------------------------------------------------------------------------------------
    Public Function GetDenpyoLstWithLog(ByVal PI_HikNo As String _
                                       , ByRef PO_DataList As List(Of gtypFK03Ken) _
                                       , ByRef PO_ErrMsg As String) As Integer
        Const THIS_FNC_NAME As String = C_MODULE_NAME & "." & "GetDenpyoLstWithLog"
        ' Return codes match GetOneDenpyoWithLog: 0 on success, 15 for Inv, -255 with a message
        ' otherwise.
        Dim wIntRtn As Integer = -255
        Dim wSql As String
        Dim wCom01Err As Com01Def.Com01Err

        Dim wDs As System.Data.DataSet = Nothing
        Dim wStruct As New gtypFK03Ken

        Try
            '初期化
            PO_ErrMsg = ""

            ' A Nothing list is rejected with a message and -255, because Clear on it would throw.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "検収データを設定するリストがNothingです"
                Exit Try
            End If
            PO_DataList.Clear()

            '検収検索の条件を設定
            m_JokenFk03Ken.Initialize()
            ' PI_HikNo is used for both bounds, so only records whose trimmed number equals it
            ' match. Because KENSYU_NO_to is set, records with a blank number are excluded even
            ' when PI_HikNo itself is blank.
            m_JokenFk03Ken.KENSYU_NO_from = PI_HikNo
            m_JokenFk03Ken.KENSYU_NO_to = PI_HikNo
            m_JokenFk03Ken.LogData_Include = True       '履歴データを含める
            ' Without the limit, every live and history version of the number is returned, sorted
            ' by KENSYU_NO and then KENSYU_DATA_NO ascending, the defaults from Initialize.
            m_JokenFk03Ken.topN = False                 '上位件数に制限せずすべて取得

            'SQL文作成
            wSql = ""
            If MakeSqlRead_FK03Ken(wSql, PO_ErrMsg) <> 0 Then Exit Try

            'SQL実行
            'DBから検収データを取得
            wDs = New System.Data.DataSet
            wCom01Err = gcnnMain.ExecuteAdapter(wSql, wDs, "")

            If wCom01Err <> 0 Then
                If wCom01Err = Com01Def.Com01Err.Inv Then
                    wIntRtn = 15
                    Exit Try
                End If

                PO_ErrMsg = "検収データ、検収履歴データの読み込みに失敗しました。"
                Exit Try
            End If

            With wDs.Tables(0)
                For wIdx As Integer = 0 To .Rows.Count - 1
                    ' wStruct is a structure, so Add stores a copy, and reusing the same variable
                    ' for each row leaves earlier list entries unchanged. SetToStruct
                    ' reinitializes it on every row.
                    SetToStruct(.Rows(wIdx), wStruct)
                    PO_DataList.Add(wStruct)
                Next
            End With
            wIntRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString _
                       & vbCrLf & st.GetMethod.Name

        Finally
            Try
                If Not wDs Is Nothing Then
                    wDs.Dispose()
                    wDs = Nothing
                End If
            Catch ex As Exception
                '無視する
            End Try
        End Try

        Return wIntRtn
    End Function

#End Region

#Region "Function : 検収検索で検索SQLを生成する"
    '=====================================================================================
    ' FNC : SQL文字列リテラル用に単一引用符をエスケープする
    '-------------------------------------------------------------------------------------
    Private Function SqlStr(ByVal PI_Value As String) As String
        ' Doubles each single quote so the value cannot end the quoted SQL literal early; for
        ' example a'b becomes a''b. Nothing becomes an empty string.
        If PI_Value Is Nothing Then Return ""
        Return PI_Value.Replace("'", "''")
    End Function

    '=====================================================================================
    ' FNC : 検収検索の条件から検索SQLを生成する
    '-------------------------------------------------------------------------------------
    Public Function MakeSqlRead_FK03Ken(ByRef PO_Sql As String _
                                        , ByRef PO_ErrMsg As String) As Integer
        Const THIS_FNC_NAME As String = C_MODULE_NAME & "." & "MakeSqlRead_FK03Ken"
        Dim wBuf As New System.Text.StringBuilder
        ' Returns 0 with PO_Sql set, or -255 with PO_ErrMsg when an exception occurs. All input
        ' comes from m_JokenFk03Ken and the company code gstrKaiCd.
        Dim wIntRtn As Integer = -255


        ' Each holds one complete statement of the form SELECT ... FROM (...) AS HIT, built from
        ' the live tables and the history tables respectively.
        Dim wSqlHonbetu As String = ""
        Dim wSqlRirek As String = ""

        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            '=== 本番、履歴テーブルをUnionする
            For wIktTable As Integer = 0 To 1
                Dim wDenHdTbl As String = ""
                Dim wDenBdTbl As String = ""

                If wIktTable = 0 Then
                    '--- 本番テーブルから取得
                    wDenHdTbl = "D53_KENSYU_HD"
                    wDenBdTbl = "D54_KENSYU_BD"
                Else
                    '--- 履歴テーブルから取得
                    wDenHdTbl = "DR53_KENSYU_HD_LOG"
                    wDenBdTbl = "DR54_KENSYU_BD_LOG"
                    ' On pass 1 the buffer still holds the pass 0 text, so it is emptied before
                    ' reuse. Without history the loop stops here, and only the live query is used.
                    If m_JokenFk03Ken.LogData_Include Then
                        wBuf.Length = 0
                    Else
                        wSqlRirek = ""
                        Exit For
                    End If
                End If

                '***********************************************
                '*       page -1 のSQL文を生成する             *
                '***********************************************
                If m_JokenFk03Ken.topN Then
                    ' Within a union this limit caps each part on its own; the outer query applies
                    ' the same limit again.
                    wBuf.AppendLine("SELECT TOP " & CStr(gunyDEN_SEARCH_TOP) & " HIT.*  ")
                Else
                    wBuf.AppendLine("SELECT HIT.*  ")
                End If

                wBuf.AppendLine("FROM ")
                wBuf.AppendLine(" ( ")
                ' DISTINCT collapses the repeated header rows that the body INNER JOIN produces
                ' when several body lines of one record match the conditions.
                wBuf.AppendLine("SELECT DISTINCT ")
                wBuf.AppendLine(" KH.KENSYU_DATA_NO, ")
                wBuf.AppendLine(" KH.KENSYU_NO, ")
                wBuf.AppendLine(" KH.TOKSK_CD, ")
                wBuf.AppendLine(" KH.TOKSK_NM1, ")
                wBuf.AppendLine(" KH.TOKSK_NM2, ")
                wBuf.AppendLine(" KH.GENBA_CD, ")
                wBuf.AppendLine(" KH.HENK_YMD, ")
                wBuf.AppendLine(" KH.KENSYU_YMD, ")
                wBuf.AppendLine(" KH.LEASE_END_YMD, ")
                wBuf.AppendLine(" KH.SOUKO_CD, ")
                wBuf.AppendLine(" KH.TAN_CD, ")
                wBuf.AppendLine(" KH.LINE_CNT, ")
                wBuf.AppendLine(" KH.MNT_YMD, ")
                wBuf.AppendLine(" KH.CHG_YMD, ")
                wBuf.AppendLine(" KH.INPMAN, ")

                '履歴データ区分
                If wIktTable = 0 Then
                    '--- 本番テーブルから取得
                    wBuf.AppendLine(" 0 AS LOG_FL, ")
                Else
                    '--- 履歴テーブルから取得
                    wBuf.AppendLine(" KH.LOG_FL AS LOG_FL, ")
                End If

                '付加情報
                wBuf.AppendLine(" ISNULL(TK.TOKSK_NM1, '') AS M32_TOKSK_NM1, ")
                ' The master-derived values are wrapped in ISNULL so that a LEFT JOIN miss gives
                ' an empty string. The customer names get the M32_ prefix so they do not clash
                ' with the header's own TOKSK_NM1 and TOKSK_NM2 columns.
                wBuf.AppendLine(" ISNULL(TK.TOKSK_NM2, '') AS M32_TOKSK_NM2, ")
                wBuf.AppendLine(" ISNULL(GN.GENBA_NM1, '') AS GENBA_NM1, ")
                wBuf.AppendLine(" ISNULL(GN.GENBA_NM2, '') AS GENBA_NM2, ")
                wBuf.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
                wBuf.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
                wBuf.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")

                wBuf.AppendLine("FROM ")
                wBuf.AppendLine(" " & wDenHdTbl & " AS KH ")
                ' The body table is joined only when a body condition is set. The join is INNER,
                ' so a header must then have at least one matching body line.
                If m_JokenFk03Ken.IsNeedBdJoin Then
                    wBuf.AppendLine(" INNER JOIN " & wDenBdTbl & " AS KB ON ")
                    wBuf.AppendLine("   KB.KENSYU_DATA_NO = KH.KENSYU_DATA_NO AND ")
                    ' History body rows are matched on MNT_YMD as well, which ties each body
                    ' version to the header version with the same MNT_YMD.
                    If wIktTable <> 0 Then
                        wBuf.AppendLine(" KB.MNT_YMD = KH.MNT_YMD AND ")
                    End If
                    wBuf.AppendLine("   KB.KAISYA_CD = '" & gstrKaiCd & "'")
                End If

                wBuf.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
                wBuf.AppendLine("   TK.TOKSK_CD = KH.TOKSK_CD AND ")
                wBuf.AppendLine("   TK.KAISYA_CD = '" & gstrKaiCd & "' ")

                wBuf.AppendLine(" LEFT JOIN M33_GENBA AS GN ON ")
                wBuf.AppendLine("   GN.TOKSK_CD = KH.TOKSK_CD AND ")
                wBuf.AppendLine("   GN.GENBA_CD = KH.GENBA_CD AND ")
                wBuf.AppendLine("   GN.KAISYA_CD = '" & gstrKaiCd & "' ")

                wBuf.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
                wBuf.AppendLine("   TN1.TAN_CD = KH.TAN_CD AND ")
                wBuf.AppendLine("   TN1.KAISYA_CD = '" & gstrKaiCd & "' ")

                wBuf.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
                wBuf.AppendLine("   JG.JIGYOU_CD = KH.JIGYOU_CD AND ")
                wBuf.AppendLine("   JG.KAISYA_CD = '" & gstrKaiCd & "' ")

                wBuf.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
                wBuf.AppendLine("   SK.SOUKO_CD = KH.SOUKO_CD AND ")
                wBuf.AppendLine("   SK.KAISYA_CD = '" & gstrKaiCd & "' ")

                wBuf.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
                wBuf.AppendLine("   TN2.TAN_CD = KH.INPMAN AND ")
                wBuf.AppendLine("   TN2.KAISYA_CD = '" & gstrKaiCd & "' ")

                '**精算済みの検収伝票除外がある場合
                If Not m_JokenFk03Ken.LogData_Include AndAlso _
                   m_JokenFk03Ken.SeibiUriJogai Then
                    '**未精算の明細行を持つ検収伝票のリスト取得
                    wBuf.AppendLine(" LEFT JOIN ( ")

                    '   本Bdテーブルから対象データを抽出
                    wBuf.AppendLine("  SELECT ")
                    ' Counts, per record, the live body lines where at least one of the three
                    ' SEIBIURI data numbers is 0. A record with no such line gets no SUJ row, and
                    ' the later ISNULL(SUJ.CNT_Bd, 0) <> 0 test drops it. For example, a record
                    ' with 3 lines whose numbers are all nonzero is excluded.
                    wBuf.AppendLine("   KENSYU_DATA_NO, ")
                    wBuf.AppendLine("   COUNT(*) AS CNT_Bd ")
                    wBuf.AppendLine("  FROM ")
                    wBuf.AppendLine("   D54_KENSYU_BD ")

                    wBuf.AppendLine("  WHERE ")
                    wBuf.AppendLine("   (MESSON_SEIBIURI_DATA_NO = 0 OR ZENSON_SEIBIURI_DATA_NO = 0 OR SEIBI_SEIBIURI_DATA_NO = 0) AND ")

                    wBuf.AppendLine("   KAISYA_CD = '" & gstrKaiCd & "' ")

                    wBuf.AppendLine("  GROUP BY KENSYU_DATA_NO ")

                    wBuf.AppendLine(" ) AS SUJ ON ")
                    wBuf.AppendLine(" SUJ.KENSYU_DATA_NO = KH.KENSYU_DATA_NO ")
                End If
                '**整備精算完了による検収伝票除外がある場合
                If Not m_JokenFk03Ken.LogData_Include AndAlso _
                   m_JokenFk03Ken.SeibiKanryoJogai Then
                    '**未整備数が残っている検収伝票のリスト

                    wBuf.AppendLine(" LEFT JOIN ( ")

                    ' A sums MI_SEIBI_SUR from R31_SOUKO_HIN per DATA_NO, and D56_Sum sums SUR
                    ' from D56_SEIBI_BD per record. A record is kept only if A minus D56_Sum is
                    ' above 0: 10 - 7 = 3 keeps it, 10 - 10 = 0 drops it, and 10 with no D56 rows
                    ' counts as 10 - 0.
                    wBuf.AppendLine("SELECT ")
                    wBuf.AppendLine(" A.KENSYU_DATA_NO, ")
                    wBuf.AppendLine(" COUNT(*) AS CNT_Bd ")
                    wBuf.AppendLine("FROM ")
                    wBuf.AppendLine("( ")
                    wBuf.AppendLine(" SELECT ")
                    wBuf.AppendLine("  R31.DATA_NO AS KENSYU_DATA_NO, ")
                    wBuf.AppendLine("  SUM(R31.MI_SEIBI_SUR) AS MI_SEIBI_SUR ")
                    wBuf.AppendLine(" FROM ")
                    wBuf.AppendLine("  R31_SOUKO_HIN AS R31 ")

                    wBuf.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                    wBuf.AppendLine("  HN.HIN_CD = R31.HIN_CD AND ")
                    wBuf.AppendLine("  HN.KAISYA_CD = R31.KAISYA_CD ")

                    wBuf.AppendLine(" WHERE ")
                    wBuf.AppendLine("  R31.DEN_BNR_CD = 'E' AND ")
                    ' This WHERE test needs an HN row, so R31 rows that have no matching item
                    ' master are left out even though the join is a LEFT JOIN.
                    wBuf.AppendLine("  HN.ZAIKO_YOUHI = " & 1 & " AND ")

                    wBuf.AppendLine("  R31.KAISYA_CD = '" & gstrKaiCd & "' ")
                    wBuf.AppendLine(" GROUP BY ")
                    wBuf.AppendLine("  R31.DATA_NO ")
                    wBuf.AppendLine(" ) AS A ")

                    wBuf.AppendLine("LEFT JOIN  ")
                    wBuf.AppendLine("( ")
                    wBuf.AppendLine(" SELECT ")
                    wBuf.AppendLine("  D56.KENSYU_DATA_NO, ")
                    wBuf.AppendLine("  SUM(D56.SUR) AS SUR ")
                    wBuf.AppendLine(" FROM ")
                    wBuf.AppendLine("  D56_SEIBI_BD AS D56 ")
                    wBuf.AppendLine(" WHERE ")
                    wBuf.AppendLine("  D56.KAISYA_CD = '" & gstrKaiCd & "' ")
                    wBuf.AppendLine(" GROUP BY ")
                    wBuf.AppendLine("  D56.KENSYU_DATA_NO ")
                    wBuf.AppendLine(") AS D56_Sum ON ")
                    wBuf.AppendLine("D56_Sum.KENSYU_DATA_NO = A.KENSYU_DATA_NO ")
                    wBuf.AppendLine("WHERE ")
                    wBuf.AppendLine(" (A.MI_SEIBI_SUR - ISNULL(D56_Sum.SUR,0)) > 0 ")
                    wBuf.AppendLine("GROUP BY A.KENSYU_DATA_NO ")
                    wBuf.AppendLine(" ) AS SBK ON ")
                    wBuf.AppendLine(" SBK.KENSYU_DATA_NO = KH.KENSYU_DATA_NO ")

                End If

                ' Every optional condition below ends with AND, and the company condition at the
                ' end closes the chain, so any subset of the conditions still produces valid SQL.
                wBuf.AppendLine("WHERE ")
                '履歴テーブルの場合のみ「処理区分」の指定を追加
                If wIktTable <> 0 Then
                    ' Only history rows are limited by LOG_FL; live rows get no such filter.
                    wBuf.AppendLine(" KH.LOG_FL = " & 4 & " AND ")
                End If

                If Not m_JokenFk03Ken.LogData_Include AndAlso _
                   m_JokenFk03Ken.SeibiUriJogai Then
                    ' These two tests pair with the LEFT JOINs above and are generated under the
                    ' same conditions, so SUJ and SBK are referenced only when they are joined.
                    wBuf.AppendLine(" (ISNULL(SUJ.CNT_Bd, 0) <> 0) AND ")
                End If
                If Not m_JokenFk03Ken.LogData_Include AndAlso _
                   m_JokenFk03Ken.SeibiKanryoJogai Then
                    wBuf.AppendLine(" (ISNULL(SBK.CNT_Bd, 0) <> 0) AND ")
                End If

                If m_JokenFk03Ken.KENSYU_YMD_from.Trim() <> "" Then
                    wBuf.AppendLine(" KH.KENSYU_YMD >= '" & SqlStr(m_JokenFk03Ken.KENSYU_YMD_from.Trim) & "' AND ")
                End If
                If m_JokenFk03Ken.KENSYU_YMD_to.Trim <> "" Then
                    wBuf.AppendLine(" KH.KENSYU_YMD <= '" & SqlStr(m_JokenFk03Ken.KENSYU_YMD_to.Trim) & "' AND ")
                End If
                '精算による除外を条件にしている場合、検収日が入力済みの検収伝票に限る
                If m_JokenFk03Ken.SeibiUriJogai Or m_JokenFk03Ken.SeibiKanryoJogai Then
                    ' Applied whenever either exclusion flag is set, including when history is
                    ' included, even though the joins and count tests are not generated in that
                    ' case.
                    wBuf.AppendLine(" KH.KENSYU_YMD <> '' AND ")
                End If

                If m_JokenFk03Ken.KENSYU_DATA_NO_from.Trim <> "" Then
                    ' Data numbers are compared as numbers, not quoted strings. Val reads only the
                    ' leading numeric part, so 12abc gives 12 and text that is not numeric gives
                    ' 0.
                    wBuf.AppendLine(" KH.KENSYU_DATA_NO >= " & Val(m_JokenFk03Ken.KENSYU_DATA_NO_from.Trim) & " AND ")
                End If
                If m_JokenFk03Ken.KENSYU_DATA_NO_to.Trim <> "" Then
                    wBuf.AppendLine(" KH.KENSYU_DATA_NO <= " & Val(m_JokenFk03Ken.KENSYU_DATA_NO_to.Trim) & " AND ")
                End If
                If m_JokenFk03Ken.KENSYU_NO_from.Trim <> "" Then
                    wBuf.AppendLine(" KH.KENSYU_NO >= '" & SqlStr(m_JokenFk03Ken.KENSYU_NO_from.Trim) & "' AND ")
                End If
                If m_JokenFk03Ken.KENSYU_NO_to.Trim <> "" Then
                    ' A blank number would otherwise satisfy any upper bound, so blank numbers are
                    ' excluded whenever an upper bound is given.
                    wBuf.AppendLine(" LTRIM(KH.KENSYU_NO) <> '' AND " & vbCrLf & _
                                    " KH.KENSYU_NO <= '" & SqlStr(m_JokenFk03Ken.KENSYU_NO_to.Trim.Trim) & "' AND ")
                End If
                If m_JokenFk03Ken.HENK_YMD_from.Trim <> "" Then
                    wBuf.AppendLine(" KH.HENK_YMD >= '" & SqlStr(m_JokenFk03Ken.HENK_YMD_from.Trim) & "' AND ")
                End If
                If m_JokenFk03Ken.HENK_YMD_to.Trim <> "" Then
                    wBuf.AppendLine(" KH.HENK_YMD <= '" & SqlStr(m_JokenFk03Ken.HENK_YMD_to.Trim) & "' AND ")
                End If
                If Not m_JokenFk03Ken.TOKSK_CD.Trim() = "" Then
                    wBuf.AppendLine(" KH.TOKSK_CD = '" & SqlStr(m_JokenFk03Ken.TOKSK_CD.Trim()) & "' AND ")
                End If
                If Not m_JokenFk03Ken.GENBA_CD.Trim() = "" Then
                    wBuf.AppendLine(" KH.GENBA_CD = '" & SqlStr(m_JokenFk03Ken.GENBA_CD.Trim()) & "' AND ")
                End If
                If Not m_JokenFk03Ken.GENBA_NM_like.Trim() = "" Then
                    ' The same trimmed and escaped text is tested against both site names, and the
                    ' two tests are joined with OR inside parentheses so the AND chain stays
                    ' intact.
                    wBuf.AppendLine(" (GN.GENBA_NM1 LIKE '%" & SqlStr(m_JokenFk03Ken.GENBA_NM_like.Trim()) & "%' OR GN.GENBA_NM2 LIKE '%" & SqlStr(m_JokenFk03Ken.GENBA_NM_like.Trim()) & "%') AND ")
                End If
                If m_JokenFk03Ken.SOUKO_CD.Trim() <> "" Then
                    wBuf.AppendLine(" KH.SOUKO_CD = '" & SqlStr(m_JokenFk03Ken.SOUKO_CD.Trim()) & "' AND ")
                End If
                If m_JokenFk03Ken.LEASE_END_YMD_from.Trim <> "" Then
                    wBuf.AppendLine(" KH.LEASE_END_YMD >= '" & SqlStr(m_JokenFk03Ken.LEASE_END_YMD_from.Trim) & "' AND ")
                End If
                If m_JokenFk03Ken.LEASE_END_YMD_to.Trim <> "" Then
                    wBuf.AppendLine(" KH.LEASE_END_YMD <= '" & SqlStr(m_JokenFk03Ken.LEASE_END_YMD_to.Trim) & "' AND ")
                End If

                If Not m_JokenFk03Ken.JIGYOU_CD.Trim() = "" Then
                    wBuf.AppendLine(" KH.JIGYOU_CD = '" & SqlStr(m_JokenFk03Ken.JIGYOU_CD.Trim()) & "' AND ")
                End If

                If Not m_JokenFk03Ken.BUKA_CD.Trim() = "" Then
                    wBuf.AppendLine(" KH.BUKA_CD = '" & SqlStr(m_JokenFk03Ken.BUKA_CD.Trim()) & "' AND ")
                End If

                If Not m_JokenFk03Ken.TAN_CD.Trim() = "" Then
                    wBuf.AppendLine(" KH.TAN_CD = '" & SqlStr(m_JokenFk03Ken.TAN_CD.Trim()) & "' AND ")
                End If

                If Not m_JokenFk03Ken.HIN_CD.Trim() = "" Then
                    ' The KB conditions reach the SQL only together with the KB join, because both
                    ' depend on the same four fields.
                    wBuf.AppendLine(" KB.HIN_CD = '" & SqlStr(m_JokenFk03Ken.HIN_CD.Trim()) & "' AND ")
                End If

                If Not m_JokenFk03Ken.HIN_NM1_like.Trim() = "" Then
                    wBuf.AppendLine(" KB.HIN_NM1 LIKE '%" & SqlStr(m_JokenFk03Ken.HIN_NM1_like.Trim()) & "%' AND ")
                End If

                If Not m_JokenFk03Ken.KIKAKU_like.Trim() = "" Then
                    wBuf.AppendLine(" KB.KIKAKU LIKE '%" & SqlStr(m_JokenFk03Ken.KIKAKU_like.Trim()) & "%' AND ")
                End If

                If Not m_JokenFk03Ken.BIKOU_like.Trim() = "" Then
                    wBuf.AppendLine(" KB.BIKOU LIKE '%" & SqlStr(m_JokenFk03Ken.BIKOU_like.Trim()) & "%' AND ")
                End If

                If Not m_JokenFk03Ken.INPMAN.Trim() = "" Then
                    wBuf.AppendLine(" KH.INPMAN = '" & SqlStr(m_JokenFk03Ken.INPMAN.Trim()) & "' AND ")
                End If

                ' The date is formatted by Com06_DayFmt and followed by 00:00:00, so the bound
                ' starts at midnight of that day.
                If Not m_JokenFk03Ken.LastChgYmd_from.Trim = "" Then
                    '最終変更日 From-To は YYYYMMDD
                    wBuf.AppendLine(" KH.CHG_YMD >= '" & SqlStr(Com06_DayFmt(m_JokenFk03Ken.LastChgYmd_from.Trim)) & " 00:00:00' AND ")
                End If

                ' Always the last condition and carries no trailing AND, which ends the chain
                ' started after WHERE.
                wBuf.AppendLine(" KH.KAISYA_CD = '" & gstrKaiCd & "' ")
                wBuf.AppendLine(" ) AS HIT ")

                ' An ORDER BY inside each part is needed only when TOP applies and the parts are
                ' then unioned, so that each part's TOP keeps its first N rows in the final order.
                ' With a limit of 100, each part yields up to 100 rows, the union up to 200, and
                ' the outer TOP keeps the first 100.
                If m_JokenFk03Ken.topN AndAlso m_JokenFk03Ken.LogData_Include Then
                    '--- 上位N件の取得対象を並び順で決める ---
                    wBuf.AppendLine("ORDER BY ")
                    Select Case m_JokenFk03Ken.SortField
                        Case genmFK03KenSort.KENSYU_YMD
                            If Not m_JokenFk03Ken.SortAsc Then
                                wBuf.AppendLine(" HIT.KENSYU_YMD DESC, HIT.KENSYU_NO DESC, HIT.KENSYU_DATA_NO DESC ")
                            Else
                                wBuf.AppendLine(" HIT.KENSYU_YMD ASC, HIT.KENSYU_NO ASC, HIT.KENSYU_DATA_NO ASC ")
                            End If

                        Case genmFK03KenSort.CHG_YMD
                            If Not m_JokenFk03Ken.SortAsc Then
                                wBuf.AppendLine(" HIT.CHG_YMD DESC, HIT.KENSYU_DATA_NO DESC ")
                            Else
                                wBuf.AppendLine(" HIT.CHG_YMD ASC, HIT.KENSYU_DATA_NO ASC ")
                            End If

                        Case Else
                            ''' genmFK03KenSort.KENSYU_NO
                            If Not m_JokenFk03Ken.SortAsc Then
                                wBuf.AppendLine(" HIT.KENSYU_NO DESC, HIT.KENSYU_DATA_NO DESC ")
                            Else
                                wBuf.AppendLine(" HIT.KENSYU_NO ASC, HIT.KENSYU_DATA_NO ASC ")
                            End If

                    End Select
                End If

                If wIktTable = 0 Then
                    wSqlHonbetu = wBuf.ToString()
                Else
                    wSqlRirek = wBuf.ToString()
                End If
            Next
            '=== 本番、履歴テーブルをUnionする


            If m_JokenFk03Ken.LogData_Include Then
                '***********************************************
                '*       page -2 のSQL文を生成する             *
                '***********************************************
                wBuf.Length = 0
                ' The outer query repeats both the limit and the sort, because UNION ALL by itself
                ' keeps no row order.
                wBuf.AppendLine("SELECT " & _
                                   If(m_JokenFk03Ken.topN, "TOP " & CStr(gunyDEN_SEARCH_TOP) & " ", ""))
                wBuf.AppendLine(" KHA.* ")

                wBuf.AppendLine("FROM ")
                wBuf.AppendLine(" (")
                wBuf.AppendLine("(" & wSqlHonbetu & ")")
                wBuf.AppendLine(" UNION ALL ")
                wBuf.AppendLine("(" & wSqlRirek & ")")
                wBuf.AppendLine(" ) AS KHA ")

                wBuf.AppendLine("ORDER BY ")
                Select Case m_JokenFk03Ken.SortField
                    Case genmFK03KenSort.KENSYU_YMD
                        If Not m_JokenFk03Ken.SortAsc Then
                            wBuf.AppendLine(" KHA.KENSYU_YMD DESC, KHA.KENSYU_NO DESC, KHA.KENSYU_DATA_NO DESC ")
                        Else
                            wBuf.AppendLine(" KHA.KENSYU_YMD ASC, KHA.KENSYU_NO ASC, KHA.KENSYU_DATA_NO ASC ")
                        End If

                    Case genmFK03KenSort.CHG_YMD
                        If Not m_JokenFk03Ken.SortAsc Then
                            wBuf.AppendLine(" KHA.CHG_YMD DESC, KHA.KENSYU_DATA_NO DESC ")
                        Else
                            wBuf.AppendLine(" KHA.CHG_YMD ASC, KHA.KENSYU_DATA_NO ASC ")
                        End If


                    Case Else
                        ''' genmFK03KenSort.KENSYU_NO
                        If Not m_JokenFk03Ken.SortAsc Then
                            wBuf.AppendLine(" KHA.KENSYU_NO DESC, KHA.KENSYU_DATA_NO DESC ")
                        Else
                            wBuf.AppendLine(" KHA.KENSYU_NO ASC, KHA.KENSYU_DATA_NO ASC ")
                        End If
                End Select
            Else
                ' Without history the live query is used alone, and its ORDER BY is appended here,
                ' so a TOP limit, when present, takes the first N rows in this order.
                wBuf.Length = 0
                wBuf.AppendLine(wSqlHonbetu)

                '--- 検索条件の並び順でソート --- 
                wBuf.AppendLine("ORDER BY ")
                Select Case m_JokenFk03Ken.SortField
                    Case genmFK03KenSort.KENSYU_YMD
                        If Not m_JokenFk03Ken.SortAsc Then
                            wBuf.AppendLine(" HIT.KENSYU_YMD DESC, HIT.KENSYU_NO DESC, HIT.KENSYU_DATA_NO DESC ")
                        Else
                            wBuf.AppendLine(" HIT.KENSYU_YMD ASC, HIT.KENSYU_NO ASC, HIT.KENSYU_DATA_NO ASC ")
                        End If

                    Case genmFK03KenSort.CHG_YMD
                        If Not m_JokenFk03Ken.SortAsc Then
                            wBuf.AppendLine(" HIT.CHG_YMD DESC, HIT.KENSYU_DATA_NO DESC ")
                        Else
                            wBuf.AppendLine(" HIT.CHG_YMD ASC, HIT.KENSYU_DATA_NO ASC ")
                        End If

                    Case Else
                        ''' genmFK03KenSort.KENSYU_NO
                        If Not m_JokenFk03Ken.SortAsc Then
                            wBuf.AppendLine(" HIT.KENSYU_NO DESC, HIT.KENSYU_DATA_NO DESC ")
                        Else
                            wBuf.AppendLine(" HIT.KENSYU_NO ASC, HIT.KENSYU_DATA_NO ASC ")
                        End If
                End Select
            End If

            PO_Sql = wBuf.ToString

            wIntRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString _
                                    & vbCrLf & st.GetMethod.Name
        End Try

        Return wIntRtn
    End Function
#End Region

#Region "Function : DataRow列情報を構造体にセットする"
    '=====================================================================================
    ' FNC : DataRow列情報を構造体にセットする 
    '-------------------------------------------------------------------------------------
    Public Sub SetToStruct(ByRef PI_dr As System.Data.DataRow _
                           , ByRef PO_Struct As gtypFK03Ken)

        Const THIS_FNC_NAME As String = C_MODULE_NAME & "." & "SetToStruct"

        ' Initialize runs first, so fields not read from the row keep their defaults. Columns are
        ' looked up by name, so renaming a column alias in MakeSqlRead_FK03Ken requires the same
        ' change here.
        PO_Struct.Initialize()
        PO_Struct.KENSYU_DATA_NO = CInt(PI_dr.Item("KENSYU_DATA_NO"))
        PO_Struct.KENSYU_NO = CStr(PI_dr.Item("KENSYU_NO")).Trim()
        PO_Struct.HENK_YMD = CStr(PI_dr.Item("HENK_YMD")).Trim()
        PO_Struct.KENSYU_YMD = CStr(PI_dr.Item("KENSYU_YMD")).Trim()
        PO_Struct.LEASE_END_YMD = CStr(PI_dr.Item("LEASE_END_YMD")).Trim()
        PO_Struct.TOKSK_CD = CStr(PI_dr.Item("TOKSK_CD")).Trim()
        ' Read from the header's own columns; the customer master names selected under M32_
        ' aliases are not copied.
        PO_Struct.TOKSK_NM1 = CStr(PI_dr.Item("TOKSK_NM1")).Trim()
        PO_Struct.TOKSK_NM2 = CStr(PI_dr.Item("TOKSK_NM2")).Trim()
        PO_Struct.GENBA_CD = CStr(PI_dr.Item("GENBA_CD")).Trim()
        PO_Struct.GENBA_NM1 = CStr(PI_dr.Item("GENBA_NM1")).Trim()
        PO_Struct.GENBA_NM2 = CStr(PI_dr.Item("GENBA_NM2")).Trim()
        ' LOG_FL arrives as a number, either the literal 0 or the history column, and is cast to
        ' genmLogKbn without checking its range.
        PO_Struct.LOG_FL = CType(CInt(PI_dr.Item("LOG_FL")), FKDef.genmLogKbn)
        PO_Struct.SOUKO_CD = CStr(PI_dr.Item("SOUKO_CD")).Trim()
        PO_Struct.SOUKO_RM = CStr(PI_dr.Item("SOUKO_RM")).Trim()
        PO_Struct.TAN_RM = CStr(PI_dr.Item("TAN_RM")).Trim()

    End Sub
#End Region

#End Region

End Module
