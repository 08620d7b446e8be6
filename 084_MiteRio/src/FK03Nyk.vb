''' <summary>
''' Reads 入金 slip headers, current and history versions, into display structures, and runs one
''' shared lookup dialog for choosing them. ShowSansyo keeps a single FRM_FK03_NYK in m_SansyoForm
''' across calls and reads the outcome from m_SansyoInfo after ShowDialog returns; EndSansyo closes
''' that instance and drops it. GetOneDenpyoWithLog and GetDenpyoLstWithLog both build their query
''' with MakeSqlRead, run it on gcnnMain and map each row through SetToStruct. The query unions
''' current rows from D71_NYUKN_HD with history rows from DR71_NYUKN_HD_LOG, so a result can hold
''' several versions of the same slip, told apart by LOG_FL.
''' </summary>
Public Module FK03Nyk

#Region "入力画面表示用構造体"
    ''' <summary>
    ''' One header row as SetToStruct fills it: the first twenty-five fields copy D71_NYUKN_HD
    ''' columns, LOG_FL is 0 for a current row and 4 for a history row as the query selects them,
    ''' and the last six come from left-joined master tables and are empty when no master row
    ''' matched.
    ''' </summary>
    Public Structure gtypFK03Nyk
        Dim KAISYA_CD As String                  'DFK_D71_NYUKN_HD.KAISYA_CD         デフォルト
        Dim DATA_NO As Integer                   'DFK_D71_NYUKN_HD.DATA_NO
        Dim SETL_YMD As String                   'DFK_D71_NYUKN_HD.SETL_YMD
        Dim MON_SIMYMD As String                 'DFK_D71_NYUKN_HD.MON_SIMYMD
        Dim DEN_YMD As String                    'DFK_D71_NYUKN_HD.DEN_YMD
        Dim DEN_NO As Integer                    'DFK_D71_NYUKN_HD.DEN_NO
        Dim SEQSK_CD As String                   'DFK_D71_NYUKN_HD.SEQSK_CD
        Dim TOKSK_CD As String                   'DFK_D71_NYUKN_HD.TOKSK_CD
        Dim TAN_CD As String                     'DFK_D71_NYUKN_HD.TAN_CD
        Dim BUKA_CD As String                    'DFK_D71_NYUKN_HD.BUKA_CD
        Dim JIGYOU_CD As String                  'DFK_D71_NYUKN_HD.JIGYOU_CD
        Dim SIME_YMD As String                   'DFK_D71_NYUKN_HD.SIME_YMD
        Dim TEKI_CD As String                    'DFK_D71_NYUKN_HD.TEKI_CD
        Dim TEKI_NM1 As String                   'DFK_D71_NYUKN_HD.TEKI_NM1
        Dim TEKI_NM2 As String                   'DFK_D71_NYUKN_HD.TEKI_NM2
        Dim CHECK_FL As Integer                  'DFK_D71_NYUKN_HD.CHECK_FL
        Dim DENH_FL As Integer                   'DFK_D71_NYUKN_HD.DENH_FL
        Dim TENSO_FL As FKDef.genmTensoFl        'DFK_D71_NYUKN_HD.TENSO_FL          デフォルト
        Dim SEIQ_FL As FKDef.genmSeiqFl          'DFK_D71_NYUKN_HD.SEIQ_FL           デフォルト
        Dim TOTAL_KIN As Decimal                 'DFK_D71_NYUKN_HD.TOTAL_KIN         デフォルト(0)
        ''' <summary>
        ''' Held as text; SetToStruct writes them as yyyy/MM/dd HH:mm:ss, a fixed-width 24-hour
        ''' layout, so comparing the strings follows time order.
        ''' </summary>
        Dim TRK_YMD As String                    'DFK_D71_NYUKN_HD.TRK_YMD
        Dim MNT_YMD As String                    'DFK_D71_NYUKN_HD.MNT_YMD
        Dim CHG_YMD As String                    'DFK_D71_NYUKN_HD.CHG_YMD
        Dim INPMAN As String                     'DFK_D71_NYUKN_HD.INPMAN
        Dim CNTER As Integer                     'DFK_D71_NYUKN_HD.CNTER
        Dim LOG_FL As FKDef.genmLogKbn           'ログ区分
        Dim TOKSK_NM1 As String                  '特殊属性の得意先の会社に属する項目　条件は得意先コード
        Dim TOKSK_NM2 As String
        Dim TOKSK_RM As String
        Dim NYUKIN_GRP_KBN As String
        Dim TAN_RM As String                    'M29_TANTO.TAN_RM                   特殊属性の得意先の会社に属していない項目 条件は担当者コードと会社コード
        Dim JIGYOU_RM As String                 'M20_JIGYOUSYO.JIGYOU_RM            特殊属性の得意先の会社に属していない項目 条件は事業所コードと会社コード

        ''' <summary>
        ''' CNTER starts at -1 rather than 0, and TENSO_FL and SEIQ_FL start at their Mi members.
        ''' </summary>
        Public Sub Initialize()
            Me.KAISYA_CD = ""
            Me.DATA_NO = 0
            Me.SETL_YMD = ""
            Me.MON_SIMYMD = ""
            Me.DEN_YMD = ""
            Me.DEN_NO = 0
            Me.SEQSK_CD = ""
            Me.TOKSK_CD = ""
            Me.TAN_CD = ""
            Me.BUKA_CD = ""
            Me.JIGYOU_CD = ""
            Me.SIME_YMD = ""
            Me.TEKI_CD = ""
            Me.TEKI_NM1 = ""
            Me.TEKI_NM2 = ""
            Me.CHECK_FL = 0
            Me.DENH_FL = 0
            Me.TENSO_FL = FKDef.genmTensoFl.Mi
            Me.SEIQ_FL = FKDef.genmSeiqFl.Mi
            Me.TRK_YMD = ""
            Me.MNT_YMD = ""
            Me.CHG_YMD = ""
            Me.INPMAN = ""
            Me.CNTER = -1
            Me.LOG_FL = 0
            Me.TOKSK_NM1 = ""
            Me.TOKSK_NM2 = ""
            Me.TOKSK_RM = ""
            Me.NYUKIN_GRP_KBN = ""
            Me.TAN_RM = ""
            Me.JIGYOU_RM = ""
        End Sub
    End Structure

