' Writes order-header rows and the quotation header and body flags to the database by building SQL
' text and passing it to m_Com01, which returns a Com01Err code and, for RunSql, an affected-row
' count. Every method returns 0 on success and a negative code otherwise, and leaves the reason in
' PO_ErrMsg. QuoteSqlText doubles the quotes in each text value placed between quotes. The order
' header's CNTER column works as a version counter: Lock_D06_JYU_HD takes an update lock on the
' row and compares CNTER with a value read earlier, and Update_D06_JYU_HD_Cnter and
' Update_D06_JYU_HD raise it. The insert and update of the order header derive SYUKKA_ALL_FL,
' TOTAL_KIN and LINE_CNT from the body lines held in the header structure.
Option Explicit On

Partial Public Class CLS_D06_Jyu

    ''' <summary>
    ''' SQL文字列リテラル内に埋め込む値の引用符をエスケープします。
    ''' </summary>
    Private Shared Function QuoteSqlText(value As Object) As String
        ' Nothing becomes an empty string, so the SQL gets '' instead of failing. Any other value
        ' goes through CStr first, so numbers and dates are turned into text by VB's conversion
        ' rules.
        If value Is Nothing Then Return ""
        ' Doubling each single quote keeps the value inside its literal: ab'c becomes ab''c, which
        ' the server reads back as ab'c.
        Return CStr(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' 見積データヘッダの受注連携フラグを更新するsub
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_MDataNo">見積データNo</param>
    ''' <param name="PI_JyuRelayFl">受注連携フラグ</param>
    ''' <param name="PI_MntYmd">メンテ日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常
    ''' <para>-255:エラー</para>
    ''' </returns>
    Public Function Update_D01_MIT_HD(PI_KaisyaCd As String _
                               , PI_MDataNo As Integer _
                               , PI_JyuRelayFl As FKDef.genmJyuRelayFl _
                               , PI_MntYmd As String _
                               , ByRef PO_ErrMsg As String) As Integer

        ' This starts as the error code, and only the assignment after all checks sets it to 0.
        ' Every Exit Try and every caught exception therefore returns -255.
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim sqlStr As String = ""
            ' RunSql fills this with the affected-row count. Zero means no row matched the data
            ' number and company code.
            Dim powerSave As Integer

            'hit更新
            Dim err As Com01Def.Com01Err
            sqlStr &= "UPDATE D01_MIT_HD SET "
            ' The enum is concatenated as its numeric value, so the column receives the number and
            ' not the member name.
            sqlStr &= " JYU_RELAY_FL = " & PI_JyuRelayFl & ", "
            ' MNT_YMD and CHG_YMD both receive the same maintenance date passed in by the caller.
            sqlStr &= " MNT_YMD = '" & QuoteSqlText(PI_MntYmd) & "', "
            sqlStr &= " CHG_YMD = '" & QuoteSqlText(PI_MntYmd) & "', "
            ' The operator comes from the shared FK01.gstrInpMan and not from a parameter, so it
            ' must already hold the right value when this is called.
            sqlStr &= " INPMAN = '" & QuoteSqlText(FK01.gstrInpMan) & "', "
            ' CNTER is raised inside the statement from its stored value, so it moves up by one
            ' even when the caller never read it.
            sqlStr &= " CNTER = (CNTER + 1) "
            sqlStr &= "WHERE "
            sqlStr &= " MDATA_NO = " & PI_MDataNo & " AND "
            sqlStr &= " KAISYA_CD = '" & QuoteSqlText(PI_KaisyaCd) & "' "
            err = m_Com01.RunSql(sqlStr, powerSave)
            ' A lock, any other failure and a zero-row result all end with -255. Only the text in
            ' PO_ErrMsg tells these cases apart.
            If err = Com01Def.Com01Err.LockErr Then
                '更新エラー:Locked
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                Exit Try
            ElseIf err <> Com01Def.Com01Err.Ok Then
                '更新エラー:Err
                PO_ErrMsg = "見積データヘッダの更新に失敗しました。" & vbCrLf & _
                            "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                Exit Try
            ElseIf powerSave = 0 Then
                '更新・・・件数0
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                            "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                Exit Try
            End If
            rtn = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method. The message therefore names this class
            ' and method, and not the place inside a callee where the exception was raised.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' 見積データボディの受注済フラグを更新するsub
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_MDataNo">見積データNo</param>
    ''' <param name="PI_MMeiSeq">見積明細SEQ</param>
    ''' <param name="PI_JyuSumiFl">受注済フラグ</param>
    ''' <param name="PI_MntYmd">メンテ日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常
    ''' <para>-255:エラー</para>
    ''' </returns>
    Public Function Update_D02_MIT_BD(PI_KaisyaCd As String _
                                      , PI_MDataNo As Integer _
                                      , ByVal PI_MMeiSeq As Integer _
                                      , ByVal PI_JyuSumiFl As FKDef.genmJyuSumiFl _
                                      , ByVal PI_MntYmd As String _
                                      , ByRef PO_ErrMsg As String) As Integer

        ' This follows the same flow as Update_D01_MIT_HD. The row is chosen by data number,
        ' detail sequence and company code, so one body line of a quotation is aimed at, and every
        ' error text names both numbers.
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim sqlStr As String = ""
            Dim powerSave As Integer

            'hit更新
            Dim err As Com01Def.Com01Err
            sqlStr &= "UPDATE D02_MIT_BD SET "
            ' The enum is written as its numeric value, without quotes.
            sqlStr &= " JYU_SUMI_FL = " & PI_JyuSumiFl & ", "
            sqlStr &= " MNT_YMD = '" & QuoteSqlText(PI_MntYmd) & "', "
            sqlStr &= " CHG_YMD = '" & QuoteSqlText(PI_MntYmd) & "', "
            ' As in the header update, the operator comes from FK01.gstrInpMan and not from a
            ' parameter.
            sqlStr &= " INPMAN = '" & QuoteSqlText(FK01.gstrInpMan) & "', "
            sqlStr &= " CNTER = (CNTER + 1) "
            sqlStr &= "WHERE "
            sqlStr &= " MDATA_NO = " & PI_MDataNo & " AND "
            sqlStr &= " MMEI_SEQ = " & PI_MMeiSeq & " AND "
            sqlStr &= " KAISYA_CD = '" & QuoteSqlText(PI_KaisyaCd) & "' "
            err = m_Com01.RunSql(sqlStr, powerSave)
            ' A lock, a failure and zero rows updated all return -255 and differ only in the
            ' message.
            If err = Com01Def.Com01Err.LockErr Then
                '更新エラー:Locked
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(見積データボディ　データNo[" & PI_MDataNo & "]　明細SEQ[" & PI_MMeiSeq & "])"
                Exit Try
            ElseIf err <> Com01Def.Com01Err.Ok Then
                '更新エラー:Err
                PO_ErrMsg = "見積データボディの更新に失敗しました。" & vbCrLf & _
                            "(見積データボディ　データNo[" & PI_MDataNo & "]　明細SEQ[" & PI_MMeiSeq & "])"
                Exit Try
            ElseIf powerSave = 0 Then
                '更新・・・件数0
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                            "(見積データボディ　データNo[" & PI_MDataNo & "]　明細SEQ[" & PI_MMeiSeq & "])"
                Exit Try
            End If
            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' 受注データヘッダのロックを行います。
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_JDataNo">受注データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_OldCnter">ロック前に取得しておいたCNTER、排他チェックの必要がない場合、省略可</param>
    ''' <returns>0:正常
    ''' <para>-100:排他エラー</para>
    ''' <para>-150:対象のデータがない</para>
    ''' </returns>
    Public Function Lock_D06_JYU_HD(PI_KaisyaCd As String, PI_JDataNo As Integer _
                                    , ByRef PO_ErrMsg As String, Optional PI_OldCnter As Integer = -1) As Integer

        ' -255 remains for a lock held elsewhere and for other failures. -100 and -150 are set
        ' only in their own branches, so callers can tell a stale counter and a missing row from
        ' the rest.
        Dim rtn As Integer = -255
        Dim err As Com01Def.Com01Err
        Dim Ssql As String
        ' This is declared outside the Try so that the Finally block can dispose it on every path,
        ' including exceptions.
        Dim dsLock As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            Ssql = ""
            ' WITH (UPDLOCK) is a SQL Server table hint. The row lock it takes lasts until the
            ' enclosing transaction ends, so this read both fetches CNTER and keeps other sessions
            ' from updating the row in the meantime.
            Ssql &= "SELECT CNTER FROM D06_JYU_HD WITH (UPDLOCK) "
            Ssql &= "WHERE "
            Ssql &= " JDATA_NO = " & PI_JDataNo & " AND "
            Ssql &= " KAISYA_CD = '" & QuoteSqlText(PI_KaisyaCd) & "' "

            dsLock = New DataSet()
            ' The CNTER value comes back in the first table of dsLock. The Com01Err result decides
            ' the branch below.
            err = m_Com01.ExecuteAdapter(Ssql, dsLock, "")

            Select Case err
                Case Com01Def.Com01Err.Ok
                    ' The default -1 turns the version check off, and AndAlso keeps Rows(0) from
                    ' being read in that case. Example: the caller read CNTER 5 and another
                    ' session has since saved, raising it to 6; 6 <> 5 gives -100. When the values
                    ' match, control leaves the Select and rtn becomes 0.
                    If PI_OldCnter <> -1 AndAlso CInt(dsLock.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                        '排他チェックあり、ロックに失敗した場合
                        rtn = -100
                        PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末により更新処理が行われています。" & vbCrLf & _
                                    "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                        Exit Try 'ロックできなかった場合
                    End If
                ' The row is held by another transaction. rtn stays -255, unlike the stale-counter
                ' case.
                Case Com01Def.Com01Err.LockErr
                    '別トランザクションでロック中
                    PO_ErrMsg = "他の処理で処理中のため更新できません。" & vbCrLf & _
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                ' Inv is treated as the row having been deleted, which gives -150.
                Case Com01Def.Com01Err.Inv
                    '見つからなかった場合
                    rtn = -150
                    PO_ErrMsg = "対象の受注データは既に削除されています。" & vbCrLf & _
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                ' Any other code, such as a connection failure, keeps -255.
                Case Else
                    'その他(通信エラー等)
                    PO_ErrMsg = "対象の受注データのロックに失敗しました。" & vbCrLf & _
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
            End Select

            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        Finally
            ' Errors from disposal are swallowed so they cannot replace the result or message
            ' already set.
            Try
                If Not dsLock Is Nothing Then
                    dsLock.Dispose()
                    dsLock = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return rtn
    End Function

    ''' <summary>
    '''  受注データヘッダのレコード管理カウンタの更新を行います。
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_JDataNo">受注データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常
    ''' <para>-255:エラー</para>
    ''' </returns>
    Public Function Update_D06_JYU_HD_Cnter(PI_KaisyaCd As String, PI_JDataNo As Integer _
                                        , ByRef PO_ErrMsg As String) As Integer

        ' Only CNTER is raised. A session that still holds the old value will then get -100 from
        ' Lock_D06_JYU_HD when it passes that value as PI_OldCnter.
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""

            '更新SQL
            Dim sqlStr As String = ""
            Dim powerSave As Integer

            '更新
            Dim err As Com01Def.Com01Err
            sqlStr &= "UPDATE D06_JYU_HD SET "
            ' The new value is computed from the stored one inside the statement, so no prior read
            ' is needed.
            sqlStr &= " CNTER = (CNTER + 1) "
            sqlStr &= "WHERE "
            sqlStr &= " JDATA_NO = " & PI_JDataNo & " AND "
            sqlStr &= " KAISYA_CD = '" & QuoteSqlText(PI_KaisyaCd) & "' "
            err = m_Com01.RunSql(sqlStr, powerSave)
            ' A lock, a failure and zero rows all return -255. Only the message differs.
            If err = Com01Def.Com01Err.LockErr Then
                '更新エラー:Locked
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Exit Try
            ElseIf err <> Com01Def.Com01Err.Ok Then
                '更新エラー:Err
                PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Exit Try
            ElseIf powerSave = 0 Then
                '更新・・・件数0
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Exit Try
            End If
            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    '''  受注データヘッダの追加を行います。
    ''' </summary>
    ''' <param name="PI_HdStruct">対象のデータ</param>
    ''' <param name="PI_MntYmd">メンテ日付（"yyyy/MM/dd")</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常
    ''' <para>-255:エラー</para>
    ''' </returns>
    Public Function Insert_D06_JYU_HD(ByRef PI_HdStruct As gtypJyuHd, ByVal PI_MntYmd As String _
                                      , ByRef PO_ErrMsg As String) As Integer

        ' -255 is replaced only after the insert reports Ok, so a thrown exception or any error
        ' code leaves it.
        Dim rtn As Integer = -255
        Dim err As Com01Def.Com01Err

        Dim sb As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            '受注データヘッダ追加SQL
            sb.Length = 0
            ' The column list and the VALUES list are built in the same order. A new column has to
            ' be added at the matching position in both, or the values shift into the wrong
            ' columns.
            sb.AppendLine("INSERT INTO D06_JYU_HD (")
            sb.AppendLine(" KAISYA_CD, ")
            sb.AppendLine(" JDATA_NO, ")
            sb.AppendLine(" JYU_NO, ")
            sb.AppendLine(" MDATA_NO, ")
            sb.AppendLine(" MIT_NO, ")
            '20170519 支払予定データ作成の動作検証で、処理日付エラーが出たバグに対応 start
            sb.AppendLine(" SETL_YMD, ")
            '20170519 支払予定データ作成の動作検証で、処理日付エラーが出たバグに対応 end
            sb.AppendLine(" DEN_YMD, ")
            '20170519 支払予定データ作成の動作検証で、処理日付エラーが出たバグに対応 start
            sb.AppendLine(" START_YMD, ")
            '20170519 支払予定データ作成の動作検証で、処理日付エラーが出たバグに対応 end
            sb.AppendLine(" HAIT_YMD, ")
            sb.AppendLine(" HAIT_TIME, ")
            sb.AppendLine(" SIME_YMD_FL, ")
            sb.AppendLine(" SIME_YMD_FIRST, ")
            sb.AppendLine(" TOKSK_CD, ")
            sb.AppendLine(" TOKSK_NM1, ")
            'START 20170602 No.66 インポート機能追加
            sb.AppendLine(" TOKSK_NM2, ")
            'END 20170602 No.66
            sb.AppendLine(" GENBA_CD, ")
            sb.AppendLine(" GENBA_NM1, ")
            'START 20170602 No.66 インポート機能追加
            sb.AppendLine(" GENBA_NM2, ")
            'END 20170602 No.66
            sb.AppendLine(" POST_NO, ")
            sb.AppendLine(" ADR1, ")
            sb.AppendLine(" ADR2, ")
            sb.AppendLine(" TELNO, ")
            sb.AppendLine(" GOTANTOU, ")
            sb.AppendLine(" TOKSK_TNO, ")
            sb.AppendLine(" GENKAKE_FL, ")
            sb.AppendLine(" TAX_PROC_FL, ")
            sb.AppendLine(" TAN_CD, ")
            sb.AppendLine(" BUKA_CD, ")
            sb.AppendLine(" JIGYOU_CD, ")
            'START 20170602 No.65 画面に運送担当者コード、名称を追加
            sb.AppendLine(" UNSO_TAN_CD, ")
            'END 20170602 No.65
            sb.AppendLine(" KENMEI, ")
            sb.AppendLine(" TEKI_CD, ")
            sb.AppendLine(" TEKI_NM, ")
            sb.AppendLine(" MEMO, ")
            sb.AppendLine(" CHECK_FL, ")
            'START 20170602 No.63 電話集計行表示のため、電話伝票も売上集計表に出力
            sb.AppendLine(" DENHA_FL, ")
            'END 20170602 No.63
            'START 20170620 No.85 商品入力エクセルインポート機能追加
            sb.AppendLine(" IMPORT_FL, ")
            'END 20170620 No.85
            sb.AppendLine(" SYUKKA_ALL_FL, ")
            sb.AppendLine(" TOTAL_KIN, ")
            sb.AppendLine(" LINE_CNT, ")
            sb.AppendLine(" MNT_PG_ID, ")
            sb.AppendLine(" MNT_PC_NM, ")
            sb.AppendLine(" TRK_YMD, ")
            sb.AppendLine(" MNT_YMD, ")
            sb.AppendLine(" CHG_YMD, ")
            sb.AppendLine(" INPMAN, ")
            sb.AppendLine(" CNTER ")
            sb.AppendLine(") VALUES (")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.KAISYA_CD) & "', ")
            ' Numeric fields are appended without quotes and are not passed through QuoteSqlText.
            sb.AppendLine(" " & PI_HdStruct.JDATA_NO & ", ")
            '.Trim.PadLeftが必要な項目はいれる
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.JYU_NO.Trim.PadLeft(9)) & "', ")
            sb.AppendLine(" " & PI_HdStruct.MDATA_NO & ", ")
            '.Trim.PadLeftが必要な項目はいれる
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.MIT_NO.Trim.PadLeft(9)) & "', ")
            '20170519 支払予定データ作成の動作検証で、処理日付エラーが出たバグに対応 start
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.SETL_YMD) & "', ")
            '20170519 支払予定データ作成の動作検証で、処理日付エラーが出たバグに対応 end
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.DEN_YMD) & "', ")
            '20170519 支払予定データ作成の動作検証で、処理日付エラーが出たバグに対応 start
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.START_YMD) & "', ")
            '20170519 支払予定データ作成の動作検証で、処理日付エラーが出たバグに対応 end
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.HAIT_YMD) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.HAIT_TIME) & "', ")
            ' Flag fields are written as bare numbers. Date and time fields such as the ones above
            ' are written as quoted text exactly as the structure holds them.
            sb.AppendLine(" " & PI_HdStruct.SIME_YMD_FL & ", ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.SIME_YMD_FIRST) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.TOKSK_CD) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.TOKSK_NM1) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.TOKSK_NM2) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.GENBA_CD) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.GENBA_NM1) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.GENBA_NM2) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.POST_NO) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.ADR1) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.ADR2) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.TELNO) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.GOTANTOU) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.TOKSK_TNO) & "', ")
            sb.AppendLine(" " & PI_HdStruct.GENKAKE_FL & ", ")
            sb.AppendLine(" " & PI_HdStruct.TAX_PROC_FL & ", ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.TAN_CD) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.BUKA_CD) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.JIGYOU_CD) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.UNSO_TAN_CD) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.KENMEI) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.TEKI_CD) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.TEKI_NM) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.MEMO) & "', ")
            sb.AppendLine(" " & PI_HdStruct.CHECK_FL & ", ")
            sb.AppendLine(" " & PI_HdStruct.DENHA_FL & ", ")
            'START 2017062 No.85 商品入力エクセルインポート機能追加
            sb.AppendLine(" " & PI_HdStruct.IMPORT_FL & ", ")
            'END 2017062 No.85
            'START 20170324 全出荷フラグ、ボディ行数取得を追加
            '************************************
            '全出荷フラグ、ボディ行数取得
            '************************************
            '全出荷フラグについて：全部出荷済みにチェック
            '　　ボディに伝票区分残がないか
            '　　　OR　残の行の出荷フラグに未出荷のものがないか
            '　→上記フラグのチェックが一つでもある場合、全出荷ではない
            Dim syukkaAllFl As Boolean = True
            ' LINE_CNT is counted here from the body lines that are neither marked deleted nor
            ' DelChk.
            Dim lineCnt As Integer = 0
            'START 2017.04.07 消費税課税のデータ作成を追加
            Dim totalKin As Decimal = 0D
            ' An empty Bd leaves syukkaAllFl True, so the header is stored with SYUKKA_ALL_FL 1,
            ' TOTAL_KIN 0 and LINE_CNT 0. A Bd of Nothing throws and ends in -255.
            For i = 0 To PI_HdStruct.Bd.Count - 1
                ' Lines with KousinSiji = Del are skipped entirely; they add nothing to the flag,
                ' the total or the count. Lines with DelChk set still clear syukkaAllFl, because the
                ' shipping check comes before any DelChk test.
                If Not PI_HdStruct.Bd(i).KousinSiji = enmKouSiji.Del Then
                    '出荷フラグのチェック
                    If Not PI_HdStruct.Bd(i).SYUKKA_FL = FKDef.genmSyukkaFl.All Then
                        '一つでも未出荷行あったら、全出荷ではない
                        syukkaAllFl = False
                    End If
                    ' Each counted line adds its own ZEIOFF and IKKATUZEI plus those of its
                    ' KihonLine. For example, 1000 + 80 + 200 + 16 adds 1296 to TOTAL_KIN.
                    If Not PI_HdStruct.Bd(i).DelChk Then
                        'START 20170602 No.64 集計表の請求金額計算時、請求非対象も請求対象となっていた不具合に対応
                        'START 20170529 No.50 ヘッダの消費税税込額を修正
                        totalKin += PI_HdStruct.Bd(i).ZEIOFF + PI_HdStruct.Bd(i).IKKATUZEI + PI_HdStruct.Bd(i).KihonLine.ZEIOFF + PI_HdStruct.Bd(i).KihonLine.IKKATUZEI
                        'END 20170529 No.50 ヘッダの消費税税込額を修正
                        'END 20170602 No.64
                    End If
                    ' A line with DENKU_CD "991" always counts, even when its LINE_NO equals
                    ' FK01.gunyTAX_LAST_LINE_NO. Any other line counts unless its LINE_NO is that
                    ' value. Example: a "991" line, a line with another code and a line whose
                    ' LINE_NO is the tax-last value give LINE_CNT 2.
                    If Not PI_HdStruct.Bd(i).DelChk Then
                        '伝票区分が"991"=残であるものの件数をLineCountとする
                        If PI_HdStruct.Bd(i).DENKU_CD = "991" Then
                            lineCnt += 1
                        ElseIf PI_HdStruct.Bd(i).LINE_NO <> FK01.gunyTAX_LAST_LINE_NO Then '2017.08.18 INSERT

                            '残以外もカウントする(1行でもあればカウント)
                            lineCnt += 1
                        End If
                    End If
                End If
            Next
            'END 20170324
            sb.AppendLine(" " & If(syukkaAllFl, 1, 0) & ", ")
            '************************************
            '全請求金額、ボディ行数取得
            '************************************
            sb.AppendLine(" " & totalKin & ", ")
            ' SYUKKA_ALL_FL was written just above as 1 or 0 from the Boolean. TOTAL_KIN and
            ' LINE_CNT follow as unquoted numbers in the default string form of their types.
            sb.AppendLine(" " & lineCnt & ", ")
            '*********************************************
            'END 2017.04.07
            sb.AppendLine(" 'D57', ")
            ' MNT_PG_ID is fixed to 'D57', and MNT_PC_NM comes from the shared
            ' FK01.gstrTanmatuName.
            sb.AppendLine(" '" & QuoteSqlText(FK01.gstrTanmatuName) & "', ")
            ' TRK_YMD, MNT_YMD and CHG_YMD all receive the same maintenance date, so a new row's
            ' registration and change dates match.
            sb.AppendLine(" '" & QuoteSqlText(PI_MntYmd) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_MntYmd) & "', ")
            sb.AppendLine(" '" & QuoteSqlText(PI_MntYmd) & "', ")
            ' Here INPMAN comes from the structure, unlike the quotation updates above, which take
            ' it from FK01.gstrInpMan.
            sb.AppendLine(" '" & QuoteSqlText(PI_HdStruct.INPMAN) & "', ")
            ' A new header starts with CNTER 0. Update_D06_JYU_HD and Update_D06_JYU_HD_Cnter
            ' count up from there.
            sb.AppendLine(" " & 0 & " ")
            sb.AppendLine(") ")

            Dim powerSave As Integer
            ' The row count is not checked after the insert; success rests only on the returned
            ' error code.
            err = m_Com01.RunSql(sb.ToString, powerSave)
            ' PrKeyErr is tested first, so a duplicate company code and data number gets its own
            ' message. Like the lock and other errors, it still returns -255.
            If err = Com01Def.Com01Err.PrKeyErr Then
                '主キー異常
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                Exit Try
            ElseIf err = Com01Def.Com01Err.LockErr Then
                'ロックエラー
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                Exit Try
            ElseIf err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "受注データヘッダの追加に失敗しました。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                Exit Try
            End If

            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    '''  受注データヘッダの更新を行います。
    ''' </summary>
    ''' <param name="PI_HdStruct">対象のデータ</param>
    ''' <param name="PI_MntYmd">メンテ日付（"yyyy/MM/dd")</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常
    ''' <para>-255:エラー</para>
    ''' </returns>
    Public Function Update_D06_JYU_HD(ByRef PI_HdStruct As gtypJyuHd, ByVal PI_MntYmd As String _
                                      , ByRef PO_ErrMsg As String) As Integer

        ' The flow matches the insert: -255 until the statement succeeds and changes at least one
        ' row.
        Dim rtn As Integer = -255
        Dim err As Com01Def.Com01Err

        Dim sb As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            '更新SQL
            sb.Length = 0
            sb.AppendLine("UPDATE D06_JYU_HD SET ")
            '.Trim.PadLeftが必要な項目はいれる
            sb.AppendLine(" JYU_NO = '" & QuoteSqlText(PI_HdStruct.JYU_NO.Trim.PadLeft(9)) & "', ")
            sb.AppendLine(" SETL_YMD = '" & QuoteSqlText(PI_HdStruct.SETL_YMD) & "', ")
            sb.AppendLine(" DEN_YMD = '" & QuoteSqlText(PI_HdStruct.DEN_YMD) & "', ")
            '20170519 支払予定データ作成の動作検証で、処理日付エラーが出たバグに対応 start
            sb.AppendLine(" START_YMD = '" & QuoteSqlText(PI_HdStruct.START_YMD) & "', ")
            sb.AppendLine(" HAIT_YMD = '" & QuoteSqlText(PI_HdStruct.HAIT_YMD) & "', ")
            '20170519 支払予定データ作成の動作検証で、処理日付エラーが出たバグに対応 end
            sb.AppendLine(" HAIT_TIME = '" & QuoteSqlText(PI_HdStruct.HAIT_TIME) & "', ")
            sb.AppendLine(" SIME_YMD_FL = " & PI_HdStruct.SIME_YMD_FL & ", ")
            sb.AppendLine(" SIME_YMD_FIRST = '" & QuoteSqlText(PI_HdStruct.SIME_YMD_FIRST) & "', ")
            sb.AppendLine(" TOKSK_CD = '" & QuoteSqlText(PI_HdStruct.TOKSK_CD) & "', ")
            sb.AppendLine(" TOKSK_NM1 = '" & QuoteSqlText(PI_HdStruct.TOKSK_NM1) & "', ")
            'START 20170602 No.66 インポート機能追加
            sb.AppendLine(" TOKSK_NM2 = '" & QuoteSqlText(PI_HdStruct.TOKSK_NM2) & "', ")
            'END 20170602 No.66
            sb.AppendLine(" GENBA_CD = '" & QuoteSqlText(PI_HdStruct.GENBA_CD) & "', ")
            sb.AppendLine(" GENBA_NM1 = '" & QuoteSqlText(PI_HdStruct.GENBA_NM1) & "', ")
            'START 20170602 No.66 インポート機能追加
            sb.AppendLine(" GENBA_NM2 = '" & QuoteSqlText(PI_HdStruct.GENBA_NM2) & "', ")
            'END 20170602 No.66
            sb.AppendLine(" POST_NO = '" & QuoteSqlText(PI_HdStruct.POST_NO) & "', ")
            sb.AppendLine(" ADR1 = '" & QuoteSqlText(PI_HdStruct.ADR1) & "', ")
            sb.AppendLine(" ADR2 = '" & QuoteSqlText(PI_HdStruct.ADR2) & "', ")
            sb.AppendLine(" TELNO = '" & QuoteSqlText(PI_HdStruct.TELNO) & "', ")
            sb.AppendLine(" GOTANTOU = '" & QuoteSqlText(PI_HdStruct.GOTANTOU) & "', ")
            sb.AppendLine(" TOKSK_TNO = '" & QuoteSqlText(PI_HdStruct.TOKSK_TNO) & "', ")
            sb.AppendLine(" GENKAKE_FL = " & PI_HdStruct.GENKAKE_FL & ", ")
            sb.AppendLine(" TAX_PROC_FL = " & PI_HdStruct.TAX_PROC_FL & ", ")
            sb.AppendLine(" TAN_CD = '" & QuoteSqlText(PI_HdStruct.TAN_CD) & "', ")
            sb.AppendLine(" BUKA_CD = '" & QuoteSqlText(PI_HdStruct.BUKA_CD) & "', ")
            sb.AppendLine(" JIGYOU_CD = '" & QuoteSqlText(PI_HdStruct.JIGYOU_CD) & "', ")
            'START 20170602 No.65 画面に運送担当者コード、名称を追加
            sb.AppendLine(" UNSO_TAN_CD = '" & QuoteSqlText(PI_HdStruct.UNSO_TAN_CD) & "', ")
            'END 20170602 No.65
            sb.AppendLine(" KENMEI = '" & QuoteSqlText(PI_HdStruct.KENMEI) & "', ")
            sb.AppendLine(" TEKI_CD = '" & QuoteSqlText(PI_HdStruct.TEKI_CD) & "', ")
            sb.AppendLine(" TEKI_NM = '" & QuoteSqlText(PI_HdStruct.TEKI_NM) & "', ")
            sb.AppendLine(" MEMO = '" & QuoteSqlText(PI_HdStruct.MEMO) & "', ")
            sb.AppendLine(" CHECK_FL = " & PI_HdStruct.CHECK_FL & ", ")
            'START 20170602 No.63 電話集計行表示のため、電話伝票も売上集計表に出力
            sb.AppendLine(" DENHA_FL = " & PI_HdStruct.DENHA_FL & ", ")
            'START 20170322 全出荷フラグ更新
            '************************************
            '全出荷フラグ
            '************************************
            '全出荷フラグについて：全部出荷済みにチェック
            '　　ボディに伝票区分残がないか
            '　　　OR　残の行の出荷フラグに未出荷のものがないか
            '　→上記フラグのチェックが一つでもある場合、全出荷ではない
            Dim syukkaAllFl As Boolean = True
            Dim lineCnt As Integer = 0
            'START 2017.04.07 消費税課税のデータ作成を追加
            Dim totalKin As Decimal = 0D
            ' Deleted and DelChk lines are left out of the total and the count just as in
            ' Insert_D06_JYU_HD. Both methods therefore give the same TOTAL_KIN and LINE_CNT for
            ' the same body lines.
            For i = 0 To PI_HdStruct.Bd.Count - 1
                ' Unlike the insert, lines with DelChk set do not clear syukkaAllFl here, because the
                ' shipping test also requires Not DelChk.
                If Not PI_HdStruct.Bd(i).KousinSiji = enmKouSiji.Del Then
                    '出荷フラグのチェック
                    If Not PI_HdStruct.Bd(i).SYUKKA_FL = FKDef.genmSyukkaFl.All And Not PI_HdStruct.Bd(i).DelChk Then
                        '一つでも未出荷行あったら、全出荷ではない
                        syukkaAllFl = False
                    End If
                    If Not PI_HdStruct.Bd(i).DelChk Then
                        'START 20170602 No.64 集計表の請求金額計算時、請求非対象も請求対象となっていた不具合に対応
                        'START 20170529 No.50 ヘッダの消費税税込額を修正
                        totalKin += PI_HdStruct.Bd(i).ZEIOFF + PI_HdStruct.Bd(i).IKKATUZEI + PI_HdStruct.Bd(i).KihonLine.ZEIOFF + PI_HdStruct.Bd(i).KihonLine.IKKATUZEI
                        'END 20170529 No.50 ヘッダの消費税税込額を修正
                        'END 20170602 No.64
                    End If
                    If Not PI_HdStruct.Bd(i).DelChk Then
                        '伝票区分が"991"=残であるものの件数をLineCountとする
                        If PI_HdStruct.Bd(i).DENKU_CD = "991" Then
                            lineCnt += 1
                        ElseIf PI_HdStruct.Bd(i).LINE_NO <> FK01.gunyTAX_LAST_LINE_NO Then

                            '残以外もカウントする(1行でもあればカウント)
                            lineCnt += 1
                        End If
                    End If
                End If
            Next
            'END 20170322
            sb.AppendLine(" SYUKKA_ALL_FL = " & If(syukkaAllFl, 1, 0) & ", ")
            '************************************
            '全請求金額、ボディ行数取得
            sb.AppendLine(" TOTAL_KIN = " & totalKin & ", ")
            sb.AppendLine(" LINE_CNT = " & lineCnt & ", ")
            '*********************************************
            'END 2017.04.07
            sb.AppendLine(" MNT_PG_ID = '" & "D57" & "', ")
            ' As in the insert, the program id is fixed to 'D57' and the terminal name comes from
            ' FK01.gstrTanmatuName.
            sb.AppendLine(" MNT_PC_NM = '" & QuoteSqlText(FK01.gstrTanmatuName) & "', ")
            sb.AppendLine(" MNT_YMD = '" & QuoteSqlText(PI_MntYmd) & "', ")
            sb.AppendLine(" CHG_YMD = '" & QuoteSqlText(PI_MntYmd) & "', ")
            sb.AppendLine(" INPMAN = '" & QuoteSqlText(PI_HdStruct.INPMAN) & "', ")
            ' The structure is passed ByRef, so the caller's CNTER rises by one before the
            ' statement runs and stays raised even when the update then fails. Example: a CNTER of
            ' 3 becomes 4 in the structure, and the row is set to 4 and not to its stored value
            ' plus one.
            PI_HdStruct.CNTER += 1
            sb.AppendLine(" CNTER = " & PI_HdStruct.CNTER & " ")
            sb.AppendLine("WHERE ")
            ' This statement does not compare the stored CNTER. The version check belongs to
            ' Lock_D06_JYU_HD, called with the counter read earlier.
            sb.AppendLine(" JDATA_NO = " & PI_HdStruct.JDATA_NO & " AND ")
            sb.AppendLine(" KAISYA_CD = '" & QuoteSqlText(PI_HdStruct.KAISYA_CD) & "' ")

            Dim powerSave As Integer
            err = m_Com01.RunSql(sb.ToString, powerSave)
            ' A lock, a failure and zero rows updated all leave -255. Only PO_ErrMsg says which
            ' case occurred.
            If err = Com01Def.Com01Err.LockErr Then
                '更新エラー:Locked
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                Exit Try
            ElseIf err <> Com01Def.Com01Err.Ok Then
                '更新エラー:Err
                PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                Exit Try
            ElseIf powerSave = 0 Then
                '更新・・・件数0
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                Exit Try
            End If

            rtn = 0

        Catch ex As Exception
            ' The message names this method through frame 0 of a new stack trace, not the frame
            ' where the exception started.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

        Return rtn
    End Function

End Class
