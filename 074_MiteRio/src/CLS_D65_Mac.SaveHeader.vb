' Deletes one slip's processing data as a unit and holds the SQL routines for the D65_KAKOU_HD
' header table: lock, insert, update and delete. DeleteOneDenpyo checks the slip date against the
' allowed input range. It can open a transaction and locks the header. It can write delete logs.
' It then removes the header and the D66, D67, R31 and R33 rows sharing its company code and data
' number, then commits. Every statement runs through the shared _sqlExecutor, so they all join
' whatever transaction is open on it. CNTER works as a version number: Insert sets it to 0, Update
' adds 1, and Lock compares it with the value the caller read earlier.
Option Strict Off
Option Explicit On

Imports System.Text
Imports FarPoint.Win.Spread
Imports System.Data.SqlClient

Partial Public Class CLS_D65_Mac

#Region " 共通メソッド "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     加工データヘッダのデータを１伝票分削除する</summary>
    ''' <remarks>あらかじめロック済みであること</remarks>
    ''' --------------------------------------------------------------------------------
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypMacHd, _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String) As Integer
        ' Starts at the generic failure code -255. Only the final success line sets 0, and only
        ' the lock's -100 or -150 are copied in. Every other early Exit Try therefore returns
        ' -255, with the reason in PO_ErrMsg.
        Dim r As Integer = -255
        Dim lngRet As Integer
        Dim blnBeginTrans As Boolean = False

        Try

            PO_ErrMsg = ""

            ' A blank lower bound means no limit. Otherwise a slip dated before it is rejected
            ' before any transaction or lock is taken, so nothing needs rolling back.
            If Trim(gunyINP_MIN_YMD) <> "" Then
                If gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            ' The upper bound is inclusive: a DEN_YMD equal to gunyINP_MAX_YMD passes, and only a
            ' later date is rejected.
            If Trim(gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            ' PI_CanCommit True means this call owns the transaction and commits or rolls it back
            ' itself. With False, the caller's open transaction is used and the caller decides the
            ' outcome.
            If PI_CanCommit = True Then
                If _sqlExecutor.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                ' Set only after BeginTrans succeeds, so the Finally block rolls back a
                ' transaction this call really opened and never one that failed to start.
                blnBeginTrans = True
            End If

            '--------------------------------------------------
            '加工データヘッダをロック
            '--------------------------------------------------
            lngRet = Lock_D65_KAKOU_HD(PI_HdStruct.KAISYA_CD, _
                                        PI_HdStruct.DATA_NO, _
                                        PO_ErrMsg, _
                                        PI_HdStruct.CNTER)
            ' The caller's CNTER is passed to the lock, so a header changed since it was read
            ' gives -100 and a vanished header gives -150. These two are handed back unchanged so
            ' the caller can tell a concurrent update or delete apart from other failures, which
            ' stay -255.
            If lngRet = -100 _
                OrElse lngRet = -150 Then
                r = lngRet
                Exit Try
            ElseIf lngRet <> 0 Then
                Exit Try
            End If

            '--------------------------------------------------
            '対象の加工データヘッダのログデータを作成
            '(加工データヘッダ)
            '--------------------------------------------------
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then

                ' The three log inserts run only when history is enabled. They run before any
                ' delete below, while the rows for this DATA_NO are still present. Any log failure
                ' stops the deletion with nothing removed yet.
                lngRet = Insert_DR65_KAKOU_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                                  PI_HdStruct.DATA_NO, _
                                                  genmLogKbn.Delete, _
                                                  PI_MntYmd, _
                                                  PO_ErrMsg)
                If lngRet <> 0 Then
                    Exit Try
                End If
                '(加工データ分類)
                '(加工データマテ)
                lngRet = Insert_DR66_KAKOU_ZI_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                          PI_HdStruct.DATA_NO, _
                                                          genmLogKbn.Delete, _
                                                          PI_MntYmd, _
                                                          PO_ErrMsg)

                ' A failure here leaves the header log row already written. With an owned
                ' transaction, the rollback in Finally removes it.
                If lngRet <> 0 Then
                    Exit Try
                End If
                '(加工データ部品)
                lngRet = Insert_DR67_KAKOU_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                      PI_HdStruct.DATA_NO, _
                                                      genmLogKbn.Delete, _
                                                      PI_MntYmd, _
                                                      PO_ErrMsg)
                ' Same stop-on-first-error pattern as the other log steps: PO_ErrMsg is already
                ' set by the called routine and r stays -255.
                If lngRet <> 0 Then
                    Exit Try
                End If
            End If
            '--------------------------------------------------
            '加工データヘッダの削除
            '--------------------------------------------------
            lngRet = Delete_D65_KAKOU_HD(PI_HdStruct.KAISYA_CD, _
                                         PI_HdStruct.DATA_NO, _
                                         PO_ErrMsg)

            ' The delete count is not checked. The lock step already proved the header row exists
            ' and holds it under UPDLOCK, so a missing row would have ended the method earlier
            ' with -150.
            If lngRet <> 0 Then
                Exit Try
            End If


            '--------------------------------------------------
            '加工データ分類の削除
            '--------------------------------------------------
            lngRet = Delete_D66_KAKOU_ZI(PI_HdStruct.KAISYA_CD, _
                                         PI_HdStruct.DATA_NO, _
                                         PO_ErrMsg, _
                                         -1)

            ' Child rows go after the header in the same transaction. If any later step fails, the
            ' owned transaction rolls back the header delete too, so no partial slip remains.
            If lngRet <> 0 Then
                Exit Try
            End If

            '--------------------------------------------------
            '加工データ部品の削除
            '--------------------------------------------------
            lngRet = Delete_D67_KAKOU_BD(PI_HdStruct.KAISYA_CD, _
                                         PI_HdStruct.DATA_NO, _
                                         PO_ErrMsg, _
                                         -1)

            ' Each delete keys only on company code and data number, the same pair used for the
            ' header.
            If lngRet <> 0 Then
                Exit Try
            End If
            '--------------------------------------------------
            '倉庫品を削除
            '--------------------------------------------------
            lngRet = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, _
                                          PI_HdStruct.DATA_NO, _
                                          PO_ErrMsg)
            ' Warehouse item rows tied to this data number are removed as part of the same slip
            ' deletion.
            If lngRet <> 0 Then
                Exit Try
            End If

            '--------------------------------------------------
            'LOT毎加工在庫(GXHDO101B067) V9.0 20210810
            '--------------------------------------------------
            lngRet = Delete_R33_LOT(PI_HdStruct.KAISYA_CD, _
                                    PI_HdStruct.DATA_NO, _
                                    PO_ErrMsg)
            ' This is the last delete. Only after it succeeds can the method commit and report
            ' success.
            If lngRet <> 0 Then
                Exit Try
            End If

            ' Commit happens only when this call opened the transaction. Clearing the flag right
            ' after keeps the Finally block from issuing a rollback on an already committed
            ' transaction.
            If PI_CanCommit = True Then
                _sqlExecutor.Commit()
                blnBeginTrans = False
            End If

            ' Reached only when every preceding step returned 0.
            r = 0

        Catch myException As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method. r stays -255, and the Finally block still runs the rollback.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = myException.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' After any Exit Try or exception following a successful BeginTrans, the flag is still
            ' True. The rollback then undoes every log insert and delete made here and releases
            ' the UPDLOCK.
            If PI_CanCommit = True Then
                If blnBeginTrans Then
                    _sqlExecutor.RollBack()
                    blnBeginTrans = False
                End If
            End If
        End Try

        Return r

    End Function