#End Region

#Region "入力画面表示用として呼ばれた時に使う構造体"
    Public Structure gtypFK03NykInfo
        '検索で選択して戻るデータ
        Dim SelLst As List(Of gtypFK03Nyk)
        Dim IsSelected As Boolean   '検索ボタンが押下され、かつDialogResultがOKで閉じられた時にTrue

        Dim LetFormClose As Boolean '引数に毎回formをインスタンス化しないでDispose時に保持しておいたインスタンスのClose処理を行ってもらう時に使用する。  

        Public Sub Initialize()
            ' Assigns a new list instead of clearing the old one, so a list handed to a caller by
            ' an earlier ShowSansyo is not emptied by the next call's reset.
            Me.SelLst = New List(Of gtypFK03Nyk)
            Me.SelLst.Clear()
            Me.IsSelected = False
            Me.LetFormClose = False
        End Sub
    End Structure
#End Region

#Region "withログ用列挙体"
    Public Enum genmFK03NykInitialCond_LogData
        OutOfUse = 0    '使用しない
        Include = 1     '含む
        Declude = 2     '含まない
    End Enum
#End Region

#Region "初期条件構造体"
    ''' <summary>
    ''' Handed to the FRM_FK03_NYK constructor, and only when ShowSansyo creates a new form
    ''' instance.
    ''' </summary>
    Public Structure gtypFK03NykInitialCond
        Dim CanMultiSelect As Boolean            'マルチセレクトを有効にするか
        Dim CanUseDenpyoHyouji As Boolean        '伝票表示モードを有効にするか
        Dim Default_LogData As genmFK03NykInitialCond_LogData   '初期ログフラグ条件 これが通常は初期状態で表示されている。
    End Structure
#End Region

