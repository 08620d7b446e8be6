Option Strict On
Option Explicit On

''' <summary>
''' 加工伝票参照 (FK03Mac): shows the 加工伝票検索 dialog FRM_FK03_MAC and reads 加工伝票 (D65_KAKOU_HD,
''' with the deleted slips of DR65_KAKOU_HD_LOG) by slip number. Called by DR65 (加工更新履歴照会),
''' D65 (加工入力) and LZ65 (加工明細表). One search form is kept for the module; it is built on
''' first use and reused until an error or EndSansyo clears it.
''' </summary>
Public Module FK03Mac
    ''' <summary>
    ''' Used as the title of this module's error message boxes.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK03Mac"

    ''' <summary>
    ''' Kept between calls. Nothing means ShowSansyo must build a new form, and both ShowSansyo's
    ''' error path and EndSansyo dispose it and set it back to Nothing.
    ''' </summary>
    Public m_SansyoForm As FRM_FK03_MAC
    ''' <summary>
    ''' Module-level so the search form and ShowSansyo share the outcome of one dialog. ShowSansyo
    ''' resets it before each showing and reads IsSelected and SelLst afterwards.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03MacInfo

    '----------------------------------------------------------------------------------------------------------
    '  機能：加工伝票参照画面表示
    '----------------------------------------------------------------------------------------------------------
    ' 引数：PI_OwnerForm=オーナーフォーム
    '       PO_SelLst=選択された伝票リスト
    '       PI_InitialCond_KakouFl=初期検索データの状態(依頼/実績)
    '       PI_CanMultiSelect=複数選択ONを初期表示
    '       PI_CanUseDenpyoHyouji=伝票表示ボタンを使用する
    '       PI_InitialCond_LogData=論理削除データを表示するか
    '
    ' 戻り：0=OK,100=cancel
    '       0未満はシステム異常
    '---------------------------------------------------------------------------------------------------------
    Public Function ShowSansyo(ByVal PI_OwnerForm As Form _
                                    , ByRef PO_SelLst As List(Of gtypFK03Mac) _
                                    , Optional PI_InitialCond_KakouFl As genmFK03InitialCond_KakouFl = genmFK03InitialCond_KakouFl.Any _
                                    , Optional PI_CanMultiSelect As Boolean = False _
                                    , Optional PI_CanUseDenpyoHyouji As Boolean = False _
                                    , Optional PI_InitialCond_LogData As genmFK03MacInitialCond_LogData = genmFK03MacInitialCond_LogData.OutOfUse _
                                    ) As Integer
        Dim strMsg As String = ""
        ' The result stays -255 unless the dialog finishes. A form that aborts on construction, or
        ' any exception, therefore reaches Finally with a negative result.
        Dim intRtn As Integer = -255

        Try
            ' PO_SelLst must not be Nothing. If it is, Clear throws, the error box is shown and
            ' the call returns -255.
            PO_SelLst.Clear()

            'インスタンス格納変数初期化
            m_SansyoInfo.Initialize()

            '初期状態ならフォームを生成する
            If m_SansyoForm Is Nothing Then
                Dim udtInitialCond As gtypFK03MacInitialCond
                udtInitialCond.Default_KakouFl = PI_InitialCond_KakouFl
                udtInitialCond.CanMultiSelect = PI_CanMultiSelect
                udtInitialCond.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                udtInitialCond.Default_LogData = PI_InitialCond_LogData

                m_SansyoForm = New FRM_FK03_MAC(udtInitialCond)
                ' Leaving here keeps intRtn negative, so Finally disposes the aborted form and the
                ' next call builds a new one.
                If m_SansyoForm.DialogResult = DialogResult.Abort Then Exit Try
            End If

            m_SansyoForm.ShowDialog(PI_OwnerForm)
            ' The form hides itself instead of closing; Mono's ShowDialog then leaves the owner
            ' disabled, so it is enabled again here (no change on .NET).
            PI_OwnerForm.Enabled = True

            ' Initialize cleared IsSelected before the dialog, so closing without a choice returns
            ' 100.
            If m_SansyoInfo.IsSelected Then
                '選択された時は値を格納
                PO_SelLst = m_SansyoInfo.SelLst
                intRtn = 0
            Else
                'cancel時は100を返却
                intRtn = 100
            End If

        Catch ex As Exception
            Dim objFrame As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                    objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                    objFrame.GetMethod.Name
        Finally
            If intRtn < 0 Then
                Try
                    ' Dispose is wrapped because m_SansyoForm may still be Nothing when the
                    ' failure came before the form was built.
                    m_SansyoForm.Dispose()
                Catch ex As Exception
                End Try
                m_SansyoForm = Nothing
            End If
            ' A box is shown only for an exception. A form aborted on construction returns -255
            ' with no message from here.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function

    '----------------------------------------------------------------------------------------------------------
    '　機能：終了処理(保持している参照画面を閉じる)
    '----------------------------------------------------------------------------------------------------------
    Public Sub EndSansyo()
        Try
            If m_SansyoForm IsNot Nothing Then
                ' The flag is set before Close, since the form otherwise hides itself rather than
                ' closing, as noted in ShowSansyo.
                m_SansyoInfo.LetFormClose = True
                m_SansyoForm.Close()
                m_SansyoForm.Dispose()
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    '----------------------------------------------------------------------------------------------------------
    '　機能：伝票Noから加工伝票(現データ＋削除済み履歴)のリストを取得
    '　引数：PI_DenNo=伝票No
    '       PO_DataList=インスタンス格納リスト(伝票日付・データNoの新しい順)
    '       PO_ErrMsg=エラーメッセージ
    '　戻値：0=正常終了, 15=対象データ無し, 0未満 異常終了
    '----------------------------------------------------------------------------------------------------------
    Public Function GetDenpyoLstWithLog(PI_DenNo As Integer _
                                       , ByRef PO_DataList As List(Of gtypFK03Mac) _
                                       , ByRef PO_ErrMsg As String _
                                       ) As Integer
        Dim intRtn As Integer = -255
        Dim udtError As Com01Def.Com01Err
        Dim objDs As DataSet = Nothing
        Dim udtFK03Mac As New gtypFK03Mac

        Try
            PO_ErrMsg = ""

            ' A Nothing list is reported with a message and the result -255, not 15.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "加工データを設定するリストがNothingです"
                Exit Try
            End If
            PO_DataList.Clear()

            Dim strCols As String = " KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, KAKOU_FL, SIRSK_CD, SIRSK_NM1, SIRSK_NM2," _
                                  & " JDATA_NO, JYU_NO, TAN_CD, BUKA_CD, JIGYOU_CD, NOUNYU_CD, NOUNYU_NM1, NOUNYU_NM2 "
            Dim strSQL As New System.Text.StringBuilder
            ' Current slips come from D65_KAKOU_HD with LOG_FL fixed at 0, and deleted slips come
            ' from the log table, limited to the Delete log type. DISTINCT drops rows that are
            ' identical in every selected column.
            strSQL.AppendLine("SELECT DISTINCT KAKO.* FROM (")
            strSQL.AppendLine(" SELECT" & strCols & ", 0 AS LOG_FL FROM D65_KAKOU_HD")
            strSQL.AppendLine("  WHERE KAISYA_CD = @KAISYA_CD AND DEN_NO = @DEN_NO")
            strSQL.AppendLine(" UNION ALL")
            '論理削除されたデータ
            strSQL.AppendLine(" SELECT" & strCols & ", LOG_FL FROM DR65_KAKOU_HD_LOG")
            strSQL.AppendLine("  WHERE KAISYA_CD = @KAISYA_CD AND DEN_NO = @DEN_NO AND LOG_FL = @LOG_FL")
            strSQL.AppendLine(") AS KAKO")
            ' Newest slip date first, and within one date the highest data number first.
            strSQL.AppendLine("ORDER BY KAKO.DEN_YMD DESC, KAKO.DATA_NO DESC")

            ' All values are bound as parameters. @KAISYA_CD and @DEN_NO appear in both halves of
            ' the union and take the same values.
            Dim prms() As System.Data.SqlClient.SqlParameter = {
                New System.Data.SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd),
                New System.Data.SqlClient.SqlParameter("@DEN_NO", PI_DenNo),
                New System.Data.SqlClient.SqlParameter("@LOG_FL", CInt(FKDef.genmLogKbn.Delete))}

            objDs = New DataSet
            udtError = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, objDs, "", prms)
            If udtError <> Com01Def.Com01Err.Ok Then
                ' Inv from ExecuteAdapter is taken as no data and returns 15 with an empty
                ' message. Any other failure returns -255 with the read-error message.
                If udtError = Com01Def.Com01Err.Inv Then
                    intRtn = 15
                    Exit Try                                '存在エラー
                End If
                PO_ErrMsg = "加工データ、加工履歴データの読み込みに失敗しました。"
                Exit Try
            End If

            For Each dr As DataRow In objDs.Tables(0).Rows
                ' udtFK03Mac is a structure, so Add stores a copy. Reusing the one variable is
                ' fine because SetToStruct re-initializes it for each row.
                SetToStruct(dr, udtFK03Mac)
                PO_DataList.Add(udtFK03Mac)
            Next
            ' An empty result also returns 15, so 15 means neither table held the slip number.
            intRtn = If(PO_DataList.Count = 0, 15, 0)

        Catch ex As Exception
            Dim objFrame As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objFrame.GetMethod.Name
        Finally
            ' The DataSet is disposed in every case; by then its rows have been copied into
            ' structures.
            If objDs IsNot Nothing Then
                objDs.Dispose()
            End If
        End Try
        Return intRtn
    End Function

    '----------------------------------------------------------------------------------------------------------
    '　機能：dataRow→構造体格納 (列の無い項目は初期値のまま)
    '----------------------------------------------------------------------------------------------------------
    Public Sub SetToStruct(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypFK03Mac)
        ' Initialize runs first, so fields whose column is missing keep empty strings and zeros.
        ' Rows from queries with fewer columns can therefore be read too.
        PO_Struct.Initialize()

        With PI_dr.Table.Columns
            If .Contains("KAISYA_CD") Then PO_Struct.KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD")).Trim
            If .Contains("DATA_NO") Then PO_Struct.DATA_NO = CInt(PI_dr.Item("DATA_NO"))
            If .Contains("DEN_NO") Then PO_Struct.DEN_NO = CInt(PI_dr.Item("DEN_NO"))
            If .Contains("DEN_YMD") Then PO_Struct.DEN_YMD = CStr(PI_dr.Item("DEN_YMD")).Trim
            If .Contains("KAKOU_FL") Then PO_Struct.KAKOU_FL = CInt(PI_dr.Item("KAKOU_FL"))
            If .Contains("SIRSK_CD") Then PO_Struct.SIRSK_CD = CStr(PI_dr.Item("SIRSK_CD")).Trim
            If .Contains("SIRSK_NM1") Then PO_Struct.SIRSK_NM1 = CStr(PI_dr.Item("SIRSK_NM1")).Trim
            If .Contains("SIRSK_NM2") Then PO_Struct.SIRSK_NM2 = CStr(PI_dr.Item("SIRSK_NM2")).Trim
            If .Contains("JDATA_NO") Then PO_Struct.JDATA_NO = CInt(PI_dr.Item("JDATA_NO"))
            If .Contains("JYU_NO") Then PO_Struct.JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim
            If .Contains("TAN_CD") Then PO_Struct.TAN_CD = CStr(PI_dr.Item("TAN_CD")).Trim
            If .Contains("BUKA_CD") Then PO_Struct.BUKA_CD = CStr(PI_dr.Item("BUKA_CD")).Trim
            If .Contains("JIGYOU_CD") Then PO_Struct.JIGYOU_CD = CStr(PI_dr.Item("JIGYOU_CD")).Trim
            If .Contains("NOUNYU_CD") Then PO_Struct.NOUNYU_CD = CStr(PI_dr.Item("NOUNYU_CD")).Trim
            If .Contains("NOUNYU_NM1") Then PO_Struct.NOUNYU_NM1 = CStr(PI_dr.Item("NOUNYU_NM1")).Trim
            If .Contains("NOUNYU_NM2") Then PO_Struct.NOUNYU_NM2 = CStr(PI_dr.Item("NOUNYU_NM2")).Trim
            ' LOG_FL is read as an integer and cast to the log type. Rows from D65_KAKOU_HD carry
            ' the 0 set by the query.
            If .Contains("LOG_FL") Then PO_Struct.LOG_FL = CType(CInt(PI_dr.Item("LOG_FL")), FKDef.genmLogKbn)
        End With
    End Sub

    ''' <summary>加工伝票1件 (一覧・選択結果)</summary>
    Public Structure gtypFK03Mac
        Dim KAISYA_CD As String                         ' 会社コード
        Dim DATA_NO As Integer                          ' データ№
        Dim DEN_NO As Integer                           ' 伝票番号
        Dim DEN_YMD As String                           ' 伝票日付
        Dim KAKOU_FL As Integer                         ' 加工区分 0=依頼 1=実績
        Dim SIRSK_CD As String                          ' 仕入先コード
        Dim SIRSK_NM1 As String                         ' 仕入先名1
        Dim SIRSK_NM2 As String                         ' 仕入先名2
        Dim JDATA_NO As Integer                         ' 受注データNo.
        Dim JYU_NO As String                            ' 受注№
        Dim TAN_CD As String                            ' 担当者コード
        Dim BUKA_CD As String                           ' 部課コード
        Dim JIGYOU_CD As String                         ' 事業所コード
        Dim NOUNYU_CD As String                         ' 納入先コード
        Dim NOUNYU_NM1 As String                        ' 納入先名1
        Dim NOUNYU_NM2 As String                        ' 納入先名2
        Dim LOG_FL As FKDef.genmLogKbn                  ' 0=現データ 4=削除済み

        Public Sub Initialize()
            KAISYA_CD = ""
            DATA_NO = 0
            DEN_NO = 0
            DEN_YMD = ""
            KAKOU_FL = 0
            SIRSK_CD = ""
            SIRSK_NM1 = ""
            SIRSK_NM2 = ""
            JDATA_NO = 0
            JYU_NO = ""
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            NOUNYU_CD = ""
            NOUNYU_NM1 = ""
            NOUNYU_NM2 = ""
            ' Zero cast to the log type matches the 0 that GetDenpyoLstWithLog gives current
            ' D65_KAKOU_HD rows.
            LOG_FL = CType(0, FKDef.genmLogKbn)
        End Sub
    End Structure

    ''' <summary>
    ''' Holds the result of one dialog showing. It lives in m_SansyoInfo and is shared by
    ''' ShowSansyo, EndSansyo and the search form.
    ''' </summary>
    Public Structure gtypFK03MacInfo
        Dim SelLst As List(Of gtypFK03Mac)
        Dim IsSelected As Boolean
        Dim LetFormClose As Boolean

        Public Sub Initialize()
            ' A new list is made each time, so a list handed to an earlier caller is not filled by
            ' the next dialog.
            SelLst = New List(Of gtypFK03Mac)
            IsSelected = False
            LetFormClose = False
        End Sub
    End Structure

    ''' <summary>Passed to the form constructor only when ShowSansyo builds a new form.</summary>
    Public Structure gtypFK03MacInitialCond
        Dim Default_KakouFl As genmFK03InitialCond_KakouFl
        Dim CanMultiSelect As Boolean
        Dim CanUseDenpyoHyouji As Boolean
        Dim Default_LogData As genmFK03MacInitialCond_LogData
    End Structure

    ''' <summary>Irai (依頼) is 0, Jisseki (実績) is 1 as D65.KAKOU_FL; Any is -1.</summary>
    Public Enum genmFK03InitialCond_KakouFl
        ''' <summary>
        ''' Irai and Jisseki take 0 and 1 by position, so adding a member before them would break
        ''' their match with KAKOU_FL.
        ''' </summary>
        Irai
        Jisseki
        Any = -1
    End Enum

    ''' <summary>OutOfUse (0) hides the 「Dbログ」 choice; Include/Declude show it with that default.</summary>
    Public Enum genmFK03MacInitialCond_LogData
        OutOfUse
        Include
        Declude
    End Enum

End Module
