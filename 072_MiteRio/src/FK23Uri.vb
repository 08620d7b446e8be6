' Prepares data for the automatic-continuation sales run. Initialize creates the data-access
' objects and loads tax-category, slip-category and tax-item information into module fields.
' ReadSyukkaHenkData then drives the read: it clears this terminal's and company's rows from the
' WF34_TOKSK work table, copies the selected customers into it from M32_TOKSK, and fills in their
' previous closing dates with Update_WF34_TOKSK. It then runs the shipment query and turns each
' row into a gtypSyukkaData while a progress form runs. The three work-table steps must run in
' that order, because the update reads the SimeDD column that the insert writes, and all of them
' share gcnnMain, gstrKaiCd and gstrTanmatu.
Option Explicit On
Option Strict On

Imports VB = Microsoft.VisualBasic

''' <summary>
''' 売上処理で利用する機能を集約したクラス
''' </summary>
''' <remarks></remarks>
Partial Public Module FK23Uri
    '処理中断(読み込んだデータは返す)
    Private Const RTN_OK_BUT_CANCEL As Integer = 1

    '伝票税抜き品名
    Private Const C_DENPYOUZEI_HINMEI As String = "消費税"

    '赤伝明細備考
    Private Const C_AKAMEISAI_BIKOU As String = "前月分"
    '備考で整合が取れている旨のワード
    Private Const C_BIKOU_SUMI_TOKSK_KESSAN As String = "前回ご請求済み"

    '進捗メッセージ

    'いざ繰り返し発生した場合は、GRPにて動的にメッセージを挿入するように改良する
    Private Const C_NOTICE_CALC_PRESIMEYMD As String = "各得意先の前回締日の算出"
    ''' <summary>
    ''' These captions become the numbered steps of FRM_COM09_001. ReadSyukkaHenkData passes only
    ''' the first four, in this order, so a step index means its position in that array.
    ''' </summary>
    Private Const C_NOTICE_READ_SYUKKADATA As String = "自動継続対象の出荷データの読み込み"
    Private Const C_NOTICE_READ_HENKDATA As String = "自動継続対象の返却データの読み込み"
    Private Const C_NOTICE_READ_HENKDATA_AKA As String = "自動継続対象の返却データ(赤伝)の読み込み"
    Private Const C_NOTICE_DEL_URIDATA As String = "削除用売上データの編集"
    Private Const C_NOTICE_EDIT_URIDATA_SYUKKA As String = "出荷データから登録用売上データの編集"
    Private Const C_NOTICE_EDIT_URIDATA_HENK As String = "返却データから登録用売上データの編集"
    Private Const C_NOTICE_EDIT_URIDATA_HENK_AKA As String = "返却データ(赤伝)から登録用売上データの編集"
    Private Const C_NOTICE_CHECK_JYU_WARIKOMI As String = "受注データの割り込み更新チェック"
    Private Const C_NOTICE_CHECK_TOKSK_KESSAN As String = "得意先決算データのチェック"
    Private Const C_NOTICE_INSERT_URIDATA As String = "売上データの登録"
    ' Step numbers of the progress form (FRM_COM09_001.ShowProgress) while the shipment data is
    ' read: 0 = C_NOTICE_CALC_PRESIMEYMD (the WF34 work table), 1 = C_NOTICE_READ_SYUKKADATA.
    Private Const PRG_LVL_FM As Integer = 0
    Private Const PRG_LVL_IN As Integer = 1

    ''' <summary>
    ''' Data-access objects set by Initialize. The sales and collection objects may come from the
    ''' caller; the others are always created on gcnnMain.
    ''' </summary>
    Private m_clsUri As CLS_D11_Uri
    Private m_clsHenk As CLS_D13_Henk
    Private m_clsKaisyu As CLS_M23_Kaisyu
    Private m_clsGenbaIdleKikan As CLS_M35_GenbaIdleKikan

    ''' <summary>
    ''' 課税区分情報
    ''' </summary>
    Private m_Kazei() As MDL_FK14.gtypFK14Kazei
    ''' <summary>
    ''' 伝区情報("5:売上"の伝区情報が全てセットされている)
    ''' </summary>
    Private m_DenkuUriAll() As FK07.gtypFK07Denku

    ''' <summary>
    ''' Being Module fields, these lists keep their contents across calls for as long as the
    ''' application runs.
    ''' </summary>
    Private m_UpdHdLst As New List(Of CLS_D11_Uri.gtypUriHd)
    Private m_DelHdLst As New List(Of CLS_D11_Uri.gtypUriHd)
    Private m_AkaHdLst As New List(Of CLS_D11_Uri.gtypUriHd)
    Private m_SeqskLst As New List(Of gtypToksk)
    Private m_LstGenbaIdleKikan As New List(Of CLS_M35_GenbaIdleKikan.gtypGenbaIdleKikan)

    ''' <summary>
    ''' Set by Initialize only when the tax item lookup returns Com01Def.C_OK; on other results it
    ''' keeps its previous value.
    ''' </summary>
    Private m_sHinSyuCd_Zei As String = ""

    ''' <summary>処理対象の返却データをもれなく取り込むための対応</summary>
    Private m_JyuCnterLst As New List(Of typJyuCnter)

    ''' <summary>
    ''' システムで利用する初期情報を取得する
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了, 0以外:異常終了</returns>
    ''' <remarks></remarks>
    Public Function Initialize(ByRef PI_clsUri As CLS_D11_Uri, ByRef PI_clsKaisyu As CLS_M23_Kaisyu _
                                , ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Initialize"

        ' Starts as Com01Def.C_ERR, so every GoTo PROC_EXIT and every caught exception returns
        ' failure; only reaching the end of the steps sets C_OK.
        Dim iRtn As Integer = Com01Def.C_ERR
        Dim iRet As Integer

        Try

            PO_ErrMsg = ""

            ' The parameter is ByRef but is never assigned here, so a caller that passes Nothing
            ' still holds Nothing afterwards; only the module field gets the new object.
            If PI_clsUri Is Nothing Then
                m_clsUri = New CLS_D11_Uri(gcnnMain)
            Else
                m_clsUri = PI_clsUri
            End If

            If PI_clsKaisyu Is Nothing Then
                m_clsKaisyu = New CLS_M23_Kaisyu(gcnnMain)
            Else
                m_clsKaisyu = PI_clsKaisyu
            End If

            ' These two are always created again, so a repeated Initialize replaces any earlier
            ' instances.
            m_clsHenk = New CLS_D13_Henk(gcnnMain)

            m_clsGenbaIdleKikan = New CLS_M35_GenbaIdleKikan(gcnnMain)

            '課税区分情報のセット
            iRet = MDL_FK14.FK14_SetKazeiInfo(m_Kazei, PO_ErrMsg)
            If iRet <> Com01Def.C_OK Then
                ' Only Com01Def.C_ERR_NODATA gets a message here. Other failures keep whatever message
                ' FK14_SetKazeiInfo set.
                If iRet = Com01Def.C_ERR_NODATA Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & "（課税区分マスタのデータが空です。）"
                End If
                GoTo PROC_EXIT
            End If

            '伝区情報("5:売上"の伝区情報が全てセットされている)
            iRet = FK07.FK07_SetDenkuLst("5", m_DenkuUriAll, Nothing, PO_ErrMsg, 1, "", False)
            If iRet <> Com01Def.C_OK Then
                ' Only Com01Def.C_ERR_NODATA gets a message here. Other failures keep whatever message
                ' FK07_SetDenkuLst set.
                If iRet = Com01Def.C_ERR_NODATA Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & "（伝区マスタのデータが不足しています。）"
                End If
                GoTo PROC_EXIT
            End If

            '税抜き品名コードを取得
            iRet = FK02.FK02_Search_Hin(FK01.gunyZEI_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
            ' FK02_Search_Hin hands back its record through the shared FK02.gusrFK02_Hin. Only a
            ' negative result fails Initialize; a positive non-OK result falls through, and
            ' initialization still succeeds.
            If iRet = Com01Def.C_OK Then
                m_sHinSyuCd_Zei = FK02.gusrFK02_Hin.HIN_SYU_CD
            ElseIf iRet < Com01Def.C_OK Then
                '取得失敗
                GoTo PROC_EXIT
            End If

            ' Reached only when the tax-category and slip-category loads returned C_OK and the
            ' item lookup did not return a negative value.
            iRtn = Com01Def.C_OK


' The label sits inside the Try, so a GoTo jumps past the remaining steps and leaves normally
' without entering Catch, with iRtn still at its failure value.
PROC_EXIT:
        Catch ex As Exception

            ' Frame 0 of a new StackTrace is this method itself, so the message ends with this
            ' module's type and method name after the exception text.
            Dim objStack As New System.Diagnostics.StackTrace() _
                    , objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & _
                        objStackFrame.GetMethod.Name

        End Try

        Return iRtn

    End Function


    ''' <summary>
    ''' 自動継続処理を行う上で必要となる出荷・返却データを取得する.
    ''' </summary>
    ''' <param name="PI_OwnerForm"></param>
    ''' <param name="PI_KeizokuJoken">継続条件情報</param>
    ''' <param name="PO_DataLst">出荷データリスト</param>
    ''' <param name="PO_ErrMsg">メッセージ</param>
    ''' <returns>0 = 正常終了, 100 = 中断</returns>
    ''' <remarks></remarks>
    Public Function ReadSyukkaHenkData(ByVal PI_OwnerForm As Form, _
                                       ByVal PI_KeizokuJoken As gtypKeizokuJoken, _
                                       ByRef PO_DataLst As List(Of gtypSyukkaData), _
                                       ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "ReadSyukkaHenkData"

        ' Starts as Com01Def.C_ERR. Only the no-data paths, the cancel path and the normal end
        ' change it, so every other exit reports failure.
        Dim iRtn As Integer = Com01Def.C_ERR
        Dim iRet As Integer

        Dim ds As DataSet = Nothing
        Dim sSql As String
        Dim stcRec As gtypSyukkaData = Nothing

        Dim frmPrg As FRM_COM09_001 = Nothing

        Try
            ' PO_DataLst must already be a list. Clear on Nothing throws, which the Catch turns
            ' into Com01Def.C_ERR with the exception text.
            PO_DataLst.Clear()
            PO_ErrMsg = ""

            '--------------------------------
            '進捗表示フォームのインスタンス生成
            '--------------------------------
            frmPrg = New FRM_COM09_001(PI_OwnerForm, True, _
                                       {C_NOTICE_CALC_PRESIMEYMD _
                                        , C_NOTICE_READ_SYUKKADATA _
                                        , C_NOTICE_READ_HENKDATA _
                                        , C_NOTICE_READ_HENKDATA_AKA _
                                        })

            'WF34_TOKSKの自端末・自社分削除
            iRet = TruncateTable_WF34_TOKSK(PO_ErrMsg)
            If iRet <> Com01Def.C_OK Then
                GoTo PROC_EXIT
            End If

            ' ShowProgress takes a step index, a current value and a total. The work-table phase
            ' counts 1, 2 and 3 of 3, after the truncate, the insert and the update.
            frmPrg.ShowProgress(PRG_LVL_FM, 1, 3)

            'WF34_TOKSKへの追加
            iRet = Insert_WF34_TOKSK(PI_KeizokuJoken, PO_ErrMsg)
            ' Com01Def.C_ERR_NODATA from the insert, meaning no customer matched, is passed through.
            ' Every other failure returns Com01Def.C_ERR.
            If iRet <> Com01Def.C_OK Then
                If iRet = Com01Def.C_ERR_NODATA Then
                    '読込対象なし
                    iRtn = Com01Def.C_ERR_NODATA
                End If
                GoTo PROC_EXIT
            End If

            frmPrg.ShowProgress(PRG_LVL_FM, 2, 3)

            'WF34_TOKSKの更新(採用する前回締日の算出)
            iRet = Update_WF34_TOKSK(PI_KeizokuJoken.SIME_YMD, PO_ErrMsg)
            ' A malformed SIME_YMD makes Update_WF34_TOKSK throw before its own Try. The exception
            ' lands in this method's Catch, so the caller still gets C_ERR with the exception
            ' text.
            If iRet <> Com01Def.C_OK Then
                GoTo PROC_EXIT
            End If

            frmPrg.ShowProgress(PRG_LVL_FM, 3, 3)

            sSql = ""
            'データ抽出用SQL生成
            sSql = MakeSqlRead_SyukkaData(PI_KeizokuJoken)

            ' A negative result from ExecuteAdapter means failure. On success, ds.Tables(0) holds
            ' the rows of the generated query.
            ds = New DataSet
            If gcnnMain.ExecuteAdapter(sSql, ds, "") < 0 Then
                '失敗
                PO_ErrMsg = "出荷データの読み込みに失敗しました。"
                GoTo PROC_EXIT
            End If


            ' The second step starts at 0 of the row count. With zero rows the loop does not run,
            ' and the empty-list check below returns C_ERR_NODATA.
            frmPrg.ShowProgress(PRG_LVL_IN, 0, ds.Tables(0).Rows.Count)

            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1

                'データを抽出
                iRet = SetToStruct_SyukkaData(ds.Tables(0).Rows(i), PI_KeizokuJoken.SIME_YMD, stcRec, PO_ErrMsg)
                ' One failing row stops the read with Com01Def.C_ERR, and the rows already added stay
                ' in PO_DataLst.
                If iRet <> Com01Def.C_OK Then
                    GoTo PROC_EXIT
                End If
                PO_DataLst.Add(stcRec)

                frmPrg.ShowProgress(PRG_LVL_IN, i + 1, ds.Tables(0).Rows.Count)

                ' DoEvents lets the progress form handle a click on its cancel button between
                ' rows. Without it, CancelClicked could not change while the loop runs.
                Application.DoEvents()

                '中断の場合
                If frmPrg.CancelClicked = True Then
                    ' On cancel, PO_DataLst keeps the rows read so far, and the caller gets
                    ' RTN_OK_BUT_CANCEL instead of Com01Def.C_ERR.
                    iRtn = RTN_OK_BUT_CANCEL
                    GoTo PROC_EXIT
                End If

            Next

            'データ０件
            If PO_DataLst.Count = 0 Then
                ' Only an empty result set gets here, since every row is either added to the list
                ' or ends the method early.
                iRtn = Com01Def.C_ERR_NODATA
                GoTo PROC_EXIT
            End If

            iRtn = Com01Def.C_OK

PROC_EXIT:
        Catch ex As Exception

            Dim objStack As New System.Diagnostics.StackTrace() _
                    , objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & _
                        objStackFrame.GetMethod.Name

        Finally

            Try
                ' The Finally runs on every exit, including GoTo PROC_EXIT, cancel and exceptions,
                ' so the DataSet and the progress form are released each time. Errors while
                ' releasing them are swallowed and cannot change iRtn.
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

                ' 無視

            End Try
            Try
                If frmPrg IsNot Nothing Then
                    frmPrg.Close()
                    frmPrg = Nothing
                End If
            Catch ex As Exception

                ' エラーは無視して先に進ませる

            End Try

        End Try

        ' Possible results are C_OK, C_ERR_NODATA (no customer or no shipment row),
        ' RTN_OK_BUT_CANCEL with a partial list, and C_ERR.
        Return iRtn

    End Function

    ''' <summary>
    ''' 自動継続処理を行う上で必要となる出荷・返却データを取得する.
    ''' </summary>
    ''' <param name="PI_OwnerForm"></param>
    ''' <param name="PI_KeizokuJoken">継続条件情報</param>
    ''' <param name="PO_HenkDataLst">返却データリスト</param>
    ''' <param name="PO_HenkDataLst_Aka"></param>
    ''' <param name="PO_ErrMsg">メッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadSyukkaHenkData_Kessan(ByVal PI_OwnerForm As Form, _
                                       ByVal PI_KeizokuJoken As gtypKeizokuJoken, _
                                       ByRef PO_HenkDataLst As List(Of gtypHenkData), _
                                       ByRef PO_HenkDataLst_Aka As List(Of gtypHenkData), _
                                       ByRef PO_ErrMsg As String) As Integer

    End Function


    ''' <summary>
    ''' 自動継続関連の一時作業ファイル（自動継続処理ワーク：WF34_TOKSK）の自端末・自社分クリア
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了, 0以外:異常終了</returns>
    ''' <remarks></remarks>
    Public Function TruncateTable_WF34_TOKSK(ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "TruncateTable_WF34_TOKSK"

        ' Starts as Com01Def.C_ERR, so each Exit Try below returns failure with the message
        ' already set.
        Dim iRtn As Integer = Com01Def.C_ERR
        Dim sbSqlStr As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""

            sbSqlStr.Length = 0
            ' Only the rows of gstrTanmatu and gstrKaiCd are removed, so other terminals'
            ' runs keep their rows. The insert and update steps filter on both.
            sbSqlStr.AppendLine("DELETE FROM WF34_TOKSK ")
            sbSqlStr.AppendLine("WHERE ")
            sbSqlStr.AppendLine(" KAISYA_CD = @KAISYA_CD AND ")
            sbSqlStr.AppendLine(" TANID = @TANID")

            ' This delete binds company and terminal as SqlParameter values. The insert and the
            ' update instead embed them as literals with single quotes doubled.
            Select Case gcnnMain.RunSql(sbSqlStr.ToString(), 0, New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New System.Data.SqlClient.SqlParameter("@TANID", gstrTanmatu)})
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で同処理中によるロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、全件削除処理ができませんでした。" & vbCrLf & _
                                "(自動継続処理ワーク)"
                    ' Exit Try leaves the Try block and skips the success assignment, so the
                    ' method returns C_ERR with the lock message.
                    Exit Try
                Case Com01Def.Com01Err.Ok
                Case Else
                    '失敗
                    PO_ErrMsg = "自動継続処理ワークの全件削除に失敗しました。"
                    Exit Try
            End Select

            ' Reached only when RunSql reported Com01Err.Ok. Deleting zero rows, when this
            ' terminal had no work rows, still counts as success.
            iRtn = Com01Def.C_OK


PROC_EXIT:
        Catch ex As Exception

            Dim objStack As New System.Diagnostics.StackTrace() _
                    , objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & _
                        objStackFrame.GetMethod.Name

        End Try

        Return iRtn

    End Function

    ''' <summary>
    ''' 自動継続関連の一時作業ファイル（自動継続処理ワーク：WF34_TOKSK）への追加
    ''' </summary>
    ''' <param name="PI_KeizokuJoken">自動継続処理起動後の継続条件データセット</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了, 0以外:異常終了</returns>
    ''' <remarks></remarks>
    Public Function Insert_WF34_TOKSK(ByVal PI_KeizokuJoken As gtypKeizokuJoken, _
                                     ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Insert_WF34_TOKSK"

        Dim iRtn As Integer = Com01Def.C_ERR
        Dim sbSqlStr As New System.Text.StringBuilder
        ' Read after RunSql as the number of rows the INSERT added, and used to tell "no matching
        ' customer" from success.
        Dim intRetCnt As Integer


        Try

            PO_ErrMsg = ""
            ' Sql文組立
            sbSqlStr.Length = 0
            ' INSERT ... SELECT copies each matching customer master row in a single statement,
            ' stamping it with this terminal's id and company code so later steps can filter on
            ' both.
            sbSqlStr.AppendLine("INSERT INTO WF34_TOKSK (")
            sbSqlStr.AppendLine(" TANID, ")
            sbSqlStr.AppendLine(" KAISYA_CD, ")
            sbSqlStr.AppendLine(" SEQSK_CD, ")
            sbSqlStr.AppendLine(" SIME_YMD1, ")
            sbSqlStr.AppendLine(" KAISYU_CD1, ")
            sbSqlStr.AppendLine(" CHUKET_MD, ")
            sbSqlStr.AppendLine(" CHUKET_KAISYU_CD, ")
            sbSqlStr.AppendLine(" HONKET_MD, ")
            sbSqlStr.AppendLine(" HONKET_KAISYU_CD, ")
            sbSqlStr.AppendLine(" SimeDD ")
            sbSqlStr.AppendLine(") ")
            sbSqlStr.AppendLine("SELECT ")
            ' Terminal, company and customer codes are embedded as literals with single quotes
            ' doubled, so a code that contains a quote still forms a valid string literal.
            sbSqlStr.AppendLine(" '" & Replace(gstrTanmatu, "'", "''") & "', ")
            sbSqlStr.AppendLine(" '" & Replace(gstrKaiCd, "'", "''") & "', ")
            sbSqlStr.AppendLine(" M32.TOKSK_CD, ")
            sbSqlStr.AppendLine(" M32.SIME_YMD1, ")
            sbSqlStr.AppendLine(" M32.KAISYU_CD1, ")
            sbSqlStr.AppendLine(" M32.CHUKET_MD, ")
            sbSqlStr.AppendLine(" M32.CHUKET_KAISYU_CD, ")
            sbSqlStr.AppendLine(" M32.HONKET_MD, ")
            sbSqlStr.AppendLine(" M32.HONKET_KAISYU_CD, ")
            ' SimeDD is SIME_YMD1 as a two-character string with a leading zero: 5 becomes '05'
            ' and 20 stays '20'. The fixed width lets Update_WF34_TOKSK compare it as text with a
            ' two-digit day and append it to a year-month.
            sbSqlStr.AppendLine(" (CASE ")
            sbSqlStr.AppendLine("   WHEN M32.SIME_YMD1 < 10 THEN ")
            sbSqlStr.AppendLine("    '0' + CAST(M32.SIME_YMD1 AS CHAR(1)) ")
            sbSqlStr.AppendLine("   ELSE ")
            sbSqlStr.AppendLine("    CAST(M32.SIME_YMD1 AS CHAR(2)) ")
            sbSqlStr.AppendLine("  END) AS SimeDD ")
            sbSqlStr.AppendLine("FROM ")
            sbSqlStr.AppendLine(" M32_TOKSK AS M32 ")
            sbSqlStr.AppendLine("WHERE ")
            ' With an empty SEQSK_CD_List no customer filter is added, and every customer of the
            ' company is copied. With codes A and B the clause reads TOKSK_CD IN ('A', 'B') AND,
            ' followed by the company condition.
            If 0 < PI_KeizokuJoken.SEQSK_CD_List.Count Then
                sbSqlStr.AppendLine(" M32.TOKSK_CD IN ('" & Replace(PI_KeizokuJoken.SEQSK_CD_List(0), "'", "''") & "'")
                For i As Integer = 1 To PI_KeizokuJoken.SEQSK_CD_List.Count - 1
                    sbSqlStr.AppendLine(", '" & Replace(PI_KeizokuJoken.SEQSK_CD_List(i), "'", "''") & "'")
                Next
                sbSqlStr.AppendLine(" ) AND ")
            End If
            ' The company condition is always present, so customers of other companies never enter
            ' the work table.
            sbSqlStr.AppendLine(" M32.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            ' PrKeyErr reports a key clash with rows already in the work table.
            ' ReadSyukkaHenkData clears this terminal's rows before calling this.
            Select Case gcnnMain.RunSql(sbSqlStr.ToString(), intRetCnt)
                Case Com01Def.Com01Err.PrKeyErr
                    '主キーエラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(自動継続処理ワーク)"
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で同処理中によるロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(自動継続処理ワーク)"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                Case Else
                    '失敗
                    PO_ErrMsg = "自動継続処理ワークの追加に失敗しました。" & vbCrLf & _
                                ""
                    Exit Try
            End Select
            ' Zero inserted rows means no customer matched. Returning Com01Def.C_ERR_NODATA lets the
            ' caller report that there is no data instead of an error.
            If intRetCnt = 0 Then
                '追加対象なし
                iRtn = Com01Def.C_ERR_NODATA
                GoTo PROC_EXIT
            End If

            'エラー無し
            iRtn = Com01Def.C_OK


PROC_EXIT:
        Catch ex As Exception

            Dim objStack As New System.Diagnostics.StackTrace() _
                    , objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & _
                        objStackFrame.GetMethod.Name

        End Try

        Return iRtn

    End Function

    ''' <summary>
    ''' 自動継続関連の一時作業ファイル（自動継続処理ワーク：WF34_TOKSK）への追加(決算)
    ''' </summary>
    ''' <param name="PI_KeizokuJoken">自動継続処理起動後の継続条件データセット</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert_WF34_TOKSK_Kessan(ByVal PI_KeizokuJoken As gtypKeizokuJoken, _
                                            ByRef PO_ErrMsg As String) As Integer

    End Function

    ''' <summary>
    ''' 自動継続関連の一時作業ファイルにおける、前回締日の更新処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了, 0以外:異常終了</returns>
    ''' <remarks></remarks>
    Public Function Update_WF34_TOKSK(ByVal PI_KonSimeYmd As String, ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Update_WF34_TOKSK"

        ' Starts as Com01Def.C_ERR. Only a RunSql result of Ok sets success.
        Dim iRtn As Integer = Com01Def.C_ERR
        Dim sbSqlStr As New System.Text.StringBuilder

        ' Com06_99toDD, Com06_DDto99 and the Date below run before the Try, so a PI_KonSimeYmd
        ' that is too short or not numeric throws to the caller instead of returning Com01Def.C_ERR
        ' with a message. Only the year and month of the first result are used, and the day is
        ' forced to 1.
        Dim sKonSimeDD99 As String = Com06_99toDD(PI_KonSimeYmd)
        Dim sKonSimeDD1 As String = Com06_DDto99(PI_KonSimeYmd)
        ' sDate is the first day of the closing month taken from sKonSimeDD99; for a closing in
        ' May it is May 1.
        Dim sDate As New Date(CInt(VB.Left(sKonSimeDD99, 4)) _
                              , CInt(VB.Mid(sKonSimeDD99, 5, 2)) _
                              , 1)

        Try

            PO_ErrMsg = ""

            '翌月月初
            Dim dtpGetsusyoInCurrentMonth As Date _
                    = DateAdd(DateInterval.Month, 1, sDate)
            'xx月月末
            dtpGetsusyoInCurrentMonth = DateAdd(DateInterval.DayOfYear, -1, dtpGetsusyoInCurrentMonth)
            ' One month is added to sDate and one day taken off, giving the last day of the
            ' closing month, such as May 31 for a May closing. The invariant culture keeps the
            ' literal as plain yyyyMMdd digits.
            Dim sGetsusyoInCurrentMonth As String = dtpGetsusyoInCurrentMonth.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            '前月の末日
            Dim dtpGetsumatuInCurrentMonth As Date _
                    = DateAdd(DateInterval.DayOfYear, -1, sDate)
            ' One day before sDate is the last day of the previous month, such as April 30 for a
            ' May closing.
            Dim sGetsumatuInCurrentMonth As String = dtpGetsumatuInCurrentMonth.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            sbSqlStr.Length = 0
            ' Each work row of this terminal and company is joined to a three-stage derived table
            ' built from the same rows, and the stage results are written back. Stage 1 is the
            ' innermost query and stage 3 the outermost.
            sbSqlStr.AppendLine("UPDATE WF34_TOKSK SET ")
            sbSqlStr.AppendLine(" PreSimeYm9_SimeYmd1 = WF34_2.PreSimeYm9_SimeYmd1, ")
            sbSqlStr.AppendLine(" ChuKetYm9 = WF34_2.ChuKetYm9, ")
            sbSqlStr.AppendLine(" HonKetYm9 = WF34_2.HonKetYm9, ")
            sbSqlStr.AppendLine(" PreSimeYm9 = WF34_2.PreSimeYm9, ")
            sbSqlStr.AppendLine(" PreSimeYm9_with_ChuHonKet = WF34_2.PreSimeYm9_with_ChuHonKet, ")
            sbSqlStr.AppendLine(" PreSimeYmd = WF34_2.PreSimeYmd, ")
            sbSqlStr.AppendLine(" PreSimeYmd_with_ChuHonKet = WF34_2.PreSimeYmd_with_ChuHonKet ")
            sbSqlStr.AppendLine("FROM ")
            sbSqlStr.AppendLine(" WF34_TOKSK AS WF34 ")
            sbSqlStr.AppendLine(" INNER JOIN ( ")
            sbSqlStr.AppendLine("---------------------------------------------------------3")
            sbSqlStr.AppendLine("  --- 【第3段階】")
            sbSqlStr.AppendLine("  --- 採用する前回締日(末日DD表記)を取得")
            sbSqlStr.AppendLine("  SELECT ")
            sbSqlStr.AppendLine("   WF34.SEQSK_CD, ")
            sbSqlStr.AppendLine("   WF34.PreSimeYm9_SimeYmd1, ")
            sbSqlStr.AppendLine("   WF34.ChuKetYm9, ")
            sbSqlStr.AppendLine("   WF34.HonKetYm9, ")
            sbSqlStr.AppendLine("   WF34.PreSimeYm9, ")
            sbSqlStr.AppendLine("   WF34.PreSimeYm9_with_ChuHonKet, ")
            ' Stage 3 turns a day part of 99 into a real date. If the year-month is the closing
            ' month, the result is that month's last day; otherwise it is the previous month's
            ' last day. Any other value passes through unchanged, so with a May closing, May + 99
            ' becomes May 31 and April + 99 becomes April 30.
            sbSqlStr.AppendLine("   (CASE RIGHT(WF34.PreSimeYm9, 2) ")
            sbSqlStr.AppendLine("     WHEN '99' THEN ")
            sbSqlStr.AppendLine("      (CASE LEFT(WF34.PreSimeYm9, 6) ")
            sbSqlStr.AppendLine("        WHEN '" & VB.Left(sGetsusyoInCurrentMonth, 6) & "' THEN ")
            sbSqlStr.AppendLine("         '" & sGetsusyoInCurrentMonth & "' ")
            sbSqlStr.AppendLine("        ELSE ")
            sbSqlStr.AppendLine("         '" & sGetsumatuInCurrentMonth & "' ")
            sbSqlStr.AppendLine("       END) ")
            sbSqlStr.AppendLine("     ELSE ")
            sbSqlStr.AppendLine("      WF34.PreSimeYm9 ")
            sbSqlStr.AppendLine("    END) AS PreSimeYmd, ")
            sbSqlStr.AppendLine("   (CASE RIGHT(WF34.PreSimeYm9_with_ChuHonKet, 2) ")
            sbSqlStr.AppendLine("     WHEN '99' THEN ")
            sbSqlStr.AppendLine("      (CASE LEFT(WF34.PreSimeYm9_with_ChuHonKet, 6) ")
            sbSqlStr.AppendLine("        WHEN '" & VB.Left(sGetsusyoInCurrentMonth, 6) & "' THEN ")
            sbSqlStr.AppendLine("         '" & sGetsusyoInCurrentMonth & "' ")
            sbSqlStr.AppendLine("        ELSE ")
            sbSqlStr.AppendLine("         '" & sGetsumatuInCurrentMonth & "' ")
            sbSqlStr.AppendLine("       END) ")
            sbSqlStr.AppendLine("     ELSE ")
            sbSqlStr.AppendLine("      WF34.PreSimeYm9_with_ChuHonKet ")
            sbSqlStr.AppendLine("    END) AS PreSimeYmd_with_ChuHonKet ")
            sbSqlStr.AppendLine("  FROM ")
            sbSqlStr.AppendLine("   (")
            sbSqlStr.AppendLine(vbTab & "----------------------------------------------------------2")
            sbSqlStr.AppendLine("          --- 【第2段階】")
            sbSqlStr.AppendLine("          --- 採用する前回締日(末日99表記)を取得")
            sbSqlStr.AppendLine("          SELECT ")
            sbSqlStr.AppendLine("           WF34_a.SEQSK_CD, ")
            sbSqlStr.AppendLine("           WF34_a.PreSimeYm9_SimeYmd1, ")
            sbSqlStr.AppendLine("           WF34_a.ChuKetYm9, ")
            sbSqlStr.AppendLine("           WF34_a.HonKetYm9, ")
            sbSqlStr.AppendLine("           WF34_a.PreSimeYm9_SimeYmd1 AS PreSimeYm9, ")
            ' Stage 2 picks the latest of the three candidates, compared as strings. A settlement
            ' date wins only when it is later than the closing-day date and not earlier than the
            ' other settlement date; a tie between the two goes to the final settlement. Blank
            ' settlements are eight spaces, which lose the comparison to any digit string.
            sbSqlStr.AppendLine("           (CASE ")
            sbSqlStr.AppendLine("             WHEN (WF34_a.HonKetYm9 > WF34_a.PreSimeYm9_SimeYmd1) AND (WF34_a.HonKetYm9 >= WF34_a.ChuKetYm9) THEN ")
            sbSqlStr.AppendLine("            WF34_a.HonKetYm9 ")
            sbSqlStr.AppendLine("             WHEN (WF34_a.ChuKetYm9 > WF34_a.PreSimeYm9_SimeYmd1) AND (WF34_a.ChuKetYm9 >= WF34_a.HonKetYm9) THEN ")
            sbSqlStr.AppendLine("            WF34_a.ChuKetYm9 ")
            sbSqlStr.AppendLine("             ELSE ")
            sbSqlStr.AppendLine("            WF34_a.PreSimeYm9_SimeYmd1 ")
            sbSqlStr.AppendLine("            END) AS PreSimeYm9_with_ChuHonKet ")
            sbSqlStr.AppendLine("          FROM ")
            sbSqlStr.AppendLine("           (")
            sbSqlStr.AppendLine(vbTab & vbTab & "   ----------------------------------------------------------1")
            sbSqlStr.AppendLine("                  --- 【第1段階】")
            sbSqlStr.AppendLine("                  --- 締日1、中間決算、本決算のそれぞれに対応する前回締日(末日99表記)を取得")
            sbSqlStr.AppendLine("                  SELECT ")
            sbSqlStr.AppendLine("                   WF34.SEQSK_CD, ")
            ' A customer closing day earlier than the current closing day gives a date in the
            ' closing month; an equal or later day gives one in the previous month. With a current
            ' day of 20, SimeDD '10' gives closing month + 10 and '25' gives previous month + 25.
            ' SimeDD may be 99, which stage 3 resolves.
            sbSqlStr.AppendLine("                   (CASE ")
            sbSqlStr.AppendLine("                     WHEN WF34.SimeDD < '" & VB.Right(sKonSimeDD1, 2) & "' THEN ")
            sbSqlStr.AppendLine("                     '" & VB.Left(sGetsusyoInCurrentMonth, 6) & "' + WF34.SimeDD ")
            sbSqlStr.AppendLine("                     ELSE ")
            sbSqlStr.AppendLine("                     '" & VB.Left(sGetsumatuInCurrentMonth, 6) & "' + WF34.SimeDD ")
            sbSqlStr.AppendLine("                    END) AS PreSimeYm9_SimeYmd1, ")
            ' A settlement month-day earlier than the current closing month-day gives a date in
            ' the closing year; an equal or later one gives the year before. With current 0520,
            ' 0331 gives closing year + 0331 and 0930 gives prior year + 0930. A blank value
            ' yields eight spaces.
            sbSqlStr.AppendLine("                   (CASE ")
            sbSqlStr.AppendLine("                     WHEN RTRIM(WF34.CHUKET_MD) = '' THEN ")
            sbSqlStr.AppendLine("                     SPACE(8) ")
            sbSqlStr.AppendLine("                     WHEN WF34.CHUKET_MD < '" & VB.Right(sKonSimeDD1, 4) & "' THEN ")
            sbSqlStr.AppendLine("                     '" & VB.Left(sGetsusyoInCurrentMonth, 4) & "' + WF34.CHUKET_MD ")
            sbSqlStr.AppendLine("                    ELSE ")
            ' The previous year is computed in VB from the year of the closing month's last day
            ' and embedded as a number literal, which SQL concatenates with the four-character
            ' month-day.
            sbSqlStr.AppendLine("                     '" & CInt(VB.Left(sGetsusyoInCurrentMonth, 4)) - 1 & "' + WF34.CHUKET_MD ")
            sbSqlStr.AppendLine("                    END) AS ChuKetYm9, ")
            sbSqlStr.AppendLine("                   (CASE ")
            sbSqlStr.AppendLine("                     WHEN RTRIM(WF34.HONKET_MD) = '' THEN ")
            sbSqlStr.AppendLine("                    SPACE(8) ")
            sbSqlStr.AppendLine("                     WHEN WF34.HONKET_MD < '" & VB.Right(sKonSimeDD1, 4) & "' THEN ")
            sbSqlStr.AppendLine("                    '" & VB.Left(sGetsusyoInCurrentMonth, 4) & "' + WF34.HONKET_MD ")
            sbSqlStr.AppendLine("                     ELSE ")
            sbSqlStr.AppendLine("                    '" & CInt(VB.Left(sGetsusyoInCurrentMonth, 4)) - 1 & "' + WF34.HONKET_MD ")
            sbSqlStr.AppendLine("                    END) AS HonKetYm9 ")
            sbSqlStr.AppendLine("                  FROM ")
            sbSqlStr.AppendLine("                   WF34_TOKSK AS WF34 ")
            sbSqlStr.AppendLine("                  WHERE ")
            ' Stage 1 reads only this company's and terminal's rows, so work rows of other
            ' terminals never feed the computed dates.
            sbSqlStr.AppendLine("                   WF34.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' AND ")
            sbSqlStr.AppendLine("                   WF34.TANID = '" & Replace(gstrTanmatu, "'", "''") & "'")
            sbSqlStr.AppendLine(vbTab & vbTab & "   ----------------------------------------------------------1")
            sbSqlStr.AppendLine("           ) AS WF34_a ")
            sbSqlStr.AppendLine(vbTab & "----------------------------------------------------------2")
            sbSqlStr.AppendLine("   ) AS WF34 ")
            sbSqlStr.AppendLine("---------------------------------------------------------3")
            ' The join matches on customer code, and the outer conditions limit the update to this
            ' terminal's and company's rows, which keeps other terminals' rows untouched.
            sbSqlStr.AppendLine(" ) AS WF34_2 ON ")
            sbSqlStr.AppendLine(" WF34.SEQSK_CD = WF34_2.SEQSK_CD AND ")
            sbSqlStr.AppendLine(" WF34.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' AND ")
            sbSqlStr.AppendLine(" WF34.TANID = '" & Replace(gstrTanmatu, "'", "''") & "'")

            ' No affected-row count is checked, so an update that matches no rows still returns
            ' C_OK.
            Select Case gcnnMain.RunSql(sbSqlStr.ToString, 0)
                Case Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。(自動継続処理ワーク)"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                Case Else
                    '失敗
                    PO_ErrMsg = "自動継続処理ワークの更新に失敗しました。"
                    Exit Try
            End Select

            'エラー無し
            iRtn = Com01Def.C_OK


PROC_EXIT:
        Catch ex As Exception

            Dim objStack As New System.Diagnostics.StackTrace() _
                    , objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & _
                        objStackFrame.GetMethod.Name

        End Try

        ' Returns C_OK only when RunSql reported Ok. A lock or other failure returns C_ERR with a
        ' message, and an exception inside the Try returns C_ERR with the exception text.
        Return iRtn

    End Function

End Module