#End Region

#Region " SQLアクセス関連 "

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     SQL文字列リテラル用に単一引用符をエスケープする</summary>
    ''' --------------------------------------------------------------------------------
    Private Shared Function EscapeSqlText(ByVal value As String) As String
        ' Doubles each single quote so the value stays inside the surrounding '...' or N'...'
        ' literal, e.g. O'Hara becomes O''Hara. Every string value concatenated into SQL in this
        ' class passes through here.
        Return Replace(value, "'", "''")
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     加工データヘッダ(D65_KAKOU_HD)のロックを行う</summary>
    ''' <param name="PI_KaisyaCd">    (INP)会社コード</param>
    ''' <param name="PI_DataNo">      (INP)データNo</param>
    ''' <param name="PO_ErrMsg">      (OUT)エラーメッセージ</param>
    ''' <returns>
    '''     C_OK                    : 終了(正常)
    '''     C_ERR_NG                : 終了(SQLエラー)
    '''     C_ERR_ALREADY_UPDATE    : 終了(他でUPDATE済み)
    '''     C_ERR_ALREADY_DELETE    : 終了(他でDELETE済み)
    ''' </returns>
    ''' --------------------------------------------------------------------------------
    Public Function Lock_D65_KAKOU_HD(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_DataNo As Integer, _
                                      ByRef PO_ErrMsg As String, _
                                      Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' Return codes: 0 means the row is locked and, if asked, its counter matched. -100 means
        ' the counter differs, -150 means the row was not found, and -255 covers lock timeouts,
        ' other errors and exceptions.
        Dim r As Integer = -255
        Dim comret As Com01Def.Com01Err
        Dim SQLStr As New StringBuilder
        Dim SQLds As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            'SQL文の設定
            SQLStr.Length = 0
            ' UPDLOCK on SQL Server keeps an update lock on the row until the surrounding
            ' transaction ends. A later update or delete in the same transaction therefore cannot
            ' be overtaken by another session. Without an open transaction the lock ends with this
            ' statement.
            SQLStr.AppendLine("SELECT CNTER FROM D65_KAKOU_HD WITH (UPDLOCK) ")
            SQLStr.AppendLine("WHERE ")
            ' DATA_NO is an Integer and goes in unquoted. KAISYA_CD is a string literal, escaped
            ' first.
            SQLStr.AppendLine(" DATA_NO = " & PI_DataNo & " AND ")
            SQLStr.AppendLine(" KAISYA_CD = '" & EscapeSqlText(PI_KaisyaCd) & "' ")

            'データセットに取り出す
            SQLds = New DataSet
            ' The result row is read only for its CNTER value. The DataSet is disposed in Finally
            ' whatever the outcome.
            comret = _sqlExecutor.ExecuteAdapter(SQLStr.ToString, SQLds, "")

            Select Case comret

                Case Com01Def.Com01Err.Ok

                    ' The default -1 skips the version check. With a value given, e.g. the caller
                    ' read CNTER 3 and another terminal's Update has since made it 4, 4 <> 3 gives
                    ' -100. AndAlso makes sure Rows(0) is read only when a check is wanted.
                    If PI_OldCnter <> -1 _
                        AndAlso CInt(SQLds.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then

                        r = -100

                        PO_ErrMsg = "対象の加工データに対して" & _
                                    "他端末もしくは自端末から" & _
                                    "更新処理が行われています。" & vbCrLf & _
                                    "(加工データヘッダ　" & _
                                    "データNo[" & PI_DataNo & "]" & ")"
                        Exit Try

                    End If

                    ' Success leaves the row locked, and the lock lasts until the caller's
                    ' transaction commits or rolls back.
                    r = 0

                Case Com01Def.Com01Err.Inv

                    ' Inv is treated as the row no longer existing, and gets its own code so
                    ' callers can react to a deletion made elsewhere.
                    r = -150

                    PO_ErrMsg = "対象の加工データは" & _
                                "他端末もしくは自端末により" & _
                                "削除されています。" & vbCrLf & _
                                "(加工データヘッダ　" & _
                                "データNo[" & PI_DataNo & "]" & ")"
                    Exit Try

                ' A lock conflict gets its own message but returns -255, the same code as any
                ' other failure.
                Case Com01Def.Com01Err.LockErr

                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(加工データヘッダ　" & _
                                "データNo[" & PI_DataNo & "]" & ")"
                    Exit Try

                Case Else

                    PO_ErrMsg = "対象の加工データの" & _
                                "ロックに失敗しました。" & vbCrLf & _
                                "(加工データヘッダ　" & _
                                "データNo[" & PI_DataNo & "]" & ")"
                    Exit Try

            End Select

        Catch myException As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = myException.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Disposal has its own Try so an error while freeing the DataSet cannot replace the
            ' result or the message already set.
            Try
                If Not SQLds Is Nothing Then
                    SQLds.Dispose()
                    SQLds = Nothing
                End If
            Catch myException As Exception
            End Try
        End Try

        Return r

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     加工データヘッダ(D65_KAKOU_HD)への追加を行う</summary>
    ''' <param name="PI_HdStruct">    (INP)加工データヘッダ情報</param>
    ''' <param name="PI_MntYmd">      (INP)システム年月日</param>
    ''' <param name="PO_ErrMsg">      (OUT)エラーメッセージ</param>
    ''' <returns>
    '''     C_OK                    : 終了(正常)
    '''     C_ERR_NG                : 終了(SQLエラー)
    ''' </returns>
    ''' --------------------------------------------------------------------------------
    Public Function Insert_D65_KAKOU_HD(ByRef PI_HdStruct As gtypMacHd, _
                                        ByVal PI_MntYmd As String, _
                                        ByRef PO_ErrMsg As String) As Integer
        ' Writes a new header row with CNTER 0 and MNT_PG_ID 'D65'. TRK_YMD, MNT_YMD and CHG_YMD
        ' all receive PI_MntYmd, and MNT_PC_NM receives the global terminal name. Any failure
        ' returns -255.
        Dim r As Integer = -255
        Dim comret As Com01Def.Com01Err
        Dim SQLStr As New StringBuilder

        Try

            PO_ErrMsg = ""

            'SQL文の設定
            SQLStr.Length = 0
            ' The column list and the VALUES list below are matched by position. Adding or moving
            ' a column means changing both in the same place, or values land in the wrong columns.
            SQLStr.AppendLine("INSERT INTO D65_KAKOU_HD (")
            SQLStr.AppendLine(" KAISYA_CD, ")
            SQLStr.AppendLine(" DATA_NO, ")
            SQLStr.AppendLine(" DEN_NO, ")
            SQLStr.AppendLine(" JDATA_NO, ")
            SQLStr.AppendLine(" JYU_NO, ")
            SQLStr.AppendLine(" SIRSK_CD, ")
            SQLStr.AppendLine(" SIRSK_NM1, ")
            SQLStr.AppendLine(" SIRSK_NM2, ")
            SQLStr.AppendLine(" KAKOU_FL, ")
            SQLStr.AppendLine(" ZAI_SYU_FL, ")
            SQLStr.AppendLine(" KAKOUSYU_CD, ")
            SQLStr.AppendLine(" TAN_CD, ")
            SQLStr.AppendLine(" BUKA_CD, ")
            SQLStr.AppendLine(" JIGYOU_CD, ")
            SQLStr.AppendLine(" DEN_YMD, ")
            SQLStr.AppendLine(" NOUKI_YMD, ")
            SQLStr.AppendLine(" KANRYO_YMD, ")
            SQLStr.AppendLine(" NOUNYU_CD, ")
            SQLStr.AppendLine(" NOUNYU_NM1, ")
            SQLStr.AppendLine(" NOUNYU_NM2, ")
            SQLStr.AppendLine(" GOTANTOU, ")
            SQLStr.AppendLine(" REMARKS_1, ")
            SQLStr.AppendLine(" REMARKS_2, ")
            SQLStr.AppendLine(" REMARKS_3, ")
            SQLStr.AppendLine(" REMARKS_4, ")
            SQLStr.AppendLine(" REMARKS_5, ")
            SQLStr.AppendLine(" REMARKS_6, ")
            SQLStr.AppendLine(" REMARKS_7, ")
            SQLStr.AppendLine(" REMARKS_8, ")
            SQLStr.AppendLine(" REMARKS_9, ")
            SQLStr.AppendLine(" REMARKS_10, ")
            SQLStr.AppendLine(" REMARKS_11, ")
            SQLStr.AppendLine(" REMARKS_12, ")
            SQLStr.AppendLine(" HD_BIKOU, ")
            SQLStr.AppendLine(" SCRAPJUR_GENKA_PLUS, ")
            SQLStr.AppendLine(" SCRAP_FL, ")
            SQLStr.AppendLine(" SCRAP_JUR, ")
            SQLStr.AppendLine(" SCRAP_GENTANKA, ")
            SQLStr.AppendLine(" SCRAP_GENKA, ")
            SQLStr.AppendLine(" SHIJISYO_FL, ")
            SQLStr.AppendLine(" MNT_PG_ID, ")
            SQLStr.AppendLine(" MNT_PC_NM, ")
            SQLStr.AppendLine(" TRK_YMD, ")
            SQLStr.AppendLine(" MNT_YMD, ")
            SQLStr.AppendLine(" CHG_YMD, ")
            SQLStr.AppendLine(" INPMAN, ")
            SQLStr.AppendLine(" CNTER ")
            SQLStr.AppendLine(") VALUES (")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_HdStruct.KAISYA_CD) & "', ")
            ' Numeric fields are concatenated without quotes, so they must hold numbers. Text
            ' fields are quoted and escaped.
            SQLStr.AppendLine(" " & PI_HdStruct.DATA_NO & ", ")
            SQLStr.AppendLine(" " & PI_HdStruct.DEN_NO & ", ")
            SQLStr.AppendLine(" " & PI_HdStruct.JDATA_NO & ", ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_HdStruct.JYU_NO) & "', ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_HdStruct.SIRSK_CD) & "', ")
            ' The N prefix makes Unicode literals for name, remark and comment columns, so
            ' Japanese text is not converted to the database code page. Code and date columns use
            ' plain literals.
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.SIRSK_NM1) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.SIRSK_NM2) & "', ")
            SQLStr.AppendLine(" " & PI_HdStruct.KAKOU_FL & ", ")
            SQLStr.AppendLine(" " & PI_HdStruct.ZAI_SYU_FL & ", ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_HdStruct.KAKOUSYU_CD) & "', ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_HdStruct.TAN_CD) & "', ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_HdStruct.BUKA_CD) & "', ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_HdStruct.JIGYOU_CD) & "', ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_HdStruct.DEN_YMD) & "', ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_HdStruct.NOUKI_YMD) & "', ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_HdStruct.KANRYO_YMD) & "', ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_HdStruct.NOUNYU_CD) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.NOUNYU_NM1) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.NOUNYU_NM2) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.GOTANTOU) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.REMARKS_1) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.REMARKS_2) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.REMARKS_3) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.REMARKS_4) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.REMARKS_5) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.REMARKS_6) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.REMARKS_7) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.REMARKS_8) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.REMARKS_9) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.REMARKS_10) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.REMARKS_11) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.REMARKS_12) & "', ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(PI_HdStruct.HD_BIKOU) & "', ")
            SQLStr.AppendLine(" " & PI_HdStruct.SCRAPJUR_GENKA_PLUS & ", ")
            SQLStr.AppendLine(" " & PI_HdStruct.SCRAP_FL & ", ")
            SQLStr.AppendLine(" " & PI_HdStruct.SCRAP_JUR & ", ")
            SQLStr.AppendLine(" " & PI_HdStruct.SCRAP_GENTANKA & ", ")

            'クラプ原価の項目
            SQLStr.AppendLine(" " & PI_HdStruct.SCRAP_GENKA & ", ")

            SQLStr.AppendLine(" " & PI_HdStruct.SHIJISYO_FL & ", ")
            ' The maintaining program id is fixed; Update writes the same 'D65'.
            SQLStr.AppendLine(" 'D65'" & ", ")
            SQLStr.AppendLine(" N'" & EscapeSqlText(gstrTanmatuName) & "', ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_MntYmd) & "', ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_MntYmd) & "', ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_MntYmd) & "', ")
            SQLStr.AppendLine(" '" & EscapeSqlText(PI_HdStruct.INPMAN) & "', ")
            ' A new row starts at counter 0. Each Update adds 1, and Lock compares against the
            ' value a caller read.
            SQLStr.AppendLine(" " & 0 & " ")
            SQLStr.AppendLine(") ")

            '追加の実行
            comret = _sqlExecutor.RunSql(SQLStr.ToString, 0)

            ' The row count is not requested (0 is passed), so only comret decides the outcome. A
            ' duplicate key and a lock conflict get specific messages, and every failure returns
            ' -255.
            Select Case comret

                Case Com01Def.Com01Err.PrKeyErr

                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつ" & _
                                "データが登録されたため登録できませんでした。" & vbCrLf & _
                                "(加工データヘッダ　" & _
                                "データNo[" & PI_HdStruct.DATA_NO & "]" & ")"
                    Exit Try

                Case Com01Def.Com01Err.LockErr

                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、" & _
                                "追加処理ができませんでした。" & vbCrLf & _
                                "(加工データヘッダ　" & _
                                "データNo[" & PI_HdStruct.DATA_NO & "]" & ")"
                    Exit Try

                ' Only the Ok case falls through to the success line below.
                Case Com01Def.Com01Err.Ok
                    'Nothing

                Case Else

                    PO_ErrMsg = "加工データヘッダの" & _
                                "追加に失敗しました。" & vbCrLf & _
                                "(加工データヘッダ　" & _
                                "データNo[" & PI_HdStruct.DATA_NO & "]" & ")"
                    Exit Try

            End Select

            r = 0

        Catch myException As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = myException.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Return r

    End Function


    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     加工データヘッダ(D65_KAKOU_HD)への更新を行う</summary>
    ''' <param name="PI_HdStruct">    (INP)加工データヘッダ情報</param>
    ''' <param name="PI_MntYmd">      (INP)システム年月日</param>
    ''' <param name="PO_ErrMsg">      (OUT)エラーメッセージ</param>
    ''' <returns>
    '''     C_OK                    : 終了(正常)
    '''     C_ERR_NG                : 終了(SQLエラー)
    '''     N/A                     : affected<>0
    ''' </returns>
    ''' --------------------------------------------------------------------------------
    Public Function Update_D65_KAKOU_HD(ByRef PI_HdStruct As gtypMacHd, _
                                        ByVal PI_MntYmd As String, _
                                        ByRef PO_ErrMsg As String) As Integer
        ' Unlike Insert, a statement that runs without error but changes no row still fails, with
        ' -255.
        Dim r As Integer = -255
        Dim comret As Com01Def.Com01Err
        Dim SQLStr As New StringBuilder
        Dim affected As Integer

        Try

            PO_ErrMsg = ""

            'SQL文の設定
            SQLStr.Length = 0
            ' The key columns KAISYA_CD and DATA_NO, as well as DEN_NO and TRK_YMD, are not in the
            ' SET list, so an update keeps the slip number and the original registration date.
            SQLStr.AppendLine("UPDATE D65_KAKOU_HD SET ")
            SQLStr.AppendLine(" JDATA_NO = " & PI_HdStruct.JDATA_NO & ", ")
            SQLStr.AppendLine(" JYU_NO = '" & EscapeSqlText(PI_HdStruct.JYU_NO) & "', ")
            SQLStr.AppendLine(" SIRSK_CD = '" & EscapeSqlText(PI_HdStruct.SIRSK_CD) & "', ")
            SQLStr.AppendLine(" SIRSK_NM1 = N'" & EscapeSqlText(PI_HdStruct.SIRSK_NM1) & "', ")
            SQLStr.AppendLine(" SIRSK_NM2 = N'" & EscapeSqlText(PI_HdStruct.SIRSK_NM2) & "', ")
            SQLStr.AppendLine(" KAKOU_FL = " & PI_HdStruct.KAKOU_FL & ", ")
            SQLStr.AppendLine(" ZAI_SYU_FL = " & PI_HdStruct.ZAI_SYU_FL & ", ")
            SQLStr.AppendLine(" KAKOUSYU_CD = '" & EscapeSqlText(PI_HdStruct.KAKOUSYU_CD) & "', ")
            SQLStr.AppendLine(" TAN_CD = '" & EscapeSqlText(PI_HdStruct.TAN_CD) & "', ")
            SQLStr.AppendLine(" BUKA_CD = '" & EscapeSqlText(PI_HdStruct.BUKA_CD) & "', ")
            SQLStr.AppendLine(" JIGYOU_CD = '" & EscapeSqlText(PI_HdStruct.JIGYOU_CD) & "', ")
            SQLStr.AppendLine(" DEN_YMD = '" & EscapeSqlText(PI_HdStruct.DEN_YMD) & "', ")
            SQLStr.AppendLine(" NOUKI_YMD = '" & EscapeSqlText(PI_HdStruct.NOUKI_YMD) & "', ")
            SQLStr.AppendLine(" KANRYO_YMD = '" & EscapeSqlText(PI_HdStruct.KANRYO_YMD) & "', ")
            SQLStr.AppendLine(" NOUNYU_CD = '" & EscapeSqlText(PI_HdStruct.NOUNYU_CD) & "', ")
            SQLStr.AppendLine(" NOUNYU_NM1 = N'" & EscapeSqlText(PI_HdStruct.NOUNYU_NM1) & "', ")
            SQLStr.AppendLine(" NOUNYU_NM2 = N'" & EscapeSqlText(PI_HdStruct.NOUNYU_NM2) & "', ")
            SQLStr.AppendLine(" GOTANTOU = N'" & EscapeSqlText(PI_HdStruct.GOTANTOU) & "', ")
            SQLStr.AppendLine(" REMARKS_1 = N'" & EscapeSqlText(PI_HdStruct.REMARKS_1) & "', ")
            SQLStr.AppendLine(" REMARKS_2 = N'" & EscapeSqlText(PI_HdStruct.REMARKS_2) & "', ")
            SQLStr.AppendLine(" REMARKS_3 = N'" & EscapeSqlText(PI_HdStruct.REMARKS_3) & "', ")
            SQLStr.AppendLine(" REMARKS_4 = N'" & EscapeSqlText(PI_HdStruct.REMARKS_4) & "', ")
            SQLStr.AppendLine(" REMARKS_5 = N'" & EscapeSqlText(PI_HdStruct.REMARKS_5) & "', ")
            SQLStr.AppendLine(" REMARKS_6 = N'" & EscapeSqlText(PI_HdStruct.REMARKS_6) & "', ")
            SQLStr.AppendLine(" REMARKS_7 = N'" & EscapeSqlText(PI_HdStruct.REMARKS_7) & "', ")
            SQLStr.AppendLine(" REMARKS_8 = N'" & EscapeSqlText(PI_HdStruct.REMARKS_8) & "', ")
            SQLStr.AppendLine(" REMARKS_9 = N'" & EscapeSqlText(PI_HdStruct.REMARKS_9) & "', ")
            SQLStr.AppendLine(" REMARKS_10 = N'" & EscapeSqlText(PI_HdStruct.REMARKS_10) & "', ")
            SQLStr.AppendLine(" REMARKS_11 = N'" & EscapeSqlText(PI_HdStruct.REMARKS_11) & "', ")
            SQLStr.AppendLine(" REMARKS_12 = N'" & EscapeSqlText(PI_HdStruct.REMARKS_12) & "', ")
            SQLStr.AppendLine(" HD_BIKOU = N'" & EscapeSqlText(PI_HdStruct.HD_BIKOU) & "', ")
            SQLStr.AppendLine(" SCRAPJUR_GENKA_PLUS = " & PI_HdStruct.SCRAPJUR_GENKA_PLUS & ", ")
            SQLStr.AppendLine(" SCRAP_FL = " & PI_HdStruct.SCRAP_FL & ", ")
            SQLStr.AppendLine(" SCRAP_JUR = " & PI_HdStruct.SCRAP_JUR & ", ")
            SQLStr.AppendLine(" SCRAP_GENTANKA = " & PI_HdStruct.SCRAP_GENTANKA & ", ")

            'クラプ原価の項目
            SQLStr.AppendLine(" SCRAP_GENKA = " & PI_HdStruct.SCRAP_GENKA & ", ")

            SQLStr.AppendLine(" SHIJISYO_FL = " & PI_HdStruct.SHIJISYO_FL & ", ")
            SQLStr.AppendLine(" MNT_PG_ID = 'D65', ")
            SQLStr.AppendLine(" MNT_PC_NM = N'" & EscapeSqlText(gstrTanmatuName) & "', ")
            SQLStr.AppendLine(" MNT_YMD = '" & EscapeSqlText(PI_MntYmd) & "', ")
            SQLStr.AppendLine(" CHG_YMD = '" & EscapeSqlText(PI_MntYmd) & "', ")
            SQLStr.AppendLine(" INPMAN = '" & EscapeSqlText(PI_HdStruct.INPMAN) & "', ")
            ' The database adds 1 itself, e.g. 3 becomes 4. A caller still holding 3 then gets
            ' -100 from Lock_D65_KAKOU_HD. This statement does not compare CNTER, so the check
            ' depends on the caller locking first.
            SQLStr.AppendLine(" CNTER = (CNTER + 1) ")
            SQLStr.AppendLine("WHERE ")
            SQLStr.AppendLine(" DATA_NO = " & PI_HdStruct.DATA_NO & " AND ")
            SQLStr.AppendLine(" KAISYA_CD = '" & EscapeSqlText(PI_HdStruct.KAISYA_CD) & "' ")

            '更新の実行
            comret = _sqlExecutor.RunSql(SQLStr.ToString, affected)

            ' affected is read after this call as the number of rows changed. It is only checked
            ' when comret is Ok, since every other case leaves early.
            Select Case comret

                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.LockErr

                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、" & _
                                "更新処理ができませんでした。" & vbCrLf & _
                                "(加工データヘッダ　" & _
                                "データNo[" & PI_HdStruct.DATA_NO & "]" & ")"
                    Exit Try

                Case Else

                    PO_ErrMsg = "加工データヘッダの" & _
                                "更新に失敗しました。" & vbCrLf & _
                                "(加工データヘッダ　" & _
                                "データNo[" & PI_HdStruct.DATA_NO & "]" & ")"
                    Exit Try

            End Select

            ' Zero rows means no header with this company code and data number exists, e.g. it was
            ' deleted after being read. This is reported as a failure.
            If affected = 0 Then
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                            "(加工データヘッダ　" & _
                            "データNo[" & PI_HdStruct.DATA_NO & "]" & ")"
                Exit Try
            End If

            ' Success means exactly the row matching the key was changed and its counter advanced.
            r = 0

        Catch myException As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = myException.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Return r

    End Function


    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     加工データヘッダ(D65_KAKOU_HD)のデータを１件削除する</summary>
    ''' <param name="PI_KaisyaCd">    (INP)会社コード</param>
    ''' <param name="PI_DataNo">      (INP)データNo</param>
    ''' <param name="PO_ErrMsg">      (OUT)エラーメッセージ</param>
    ''' <returns>
    '''     C_OK                    : 終了(正常)
    '''     C_ERR_NG                : 終了(SQLエラー)
    ''' </returns>
    ''' --------------------------------------------------------------------------------
    Public Function Delete_D65_KAKOU_HD(ByVal PI_KaisyaCd As String, _
                                        ByVal PI_DataNo As Integer, _
                                        ByRef PO_ErrMsg As String) As Integer
        ' The row count is not requested, so deleting a header that is already gone still returns
        ' 0. DeleteOneDenpyo relies on its earlier lock to confirm the row exists.
        Dim r As Integer = -255
        Dim comret As Com01Def.Com01Err
        Dim SQLStr As New StringBuilder

        Try

            PO_ErrMsg = ""

            'SQL文の設定
            SQLStr.Length = 0
            ' Removes only the header row. The related D66, D67, R31 and R33 rows are deleted by
            ' separate calls in DeleteOneDenpyo.
            SQLStr.AppendLine("DELETE FROM D65_KAKOU_HD ")
            SQLStr.AppendLine("WHERE ")
            SQLStr.AppendLine(" DATA_NO = " & PI_DataNo & " AND ")
            SQLStr.AppendLine(" KAISYA_CD = '" & EscapeSqlText(PI_KaisyaCd) & "' ")

            '更新の実行
            comret = _sqlExecutor.RunSql(SQLStr.ToString, 0)

            ' A lock conflict and any other failure both return -255 and differ only in message.
            Select Case comret

                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.LockErr

                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、" & _
                                "更新処理ができませんでした。" & vbCrLf & _
                                "(加工データヘッダ　" & _
                                "データNo[" & PI_DataNo & "]" & ")"
                    Exit Try

                Case Else

                    PO_ErrMsg = "加工データヘッダの" & _
                                "更新に失敗しました。" & vbCrLf & _
                                "(加工データヘッダ　" & _
                                "データNo[" & PI_DataNo & "]" & ")"
                    Exit Try

            End Select

            r = 0

        Catch myException As Exception
            ' Same exception pattern as the other routines: the message carries the exception text
            ' plus this class and method name, and r stays -255.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = myException.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Return r

    End Function

#End Region


End Class