#Region "モジュールグローバル"
    Private Const C_MODULE_NAME As String = "FK03Nyk"
    ''' <summary>
    ''' Survives between ShowSansyo calls; EndSansyo or a failed call sets it back to Nothing, and
    ''' the next ShowSansyo then builds a new form.
    ''' </summary>
    Public m_SansyoForm As FRM_FK03_NYK     '入金入力で参照モード時呼ばれるformのインスタンス 
    ''' <summary>
    ''' ShowSansyo resets it before each display and reads IsSelected and SelLst after ShowDialog
    ''' returns, so those two must be filled while the dialog is open.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03NykInfo  '参照モードだった時の情報 
#End Region

#Region "入金入力の内容を参照"

#Region "参照モード開始"
    ''' <summary>入金入力の内容を参照</summary>
    ''' <param name="PI_OwnerForm">---I Owner Form</param>
    ''' <param name="PO_SelLst">---O 選択された入金入力データ　選択されていない時はCount=0、Nothingではない</param>       
    ''' <param name="PI_CanMultiSelect">---I 複数選択を許可するか</param>
    ''' <returns>0:Success その他:Error Code</returns>
    ''' <remarks></remarks>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form, _
                               ByRef PO_SelLst As List(Of gtypFK03Nyk), _
                               Optional ByVal PI_CanMultiSelect As Boolean = False, _
                               Optional ByVal PI_CanUseDenpyoHyouji As Boolean = False, _
                               Optional ByVal PI_InitialCond_LogData As genmFK03NykInitialCond_LogData = genmFK03NykInitialCond_LogData.OutOfUse _
                               ) As Integer

        Dim wErrMsg As String = ""
        ' Stays -255 unless the dialog finishes; it becomes 0 when a selection came back and 100
        ' when none did, and a negative value at Finally disposes the form.
        Dim wRet As Integer = -255

        Try

            'Initialize
            wErrMsg = ""
            ' PO_SelLst must not be Nothing: Clear would throw, and the call would end in the
            ' Catch and return -255.
            PO_SelLst.Clear()
            m_SansyoInfo.Initialize()

            ' The initial conditions apply only when the form is created; while m_SansyoForm is
            ' kept, later calls reuse it and their option arguments never reach it.
            If m_SansyoForm Is Nothing Then
                Dim wInitialCond_Instance As New gtypFK03NykInitialCond
                With wInitialCond_Instance
                    .CanMultiSelect = PI_CanMultiSelect
                    .CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                    .Default_LogData = PI_InitialCond_LogData
                End With
                m_SansyoForm = New FRM_FK03_NYK(wInitialCond_Instance)

                ' An Abort result right after construction returns -255 with no message; the jump
                ' out of the Try still runs Finally, which disposes the form and clears the field.
                If m_SansyoForm.DialogResult = DialogResult.Abort Then
                    GoTo Err_Exit
                End If
            End If

            ' Blocks until the dialog is closed or hidden, shown modal to the owner form.
            Call m_SansyoForm.ShowDialog(PI_OwnerForm)
            'Mono: 隠して閉じたダイアログの後も呼び出し元の画面を使えるようにする
            PI_OwnerForm.Enabled = True

            ' For example, a dialog left with IsSelected False returns 100, and PO_SelLst stays
            ' empty from the Clear above.
            If m_SansyoInfo.IsSelected Then
                ' The caller's variable now points to the very list object held in m_SansyoInfo,
                ' not to a copy of its items.
                PO_SelLst = m_SansyoInfo.SelLst
                wRet = 0
            Else
                wRet = 100
            End If
            GoTo Normal_Exit

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message ends with the module's
            ' type name and ShowSansyo.
            Dim wFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & wFrame.GetMethod().ReflectedType.ToString() & vbCrLf & wFrame.GetMethod().Name
        Finally
            ' Only failures get here with a negative code, and dropping the form keeps a failed
            ' instance from being reused; errors from Dispose are ignored, including the case
            ' where the form was never built.
            If wRet < 0 Then
                Try
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing
                Catch oEx As Exception
                End Try
            End If
            ' Abort leaves wErrMsg empty, so only caught exceptions show a message box.
            If Not wErrMsg = "" Then
                System.Windows.Forms.MessageBox.Show(wErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
' Both labels mark the same return, so every path, normal or error, ends by returning wRet.
Normal_Exit:
Err_Exit:
        Return wRet
    End Function
#End Region

#Region "参照モード終了"
    ''' <summary>入金入力の参照モードを終了する</summary>
    Public Sub EndSansyo()

        Try
            ' Does nothing when no form is kept. LetFormClose is set before Close so the flag
            ' already reads True while the form handles its closing, and clearing the field makes
            ' the next ShowSansyo create a new form; any exception is swallowed.
            If m_SansyoForm IsNot Nothing Then
                m_SansyoInfo.LetFormClose = True
                m_SansyoForm.Close()
                m_SansyoForm = Nothing
            End If

        Catch ex As Exception
        End Try

    End Sub
