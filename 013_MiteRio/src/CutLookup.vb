' Shows a modal search dialog for cut slips and reads cut records, with their logically deleted
' log rows, from the database. ShowSansyo builds the dialog once, keeps it in m_SansyoForm and
' reuses it on later calls. It passes the user's choice back through m_SansyoInfo, which is reset
' before each display and read after the dialog returns. EndSansyo closes and drops the kept
' dialog so the next call builds a new one. GetOneDenpyoWithLog and GetDenpyoLstWithLog both get
' their query from MakeSqlRead, run it on the shared FK01 connection and convert rows with
' SetToStruct. They return 0 on success, 15 when the adapter reports Inv, and -255 on any other
' failure.
Option Strict On
Option Explicit On

Public Module CutLookup
    ''' <summary>
    ''' Used as the caption of the message boxes shown by ShowSansyo.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK03Cut"

    ''' <summary>
    ''' Kept between calls, so the initial conditions given to ShowSansyo take effect only when this
    ''' is Nothing and the form is built. It goes back to Nothing through EndSansyo, or in
    ''' ShowSansyo's Finally when the result is negative.
    ''' </summary>
    Public m_SansyoForm As CutSlipSearchForm
    ''' <summary>
    ''' Shared with the dialog: ShowSansyo resets it before showing the form and reads IsSelected
    ''' and SelLst after ShowDialog returns. EndSansyo sets LetFormClose in it.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03CutInfo

    '----------------------------------------------------------------------------------------------------------
    '  機能：切断伝票参照画面表示
    '----------------------------------------------------------------------------------------------------------
    ' 引数：PI_OwnerForm=オーナーフォーム
    '       PO_SelLst=選択された伝票リスト
    '       PI_InitialCond_KeijoFl=初期検索データの状態
    '       PI_CanMultiSelect=複数選択ONを初期表示
    '       PI_CanUseDenpyoHyouji 処理モード
    '       PI_InitialCond_LogData 論理削除データを表示するか
    '
    ' 戻り：0=OK,100=cancel
    '       0未満はシステム異常
    '---------------------------------------------------------------------------------------------------------
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form _
                                    , ByRef PO_SelLst As List(Of CutRecord) _
                                    , Optional PI_InitialCond_KeijoFl As genmFK03InitialCond_KeijoFl = genmFK03InitialCond_KeijoFl.Any _
                                    , Optional PI_CanMultiSelect As Boolean = False _
                                    , Optional PI_CanUseDenpyoHyouji As Boolean = False _
                                    , Optional PI_InitialCond_LogData As genmFK03CutInitialCond_LogData = genmFK03CutInitialCond_LogData.OutOfUse _
                                    ) As Integer
        'ローカル変数
        Dim strMsg As String = ""
        ' Stays at -255 on an exception or when the new form reports Abort. The Finally block
        ' treats any negative value as a reason to throw the form away.
        Dim intRtn As Integer = -255

        Try
            strMsg = ""

            '値セット
            PO_SelLst.Clear()

            'インスタンス格納変数初期化
            m_SansyoInfo.Initialize()

            '初期状態ならフォームを生成する
            If m_SansyoForm Is Nothing Then
                ' The arguments are packed into one value for the form constructor. When a form
                ' already exists, later calls ignore them.
                Dim udtInitialCond As gtypFK03CutInitialCond
                udtInitialCond.Default_KeijoFl = PI_InitialCond_KeijoFl
                udtInitialCond.CanMultiSelect = PI_CanMultiSelect
                udtInitialCond.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                udtInitialCond.Default_LogData = PI_InitialCond_LogData

                m_SansyoForm = New CutSlipSearchForm(udtInitialCond)
                ' An aborted construction leaves intRtn at -255, so Finally disposes the form and
                ' clears the field, and the next call tries again. No message appears on this path
                ' because strMsg is still empty.
                If m_SansyoForm.DialogResult = DialogResult.Abort Then Exit Try
            End If

            ' Blocks until the dialog is hidden or closed.
            m_SansyoForm.ShowDialog(PI_OwnerForm)
            ' The form hides itself instead of closing. Mono's ShowDialog then leaves the owner
            ' disabled (Enabled = False), so it is enabled again here (no change on .NET).
            PI_OwnerForm.Enabled = True

            ' 0 is returned only when the dialog set IsSelected. Any other way out, such as
            ' closing without a choice, gives 100.
            If (m_SansyoInfo.IsSelected) Then
                '選択された時は値を格納
                PO_SelLst = m_SansyoInfo.SelLst
                intRtn = 0
            Else
                'cancel時は100を返却
                intRtn = 100
            End If

        Catch ex As Exception
            ' Frame 0 is ShowSansyo itself, so the message names this method, not the method where
            ' the exception was raised. A Nothing PO_SelLst also ends up here, because Clear
            ' raises.
            Dim objFrame As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                    objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                    objFrame.GetMethod.Name
        Finally
            ' If the exception came before the form was built, m_SansyoForm is Nothing and Dispose
            ' raises. The inner Try swallows that, and the field stays Nothing.
            If intRtn < 0 Then
                Try
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing
                Catch ex As Exception

                End Try
            End If
            ' Only the Catch fills strMsg, so the box appears for exceptions but not for cancel or
            ' Abort.
            If strMsg <> "" Then
                MessageBox.Show(strMsg _
                                , C_MODULE_NAME _
                                , MessageBoxButtons.OK _
                                , MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function

    '----------------------------------------------------------------------------------------------------------
    '　機能：終了処理
    '　引数：
    '----------------------------------------------------------------------------------------------------------
    '　戻値：
    '　備考：
    '----------------------------------------------------------------------------------------------------------
    Public Sub EndSansyo()

        Try
            ' LetFormClose is set on the shared info before Close is called. Clearing the field
            ' makes the next ShowSansyo build a fresh form with new initial conditions. Any error
            ' while closing is ignored.
            If m_SansyoForm IsNot Nothing Then
                m_SansyoInfo.LetFormClose = True
                m_SansyoForm.Close()
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    '----------------------------------------------------------------------------------------------------------
    '　機能：単一インスタンス取得
    '　引数：PI_DataNo=切断データNo, 0のとき条件指定なし
    '       PO_Struct=インスタンス格納クラス
    '       PO_ErrMsg=エラーメッセージ
    '----------------------------------------------------------------------------------------------------------
    '　戻値：0=正常終了
    '------ : 15=対象データ無し
    '------ : 0未満 異常終了
    '----------------------------------------------------------------------------------------------------------
    Public Function GetOneDenpyoWithLog(PI_DataNo As Integer _
                                       , ByRef PO_Struct As CutRecord _
                                       , ByRef PO_ErrMsg As String _
                                       ) As Integer
        'イニシャライズ
        Dim intRtn As Integer = -255
        Dim udtError As Com01Def.Com01Err
        Dim strSQL As String
        Dim objDs As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            'クエリ文字取得
            strSQL = MakeSqlRead(PI_DataNo, 0)
            'データセットを使用する他の関数で使用しているため動的生成とする
            objDs = New DataSet
            ' A result of Inv maps to 15 with no message. Any other non-Ok result returns -255
            ' with a read-failure message.
            udtError = FK01.gcnnMain.ExecuteAdapter(strSQL, objDs, "")           'H26.07.23
            If udtError <> Com01Def.Com01Err.Ok Then
                If udtError = Com01Def.Com01Err.Inv Then    'H26.07.23
                    intRtn = 15
                    Exit Try                                '存在エラー
                End If
                PO_ErrMsg = "切断データ、切断履歴データの読み込みに失敗しました。"
                Exit Try
            End If

            '切断データから情報を取得する
            SetToStruct(objDs.Tables(0).Rows(0), PO_Struct)

            intRtn = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objFrame.GetMethod.Name
        Finally
            'テーブル削除 H26.06.03
            Try
                ' The DataSet is disposed whether the method succeeds or fails. Any error during
                ' disposal is ignored.
                If objDs IsNot Nothing Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return intRtn

    End Function

    '----------------------------------------------------------------------------------------------------------
    '　機能：インスタンスリスト取得
    '　引数：PI_DenNo=伝票No,　0のとき条件指定なし
    '       PO_DataList=インスタンス格納クラス(過去履歴)リスト
    '       PO_ErrMsg=エラーメッセージ
    '----------------------------------------------------------------------------------------------------------
    '　戻値：0=正常終了
    '------ : 15=対象データ無し
    '------ : 0未満 異常終了
    '----------------------------------------------------------------------------------------------------------
    Public Function GetDenpyoLstWithLog(PI_DenNo As Integer _
                                       , ByRef PO_DataList As List(Of CutRecord) _
                                       , ByRef PO_ErrMsg As String _
                                       ) As Integer
        'イニシャライズ
        Dim intRtn As Integer = -255
        Dim udtError As Com01Def.Com01Err
        Dim strSQL As String
        Dim objDs As DataSet = Nothing
        Dim objDt As DataTable
        Dim udtFK03Cut As CutRecord
        Dim i As Integer

        ' CutRecord is a Structure, so each Add stores a copy. Reusing this one variable for every
        ' row does not make the list entries share data.
        udtFK03Cut = New CutRecord

        Try
            PO_ErrMsg = ""

            'リスト取得
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "切断データを設定するリストがNothingです"
                Exit Try            '引数エラー
            End If
            ' The list is emptied before the query runs, so a caller sees an empty list whenever
            ' the read fails.
            PO_DataList.Clear()

            'クエリ文字取得
            strSQL = MakeSqlRead(0, PI_DenNo)                 'H14.06.03
            'データセットを使用する他の関数で使用しているため動的生成とする
            objDs = New DataSet
            udtError = FK01.gcnnMain.ExecuteAdapter(strSQL, objDs, "")      'H26.07.23
            If udtError <> Com01Def.Com01Err.Ok Then
                If udtError = Com01Def.Com01Err.Inv Then    'H26.07.23
                    intRtn = 15
                    Exit Try                                '存在エラー
                End If
                PO_ErrMsg = "切断データ、切断履歴データの読み込みに失敗しました。"
                Exit Try
            End If

            objDt = objDs.Tables(0)
            ' Rows are added in query order, latest DEN_YMD first and then highest DATA_NO. An Ok
            ' result with no rows leaves the list empty and returns 0.
            For i = 0 To objDt.Rows.Count - 1
                '切断データから情報を取得する
                SetToStruct(objDt.Rows(i), udtFK03Cut)
                PO_DataList.Add(udtFK03Cut)
            Next
            objDt = Nothing

            intRtn = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objFrame.GetMethod.Name
        Finally
            'テーブル削除 H26.06.03
            Try
                If objDs IsNot Nothing Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return intRtn

    End Function


    '----------------------------------------------------------------------------------------------------------
    '　機能：クエリ文字生成
    '　引数：PI_DataNo=切断データNo, 0のとき条件指定なし
    '       PI_DenNo=伝票No,　0のとき条件指定なし
    '　戻値：クエリ文字
    '　備考：
    '----------------------------------------------------------------------------------------------------------
    Private Function MakeSqlRead(PI_DataNo As Integer, PI_DenNo As Integer) As String
        'ローカル変数
        Dim strSQL As New System.Text.StringBuilder

        strSQL.Length = 0

        strSQL.Length = 0

        ' Builds a UNION ALL of current rows, tagged LOG_FL 0, and log-table rows whose LOG_FL is
        ' 4, wrapped in a derived table D63A. DISTINCT then applies over every selected column.
        ' Both branches must keep the same columns in the same order.
        strSQL.AppendLine(" SELECT DISTINCT ")
        strSQL.AppendLine("  D63A.* ")
        strSQL.AppendLine(" FROM ")

        'データと論理削除で同一データを検索したらデータを優先にする 
        strSQL.AppendLine("  (")

        '現在のデータを検索
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" SELECT ")
        strSQL.AppendLine("  D63.KAISYA_CD, ")
        strSQL.AppendLine("  D63.DATA_NO, ")
        strSQL.AppendLine("  D63.SETL_YMD, ")
        strSQL.AppendLine("  D63.MON_SIMYMD, ")
        strSQL.AppendLine("  D63.DEN_NO, ")
        strSQL.AppendLine("  D63.TAN_CD, ")
        strSQL.AppendLine("  D63.JDATA_NO, ")
        strSQL.AppendLine("  D63.JYU_NO, ")
        strSQL.AppendLine("  D63.DEN_YMD, ")
        strSQL.AppendLine("  D63.CNTER, ")
        strSQL.AppendLine("  0 AS LOG_FL ")         '非削除
        strSQL.AppendLine(" FROM ")
        strSQL.AppendLine("  D63_CUT AS D63 ")
        strSQL.AppendLine(" WHERE ")
        ' Each optional filter ends in AND, so the company condition must stay last in the WHERE.
        ' For example, PI_DataNo = 12 and PI_DenNo = 0 give "D63.DATA_NO = 12 AND D63.KAISYA_CD =
        ' '...'".
        If PI_DataNo <> 0 Then
            strSQL.AppendLine("  D63.DATA_NO = " & CStr(PI_DataNo) & " AND ")
        End If
        If PI_DenNo <> 0 Then
            strSQL.AppendLine("  D63.DEN_NO = " & CStr(PI_DenNo) & " AND ")
        End If
        ' Single quotes in the company code are doubled so it stays inside its string literal. The
        ' numeric filters come from Integer values and need no quoting.
        strSQL.AppendLine("  D63.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
        strSQL.AppendLine(" )")

        strSQL.AppendLine("  UNION ALL ")

        '論理削除されたデータを検索
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" SELECT ")
        strSQL.AppendLine("  DR63.KAISYA_CD, ")
        strSQL.AppendLine("  DR63.DATA_NO, ")
        strSQL.AppendLine("  DR63.SETL_YMD, ")
        strSQL.AppendLine("  DR63.MON_SIMYMD, ")
        strSQL.AppendLine("  DR63.DEN_NO, ")
        strSQL.AppendLine("  DR63.TAN_CD, ")
        strSQL.AppendLine("  DR63.JDATA_NO, ")
        strSQL.AppendLine("  DR63.JYU_NO, ")
        strSQL.AppendLine("  DR63.DEN_YMD, ")
        strSQL.AppendLine("  DR63.CNTER, ")      '現在のデータはtrk_ymdが無い
        strSQL.AppendLine("  DR63.LOG_FL ")          '論理削除
        strSQL.AppendLine(" FROM ")
        strSQL.AppendLine("  DR63_CUT_LOG AS DR63 ")
        strSQL.AppendLine(" WHERE ")
        If PI_DataNo <> 0 Then
            strSQL.AppendLine("  DR63.DATA_NO = " & CStr(PI_DataNo) & " AND ")
        End If
        If PI_DenNo <> 0 Then
            strSQL.AppendLine("  DR63.DEN_NO = " & CStr(PI_DenNo) & " AND ")
        End If
        ' The same filters are repeated in this branch, and log rows are further limited to LOG_FL
        ' 4.
        strSQL.AppendLine("  DR63.LOG_FL = " & CStr(4) & " AND ")
        strSQL.AppendLine("  DR63.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")

        strSQL.AppendLine(" )")

        strSQL.AppendLine("  ) AS D63A ")


        ' This ordering decides which row GetOneDenpyoWithLog takes first and the order of the
        ' list built by GetDenpyoLstWithLog.
        strSQL.AppendLine(" ORDER BY ")
        strSQL.AppendLine("  D63A.DEN_YMD DESC, D63A.DATA_NO DESC ")

        Return strSQL.ToString

    End Function

    '----------------------------------------------------------------------------------------------------------
    '　機能：dataRow→構造体格納
    '　引数：PI_dr=変換元dataRow, PO_Struct=変換先構造体変数
    '　戻値：なし
    '　備考：
    '----------------------------------------------------------------------------------------------------------
    Public Sub SetToStruct(ByRef PI_dr As DataRow, ByRef PO_Struct As CutRecord)
        'イニシャライズ
        PO_Struct.Initialize()

        '値セット
        PO_Struct.KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD")).Trim
        PO_Struct.DATA_NO = CInt(PI_dr.Item("DATA_NO"))
        PO_Struct.SETL_YMD = CStr(PI_dr.Item("SETL_YMD")).Trim
        PO_Struct.MON_SIMYMD = CStr(PI_dr.Item("MON_SIMYMD")).Trim
        PO_Struct.DEN_NO = CInt(PI_dr.Item("DEN_NO"))
        PO_Struct.TAN_CD = CStr(PI_dr.Item("TAN_CD")).Trim
        PO_Struct.JDATA_NO = CInt(PI_dr.Item("JDATA_NO"))
        PO_Struct.JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim
        PO_Struct.DEN_YMD = CStr(PI_dr.Item("DEN_YMD")).Trim
        ' The result is 0 for rows from the current table and 4 for rows from the log table.
        PO_Struct.LOG_FL = CType(PI_dr.Item("LOG_FL"), FKDef.genmLogKbn)

    End Sub

    Public Structure CutRecord
        Dim KAISYA_CD As String                         ' 会社コード
        Dim DATA_NO As Integer                          ' データ№
        Dim SETL_YMD As String                          ' 削除日
        Dim MON_SIMYMD As String                        ' 精算月
        Dim DEN_NO As Integer                           ' 伝票番号
        Dim TAN_CD As String                            ' 担当者コード
        Dim JDATA_NO As Integer                         ' 受注データNo.
        Dim JYU_NO As String                            ' 受注№
        Dim DEN_YMD As String                           ' 伝票日付
        Dim TRK_YMD As String                           ' 登録日付
        Dim MNT_YMD As String                           ' メンテ日付
        Dim CHG_YMD As String
        Dim INPMAN As String
        Dim CNTER As Integer
        Dim LOG_FL As FKDef.genmLogKbn

        Public Sub Initialize()
            KAISYA_CD = ""
            DATA_NO = 0
            SETL_YMD = ""
            MON_SIMYMD = ""
            DEN_NO = 0
            TAN_CD = ""
            JDATA_NO = 0
            JYU_NO = ""
            DEN_YMD = ""
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' Unlike the other integers, CNTER resets to -1 rather than 0.
            CNTER = -1
            LOG_FL = CType(0, FKDef.genmLogKbn)
        End Sub
    End Structure

    Public Structure gtypFK03CutInfo
        Dim SelLst As List(Of CutRecord)
        Dim IsSelected As Boolean
        Dim LetFormClose As Boolean

        Public Sub Initialize()
            ' A new list is created on each reset, so a list already handed to a caller by
            ' ShowSansyo keeps its contents.
            SelLst = New List(Of CutRecord)
            SelLst.Clear()
            IsSelected = False
            LetFormClose = False
        End Sub
    End Structure

    ''' <summary>
    ''' Passed to the CutSlipSearchForm constructor. It is used only when ShowSansyo creates the
    ''' form.
    ''' </summary>
    Public Structure gtypFK03CutInitialCond
        Dim Default_KeijoFl As genmFK03InitialCond_KeijoFl
        Dim CanMultiSelect As Boolean
        Dim CanUseDenpyoHyouji As Boolean
        Dim Default_LogData As genmFK03CutInitialCond_LogData
    End Structure

    Public Enum genmFK03InitialCond_KeijoFl
        Mi
        Sumi
        ''' <summary>
        ''' Any is -1, so the unnumbered members are Mi = 0 and Sumi = 1.
        ''' </summary>
        Any = -1
    End Enum

    Public Enum genmFK03CutInitialCond_LogData
        ''' <summary>
        ''' OutOfUse = 0 is the default used by ShowSansyo. The other members are Include = 1 and
        ''' Declude = 2.
        ''' </summary>
        OutOfUse
        Include
        Declude
    End Enum

End Module
