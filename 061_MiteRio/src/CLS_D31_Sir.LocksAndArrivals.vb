' Provides the database helpers for purchase entry: update locks on D31_SIR_HD, M52_HIN and
' M55_SIRSK_HIN_TNK, counter bumps on D06_JYU_HD and D21_HTU_HD, and reading, inserting, updating
' and deleting arrival history rows in D23_HTU_NYUUKA. Each function builds its SQL by string
' concatenation, doubling single quotes in string values, and runs it through m_Com01
' (GetNyuukaNoMax uses gcnnMain). It then maps the Com01Err result to an integer code and a
' Japanese message in PO_ErrMsg. Every function first sets its result to -255 and clears
' PO_ErrMsg, so an exception or an Exit Function leaves -255 as the result. The lock functions use
' WITH (UPDLOCK), which in SQL Server holds the row until the enclosing transaction ends, so they
' only guard later updates when they run inside the same transaction. Concurrency checks rest on
' the CNTER column: updates add 1 to it, and Lock_D31_SIR_HD compares it with a counter the caller
' read earlier.
Option Strict Off
Option Explicit On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class CLS_D31_Sir


    ''' <summary>仕入データヘッダのロック</summary>
    ''' <param name="PI_KaisyaCd">会社CD</param>
    ''' <param name="PI_DataNo">仕入データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_OldCnter">更新カウンタ（前の更新カウンタ）</param>
    ''' <returns>0:OK、-100:情報変化エラー、-150:既に削除、-255:ERR</returns>
    ''' <remarks></remarks>
    Public Function Lock_D31_SIR_HD(ByVal PI_KaisyaCd As String,
                                      ByVal PI_DataNo As Int32,
                                      ByRef PO_ErrMsg As String,
                                      Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' rtnDs is declared outside the Try so that the Finally block can dispose it whichever
        ' path the function takes.
        Dim rtnDs As DataSet = Nothing

        Try

            ' Preset to -255 so that the Catch path, which only fills PO_ErrMsg, still reports an
            ' error to the caller.
            Lock_D31_SIR_HD = -255
            PO_ErrMsg = ""

            'SQL文の設定()
            Dim strSQL As String

            strSQL = ""
            ' Only CNTER is read because the counter comparison below is all this lock needs; the
            ' UPDLOCK hint stops other sessions from taking update locks on this header row until
            ' the current transaction ends.
            strSQL += "SELECT CNTER FROM D31_SIR_HD WITH (UPDLOCK) "
            strSQL += "WHERE "
            strSQL += " DATA_NO = " & PI_DataNo & " AND "
            strSQL += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'ＳＱＬ実行
            rtnDs = New DataSet
            ' The Ok branch reads Rows(0) directly, so it depends on the adapter reporting a
            ' missing row as Inv rather than as Ok with an empty table.
            Select Case m_Com01.ExecuteAdapter(strSQL, rtnDs, "")
                Case Com01Def.Com01Err.Ok
                    '更新カウンタの変化確認
                    If Not (PI_OldCnter = -1) Then
                        If Not (CInt(rtnDs.Tables(0).Rows(0).Item("CNTER")) = PI_OldCnter) Then
                            PO_ErrMsg = "対象の仕入データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf _
                                        & "(仕入データヘッダ　データNo[" & PI_DataNo & "])"
                            Return -100
                        End If
                    End If

                ' LockErr and the generic failure both return -255; only the message tells them
                ' apart.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf _
                                & "(仕入データヘッダ　データNo[" & PI_DataNo & "])"
                    Return -255

                ' Inv is mapped to its own code, -150, so callers can tell a deleted header apart
                ' from a lock failure.
                Case Com01Def.Com01Err.Inv
                    'INV:既に削除されている
                    PO_ErrMsg = "対象の仕入データは他端末もしくは自端末により削除されています。" & vbCrLf _
                                & "(仕入データヘッダ　データNo[" & PI_DataNo & "])"
                    Return -150

                Case Else
                    PO_ErrMsg = "対象の仕入データのロックに失敗しました。" & vbCrLf _
                                & "(仕入データヘッダ　データNo[" & PI_DataNo & "])"
                    Return -255
            End Select

            ' Reached only through the Ok branch, when the counter matched or was not checked.
            Lock_D31_SIR_HD = 0

        Catch ex As Exception
            Dim fncname As StackFrame
            ' GetFrame(0) is the frame of this method, so the message ends with the declaring type
            ' and this method's name, which locate the failure.
            fncname = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fncname.GetMethod().ReflectedType.ToString() & vbCrLf & fncname.GetMethod().Name
            ' Exit Try passes control to Finally with the result still at -255.
            Exit Try

        Finally

            ' Disposal errors are swallowed so they cannot replace the result or message already
            ' set.
            Try
                If Not rtnDs Is Nothing Then
                    rtnDs.Dispose()
                    rtnDs = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try


    End Function
    ''' <summary>
    ''' 商品マスタのロック
    ''' </summary>
    ''' <param name="PI_EndTnk">IN 入力情報</param>
    ''' <param name="PO_EndSDay">OUT 廃止日(NULLの場合”")</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:OK、15:INV、-255:ERR</returns>
    ''' <remarks></remarks>
    Private Function Lock_M52_HIN(ByVal PI_EndTnk As typEndTnk,
                              ByRef PO_EndSDay As String,
                              ByRef PO_ErrMsg As String) As Integer

        Dim rtnDs As DataSet = Nothing

        Try
            Lock_M52_HIN = -255

            ' PO_EndSDay is cleared first, so every non-zero return leaves it empty.
            PO_EndSDay = ""
            PO_ErrMsg = ""

            'SQL文の設定()
            Dim strSQL As String

            strSQL = ""
            strSQL += "SELECT "
            ' Both end days are fetched so that the TANKA_KBN branch below can choose one without
            ' a second query.
            strSQL += " M52.SUR_ENDS_DAY, M52.JUR_ENDS_DAY "
            strSQL += "FROM "
            ' The product row stays update-locked until the enclosing transaction ends.
            strSQL += " M52_HIN AS M52 WITH (UPDLOCK) "
            strSQL += "WHERE "
            strSQL += " M52.HIN_CD = '" & Replace(PI_EndTnk.HIN_CD, "'", "''") & "' AND "
            strSQL += " M52.KAISYA_CD = '" & Replace(PI_EndTnk.KAISYA_CD, "'", "''") & "' "

            'ＳＱＬ実行
            rtnDs = New DataSet
            Select Case m_Com01.ExecuteAdapter(strSQL, rtnDs, "")
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf _
                                & "(商品マスタ　商品コード[" & PI_EndTnk.HIN_CD & "])"
                    Return -255

                ' Inv returns 15 with PO_ErrMsg left empty, so callers must treat 15 as a separate
                ' not-found outcome that has no message to show.
                Case Com01Def.Com01Err.Inv
                    'INV:既に削除されているデータがありました。
                    Return 15

                Case Else
                    PO_ErrMsg = "対象の商品マスタのロックに失敗しました。" & vbCrLf _
                                & "(商品マスタ　商品コード[" & PI_EndTnk.HIN_CD & "])"
                    Return -255
            End Select

            'データの設定
            With rtnDs.Tables(0).Rows(0)
                ' TANKA_KBN "K" picks JUR_ENDS_DAY and any other value picks SUR_ENDS_DAY. A NULL
                ' column becomes "" and a value is trimmed; for example, "K" with JUR_ENDS_DAY
                ' NULL yields "".
                If PI_EndTnk.TANKA_KBN = "K" Then
                    PO_EndSDay = If(IsDBNull(.Item("JUR_ENDS_DAY")), "", CStr(.Item("JUR_ENDS_DAY")).Trim)
                Else
                    PO_EndSDay = If(IsDBNull(.Item("SUR_ENDS_DAY")), "", CStr(.Item("SUR_ENDS_DAY")).Trim)
                End If
            End With
            Lock_M52_HIN = 0

        Catch ex As Exception
            Dim fncname As StackFrame
            fncname = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fncname.GetMethod().ReflectedType.ToString() & vbCrLf & fncname.GetMethod().Name
            Exit Try
        Finally

            Try
                If Not rtnDs Is Nothing Then
                    rtnDs.Dispose()
                    rtnDs = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function


    ''' <summary>仕入先別商品単価マスタのロック</summary>
    ''' <param name="PI_EndTnk">廃止情報(INPUT)</param>
    ''' <param name="PO_EndSDay">廃止日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:OK、15:INV、-255:ERR</returns>
    ''' <remarks></remarks>
    Private Function Lock_M55_SIRSK_HIN_TNK(ByRef PI_EndTnk As typEndTnk,
                                     ByRef PO_EndSDay As String,
                                     ByRef PO_ErrMsg As String) As Integer


        Dim rtnDs As DataSet = Nothing

        Try

            Lock_M55_SIRSK_HIN_TNK = -255

            PO_EndSDay = ""
            PO_ErrMsg = ""

            'SQL文の設定()
            Dim strSQL As String

            strSQL = ""
            strSQL += "SELECT "
            strSQL += " M55.ENDS_DAY "

            strSQL += "FROM "
            ' Locks the single price row identified by the four conditions below: supplier,
            ' product, unit-price kind and company.
            strSQL += " M55_SIRSK_HIN_TNK AS M55 WITH (UPDLOCK) "

            strSQL += "WHERE "
            strSQL += " M55.SIRSK_CD = '" & Replace(PI_EndTnk.SIRSK_CD, "'", "''") & "' AND "
            strSQL += " M55.HIN_CD = '" & Replace(PI_EndTnk.HIN_CD, "'", "''") & "' AND "
            ' TANKA_KBN is part of the row key here, whereas for M52_HIN it only selects which end
            ' day is returned.
            strSQL += " M55.TANKA_KBN = '" & Replace(PI_EndTnk.TANKA_KBN, "'", "''") & "' AND "
            strSQL += " M55.KAISYA_CD = '" & Replace(PI_EndTnk.KAISYA_CD, "'", "''") & "' "

            'ＳＱＬ実行
            rtnDs = New DataSet
            Select Case m_Com01.ExecuteAdapter(strSQL, rtnDs, "")
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf _
                                & "(仕入先別商品単価マスタ　仕入先コード[" & PI_EndTnk.SIRSK_CD & "]　" _
                                & "商品コード[" & PI_EndTnk.HIN_CD & "])"
                    Return -255

                ' Same convention as Lock_M52_HIN: 15 is returned with an empty message.
                Case Com01Def.Com01Err.Inv
                    'INV:既に削除されているデータがありました。
                    Return 15

                Case Else
                    PO_ErrMsg = "対象の仕入先別商品単価マスタのロックに失敗しました。" & vbCrLf _
                                & "(仕入先別商品単価マスタ　仕入先コード[" & PI_EndTnk.SIRSK_CD & "]　" _
                                & "商品コード[" & PI_EndTnk.HIN_CD & "])"
                    Return -255
            End Select

            'データの設定
            With rtnDs.Tables(0).Rows(0)
                ' The single ENDS_DAY column is returned trimmed, whatever the TANKA_KBN.
                PO_EndSDay = CStr(.Item("ENDS_DAY")).Trim
            End With
            Lock_M55_SIRSK_HIN_TNK = 0

        Catch ex As Exception
            Dim fncname As StackFrame
            fncname = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fncname.GetMethod().ReflectedType.ToString() & vbCrLf & fncname.GetMethod().Name
            Exit Try

        Finally

            Try
                If Not rtnDs Is Nothing Then
                    rtnDs.Dispose()
                    rtnDs = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

    ''' <summary>発注入荷履歴データの最大入荷Noとカウント数の取得</summary>
    ''' <param name="PI_KaisyaCd">会社CD</param>
    ''' <param name="PI_HDataNo">発注データNo</param>
    ''' <param name="PI_HMeiSeq">発注明細SEQ</param>
    ''' <param name="PO_NyuukaNoMax">入荷Noの最大数</param>
    ''' <param name="PO_NyuukaCnt">入荷Noのカウント数</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=OK,&lt;0=NG:真エラー</returns>
    ''' <remarks></remarks>
    Private Function GetNyuukaNoMax(ByVal PI_KaisyaCd As String,
                      ByVal PI_HDataNo As Integer,
                      ByVal PI_HMeiSeq As Integer,
                      ByRef PO_NyuukaNoMax As Integer,
                      ByRef PO_NyuukaCnt As Integer,
                      ByRef PO_ErrMsg As String) As Integer

        Dim rtnDs As DataSet = Nothing

        Try

            GetNyuukaNoMax = -255
            ' Outputs start at 0, which is also what the caller sees when the adapter reports Inv
            ' and the function returns 0.
            PO_NyuukaNoMax = 0
            PO_NyuukaCnt = 0
            PO_ErrMsg = ""

            'SQL文の設定()
            Dim strSQL As String

            strSQL = ""
            strSQL += "SELECT "
            ' An aggregate without GROUP BY yields one row. MAX over no rows is NULL and becomes 0
            ' through ISNULL, while COUNT is already 0. For example, no history rows give 0 and 0,
            ' and rows with NYUUKA_NO 1, 2 and 4 give 4 and 3, so the maximum and the count differ
            ' when there are gaps.
            strSQL += " ISNULL(MAX(HNR.NYUUKA_NO), 0) AS NYUUKA_NO_MAX, "
            strSQL += " ISNULL(COUNT(HNR.NYUUKA_NO), 0) AS NYUUKA_CNT "
            strSQL += "FROM "
            ' No lock hint is used, so this read does not hold the history rows the way the Lock_
            ' functions hold theirs.
            strSQL += " D23_HTU_NYUUKA AS HNR "
            strSQL += "WHERE "
            strSQL += " HNR.HDATA_NO = " & PI_HDataNo & " AND"
            strSQL += " HNR.HMEI_SEQ = " & PI_HMeiSeq & " AND"
            ' The company filter comes from the global gstrKaiCd.
            strSQL += " HNR.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            rtnDs = New DataSet
            Dim rtnErr As Com01Def.Com01Err
            ' This query runs on gcnnMain rather than m_Com01.
            rtnErr = gcnnMain.ExecuteAdapter(strSQL, rtnDs, "")
            If rtnErr <> Com01Def.Com01Err.Ok Then
                ' Inv is treated as an empty result and returns 0 with both outputs still 0; any
                ' other non-Ok code is an error.
                If rtnErr = Com01Def.Com01Err.Inv Then
                    Return 0
                End If
                PO_ErrMsg = "発注入荷履歴の読み込みに失敗しました。"
                Return -255
            End If

            With rtnDs.Tables(0)
                ' CInt cannot meet a NULL here because ISNULL in the query already replaced it.
                PO_NyuukaNoMax = CInt(.Rows(0).Item("NYUUKA_NO_MAX"))    '入荷Noの最大数
                PO_NyuukaCnt = CInt(.Rows(0).Item("NYUUKA_CNT"))      '入荷Noのカウント数
            End With

            Return 0

        Catch ex As Exception
            Dim fncname As StackFrame
            fncname = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fncname.GetMethod().ReflectedType.ToString() & vbCrLf & fncname.GetMethod().Name
            Exit Try

        Finally

            Try
                If Not rtnDs Is Nothing Then
                    rtnDs.Dispose()
                    rtnDs = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

    ''' <summary>受注データヘッダの更新</summary>
    ''' <param name="PI_KaisyaCd">会社CD</param>
    ''' <param name="PI_JDataNo">受注データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:OK,-255:ERR</returns>
    ''' <remarks></remarks>
    Public Function Update_D06_JYU_HD(ByVal PI_KaisyaCd As String,
                                 ByVal PI_JDataNo As Integer,
                                 ByRef PO_ErrMsg As String) As Integer

        Try

            ' No DataSet is used, so there is no Finally block; the preset -255 covers the Catch
            ' path.
            Update_D06_JYU_HD = -255
            PO_ErrMsg = ""

            '更新カウンタをカウントアップする
            Dim strSQL As String
            strSQL = ""
            ' Only CNTER changes. Raising it by one makes any counter that another terminal read
            ' earlier stale, which a counter comparison like the one in Lock_D31_SIR_HD detects.
            strSQL &= "UPDATE D06_JYU_HD SET "
            strSQL &= " CNTER = (CNTER + 1) "

            strSQL &= "WHERE "
            strSQL &= " JDATA_NO = " & PI_JDataNo & " AND "
            strSQL &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' intUINS receives the affected row count from RunSql.
            Dim intUINS As Integer

            'SQLの実行
            Select Case m_Com01.RunSql(strSQL, intUINS)
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf _
                                & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Return -255

                Case Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf _
                                & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Return -255
            End Select

            '更新データが見つからない時
            If intUINS = 0 Then
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf _
                            & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Return -255
            End If

            'エラーでない場合
            Update_D06_JYU_HD = 0

        Catch ex As Exception
            Dim fncname As StackFrame
            fncname = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fncname.GetMethod().ReflectedType.ToString() & vbCrLf & fncname.GetMethod().Name
            Exit Try
        End Try

    End Function

    ''' <summary>発注データヘッダの更新</summary>
    ''' <param name="PI_KaisyaCd">会社CD</param>
    ''' <param name="PI_HDataNo">発注データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:OK,-255:ERR</returns>
    ''' <remarks></remarks>
    Public Function Update_D21_HTU_HD(ByVal PI_KaisyaCd As String,
                                      ByVal PI_HDataNo As Integer,
                                      ByRef PO_ErrMsg As String) As Integer

        Try

            Update_D21_HTU_HD = -255
            PO_ErrMsg = ""

            '更新カウンタをカウントアップする
            Dim strSQL As String
            strSQL = ""
            ' Same counter bump as Update_D06_JYU_HD, applied to the order header keyed by
            ' HDATA_NO.
            strSQL &= "UPDATE D21_HTU_HD SET "
            strSQL &= " CNTER = (CNTER + 1) "

            strSQL &= "WHERE "
            strSQL &= " HDATA_NO = " & PI_HDataNo & " AND "
            strSQL &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            Dim intUINS As Integer

            'SQLの実行
            Select Case m_Com01.RunSql(strSQL, intUINS)
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf _
                                & "(発注データヘッダ　データNo[" & PI_HDataNo & "])"
                    Return -255

                Case Else
                    PO_ErrMsg = "発注データヘッダの更新に失敗しました。" & vbCrLf _
                                & "(発注データヘッダ　データNo[" & PI_HDataNo & "])"
                    Return -255
            End Select

            '更新データが見つからない時
            If intUINS = 0 Then
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf _
                            & "(発注データヘッダ　データNo[" & PI_HDataNo & "])"
                Return -255
            End If

            'エラーでない場合
            Update_D21_HTU_HD = 0

        Catch ex As Exception
            Dim fncname As StackFrame
            fncname = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fncname.GetMethod().ReflectedType.ToString() & vbCrLf & fncname.GetMethod().Name
            Exit Try
        End Try


    End Function

    ''' <summary>発注入荷履歴データデータの登録</summary>
    ''' <param name="PI_KaisyaCd">会社CD</param>
    ''' <param name="PI_HDataNo">発注データNo</param>
    ''' <param name="PI_HtuNo">発注No</param>
    ''' <param name="PI_HMeiSeq">発注明細SEQ</param>
    ''' <param name="PI_NyuukaNo">入荷No</param>
    ''' <param name="PI_SirDataNo">仕入データNo</param>
    ''' <param name="PI_SirMeiSeq">仕入明細SEQ</param>
    ''' <param name="PI_SirNyuukaYmd">入庫日</param>
    ''' <param name="PI_SirSoukoCd">倉庫CD</param>
    ''' <param name="PI_SirHinCd">商品CD</param>
    ''' <param name="PI_SirSunpou_1">寸法縦</param>
    ''' <param name="PI_SirSunpou_2">寸法横</param>
    ''' <param name="PI_SirSunpou_3">寸法高さ</param>
    ''' <param name="PI_SirSunpou_4">寸法マチ</param>
    ''' <param name="PI_SirInsu">仕入員数（引当数(=入数*本数)）</param>
    ''' <param name="PI_SirJur">仕入重量</param>
    ''' <param name="PI_SirNagasa">仕入長さ</param>
    ''' <param name="PI_SirSur">仕入数量(本数)</param>
    ''' <param name="PI_SirKin">仕入金額</param>
    ''' <param name="PI_MntYmd">登録日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:OK、-255:ERR</returns>
    ''' <remarks></remarks>
    Private Function Insert_D23_HTU_NYUUKA(ByVal PI_KaisyaCd As String,
                                  ByVal PI_HDataNo As Integer,
                                  ByVal PI_HtuNo As String,
                                  ByVal PI_HMeiSeq As Integer,
                                  ByVal PI_NyuukaNo As Integer,
                                  ByVal PI_SirDataNo As Integer,
                                  ByVal PI_SirMeiSeq As Integer,
                                  ByVal PI_SirNyuukaYmd As String,
                                  ByVal PI_SirSoukoCd As String,
                                  ByVal PI_SirHinCd As String,
                                  ByVal PI_SirSunpou_1 As Decimal,
                                  ByVal PI_SirSunpou_2 As Decimal,
                                  ByVal PI_SirSunpou_3 As Decimal,
                                  ByVal PI_SirSunpou_4 As Decimal,
                                  ByVal PI_SirInsu As Decimal,
                                  ByVal PI_SirJur As Decimal,
                                  ByVal PI_SirNagasa As Decimal,
                                  ByVal PI_SirSur As Decimal,
                                  ByVal PI_SirKin As Decimal,
                                  ByVal PI_MntYmd As String,
                                  ByRef PO_ErrMsg As String) As Integer
        Try

            Insert_D23_HTU_NYUUKA = -255
            PO_ErrMsg = ""

            'SQL文の設定()
            Dim strSQL As String
            strSQL = ""

            ' Columns and values are matched by position, so any column added here needs its value
            ' at the same place in the VALUES list.
            strSQL += "INSERT INTO D23_HTU_NYUUKA ("
            strSQL += " KAISYA_CD, "            '会社コード
            strSQL += " HDATA_NO, "             '発注データNo
            strSQL += " HTU_NO, "               '発注No
            strSQL += " HMEI_SEQ, "             '発注明細SEQ
            strSQL += " NYUUKA_NO, "            '入荷No
            strSQL += " SIR_DATA_NO, "          '仕入データNo
            strSQL += " MEI_SEQ, "              '明細SEQ
            strSQL += " INOUT_YMD, "            '入庫日
            strSQL += " SOUKO_CD, "             '倉庫コード
            strSQL += " HIN_CD, "               '品コード
            strSQL += " SUNPOU_1, "             '寸法縦
            strSQL += " SUNPOU_2, "             '寸法横
            strSQL += " SUNPOU_3, "             '寸法高さ
            strSQL += " SUNPOU_4, "             '寸法マチ
            ' The column order puts SIR_SUR before SIR_JUR, SIR_NAGASA and SIR_INSU, which differs
            ' from the parameter order, where PI_SirInsu comes first.
            strSQL += " SIR_SUR, "              '仕入数量(本数)
            strSQL += " SIR_JUR, "              '仕入重量
            strSQL += " SIR_NAGASA, "           '仕入長さ
            strSQL += " SIR_INSU, "             '仕入員数（引当数(=入数*本数)）
            strSQL += " SIR_KIN, "              '仕入金額
            strSQL += " TRK_YMD, "              '登録年月日
            strSQL += " MNT_YMD, "              '変更年月日
            strSQL += " CHG_YMD, "              '更新年月日
            strSQL += " INPMAN "                '入力者
            strSQL += ") VALUES ("
            strSQL += " '" & Replace(PI_KaisyaCd, "'", "''") & "', "
            strSQL += " " & PI_HDataNo & ", "
            ' The order number is trimmed and right-aligned to width 9 with spaces, e.g. "123 "
            ' becomes six spaces followed by "123". PadLeft never truncates, so a longer value is
            ' stored unchanged.
            strSQL += " '" & Replace(PI_HtuNo.Trim.PadLeft(9), "'", "''") & "', "
            strSQL += " " & PI_HMeiSeq & ", "
            strSQL += " " & PI_NyuukaNo & ", "
            strSQL += " " & PI_SirDataNo & ", "
            strSQL += " " & PI_SirMeiSeq & ", "
            strSQL += " '" & Replace(PI_SirNyuukaYmd, "'", "''") & "', "
            strSQL += " '" & Replace(PI_SirSoukoCd, "'", "''") & "', "
            strSQL += " '" & Replace(PI_SirHinCd, "'", "''") & "', "
            strSQL += " " & PI_SirSunpou_1 & ", "
            strSQL += " " & PI_SirSunpou_2 & ", "
            strSQL += " " & PI_SirSunpou_3 & ", "
            strSQL += " " & PI_SirSunpou_4 & ", "
            ' Values follow the column order, so PI_SirSur is written before PI_SirInsu.
            strSQL += " " & PI_SirSur & ", "
            strSQL += " " & PI_SirJur & ", "
            strSQL += " " & PI_SirNagasa & ", "
            strSQL += " " & PI_SirInsu & ", "
            strSQL += " " & PI_SirKin & ", "
            ' TRK_YMD, MNT_YMD and CHG_YMD all receive PI_MntYmd, so a new row's registration,
            ' maintenance and change dates are equal.
            strSQL += " '" & Replace(PI_MntYmd, "'", "''") & "', "
            strSQL += " '" & Replace(PI_MntYmd, "'", "''") & "', "
            strSQL += " '" & Replace(PI_MntYmd, "'", "''") & "', "
            ' The entering user comes from the global gstrInpMan, not from a parameter.
            strSQL += " '" & Replace(gstrInpMan, "'", "''") & "' "
            strSQL += ")"

            Dim intRecCnt As Integer = 0

            'ＳＱＬ実行
            Select Case m_Com01.RunSql(strSQL, intRecCnt)

                ' PrKeyErr means a row with the same key was already inserted; the message shows
                ' the data No, order line SEQ and arrival No to identify it.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf _
                                & "(発注入荷履歴　データNo[" & PI_HDataNo & "]　発注明細SEQ[" & PI_HMeiSeq & "]　入荷No[" & PI_NyuukaNo & "])"
                    Return -255

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf _
                                & "(発注入荷履歴　データNo[" & PI_HDataNo & "]　発注明細SEQ[" & PI_HMeiSeq & "]　入荷No[" & PI_NyuukaNo & "])"
                    Return -255

                Case Com01Def.Com01Err.Ok

                Case Else
                    PO_ErrMsg = "発注入荷履歴の追加に失敗しました。" & vbCrLf _
                                & "(発注入荷履歴　データNo[" & PI_HDataNo & "]　発注明細SEQ[" & PI_HMeiSeq & "]　入荷No[" & PI_NyuukaNo & "])"
                    ' Exit Function returns the preset -255 with the message set, the same result
                    ' as the other error branches.
                    Exit Function
            End Select

            Insert_D23_HTU_NYUUKA = 0

        Catch ex As Exception
            Dim fncname As StackFrame
            fncname = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fncname.GetMethod().ReflectedType.ToString() & vbCrLf & fncname.GetMethod().Name
            Exit Try
        End Try

    End Function

    ''' <summary>発注入荷履歴データの更新</summary>
    ''' <param name="PI_KaisyaCd">会社CD</param>
    ''' <param name="PI_SirDataNo">仕入データNo</param>
    ''' <param name="PI_SirMeiSeq">仕入明細SEQ</param>
    ''' <param name="PI_SirInsu">仕入員数（引当数(=入数*本数)）</param>
    ''' <param name="PI_SirJur">仕入重量</param>
    ''' <param name="PI_SirNagasa">仕入長さ</param>
    ''' <param name="PI_SirSur">仕入数量(本数)</param>
    ''' <param name="PI_SirKin">仕入金額</param>
    ''' <param name="PI_MntYmd">更新日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:OK,-255:ERR</returns>
    ''' <remarks></remarks>
    Private Function Update_D23_HTU_NYUUKA(ByVal PI_KaisyaCd As String,
                                    ByVal PI_SirDataNo As Integer,
                                    ByVal PI_SirMeiSeq As Integer,
                                    ByVal PI_SirInsu As Decimal,
                                    ByVal PI_SirJur As Decimal,
                                    ByVal PI_SirNagasa As Decimal,
                                    ByVal PI_SirSur As Decimal,
                                    ByVal PI_SirKin As Decimal,
                                    ByVal PI_MntYmd As String,
                                    ByRef PO_ErrMsg As String) As Integer

        Try

            Update_D23_HTU_NYUUKA = -255
            PO_ErrMsg = ""

            'SQL文の設定()
            Dim strSQL As String
            strSQL = ""
            strSQL += "UPDATE D23_HTU_NYUUKA "

            '更新項目SET区の設定
            strSQL += "SET "
            ' Only the quantity, amount, date, user and counter columns are rewritten; the order
            ' keys, warehouse, product and dimensions set at insert stay as they were.
            strSQL += " SIR_SUR = " & PI_SirSur & ", "
            strSQL += " SIR_JUR = " & PI_SirJur & ", "
            strSQL += " SIR_NAGASA = " & PI_SirNagasa & ", "
            strSQL += " SIR_INSU = " & PI_SirInsu & ", "
            strSQL += " SIR_KIN = " & PI_SirKin & ", "
            strSQL += " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            strSQL += " CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            strSQL += " INPMAN = '" & Replace(gstrInpMan, "'", "''") & "', "

            '更新カウンタのカウントアップ
            strSQL += " CNTER = CNTER + 1 "


            '抽出条件の設定

            strSQL += "WHERE "
            ' Rows are found by purchase data No and line SEQ, not by the order keys used at
            ' insert, and every row that matches both is updated; the company comes from
            ' gstrKaiCd.
            strSQL += " SIR_DATA_NO = " & PI_SirDataNo & " AND "
            strSQL += " MEI_SEQ = " & PI_SirMeiSeq & " AND "
            strSQL += " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            'ＳＱＬ実行
            Dim intRecCnt As Integer

            Select Case m_Com01.RunSql(strSQL, intRecCnt)
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf _
                                & "(発注入荷履歴　仕入データNo[" & PI_SirDataNo & "]　仕入明細SEQ[" & PI_SirMeiSeq & "])"
                    Return -255

                Case Else
                    PO_ErrMsg = "発注入荷履歴の更新に失敗しました。" & vbCrLf _
                                & "(発注入荷履歴　仕入データNo[" & PI_SirDataNo & "]　仕入明細SEQ[" & PI_SirMeiSeq & "])"
                    Return -255
            End Select

            '更新データが見つからない時
            If intRecCnt = 0 Then
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf _
                            & "(発注入荷履歴　仕入データNo[" & PI_SirDataNo & "]　仕入明細SEQ[" & PI_SirMeiSeq & "])"
                Return -255
            End If

            'エラーでない場合
            Update_D23_HTU_NYUUKA = 0

        Catch ex As Exception
            Dim fncname As StackFrame
            fncname = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fncname.GetMethod().ReflectedType.ToString() & vbCrLf & fncname.GetMethod().Name
            Exit Try
        End Try

    End Function

    ''' <summary>発注入荷履歴データの削除</summary>
    ''' <param name="PI_KaisyaCd">会社CD</param>
    ''' <param name="PI_SirDataNo">仕入データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_SirMeiSeq">仕入明細SEQ</param>
    ''' <returns>0:OK,-255:ERR</returns>
    ''' <remarks>明細SEQの指定がない場合は、仕入データNoを基に発注入荷履歴を削除する</remarks>
    Private Function Delete_D23_HTU_NYUUKA(ByVal PI_KaisyaCd As String,
                                    ByVal PI_SirDataNo As Integer,
                                    ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_SirMeiSeq As Integer = -1) As Integer

        Try

            Delete_D23_HTU_NYUUKA = -255
            PO_ErrMsg = ""

            'SQL文の設定()
            Dim strSQL As String
            strSQL = ""
            strSQL += "DELETE FROM D23_HTU_NYUUKA "

            strSQL += "WHERE "
            strSQL += " SIR_DATA_NO = " & PI_SirDataNo & " AND "
            ' With the default -1 the MEI_SEQ condition is left out, and every history row of the
            ' purchase data No for the company is deleted. For example, SirDataNo 10 with
            ' SirMeiSeq 2 gives WHERE SIR_DATA_NO = 10 AND MEI_SEQ = 2 plus the company condition,
            ' while SirMeiSeq -1 keeps only the data No and company.
            If Not (PI_SirMeiSeq = -1) Then
                strSQL += " MEI_SEQ = " & PI_SirMeiSeq & " AND "
            End If
            strSQL += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' The affected row count is not checked, so deleting nothing still returns 0.
            Select Case m_Com01.RunSql(strSQL, 0)
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' The message names either the line SEQ or 全て (all), matching whichever delete
                    ' was requested.
                    If Not (PI_SirMeiSeq = -1) Then
                        PO_ErrMsg &= vbCrLf & "(発注入荷履歴　仕入データNo[" & PI_SirDataNo & "]　仕入明細SEQ[" & PI_SirMeiSeq & "])"
                    Else
                        PO_ErrMsg &= vbCrLf & "(発注入荷履歴　仕入データNo[" & PI_SirDataNo & "]　仕入明細SEQ[全て])"
                    End If
                    Return -255

                Case Else
                    PO_ErrMsg = "発注入荷履歴の更新に失敗しました。"
                    If Not (PI_SirMeiSeq = -1) Then
                        PO_ErrMsg &= vbCrLf & "(発注入荷履歴　仕入データNo[" & PI_SirDataNo & "]　仕入明細SEQ[" & PI_SirMeiSeq & "])"
                    Else
                        PO_ErrMsg &= vbCrLf & "(発注入荷履歴　仕入データNo[" & PI_SirDataNo & "]　仕入明細SEQ[全て])"
                    End If
                    Return -255
            End Select

            Delete_D23_HTU_NYUUKA = 0

        Catch ex As Exception
            Dim fncname As StackFrame
            fncname = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fncname.GetMethod().ReflectedType.ToString() & vbCrLf & fncname.GetMethod().Name
            Exit Try
        End Try

    End Function

End Class