#End Region

#End Region


#Region "データ取得関連"


#Region "DBからデータ取得 -- ﾛｸﾞ出力 -- （単一No）"
    ''' <summary>ログつきで入金入力を取得する</summary>
    ''' <param name="PI_DataNo">取得する単一データNo（入金番号）</param>
    ''' <param name="PO_Struct">取得した入金入力データがセットされる構造体変数</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:データ取得成功 その他:各種エラー</returns>
    ''' <remarks></remarks>
    Public Function GetOneDenpyoWithLog(ByVal PI_DataNo As Integer,
                                        ByRef PO_Struct As gtypFK03Nyk,
                                        ByRef PO_ErrMsg As String) As Integer

        ' Result codes: 0 on success, 15 when ExecuteAdapter returns Inv (with no message), and
        ' -255 with a message on any other failure.
        Dim wRet As Integer = -255
        Dim wRtn As Com01Def.Com01Err
        Dim wStr As String
        Dim wDs As System.Data.DataSet = Nothing
        Dim wDr As System.Data.DataRow

        Try
            PO_ErrMsg = ""

            'SELECT
            wStr = MakeSqlRead(PI_DataNo, 0)
            ' Passing 0 as the slip number leaves that filter out, so the query matches on DATA_NO
            ' and company only and returns the current row plus its LOG_FL 4 history rows.
            wDs = New System.Data.DataSet
            wRtn = gcnnMain.ExecuteAdapter(wStr, wDs, "")


            If wRtn <> Com01Def.Com01Err.OK Then
                If wRtn = Com01Def.Com01Err.Inv Then
                    wRet = 15
                    GoTo Exit_Proc
                Else
                    PO_ErrMsg = "入金データ、入金履歴データの読み込みに失敗しました。"
                    GoTo Exit_Proc
                End If
            End If

            '読込内容をStructureへ移し編集
            wDr = wDs.Tables(0).Rows(0)
            ' Rows for one data number are sorted by MNT_YMD first, so row 0 is the last update,
            ' live or history.
            Call SetToStruct(wDr, PO_Struct)

            '正常終了
            wRet = 0

        Catch ex As Exception
            ' An empty result also ends up here, because Rows(0) throws, so it is reported with a
            ' message and -255 rather than with 15.
            Dim wFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & wFrame.GetMethod().ReflectedType.ToString() & vbCrLf & wFrame.GetMethod().Name
            GoTo Exit_Proc
        Finally
            Try
                ' Runs on every path, the GoTo exits included, and errors raised while disposing
                ' are ignored.
                If wDs IsNot Nothing Then
                    wDs.Dispose()
                    wDs = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
Exit_Proc:
        Return wRet

    End Function
#End Region

