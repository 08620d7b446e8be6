' Builds SQL statements for the order header table D21_HTU_HD and the related tables D06_JYU_HD
' and D07_JYU_BD, and runs them through the shared m_Com01 helper. Each method returns 0 on
' success or a negative code, and fills PO_ErrMsg whenever it does not succeed. The insert stores
' CNTER as 0, and every update here raises CNTER by one. Lock_D21_HTU_HD reads CNTER under an
' update lock, so a caller can compare it with the value it read earlier and detect a change made
' by another terminal. Insert_D21_HTU_HD and Update_D21_HTU_HD derive TOTAL_KIN and LINE_CNT from
' the header's body rows with the same loop, so both must be changed together. Values go into the
' SQL text as literals with single quotes doubled, and exceptions become a message naming the
' class and method.
Option Strict On
Option Explicit On
Imports System.Text

Partial Public Class CLS_D21_Htu

#Region "モジュール変数"

#End Region

#Region "D21:発注ヘッダのロック（更新用）"
    '-----------------------------------------------------------------------------------------------
    '　機能：Ｄ２１：発注ヘッダのロック（更新用）                                                                '
    '　引数：PI_KaisyaCd                                           : 会社CD                         '
    '        PI_HDataNo                                            :　キー                         '
    '        PI_OldCnter : 比較するCnter（-1の場合チェックなし）   : 前回読込み時の更新カウンタ     '
    '        PO_ErrMsg                                             : エラーメッセージ               '
    '　戻値：判定結果 　  0 = 正常                                                                        '
    '                   -100 = 他端末で更新されていた  ' Cnterが異なる場合                       '
    '                   -150 = 他端末により削除されていた                                        '
    '                   -255 = 使用中・その他エラー                                              '
    '-----------------------------------------------------------------------------------------------
    Public Function Lock_D21_HTU_HD(ByVal PI_KaisyaCd As String, ByVal PI_HDataNo As Integer, _
                                    ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        '  ======================================================================================

        Dim WW_Ret As Integer                           ' 関数戻り値
        ' Starts at -255, so every path that reaches no explicit assignment reports the generic
        ' failure code. That covers the lock-error branch, the fallback branch and the Catch.
        WW_Ret = -255
        ' Holds the outcome code of the helper call, which the Select below maps onto this
        ' method's return values.
        Dim WW_Com01Err As Com01Def.Com01Err           ' Com01からの戻り

        '------------------------------
        ' UPDATEでの実行用
        '------------------------------
        Dim WW_Dst As DataSet = Nothing                ' データセット
        ' WW_Dst is declared outside the Try so that the Finally block can dispose it whichever
        ' branch ran.
        Dim WW_Sql As String                           ' SQL文

        Try

            ' Cleared first so that a message left in the caller's ByRef variable by an earlier
            ' call is not returned together with a 0 result.
            PO_ErrMsg = ""
            '-------------------------------------------------------------------------------
            ' ＳＱＬ文の編集
            '   指定されたキーのレコードをすべてロックする。
            '-------------------------------------------------------------------------------
            WW_Sql = ""
            ' UPDLOCK is a SQL Server table hint. The selected row gets an update lock that is
            ' held until the surrounding transaction ends, so a second session asking for the same
            ' lock on this header must wait or fail. If no transaction is open, the lock ends when
            ' the statement finishes.
            WW_Sql = WW_Sql & "SELECT CNTER FROM D21_HTU_HD WITH (UPDLOCK) "       '更新カウンタ With (UPDLOCK)
            WW_Sql = WW_Sql & "WHERE "
            ' The row is found by HDATA_NO plus KAISYA_CD. The integer goes in unquoted, so 1234
            ' gives "HDATA_NO = 1234 AND".
            WW_Sql = WW_Sql & " HDATA_NO = " & PI_HDataNo & " AND "          'キー
            ' Single quotes in the company code are doubled so the literal stays intact, for
            ' example A'B becomes 'A''B'.
            WW_Sql = WW_Sql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' A new DataSet receives the query result. The counter check below reads the first row
            ' of its first table.
            WW_Dst = New DataSet
            'ロックを掛ける
            WW_Com01Err = m_Com01.ExecuteAdapter(WW_Sql, WW_Dst, "")
            ' The outcome decides the return code: LockErr keeps -255, Ok gives 0 or -100, Inv
            ' gives -150, and any other outcome keeps -255.
            Select Case WW_Com01Err
                'DBアクセスエラー
                Case Com01Def.Com01Err.LockErr
                    ' No return value is set here, so a lock conflict returns -255; only this
                    ' message tells it apart from other failures.
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf &
                                  "(発注データヘッダ　データNo[" & PI_HDataNo & "])"

                Case Com01Def.Com01Err.Ok
                    ' -1 is the optional parameter's default and means "do not compare". Any other
                    ' value, 0 included, is compared with the stored counter.
                    If PI_OldCnter <> -1 Then
                        ' Example: the caller read the header when CNTER was 3, and another
                        ' terminal then ran Update_D21_HTU_HD, raising it to 4. Since 4 <> 3, -100
                        ' is returned and the caller should reload before saving.
                        If CInt(WW_Dst.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            WW_Ret = -100
                            PO_ErrMsg = "対象の発注データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf &
                                          "(発注データヘッダ　データNo[" & PI_HDataNo & "])"
                            GoTo LockExit
                        End If
                    End If
                    ' Reached when no comparison was asked for or the counters match.
                    WW_Ret = 0

                Case Com01Def.Com01Err.Inv
                    ' According to the function header, Inv is the outcome reported as the header
                    ' having been deleted.
                    WW_Ret = -150
                    PO_ErrMsg = "対象の発注データは他端末もしくは自端末により削除されています。" & vbCrLf &
                                  "(発注データヘッダ　データNo[" & PI_HDataNo & "])"
                    GoTo LockExit
                Case Else
                    ' Any other helper outcome lands here, with the return value still at -255.
                    PO_ErrMsg = "対象の発注データのロックに失敗しました。" & vbCrLf &
                                  "(発注データヘッダ　データNo[" & PI_HDataNo & "])"
                    GoTo LockExit
            End Select

' The label closes the Try body. Every branch of the Select ends here, and control then passes to
' the Finally.
LockExit:
        Catch ex As Exception
            ' A StackTrace created inside the Catch has this method as frame 0. The message
            ' therefore ends with the declaring class name and the method name, and WW_Ret keeps
            ' the value it had before the exception.
            Dim WW_ST As New System.Diagnostics.StackTrace
            Dim WW_SF As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        WW_SF.GetMethod.ReflectedType.ToString & vbCrLf &
                        WW_SF.GetMethod.Name
        Finally
            Try
                ' Errors raised while disposing are swallowed by the inner Try, so they cannot
                ' replace the return code or the message already set.
                If Not IsNothing(WW_Dst) Then
                    WW_Dst.Dispose()
                    WW_Dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        ' 関数戻り値設定
        Lock_D21_HTU_HD = WW_Ret

    End Function
#End Region

#Region "D06: (受注データヘッダー)更新"

    '-----------------------------------------------------------------------------------------------
    '　機能：Ｄ０６：(受注データヘッダー)更新                                                                    '
    '　引数：PI_KaisyaCd                               : 会社CD                                '
    '     　 PI_JDataNo                                : 検索Ｋ(JDATA_NO)                      '
    '     　 PO_ErrMsg                                 : エラーメッセージ　                    '
    '　戻値：判定結果 　                              :  0 = 正常                             '
    '                 -255 = その他エラー                                                     '
    '-----------------------------------------------------------------------------------------------
    Public Function Update_D06_JYU_HD(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer,
                                      ByRef PO_ErrMsg As String) As Integer
        '  ======================================================================================

        Dim WW_Ret As Integer
        ' Stays at -255 unless the statement succeeds and changes at least one row.
        WW_Ret = -255

        Try

            ' Reset so that a stale message is never paired with success.
            PO_ErrMsg = ""

            '-------------------------------------------------------------------------------
            ' ＳＱＬ文の編集
            '-------------------------------------------------------------------------------
            Dim WW_Sql As String
            WW_Sql = ""
            ' Raising CNTER by one is the only change made to D06_JYU_HD, for example 7 becomes 8.
            ' A reader comparing the CNTER it read earlier with this row will then see a
            ' difference.
            WW_Sql = WW_Sql & "UPDATE D06_JYU_HD SET "
            WW_Sql = WW_Sql & " CNTER = (CNTER + 1) "
            WW_Sql = WW_Sql & "WHERE "
            WW_Sql = WW_Sql & " JDATA_NO = " & PI_JDataNo & " AND "          'キー
            ' JDATA_NO together with KAISYA_CD selects the row, and the company code has its
            ' quotes doubled as in the other statements.
            WW_Sql = WW_Sql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' RunSql reports its outcome through this code and writes the number of affected rows
            ' into WW_AfLines, which the Ok branch checks.
            Dim WW_Com01Err As Com01Def.Com01Err           ' Com01からの戻り　
            Dim WW_AfLines As Integer = 0
            'SQLコマンドの実行
            WW_Com01Err = m_Com01.RunSql(WW_Sql, WW_AfLines)
            Select Case WW_Com01Err
                'DBアクセスエラー
                Case Com01Def.Com01Err.LockErr
                    ' A lock conflict leaves the return value at -255, like the other failures;
                    ' only the message differs.
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                  "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    GoTo ExitRtn

                Case Com01Def.Com01Err.Ok
                    ' An Ok outcome with zero rows means no row matched the key. It is reported as
                    ' a failure with -255 rather than accepted.
                    If WW_AfLines = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                      "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                        GoTo ExitRtn
                    End If
                    WW_Ret = 0

                ' Any other helper outcome is reported with a generic update-failure message.
                Case Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf &
                                  "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    GoTo ExitRtn

            End Select

ExitRtn:
        Catch ex As Exception
            ' Error reporting follows the same pattern as the lock method: the exception text,
            ' then the class and method name taken from frame 0.
            Dim WW_ST As New System.Diagnostics.StackTrace
            Dim WW_SF As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        WW_SF.GetMethod.ReflectedType.ToString & vbCrLf &
                        WW_SF.GetMethod.Name
        End Try

        ' 関数戻り値設定
        Update_D06_JYU_HD = WW_Ret

    End Function
#End Region

#Region "D07: (受注データボディ)更新"

    '-----------------------------------------------------------------------------------------------
    '　機能：Ｄ０７：(受注データボディ)更新                                                                    '
    '　引数：PI_KaisyaCd                               : 会社CD                                '
    '     　 PI_JDataNo                                : 検索Ｋ(JDATA_NO)                      '
    '     　 PI_JMeiSeq                                : 検索Ｋ(JMEI_SEQ)                      '
    '     　 PI_HDataNo                                : 更新値(HDATA_NO)                      '
    '     　 PI_HtuNo                                  : 更新値(HTU_NO)                        '
    '     　 PI_MntYmd                                 : 更新値(MNT_YMD)                       '
    '     　 PO_ErrMsg                                 : エラーメッセージ　                    '
    '　戻値：判定結果 　                              :  0 = 正常                             '
    '                 -255 = その他エラー                                                     '
    '-----------------------------------------------------------------------------------------------
    Public Function Update_D07_JYU_BD(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByVal PI_JMeiSeq As Integer,
                                      ByVal PI_HDataNo As Integer, ByVal PI_HtuNo As String, ByVal PI_MntYmd As String,
                                      ByRef PO_ErrMsg As String) As Integer
        '  ======================================================================================

        Dim WW_Ret As Integer
        ' Stays at -255 unless the Ok branch finds at least one affected row.
        WW_Ret = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------------------------------------------------------
            ' ＳＱＬ文の編集
            '-------------------------------------------------------------------------------
            Dim WW_Sql As String
            WW_Sql = ""
            WW_Sql = WW_Sql & "UPDATE D07_JYU_BD SET "
            ' Links the body line to an order header by writing the header's HDATA_NO, and HTU_NO
            ' on the next line, onto it.
            WW_Sql = WW_Sql & " HDATA_NO = " & PI_HDataNo & ", "
            ' HTU_NO is trimmed and then right-aligned to 9 characters with leading spaces, so
            ' "123 " becomes "      123". A value already longer than 9 characters is kept whole.
            ' The D21 header methods format HTU_NO the same way, so the stored numbers line up.
            WW_Sql = WW_Sql & " HTU_NO = '" & Replace(PI_HtuNo.Trim.PadLeft(9), "'", "''") & "', "
            WW_Sql = WW_Sql & " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            ' MNT_YMD and CHG_YMD both receive the same PI_MntYmd value.
            WW_Sql = WW_Sql & " CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            ' INPMAN comes from the global gstrInpMan here, whereas both D21 header methods take
            ' it from the header structure.
            WW_Sql = WW_Sql & " INPMAN = '" & Replace(gstrInpMan, "'", "''") & "', "
            WW_Sql = WW_Sql & " CNTER = (CNTER + 1) "
            WW_Sql = WW_Sql & "WHERE "
            WW_Sql = WW_Sql & " JDATA_NO = " & PI_JDataNo & " AND "          'キー
            ' The three-part key of JDATA_NO, JMEI_SEQ and KAISYA_CD targets a single body line.
            WW_Sql = WW_Sql & " JMEI_SEQ = " & PI_JMeiSeq & " AND "          'キー
            WW_Sql = WW_Sql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            Dim WW_Com01Err As Com01Def.Com01Err           ' Com01からの戻り　
            Dim WW_AfLines As Integer = 0
            'SQLコマンドの実行
            WW_Com01Err = m_Com01.RunSql(WW_Sql, WW_AfLines)
            Select Case WW_Com01Err
                'DBアクセスエラー
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                  "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                    GoTo ExitRtn

                Case Com01Def.Com01Err.Ok
                    ' Zero affected rows means the line was not found. The message names both key
                    ' values, and the return stays -255.
                    If WW_AfLines = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                      "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                        GoTo ExitRtn
                    End If
                    WW_Ret = 0

                ' Any other helper outcome keeps -255, with a generic failure message.
                Case Else
                    PO_ErrMsg = "受注データボディの更新に失敗しました。" & vbCrLf &
                                  "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                    GoTo ExitRtn

            End Select

ExitRtn:
        Catch ex As Exception
            Dim WW_ST As New System.Diagnostics.StackTrace
            Dim WW_SF As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        WW_SF.GetMethod.ReflectedType.ToString & vbCrLf &
                        WW_SF.GetMethod.Name
        End Try

        ' 関数戻り値設定
        Update_D07_JYU_BD = WW_Ret

    End Function
#End Region

#Region "D07: (受注データボディ)同時更新　発注Noクリア"
    '-----------------------------------------------------------------------------------------------
    '　機能：Ｄ０７：(受注データボディ)更新 発注関連               '
    '　引数：PI_KaisyaCd                               : 会社CD                                '
    '     　 PI_HDataNo                                : 検索値(HDATA_NO)                      '
    '     　 PI_JDataNo                                : メッセージ用(JDATA_NO)                '
    '     　 PI_MntYmd                                 : 更新値(MNT_YMD)                       '
    '     　 PO_ErrMsg                                 : エラーメッセージ　                    '
    '　戻値：判定結果 　                              :  0 = 正常                             '
    '                 -255 = その他エラー                                                     '
    '-----------------------------------------------------------------------------------------------
    Public Function Update_D07_JYU_BD_DoujiHtuNoClear(ByVal PI_KaisyaCd As String, ByVal PI_HDataNo As Integer, ByVal PI_JDataNo As Integer,
                                                      ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        '  ======================================================================================

        Dim WW_Ret As Integer
        ' Stays at -255 except in the Ok branch.
        WW_Ret = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------------------------------------------------------
            ' ＳＱＬ文の編集
            '-------------------------------------------------------------------------------
            Dim WW_Sql As String
            WW_Sql = ""
            ' Undoes the link written by Update_D07_JYU_BD for every body line that points at the
            ' given header. HDATA_NO goes back to 0 and HTU_NO to an empty literal.
            WW_Sql = WW_Sql & "UPDATE D07_JYU_BD SET "
            WW_Sql = WW_Sql & " HDATA_NO = 0, "
            WW_Sql = WW_Sql & " HTU_NO = '', "
            WW_Sql = WW_Sql & " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            WW_Sql = WW_Sql & " CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            WW_Sql = WW_Sql & " INPMAN = '" & Replace(gstrInpMan, "'", "''") & "', "
            WW_Sql = WW_Sql & " CNTER = (CNTER + 1) "
            WW_Sql = WW_Sql & "WHERE "
            ' The WHERE clause uses only HDATA_NO and the company, so all matching lines are
            ' cleared in one statement whatever their JDATA_NO. PI_JDataNo appears only in the
            ' messages. Passing 0 matches lines that carry no link and rewrites their dates,
            ' INPMAN and CNTER.
            WW_Sql = WW_Sql & " HDATA_NO = " & PI_HDataNo & " AND "
            WW_Sql = WW_Sql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' RunSql fills WW_AfLines, but unlike the other update methods this one never reads
            ' it.
            Dim WW_Com01Err As Com01Def.Com01Err           ' Com01からの戻り　
            Dim WW_AfLines As Integer = 0
            'SQLコマンドの実行
            WW_Com01Err = m_Com01.RunSql(WW_Sql, WW_AfLines)
            Select Case WW_Com01Err
                'DBアクセスエラー
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                  "(受注データボディ　データNo[" & PI_JDataNo & "]　)"
                    GoTo ExitRtn

                ' Ok gives 0 even when no row changed, so clearing a header that no line refers to
                ' still counts as success.
                Case Com01Def.Com01Err.Ok
                    WW_Ret = 0
                ' Any other helper outcome keeps -255.
                Case Else
                    PO_ErrMsg = "受注データボディの更新に失敗しました。" & vbCrLf &
                                  "(受注データボディ　データNo[" & PI_JDataNo & "]　)"
                    GoTo ExitRtn

            End Select

' Every branch of the Select reaches this label at the end of the Try body.
ExitRtn:
        Catch ex As Exception
            Dim WW_ST As New System.Diagnostics.StackTrace
            Dim WW_SF As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        WW_SF.GetMethod.ReflectedType.ToString & vbCrLf &
                        WW_SF.GetMethod.Name
        End Try

        ' 関数戻り値設定
        Update_D07_JYU_BD_DoujiHtuNoClear = WW_Ret

    End Function
#End Region

#Region "D21: 発注データヘッダー追加（主キーがあればエラー））"

    '-----------------------------------------------------------------------------------------------
    '　機能：Ｄ２１：発注データヘッダー追加（主キーがあればエラー）                                                                    '
    '　引数：                                                                                '
    '     　 PI_HdStruct                               : ヘッダレコード                        '
    '     　 PI_MntYmd                                 : 更新日                                '
    '     　 PO_ErrMsg                                 : エラーメッセージ　                    '
    '　戻値：判定結果 　                              :  0 = 正常                             '
    '                 -255 = その他エラー                                                     '
    '-----------------------------------------------------------------------------------------------
    Public Function Insert_D21_HTU_HD(ByRef PI_HdStruct As gtypHtuHd, PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        '  ======================================================================================

        Dim WW_Ret As Integer = -255

        Dim WW_Com01Err As Com01Def.Com01Err           ' Com01からの戻り　
        ' The whole INSERT statement is built up in this builder and sent as a single string.
        Dim WW_StrBuilder As New StringBuilder


        Try
            PO_ErrMsg = ""

            ' Resets the builder so the statement starts empty.
            WW_StrBuilder.Length = 0
            ' The column list and the VALUES list are matched by position only. A column added or
            ' moved in one list must be added or moved at the same position in the other.
            WW_StrBuilder.AppendLine("INSERT INTO D21_HTU_HD (")
            WW_StrBuilder.AppendLine(" KAISYA_CD, ")
            WW_StrBuilder.AppendLine(" HDATA_NO, ")
            WW_StrBuilder.AppendLine(" HTU_NO, ")
            WW_StrBuilder.AppendLine(" JDATA_NO, ")
            WW_StrBuilder.AppendLine(" JYU_NO, ")
            WW_StrBuilder.AppendLine(" SETL_YMD, ")
            WW_StrBuilder.AppendLine(" DEN_YMD, ")
            WW_StrBuilder.AppendLine(" NOUKI_YMD, ")
            WW_StrBuilder.AppendLine(" TIKU_CD, ")
            WW_StrBuilder.AppendLine(" SIHSK_CD, ")
            WW_StrBuilder.AppendLine(" SIRSK_CD, ")
            WW_StrBuilder.AppendLine(" SIRSK_NM1, ")
            WW_StrBuilder.AppendLine(" SIRSK_NM2, ")
            WW_StrBuilder.AppendLine(" GOTANTOU, ")
            WW_StrBuilder.AppendLine(" KAKOU_FL, ")
            WW_StrBuilder.AppendLine(" GENKAKE_FL, ")
            WW_StrBuilder.AppendLine(" HTU_STATE, ")
            WW_StrBuilder.AppendLine(" TAX_PROC_FL, ")
            WW_StrBuilder.AppendLine(" TAN_CD, ")
            WW_StrBuilder.AppendLine(" BUKA_CD, ")
            WW_StrBuilder.AppendLine(" JIGYOU_CD, ")
            WW_StrBuilder.AppendLine(" PROJ_CD, ")
            WW_StrBuilder.AppendLine(" KENMEI, ")
            WW_StrBuilder.AppendLine(" CHOKUSO_CD, ")
            WW_StrBuilder.AppendLine(" CHOKUSO_NM1, ")
            WW_StrBuilder.AppendLine(" CHOKUSO_NM2, ")
            WW_StrBuilder.AppendLine(" POST_NO, ")
            WW_StrBuilder.AppendLine(" ADR1, ")
            WW_StrBuilder.AppendLine(" ADR2, ")
            WW_StrBuilder.AppendLine(" TELNO, ")
            WW_StrBuilder.AppendLine(" TEKI_CD, ")
            WW_StrBuilder.AppendLine(" TEKI_NM1, ")
            WW_StrBuilder.AppendLine(" TEKI_NM2, ")
            WW_StrBuilder.AppendLine(" MEMO, ")
            WW_StrBuilder.AppendLine(" FILE_PATH, ")
            WW_StrBuilder.AppendLine(" CHECK_FL, ")
            WW_StrBuilder.AppendLine(" DENHA_FL, ")
            WW_StrBuilder.AppendLine(" IMPORT_FL, ")
            WW_StrBuilder.AppendLine(" TOTAL_KIN, ")
            WW_StrBuilder.AppendLine(" LINE_CNT, ")
            WW_StrBuilder.AppendLine(" MNT_PG_ID, ")
            WW_StrBuilder.AppendLine(" MNT_PC_NM, ")
            WW_StrBuilder.AppendLine(" TRK_YMD, ")
            WW_StrBuilder.AppendLine(" MNT_YMD, ")
            WW_StrBuilder.AppendLine(" CHG_YMD, ")
            WW_StrBuilder.AppendLine(" INPMAN, ")
            WW_StrBuilder.AppendLine(" CNTER ")
            WW_StrBuilder.AppendLine(") VALUES (")
            ' Text values are quoted with their single quotes doubled. Names, addresses, phone,
            ' postal code, memo and file path use the N'' prefix so SQL Server treats them as
            ' Unicode literals, while codes and dates are plain literals.
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.KAISYA_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" " & PI_HdStruct.HDATA_NO & ", ")
            ' HTU_NO and JYU_NO get the same trim and 9-character left padding as in
            ' Update_D07_JYU_BD.
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.HTU_NO.Trim.PadLeft(9), "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" " & PI_HdStruct.JDATA_NO & ", ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.SETL_YMD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.DEN_YMD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.NOUKI_YMD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.TIKU_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.SIHSK_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.SIRSK_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.SIRSK_NM1, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.SIRSK_NM2, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.GOTANTOU, "'", "''") & "', ")
            ' Flag and state fields are numeric and go in unquoted.
            WW_StrBuilder.AppendLine(" " & PI_HdStruct.KAKOU_FL & ", ")
            WW_StrBuilder.AppendLine(" " & PI_HdStruct.GENKAKE_FL & ", ")
            WW_StrBuilder.AppendLine(" " & PI_HdStruct.HTU_STATE & ", ")
            WW_StrBuilder.AppendLine(" " & PI_HdStruct.TAX_PROC_FL & ", ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.TAN_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.BUKA_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.JIGYOU_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.PROJ_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.KENMEI, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.CHOKUSO_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.CHOKUSO_NM1, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.CHOKUSO_NM2, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.POST_NO, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.ADR1, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.ADR2, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.TELNO, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.TEKI_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.TEKI_NM1, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.TEKI_NM2, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.MEMO, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(PI_HdStruct.FILE_PATH, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" " & PI_HdStruct.CHECK_FL & ", ")
            WW_StrBuilder.AppendLine(" " & PI_HdStruct.DENHA_FL & ", ")
            WW_StrBuilder.AppendLine(" " & PI_HdStruct.IMPORT_FL & ", ")
            '-----------------------------------------------------------------------------
            ' 無理やり算出
            '-----------------------------------------------------------------------------
            Dim WW_LineCnt As Integer = 0 ' 行数算出
            ' TOTAL_KIN and LINE_CNT are not taken from the structure. They are recomputed here
            ' from its body rows, with the same loop as in Update_D21_HTU_HD.
            Dim WW_TotalKin As Decimal = 0
            For WW_LINE As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Rows whose KousinSiji is Del add nothing to either the total or the count.
                If PI_HdStruct.Bd(WW_LINE).KousinSiji <> enmKouSiji.Del Then
                    '***20250113
                    If PI_HdStruct.Bd(WW_LINE).DelChk = False Then
                        ' Among the remaining rows, only those with DelChk False add ZEIOFF plus
                        ' IKKATUZEI to the total.
                        WW_TotalKin += PI_HdStruct.Bd(WW_LINE).ZEIOFF + PI_HdStruct.Bd(WW_LINE).IKKATUZEI
                    End If
                    '***終

                    '----------------------------------------------------
                    ' 行数をカウント
                    If PI_HdStruct.Bd(WW_LINE).DelChk = False Then
                        ' Rows with DENKU_CD "995" or "996" are counted whatever their LINE_NO;
                        ' other rows count only when LINE_NO is below gunyTAX_LAST_LINE_NO.
                        ' Example: row A (LINE_NO 1, ZEIOFF 1000, IKKATUZEI 100), row B with
                        ' DelChk True, and row C (LINE_NO at gunyTAX_LAST_LINE_NO, another code,
                        ' ZEIOFF 0, IKKATUZEI 300). These give TOTAL_KIN 1400 and LINE_CNT 1,
                        ' because C adds to the total but not to the count.
                        If PI_HdStruct.Bd(WW_LINE).DENKU_CD = "995" Or
                           PI_HdStruct.Bd(WW_LINE).DENKU_CD = "996" Then
                            WW_LineCnt += 1
                        Else
                            '2025/01/13
                            If PI_HdStruct.Bd(WW_LINE).LINE_NO < gunyTAX_LAST_LINE_NO Then
                                WW_LineCnt += 1
                            End If
                        End If
                    End If
                End If
            Next

            ' The derived total and count fill the TOTAL_KIN and LINE_CNT positions, in that
            ' order.
            WW_StrBuilder.AppendLine(" " & WW_TotalKin & ", ")
            WW_StrBuilder.AppendLine(" " & WW_LineCnt & ", ")
            ' MNT_PG_ID always gets the literal 'C22', and MNT_PC_NM gets the global
            ' gstrTanmatuName.
            WW_StrBuilder.AppendLine(" 'C22', ")
            WW_StrBuilder.AppendLine(" N'" & Replace(gstrTanmatuName, "'", "''") & "', ")
            ' TRK_YMD, MNT_YMD and CHG_YMD all start out as PI_MntYmd.
            WW_StrBuilder.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' INPMAN is taken from the structure, not from gstrInpMan.
            WW_StrBuilder.AppendLine(" '" & Replace(PI_HdStruct.INPMAN, "'", "''") & "', ")
            ' CNTER starts at 0. Each later update adds one, and Lock_D21_HTU_HD compares a
            ' caller's earlier value against it.
            WW_StrBuilder.AppendLine(" " & 0 & " ")
            WW_StrBuilder.AppendLine(") ")

            '-------------------------------------------------------------------------------
            ' ＳＱＬ文の実行
            '-------------------------------------------------------------------------------
            Dim WW_AfLines As Integer = 0

            ' The affected-row count is not checked for the insert; only the outcome code decides
            ' the result.
            WW_Com01Err = m_Com01.RunSql(WW_StrBuilder.ToString, WW_AfLines)
            Select Case WW_Com01Err
                ' PrKeyErr means a header with the same key already exists, for example when
                ' another terminal has already stored this HDATA_NO. Nothing is inserted and -255
                ' is returned.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf &
                                  "(発注データヘッダ　データNo[" & PI_HdStruct.HDATA_NO & "])"
                    GoTo ExitRtn

                ' A lock conflict also keeps -255, but with its own message.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf &
                                  "(発注データヘッダ　データNo[" & PI_HdStruct.HDATA_NO & "])"
                    GoTo ExitRtn

                Case Com01Def.Com01Err.Ok
                    WW_Ret = 0
                ' Any other helper outcome keeps -255.
                Case Else
                    PO_ErrMsg = "発注データヘッダの追加に失敗しました。" & vbCrLf &
                                  "(発注データヘッダ　データNo[" & PI_HdStruct.HDATA_NO & "])"
                    GoTo ExitRtn

            End Select


ExitRtn:
        Catch ex As Exception
            Dim WW_ST As New System.Diagnostics.StackTrace
            Dim WW_SF As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        WW_SF.GetMethod.ReflectedType.ToString & vbCrLf &
                        WW_SF.GetMethod.Name
        End Try


        ' 関数戻り値設定
        Insert_D21_HTU_HD = WW_Ret

    End Function
#End Region

#Region "D21: 発注データヘッダー更新"

    '-----------------------------------------------------------------------------------------------
    '　機能：Ｄ２１：発注データヘッダー更新                                                                          '
    '　引数：                                                                                '
    '     　 PI_HdStruct                               : ヘッダレコード                        '
    '     　 PI_MntYmd                                 : 更新日                                '
    '     　 PO_ErrMsg                                 : エラーメッセージ　                    '
    '　戻値：判定結果 　                              :  0 = 正常                             '
    '                 -255 = その他エラー                                                     '
    '-----------------------------------------------------------------------------------------------
    Public Function Update_D21_HTU_HD(ByRef PI_HdStruct As gtypHtuHd, PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        '  ======================================================================================

        Dim WW_Ret As Integer = -255
        Dim WW_Com01Err As Com01Def.Com01Err           ' Com01からの戻り　
        ' The UPDATE statement is built up in this builder and sent as a single string.
        Dim WW_StrBuilder As New StringBuilder

        Try
            PO_ErrMsg = ""

            WW_StrBuilder.Length = 0
            ' The SET list mirrors the insert but leaves out KAISYA_CD, HDATA_NO, IMPORT_FL and
            ' TRK_YMD. Those keep the values written at insert time, and the two keys only select
            ' the row.
            WW_StrBuilder.AppendLine("UPDATE D21_HTU_HD SET ")
            ' HTU_NO and JYU_NO are padded to 9 characters exactly as in the insert, so an
            ' unchanged number is rewritten unchanged.
            WW_StrBuilder.AppendLine(" HTU_NO = '" & Replace(PI_HdStruct.HTU_NO.Trim.PadLeft(9), "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" JDATA_NO = " & PI_HdStruct.JDATA_NO & ", ")
            WW_StrBuilder.AppendLine(" JYU_NO = '" & Replace(PI_HdStruct.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" SETL_YMD = '" & Replace(PI_HdStruct.SETL_YMD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" DEN_YMD = '" & Replace(PI_HdStruct.DEN_YMD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" NOUKI_YMD = '" & Replace(PI_HdStruct.NOUKI_YMD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" TIKU_CD = '" & Replace(PI_HdStruct.TIKU_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" SIHSK_CD = '" & Replace(PI_HdStruct.SIHSK_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" SIRSK_CD = '" & Replace(PI_HdStruct.SIRSK_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" SIRSK_NM1 = N'" & Replace(PI_HdStruct.SIRSK_NM1, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" SIRSK_NM2 = N'" & Replace(PI_HdStruct.SIRSK_NM2, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" GOTANTOU = N'" & Replace(PI_HdStruct.GOTANTOU, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" KAKOU_FL = " & PI_HdStruct.KAKOU_FL & ", ")
            WW_StrBuilder.AppendLine(" GENKAKE_FL = " & PI_HdStruct.GENKAKE_FL & ", ")
            WW_StrBuilder.AppendLine(" HTU_STATE = " & PI_HdStruct.HTU_STATE & ", ")
            WW_StrBuilder.AppendLine(" TAX_PROC_FL = " & PI_HdStruct.TAX_PROC_FL & ", ")
            WW_StrBuilder.AppendLine(" TAN_CD = '" & Replace(PI_HdStruct.TAN_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" BUKA_CD = '" & Replace(PI_HdStruct.BUKA_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" JIGYOU_CD = '" & Replace(PI_HdStruct.JIGYOU_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" PROJ_CD = '" & Replace(PI_HdStruct.PROJ_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" KENMEI = N'" & Replace(PI_HdStruct.KENMEI, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" CHOKUSO_CD = '" & Replace(PI_HdStruct.CHOKUSO_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" CHOKUSO_NM1 = N'" & Replace(PI_HdStruct.CHOKUSO_NM1, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" CHOKUSO_NM2 = N'" & Replace(PI_HdStruct.CHOKUSO_NM2, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" POST_NO = N'" & Replace(PI_HdStruct.POST_NO, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" ADR1 = N'" & Replace(PI_HdStruct.ADR1, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" ADR2 = N'" & Replace(PI_HdStruct.ADR2, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" TELNO = N'" & Replace(PI_HdStruct.TELNO, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" TEKI_CD = '" & Replace(PI_HdStruct.TEKI_CD, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" TEKI_NM1 = N'" & Replace(PI_HdStruct.TEKI_NM1, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" TEKI_NM2 = N'" & Replace(PI_HdStruct.TEKI_NM2, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" MEMO = N'" & Replace(PI_HdStruct.MEMO, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" FILE_PATH = N'" & Replace(PI_HdStruct.FILE_PATH, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" CHECK_FL = " & PI_HdStruct.CHECK_FL & ", ")
            WW_StrBuilder.AppendLine(" DENHA_FL = " & PI_HdStruct.DENHA_FL & ", ")

            '-----------------------------------------------------------------------------
            ' 無理やり算出
            '-----------------------------------------------------------------------------
            Dim WW_LineCnt As Integer = 0 ' 行数算出
            Dim WW_TotalKin As Decimal = 0
            Dim WW_LINE As Integer

            ' Same derivation as in Insert_D21_HTU_HD. A line marked Del in KousinSiji, or with
            ' DelChk True, stops counting toward both TOTAL_KIN and LINE_CNT once this statement
            ' runs.
            For WW_LINE = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(WW_LINE).KousinSiji <> enmKouSiji.Del Then
                    '***20250113
                    If PI_HdStruct.Bd(WW_LINE).DelChk = False Then
                        WW_TotalKin += PI_HdStruct.Bd(WW_LINE).ZEIOFF + PI_HdStruct.Bd(WW_LINE).IKKATUZEI
                    End If
                    '***終

                    '----------------------------------------------------
                    ' 行数をカウント
                    If PI_HdStruct.Bd(WW_LINE).DelChk = False Then
                        If PI_HdStruct.Bd(WW_LINE).DENKU_CD = "995" Or
                           PI_HdStruct.Bd(WW_LINE).DENKU_CD = "996" Then
                            WW_LineCnt += 1
                        Else
                            '2025/01/13
                            If PI_HdStruct.Bd(WW_LINE).LINE_NO < gunyTAX_LAST_LINE_NO Then
                                WW_LineCnt += 1
                            End If
                        End If
                    End If
                End If
            Next
            ' The derived values overwrite whatever TOTAL_KIN and LINE_CNT the row held before.
            WW_StrBuilder.AppendLine(" TOTAL_KIN = " & WW_TotalKin & ", ")
            WW_StrBuilder.AppendLine(" LINE_CNT = " & WW_LineCnt & ", ")

            ' MNT_PG_ID and MNT_PC_NM are rewritten on every update, so they reflect the last
            ' writer. TRK_YMD is untouched.
            WW_StrBuilder.AppendLine(" MNT_PG_ID = " & "'C22', ")
            WW_StrBuilder.AppendLine(" MNT_PC_NM = N'" & Replace(gstrTanmatuName, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            WW_StrBuilder.AppendLine(" INPMAN = '" & Replace(PI_HdStruct.INPMAN, "'", "''") & "', ")
            ' Raising CNTER here is what makes a later Lock_D21_HTU_HD call, given a counter read
            ' before this update, return -100. The insert leaves 0, this update makes it 1, and a
            ' terminal still holding 0 is rejected.
            WW_StrBuilder.AppendLine(" CNTER = (CNTER + 1) ")
            WW_StrBuilder.AppendLine("WHERE ")
            ' The row is selected by HDATA_NO and KAISYA_CD, the same pair that Lock_D21_HTU_HD
            ' locks.
            WW_StrBuilder.AppendLine(" HDATA_NO = " & PI_HdStruct.HDATA_NO & " AND ")
            WW_StrBuilder.AppendLine(" KAISYA_CD = '" & Replace(PI_HdStruct.KAISYA_CD, "'", "''") & "' ")

            '-------------------------------------------------------------------------------
            ' ＳＱＬ文の実行
            '-------------------------------------------------------------------------------
            Dim WW_AfLines As Integer = 0

            'SQLコマンドの実行
            WW_Com01Err = m_Com01.RunSql(WW_StrBuilder.ToString, WW_AfLines)
            Select Case WW_Com01Err

                'DBアクセスエラー
                Case Com01Def.Com01Err.LockErr
                    ' A lock conflict keeps -255, and only the message identifies it.
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                  "(発注データヘッダ　データNo[" & PI_HdStruct.HDATA_NO & "])"
                    GoTo ExitRtn

                Case Com01Def.Com01Err.Ok
                    ' Zero affected rows means no header with this key exists any more, and -255
                    ' is returned.
                    If WW_AfLines = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                      "(発注データヘッダ　データNo[" & PI_HdStruct.HDATA_NO & "])"
                        GoTo ExitRtn
                    End If
                    WW_Ret = 0
                ' Any other helper outcome keeps -255, with a generic failure message.
                Case Else
                    PO_ErrMsg = "発注データヘッダの更新に失敗しました。" & vbCrLf &
                                  "(発注データヘッダ　データNo[" & PI_HdStruct.HDATA_NO & "])"
                    GoTo ExitRtn

            End Select


ExitRtn:
        Catch ex As Exception
            ' Same error reporting as the other methods; WW_Ret is still -255 at this point unless
            ' it was already set in the Ok branch.
            Dim WW_ST As New System.Diagnostics.StackTrace
            Dim WW_SF As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        WW_SF.GetMethod.ReflectedType.ToString & vbCrLf &
                        WW_SF.GetMethod.Name
        End Try

        ' 関数戻り値設定
        Update_D21_HTU_HD = WW_Ret

    End Function
#End Region

End Class