#Region "DBからデータ取得 -- ﾛｸﾞ出力 -- （伝票No）"
    ''' <summary>ログつきで入金入力を取得する</summary>
    ''' <param name="PI_DenNo">取得される元伝票No</param>
    ''' <param name="PO_DataList">取得した入金入力データがセットされるリスト</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:データ取得成功 その他:各種エラー</returns>
    ''' <remarks></remarks>
    Public Function GetDenpyoLstWithLog(ByVal PI_DenNo As Integer,
                                        ByRef PO_DataList As List(Of gtypFK03Nyk),
                                        ByRef PO_ErrMsg As String) As Integer

        ' Uses the same result codes as GetOneDenpyoWithLog, and also returns -255 with a message
        ' when PO_DataList is Nothing.
        Dim wRet As Integer = -255
        Dim wRtn As Com01Def.Com01Err
        Dim wStr As String
        Dim wDs As System.Data.DataSet = Nothing
        Dim wDr As System.Data.DataRow
        Dim wDt As System.Data.DataTable
        Dim ii As Integer
        ' Reused for every row: gtypFK03Nyk is a Structure, so Add stores a copy, and SetToStruct
        ' re-initializes the variable first, so the list entries stay independent.
        Dim warystruct As New gtypFK03Nyk

        Try
            PO_ErrMsg = ""

            'ERROR CHECK
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "入金データを設定するリストがNothingです"
                GoTo Exit_Proc
            End If
            ' Cleared only after the null check, so after a query failure the caller holds an
            ' empty list rather than stale entries.
            PO_DataList.Clear()

            'SELECT
            wStr = MakeSqlRead(0, PI_DenNo)
            ' Passing 0 as the data number drops the DATA_NO filter, so every data number stored
            ' under this slip number comes back, current and history rows together, in the order
            ' MakeSqlRead sets.
            wDs = New System.Data.DataSet
            wRtn = gcnnMain.ExecuteAdapter(wStr, wDs, "")


            If wRtn <> Com01Def.Com01Err.OK Then
                If wRtn = Com01Def.Com01Err.Inv Then
                    wRet = 15
                    GoTo Exit_Proc
                Else
                    PO_ErrMsg = "入金データ、入金履歴データの読み込みに失敗しました。"
                    GoTo Exit_Proc
                End If
            End If

            '保持データをStructureへ移し編集

            wDt = wDs.Tables(0)
            ' Zero rows leave the list empty, and the call still returns 0.
            For ii = 0 To wDt.Rows.Count - 1
                wDr = wDt.Rows(ii)

                'Structureへ移し編集
                Call SetToStruct(wDr, warystruct)

                PO_DataList.Add(warystruct)
            Next
            wDt = Nothing

            wRet = 0
        Catch ex As Exception
            Dim wFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & wFrame.GetMethod().ReflectedType.ToString() & vbCrLf & wFrame.GetMethod().Name
        Finally
            Try
                If wDs IsNot Nothing Then
                    wDs.Dispose()
                    wDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
Exit_Proc:
        Return wRet

    End Function
#End Region


#Region "SQL生成(READ)"
    ''' <summary>SQL(Read ALLColumns)生成処理  通常テーブルとログテーブルを結合したクエリで取得する。
    ''' </summary>
    ''' <param name="PI_DataNo">入金番号</param>
    ''' <param name="PI_DenNo">伝票No</param>
    ''' <returns>クエリー文字列</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(ByVal PI_DataNo As Integer, _
                                 ByVal PI_DenNo As Integer) As String

        ' Both halves select the same 32 columns in the same order, as UNION ALL requires; a
        ' column added to one half must go into the other at the same position.
        Dim sql As String = ""

        sql = ""

        'UNION後の全体を取得
        sql += "SELECT "
        ' The outer SELECT over the derived table NHA lets one ORDER BY sort current and history
        ' rows together.
        sql += " NHA.* "


        '結合句
        sql += "FROM "
        sql += " ("

        '左辺
        sql += "("

        '通常テーブルの問い合わせ
        sql += "SELECT "
        sql += " NH.KAISYA_CD, "
        sql += " NH.DATA_NO, "
        sql += " NH.SETL_YMD, "
        sql += " NH.MON_SIMYMD, "
        sql += " NH.DEN_YMD, "
        sql += " NH.DEN_NO, "
        sql += " NH.SEQSK_CD, "
        sql += " NH.TOKSK_CD, "
        sql += " NH.TAN_CD, "
        sql += " NH.BUKA_CD, "
        sql += " NH.JIGYOU_CD, "
        sql += " NH.SIME_YMD, "
        sql += " NH.TEKI_CD, "
        sql += " NH.TEKI_NM1, "
        sql += " NH.TEKI_NM2, "
        sql += " NH.CHECK_FL, "
        sql += " NH.DENH_FL, "
        sql += " NH.TENSO_FL, "
        sql += " NH.SEIQ_FL, "
        sql += " NH.TOTAL_KIN, "
        sql += " NH.TRK_YMD, "
        sql += " NH.MNT_YMD, "
        sql += " NH.CHG_YMD, "
        sql += " NH.INPMAN, "
        sql += " NH.CNTER, "
        ' Current rows get a constant 0 for LOG_FL, which sets them apart from the history rows,
        ' selected below only when LOG_FL is 4.
        sql += " 0 AS LOG_FL, "

        ' ISNULL turns a missing LEFT JOIN match into '', so SetToStruct's CStr never meets DBNull
        ' in these six columns.
        sql += " ISNULL(TK.TOKSK_NM1, '') AS TOKSK_NM1, "
        sql += " ISNULL(TK.TOKSK_NM2, '') AS TOKSK_NM2, "
        sql += " ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, "
        sql += " ISNULL(TK.NYUKIN_GRP_KBN, '') AS NYUKIN_GRP_KBN, "

        sql += " ISNULL(TN.TAN_RM, '') AS TAN_RM, "

        sql += " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "

        '結合
        sql += "FROM "
        sql += " D71_NYUKN_HD AS NH "
        ' Each join matches on company as well as code, so master rows of another company never
        ' attach.
        sql += " LEFT JOIN M32_TOKSK AS TK ON "
        sql += "  (NH.KAISYA_CD = TK.KAISYA_CD AND "
        sql += "   NH.TOKSK_CD = TK.TOKSK_CD) "
        sql += " LEFT JOIN M29_TANTO AS TN ON "
        sql += "  (NH.KAISYA_CD = TN.KAISYA_CD AND "
        sql += "   NH.TAN_CD = TN.TAN_CD) "
        sql += " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        sql += "  (NH.KAISYA_CD = JG.KAISYA_CD AND "
        sql += "   NH.JIGYOU_CD = JG.JIGYOU_CD) "

        sql += "WHERE "

        '入金番号
        If PI_DataNo <> 0 Then
            sql += " NH.DATA_NO = " & PI_DataNo & " AND "
        End If

        '伝票番号
        If PI_DenNo <> 0 Then
            sql += " NH.DEN_NO = " & PI_DenNo & " AND "
        End If

        ' Single quotes in gstrKaiCd are doubled, so the value stays one SQL string literal.
        sql += " NH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

        sql += ")" 'カッコで囲いUNION

        ' UNION ALL keeps duplicates, so a history row identical to the current row is still
        ' returned.
        sql += " UNION ALL "

        'ログテーブルの問い合わせ ※履歴照会の一覧取得と同じ取得データ定義
        sql += "("
        sql += "SELECT "
        sql += " NHL.KAISYA_CD, "
        sql += " NHL.DATA_NO, "
        sql += " NHL.SETL_YMD, "
        sql += " NHL.MON_SIMYMD, "
        sql += " NHL.DEN_YMD, "
        sql += " NHL.DEN_NO, "
        sql += " NHL.SEQSK_CD, "
        sql += " NHL.TOKSK_CD, "
        sql += " NHL.TAN_CD, "
        sql += " NHL.BUKA_CD, "
        sql += " NHL.JIGYOU_CD, "
        sql += " NHL.SIME_YMD, "
        sql += " NHL.TEKI_CD, "
        sql += " NHL.TEKI_NM1, "
        sql += " NHL.TEKI_NM2, "
        sql += " NHL.CHECK_FL, "
        sql += " NHL.DENH_FL, "
        sql += " NHL.TENSO_FL, "
        sql += " NHL.SEIQ_FL, "
        sql += " NHL.TOTAL_KIN, "
        sql += " NHL.TRK_YMD, "
        sql += " NHL.MNT_YMD, "
        sql += " NHL.CHG_YMD, "
        sql += " NHL.INPMAN, "
        sql += " NHL.CNTER, "
        sql += " NHL.LOG_FL, "

        sql += " ISNULL(TK.TOKSK_NM1, '') AS TOKSK_NM1, "
        sql += " ISNULL(TK.TOKSK_NM2, '') AS TOKSK_NM2, "
        sql += " ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, "
        sql += " ISNULL(TK.NYUKIN_GRP_KBN, '') AS NYUKIN_GRP_KBN, "

        sql += " ISNULL(TN.TAN_RM, '') AS TAN_RM, "

        sql += " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "

        '結合
        sql += "FROM "
        ' History rows join the current master tables, so their names come from today's master
        ' rows, not from those at the time of the change.
        sql += " DR71_NYUKN_HD_LOG AS NHL "
        sql += " LEFT JOIN M32_TOKSK AS TK ON "
        sql += "  (NHL.KAISYA_CD = TK.KAISYA_CD AND "
        sql += "   NHL.TOKSK_CD = TK.TOKSK_CD) "
        sql += " LEFT JOIN M29_TANTO AS TN ON "
        sql += "  (NHL.KAISYA_CD = TN.KAISYA_CD AND "
        sql += "   NHL.TAN_CD = TN.TAN_CD) "
        sql += " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        sql += "  (NHL.KAISYA_CD = JG.KAISYA_CD AND "
        sql += "   NHL.JIGYOU_CD = JG.JIGYOU_CD) "

        sql += "WHERE "

        '入金番号
        If PI_DataNo <> 0 Then
            sql += " NHL.DATA_NO = " & PI_DataNo & " AND "
        End If

        '伝票番号
        If PI_DenNo <> 0 Then
            sql += " NHL.DEN_NO = " & PI_DenNo & " AND "
        End If

        'ログ区分が4(訂正前修正後)
        sql += " NHL.LOG_FL = " & 4 & " AND "

        sql += " NHL.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

        sql += ")" 'カッコで囲いUNION

        '結合句
        sql += " ) AS NHA "

        'ORDER
        '※SELECT文にLOG_FLが存在するので必ずORDER指定すること！

        sql += "ORDER BY "
        ' Order is newest slip date first, then highest DATA_NO, then latest maintenance. A live
        ' row and its history rows with the same DEN_YMD and DATA_NO therefore list the newest
        ' change first. A read of one data number puts the last update first.
        If PI_DataNo <> 0 Then
            sql += " NHA.MNT_YMD DESC, NHA.DEN_YMD DESC, NHA.DATA_NO DESC "
        Else
            sql += " NHA.DEN_YMD DESC, NHA.DATA_NO DESC, NHA.MNT_YMD DESC "
        End If

        Return sql

    End Function
#End Region

#Region "1行データのStructureへの移し編集"
    Public Sub SetToStruct(ByRef PI_dr As System.Data.DataRow, _
                           ByRef PO_Struct As gtypFK03Nyk)

        ' Resets the structure first so no field keeps a value from an earlier row, then
        ' overwrites each field from the column of the same name.
        PO_Struct.Initialize()
        ' String columns are trimmed, so padded values come back without trailing blanks; only the
        ' six joined columns are wrapped in ISNULL by the query, and a DBNull in any other column
        ' makes the conversion throw to the caller.
        PO_Struct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
        PO_Struct.DATA_NO = CInt(PI_dr("DATA_NO"))
        PO_Struct.SETL_YMD = CStr(PI_dr("SETL_YMD")).Trim
        PO_Struct.MON_SIMYMD = CStr(PI_dr("MON_SIMYMD")).Trim
        PO_Struct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
        PO_Struct.DEN_NO = CInt(PI_dr("DEN_NO"))
        PO_Struct.SEQSK_CD = CStr(PI_dr("SEQSK_CD")).Trim
        PO_Struct.TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim
        PO_Struct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim
        PO_Struct.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim
        PO_Struct.JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim
        PO_Struct.SIME_YMD = CStr(PI_dr("SIME_YMD")).Trim
        PO_Struct.TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim
        PO_Struct.TEKI_NM1 = CStr(PI_dr("TEKI_NM1")).Trim
        PO_Struct.TEKI_NM2 = CStr(PI_dr("TEKI_NM2")).Trim
        PO_Struct.CHECK_FL = CInt(PI_dr("CHECK_FL"))
        PO_Struct.DENH_FL = CInt(PI_dr("DENH_FL"))
        ' TENSO_FL and SEIQ_FL are read as integers and stored into their enum fields by value.
        PO_Struct.TENSO_FL = CInt(PI_dr("TENSO_FL"))
        PO_Struct.SEIQ_FL = CInt(PI_dr("SEIQ_FL"))
        PO_Struct.TOTAL_KIN = CDec(PI_dr("TOTAL_KIN"))
        ' The invariant format info keeps the / and : separators literal whatever the current
        ' culture is.
        PO_Struct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim
        PO_Struct.CNTER = CInt(PI_dr("CNTER"))
        ' 0 for a current row, and the stored flag (4, given the query) for a history row.
        PO_Struct.LOG_FL = CInt(PI_dr("LOG_FL"))

        PO_Struct.TOKSK_NM1 = CStr(PI_dr("TOKSK_NM1")).Trim
        PO_Struct.TOKSK_NM2 = CStr(PI_dr("TOKSK_NM2")).Trim
        PO_Struct.TOKSK_RM = CStr(PI_dr("TOKSK_RM")).Trim
        PO_Struct.NYUKIN_GRP_KBN = CStr(PI_dr("NYUKIN_GRP_KBN")).Trim

        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim

        PO_Struct.JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim

    End Sub
#End Region

#End Region

End Module
