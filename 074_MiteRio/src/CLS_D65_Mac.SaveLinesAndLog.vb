' Writes the processing data's body rows and copies its header and body rows into history tables,
' for one company code and data number. Each method builds SQL text by concatenation, doubling
' single quotes in string values, and runs it through _sqlExecutor.RunSql. The Com01Err status
' that comes back is turned into a Japanese message in PO_ErrMsg. All four methods share one
' contract: they return 0 with an empty PO_ErrMsg on success, and -255 with a message otherwise.
' The history inserts copy whatever D65_KAKOU_HD and D66_KAKOU_ZI hold at the time of the call, so
' they must run before those rows are changed or deleted if the old state is to be logged.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Drawing.Printing
Imports FarPoint.Win
Imports System.Text
Imports FarPoint.Win.Spread.SheetView
Imports FarPoint.Win.Spread.Model

Partial Public Class CLS_D65_Mac

#Region "ボディテーブル更新"

    ''' <summary>
    ''' ボディテーブル(D67_KAKOU_BD)更新処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社CD</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_BdStruct">ボディデータ</param>
    ''' <param name="PI_MntYmd">更新日時</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Public Function Update_D67_KAKOU_BD(ByVal PI_KaisyaCd As String,
                                        ByVal PI_DataNo As Integer,
                                        ByRef PI_BdStruct As gtypMacBd,
                                        ByVal PI_MntYmd As String,
                                        ByRef PO_ErrMsg As String) As Integer

        ' RunSql fills this with the row count it reports, and the result is read after the call.
        ' Zero means the WHERE key matched nothing.
        Dim iGetCount As Integer
        ' Stays -255 unless execution reaches the final success assignment. Every Exit Try and
        ' every exception leaves this failure code in place.
        Dim iRtn As Integer = -255
        Dim SqlSb As System.Text.StringBuilder
        SqlSb = New System.Text.StringBuilder()

        Dim cCom01Err As Com01Def.Com01Err

        Try

            'ローカル変数初期化
            PO_ErrMsg = ""

            SqlSb.Length = 0

            ' String columns are quoted with quotes doubled, and the Unicode text columns
            ' (HIN_NM1, KIKAKU, SUR_TANI_NM, BIKOU) get the N prefix. Numeric members are appended
            ' unquoted through their default string conversion.
            SqlSb.AppendLine("UPDATE D67_KAKOU_BD SET ")
            SqlSb.AppendLine(" DENKU_CD = '" & Replace(PI_BdStruct.DENKU_CD, "'", "''") & "', ")
            SqlSb.AppendLine(" GROUP_NO = " & PI_BdStruct.GROUP_NO & ", ")
            SqlSb.AppendLine(" LINE_NO = " & PI_BdStruct.LINE_NO & ", ")
            SqlSb.AppendLine(" LOT_RENBAN = " & PI_BdStruct.LOT_RENBAN & ", ")
            SqlSb.AppendLine(" LOT_NO = '" & Replace(PI_BdStruct.LOT_NO, "'", "''") & "', ")
            SqlSb.AppendLine(" SOUKO_CD = '" & Replace(PI_BdStruct.SOUKO_CD, "'", "''") & "', ")
            SqlSb.AppendLine(" HIN_CD = '" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")
            SqlSb.AppendLine(" HIN_NM1 = N'" & Replace(PI_BdStruct.HIN_NM1, "'", "''") & "', ")
            SqlSb.AppendLine(" KIKAKU = N'" & Replace(PI_BdStruct.KIKAKU, "'", "''") & "', ")
            ' SUNPOU_3 and the KOUSA_3 pair are not in the SET list, so their stored values are
            ' kept as they are.
            SqlSb.AppendLine(" SUNPOU_1 = " & PI_BdStruct.SUNPOU_1 & ", ")
            SqlSb.AppendLine(" SUNPOU_2 = " & PI_BdStruct.SUNPOU_2 & ", ")
            SqlSb.AppendLine(" SUNPOU_4 = " & PI_BdStruct.SUNPOU_4 & ", ")
            SqlSb.AppendLine(" KOUSA_1_P = " & PI_BdStruct.KOUSA_1_P & ", ")
            SqlSb.AppendLine(" KOUSA_1_N = " & PI_BdStruct.KOUSA_1_N & ", ")
            SqlSb.AppendLine(" KOUSA_2_P = " & PI_BdStruct.KOUSA_2_P & ", ")
            SqlSb.AppendLine(" KOUSA_2_N = " & PI_BdStruct.KOUSA_2_N & ", ")
            SqlSb.AppendLine(" KOUSA_4_P = " & PI_BdStruct.KOUSA_4_P & ", ")
            SqlSb.AppendLine(" KOUSA_4_N = " & PI_BdStruct.KOUSA_4_N & ", ")
            SqlSb.AppendLine(" INSU = " & PI_BdStruct.INSU & ", ")
            SqlSb.AppendLine(" TANI_JUR = " & PI_BdStruct.TANI_JUR & ", ")
            ' A JUR value of 9999999 or less is written as given, while anything larger is stored
            ' as 0. For example, 12345678 becomes JUR = 0. Negative values are not caught here.
            If PI_BdStruct.JUR <= 9999999 Then
                SqlSb.AppendLine(" JUR = " & PI_BdStruct.JUR & ", ")
            Else
                SqlSb.AppendLine(" JUR = 0, ")
            End If
            SqlSb.AppendLine(" SUR_TANI_NM = N'" & Replace(PI_BdStruct.SUR_TANI_NM, "'", "''") & "', ")
            SqlSb.AppendLine(" G_TANKA_KBN = '" & Replace(PI_BdStruct.G_TANKA_KBN, "'", "''") & "', ")
            SqlSb.AppendLine(" GENTANKA = " & PI_BdStruct.GENTANKA & ", ")
            SqlSb.AppendLine(" SUR_GENTANKA = " & PI_BdStruct.SUR_GENTANKA & ", ")
            SqlSb.AppendLine(" JUR_GENTANKA = " & PI_BdStruct.JUR_GENTANKA & ", ")
            SqlSb.AppendLine(" GENKA = " & PI_BdStruct.GENKA & ", ")
            SqlSb.AppendLine(" BIKOU = N'" & Replace(PI_BdStruct.BIKOU, "'", "''") & "', ")
            SqlSb.AppendLine(" JDATA_NO = " & PI_BdStruct.JDATA_NO & ", ")
            ' The order number is trimmed and then left-padded with spaces to nine characters. For
            ' example, " 123 " becomes six spaces followed by 123. A trimmed value longer than
            ' nine characters is written unchanged.
            SqlSb.AppendLine(" JYU_NO = '" & Replace(PI_BdStruct.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")
            SqlSb.AppendLine(" JMEI_SEQ = " & PI_BdStruct.JMEI_SEQ & ", ")
            SqlSb.AppendLine(" TRK_YMD = '" & Replace(PI_BdStruct.TRK_YMD, "'", "''") & "', ")
            SqlSb.AppendLine(" MNT_YMD = '" & Replace(PI_BdStruct.MNT_YMD, "'", "''") & "', ")
            SqlSb.AppendLine(" CHG_YMD = '" & Replace(PI_BdStruct.CHG_YMD, "'", "''") & "', ")
            SqlSb.AppendLine(" INPMAN = '" & Replace(PI_BdStruct.INPMAN, "'", "''") & "', ")
            ' The counter is incremented in the database on every successful update and is never
            ' taken from the structure.
            SqlSb.AppendLine(" CNTER = (CNTER + 1) ")
            SqlSb.AppendLine("WHERE ")
            ' The row is found by the DATA_NO parameter, the structure's MEI_SEQ and the company
            ' code. The structure's own data number plays no part in the match.
            SqlSb.AppendLine(" DATA_NO = " & PI_DataNo & " AND ")
            SqlSb.AppendLine(" MEI_SEQ = " & PI_BdStruct.MEI_SEQ & " AND ")
            SqlSb.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            cCom01Err = _sqlExecutor.RunSql(SqlSb.ToString, iGetCount)

            If cCom01Err = Com01Def.Com01Err.Ok Then

                ' An Ok status with no rows affected is still a failure: the detail line
                ' identified by data number and MEI_SEQ was not found.
                If iGetCount = 0 Then
                    PO_ErrMsg = "更新データがありませんでした。" & vbCrLf
                    PO_ErrMsg = PO_ErrMsg & "(加工データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                    Exit Try
                End If

            ElseIf cCom01Err = Com01Def.Com01Err.LockErr Then
                ' Lock conflict, reported with the data number and detail SEQ so the user can find
                ' the row.
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & "(加工データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                Exit Try
            Else
                ' Any status other than Ok or LockErr ends up here as a generic update failure.
                PO_ErrMsg = "加工データボディの更新に失敗しました。" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & "(加工データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                Exit Try

            End If

            ' Reached only when the status is Ok and at least one row was updated.
            iRtn = 0

        Catch ex As Exception
            ' The StackTrace is created inside the catch, so frame 0 is this method itself and not
            ' the place the exception was thrown. The message ends with this class and method
            ' name.
            Dim cStackTrace As StackTrace = New StackTrace()
            Dim cStackFrame As StackFrame = cStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & cStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & cStackFrame.GetMethod().Name
        End Try

        Return iRtn

    End Function

    ''' <summary>
    ''' ボディテーブル(D67_KAKOU_BD)削除処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社CD</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_MeiSeq">明細SEQ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Public Function Delete_D67_KAKOU_BD(ByVal PI_KaisyaCd As String,
                                        ByVal PI_DataNo As Integer,
                                        ByRef PO_ErrMsg As String,
                                        Optional ByVal PI_MeiSeq As Integer = -1) _
                                                                             As Integer

        ' Same failure-by-default code as the update.
        Dim iRtn As Integer = -255
        Dim SqlStr As String

        Dim cCom01Err As Com01Def.Com01Err

        Try

            'ローカル変数初期化
            PO_ErrMsg = ""

            SqlStr = ""

            ' The DELETE always filters by data number and company. The MEI_SEQ condition in
            ' between is optional.
            SqlStr &= "DELETE FROM " _
                        & "D67_KAKOU_BD "
            SqlStr &= "WHERE "
            SqlStr &= " DATA_NO = " & PI_DataNo & " AND "
            ' The default of -1 deletes every detail line of the data number. Any other value, for
            ' example 3, adds "MEI_SEQ = 3 AND" so only that line goes.
            If PI_MeiSeq <> -1 Then
                SqlStr &= " MEI_SEQ = " & PI_MeiSeq & " AND "
            End If
            SqlStr &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' No row count is requested, so deleting zero rows cannot be told apart from deleting
            ' some.
            cCom01Err = _sqlExecutor.RunSql(SqlStr, 0)

            If cCom01Err = Com01Def.Com01Err.Ok Then

                '削除データ無しは正常コード

            ElseIf cCom01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"

                ' When no single line was targeted, the message shows the SEQ as all lines (全て).
                If PI_MeiSeq <> -1 Then
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(加工データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_MeiSeq & "])"
                Else
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(加工データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て])"
                End If

                Exit Try
            Else
                PO_ErrMsg = "加工データボディの更新に失敗しました。"

                If PI_MeiSeq <> -1 Then
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(加工データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_MeiSeq & "])"
                Else
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(加工データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て])"
                End If

                Exit Try
            End If

            ' Reached only on an Ok status, whether or not any row was removed.
            iRtn = 0

        Catch ex As Exception
            Dim cStackTrace As StackTrace = New StackTrace()
            Dim cStackFrame As StackFrame = cStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & cStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & cStackFrame.GetMethod().Name
        End Try

        Return iRtn

    End Function

#End Region


#Region "履歴データ登録"

    ''' <summary>
    ''' 加工履歴データヘッダ登録処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社CD</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_LogKbn">ログ区分</param>
    ''' <param name="PI_MntYmd">更新日時</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Public Function Insert_DR65_KAKOU_HD_LOG(ByVal PI_KaisyaCd As String,
                                           ByVal PI_DataNo As Integer,
                                           ByVal PI_LogKbn As FKDef.genmLogKbn,
                                           ByVal PI_MntYmd As String,
                                           ByRef PO_ErrMsg As String) As Integer

        ' Failure code until the copy succeeds.
        Dim iRtn As Integer = -255
        Dim SqlSb As System.Text.StringBuilder
        SqlSb = New System.Text.StringBuilder()

        Dim cCom01Err As Com01Def.Com01Err

        Try

            'ローカル変数初期化
            PO_ErrMsg = ""

            SqlSb.Length = 0
            ' INSERT ... SELECT copies the header row in a single statement. The column list here
            ' and the SELECT list below match by position, so both must change together and in the
            ' same order.
            SqlSb.AppendLine("INSERT INTO DR65_KAKOU_HD_LOG (")
            SqlSb.AppendLine(" KAISYA_CD, ")
            SqlSb.AppendLine(" DATA_NO, ")
            SqlSb.AppendLine(" DEN_NO, ")
            SqlSb.AppendLine(" JDATA_NO, ")
            SqlSb.AppendLine(" JYU_NO, ")
            SqlSb.AppendLine(" SIRSK_CD, ")
            SqlSb.AppendLine(" SIRSK_NM1, ")
            SqlSb.AppendLine(" SIRSK_NM2, ")
            SqlSb.AppendLine(" KAKOU_FL, ")
            SqlSb.AppendLine(" ZAI_SYU_FL, ")
            SqlSb.AppendLine(" KAKOUSYU_CD, ")
            SqlSb.AppendLine(" TAN_CD, ")
            SqlSb.AppendLine(" BUKA_CD, ")
            SqlSb.AppendLine(" JIGYOU_CD, ")
            SqlSb.AppendLine(" DEN_YMD, ")
            SqlSb.AppendLine(" NOUKI_YMD, ")
            SqlSb.AppendLine(" KANRYO_YMD, ")
            SqlSb.AppendLine(" NOUNYU_CD, ")
            SqlSb.AppendLine(" NOUNYU_NM1, ")
            SqlSb.AppendLine(" NOUNYU_NM2, ")
            SqlSb.AppendLine(" GOTANTOU, ")
            SqlSb.AppendLine(" REMARKS_1, ")
            SqlSb.AppendLine(" REMARKS_2, ")
            SqlSb.AppendLine(" REMARKS_3, ")
            SqlSb.AppendLine(" REMARKS_4, ")
            SqlSb.AppendLine(" REMARKS_5, ")
            SqlSb.AppendLine(" REMARKS_6, ")
            SqlSb.AppendLine(" REMARKS_7, ")
            SqlSb.AppendLine(" REMARKS_8, ")
            SqlSb.AppendLine(" REMARKS_9, ")
            SqlSb.AppendLine(" REMARKS_10, ")
            SqlSb.AppendLine(" REMARKS_11, ")
            SqlSb.AppendLine(" REMARKS_12, ")
            SqlSb.AppendLine(" HD_BIKOU, ")
            SqlSb.AppendLine(" SCRAPJUR_GENKA_PLUS, ")
            SqlSb.AppendLine(" SCRAP_FL, ")
            SqlSb.AppendLine(" SCRAP_JUR, ")
            SqlSb.AppendLine(" SCRAP_GENTANKA, ")
            SqlSb.AppendLine(" SCRAP_GENKA, ")
            SqlSb.AppendLine(" SHIJISYO_FL, ")
            SqlSb.AppendLine(" MNT_PG_ID, ")
            SqlSb.AppendLine(" MNT_PC_NM, ")
            SqlSb.AppendLine(" TRK_YMD, ")
            SqlSb.AppendLine(" MNT_YMD, ")
            SqlSb.AppendLine(" CHG_YMD, ")
            SqlSb.AppendLine(" INPMAN, ")
            SqlSb.AppendLine(" CNTER, ")
            SqlSb.AppendLine(" LOG_FL ")
            SqlSb.AppendLine(") ")

            SqlSb.AppendLine("SELECT ")
            SqlSb.AppendLine(" D65.KAISYA_CD, ")
            SqlSb.AppendLine(" D65.DATA_NO, ")
            SqlSb.AppendLine(" D65.DEN_NO, ")
            SqlSb.AppendLine(" D65.JDATA_NO, ")
            SqlSb.AppendLine(" D65.JYU_NO, ")
            SqlSb.AppendLine(" D65.SIRSK_CD, ")
            SqlSb.AppendLine(" D65.SIRSK_NM1, ")
            SqlSb.AppendLine(" D65.SIRSK_NM2, ")
            SqlSb.AppendLine(" D65.KAKOU_FL, ")
            SqlSb.AppendLine(" D65.ZAI_SYU_FL, ")
            SqlSb.AppendLine(" D65.KAKOUSYU_CD, ")
            SqlSb.AppendLine(" D65.TAN_CD, ")
            SqlSb.AppendLine(" D65.BUKA_CD, ")
            SqlSb.AppendLine(" D65.JIGYOU_CD, ")
            SqlSb.AppendLine(" D65.DEN_YMD, ")
            SqlSb.AppendLine(" D65.NOUKI_YMD, ")
            SqlSb.AppendLine(" D65.KANRYO_YMD, ")
            SqlSb.AppendLine(" D65.NOUNYU_CD, ")
            SqlSb.AppendLine(" D65.NOUNYU_NM1, ")
            SqlSb.AppendLine(" D65.NOUNYU_NM2, ")
            SqlSb.AppendLine(" D65.GOTANTOU, ")
            SqlSb.AppendLine(" D65.REMARKS_1, ")
            SqlSb.AppendLine(" D65.REMARKS_2, ")
            SqlSb.AppendLine(" D65.REMARKS_3, ")
            SqlSb.AppendLine(" D65.REMARKS_4, ")
            SqlSb.AppendLine(" D65.REMARKS_5, ")
            SqlSb.AppendLine(" D65.REMARKS_6, ")
            SqlSb.AppendLine(" D65.REMARKS_7, ")
            SqlSb.AppendLine(" D65.REMARKS_8, ")
            SqlSb.AppendLine(" D65.REMARKS_9, ")
            SqlSb.AppendLine(" D65.REMARKS_10, ")
            SqlSb.AppendLine(" D65.REMARKS_11, ")
            SqlSb.AppendLine(" D65.REMARKS_12, ")
            SqlSb.AppendLine(" D65.HD_BIKOU, ")
            SqlSb.AppendLine(" D65.SCRAPJUR_GENKA_PLUS, ")
            SqlSb.AppendLine(" D65.SCRAP_FL, ")
            SqlSb.AppendLine(" D65.SCRAP_JUR, ")
            SqlSb.AppendLine(" D65.SCRAP_GENTANKA, ")
            SqlSb.AppendLine(" D65.SCRAP_GENKA, ")
            SqlSb.AppendLine(" D65.SHIJISYO_FL, ")
            ' MNT_PG_ID is fixed to 'D65' and MNT_PC_NM takes the terminal name held in
            ' FK01.gstrTanmatuName, rather than the source row's values.
            SqlSb.AppendLine(" 'D65', ")
            SqlSb.AppendLine(" '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")
            ' TRK_YMD is kept from the source row, while MNT_YMD and CHG_YMD both become the
            ' caller's PI_MntYmd. The log row is therefore stamped with the caller's time.
            SqlSb.AppendLine(" D65.TRK_YMD, ")
            SqlSb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SqlSb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")

            ' For a Delete log, INPMAN is the global FK01.gstrInpMan value; for other kinds it is
            ' copied from the header row.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                '業務履歴（削除）の場合のみ
                SqlSb.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            Else
                '業務履歴（更新）の場合
                SqlSb.AppendLine(" D65.INPMAN, ")
            End If

            SqlSb.AppendLine(" D65.CNTER, ")
            ' LOG_FL receives the log kind's underlying enum number as quoted text.
            SqlSb.AppendLine(" '" & PI_LogKbn & "' ")
            SqlSb.AppendLine("FROM ")
            SqlSb.AppendLine(" D65_KAKOU_HD AS D65 ")
            SqlSb.AppendLine("WHERE ")
            ' Only the header with this data number and company is copied. Because no row count is
            ' requested, a missing header is not reported as an error by this method.
            SqlSb.AppendLine(" D65.DATA_NO = " & PI_DataNo & " AND ")
            SqlSb.AppendLine(" D65.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            cCom01Err = _sqlExecutor.RunSql(SqlSb.ToString, 0)

            If cCom01Err = Com01Def.Com01Err.Ok Then

            ElseIf cCom01Err = Com01Def.Com01Err.PrKeyErr Then
                ' A history row with the same primary key already exists. The message identifies
                ' it by data number and PI_MntYmd.
                PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & "(加工履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                Exit Try
            ElseIf cCom01Err = Com01Def.Com01Err.LockErr Then
                ' Lock conflict while inserting the history header.
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & "(加工履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                Exit Try
            Else
                ' Any other status is reported as a failed history header insert.
                PO_ErrMsg = "加工履歴データヘッダの追加に失敗しました。" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & "(加工履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                Exit Try
            End If

            ' Reached only when the insert returned Ok.
            iRtn = 0

        Catch ex As Exception
            Dim cStackTrace As StackTrace = New StackTrace()
            Dim cStackFrame As StackFrame = cStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & cStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & cStackFrame.GetMethod().Name
        End Try

        Return iRtn

    End Function

    ''' <summary>
    ''' 加工履歴データボディ登録処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社CD</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_LogKbn">ログ区分</param>
    ''' <param name="PI_MntYmd">更新日時</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Public Function Insert_DR66_KAKOU_ZI_LOG_All(ByVal PI_KaisyaCd As String,
                                                     ByVal PI_DataNo As Integer,
                                                     ByVal PI_LogKbn As FKDef.genmLogKbn,
                                                     ByVal PI_MntYmd As String,
                                                     ByRef PO_ErrMsg As String) As Integer

        ' Failure code until the copy succeeds.
        Dim iRtn As Integer = -255
        Dim SqlSb As System.Text.StringBuilder
        SqlSb = New System.Text.StringBuilder()

        Dim cCom01Err As Com01Def.Com01Err

        Try

            'ローカル変数初期化
            PO_ErrMsg = ""

            SqlSb.Length = 0
            ' Copies every detail row of the data number at once, with no MEI_SEQ filter. Unlike
            ' the header log, it has no program ID, terminal name or log-kind columns. The column
            ' list and the SELECT list must stay aligned by position.
            SqlSb.AppendLine("INSERT INTO DR66_KAKOU_ZI_LOG (")
            SqlSb.AppendLine(" KAISYA_CD, ")
            SqlSb.AppendLine(" DATA_NO, ")
            SqlSb.AppendLine(" MEI_SEQ, ")
            SqlSb.AppendLine(" GROUP_NO, ")
            SqlSb.AppendLine(" LINE_NO, ")
            SqlSb.AppendLine(" LOT_RENBAN, ")
            SqlSb.AppendLine(" LOT_NO, ")
            SqlSb.AppendLine(" SOUKO_CD, ")
            SqlSb.AppendLine(" HIN_CD, ")
            SqlSb.AppendLine(" HIN_NM1, ")
            SqlSb.AppendLine(" KIKAKU, ")
            SqlSb.AppendLine(" SUNPOU_1, ")
            SqlSb.AppendLine(" SUNPOU_2, ")
            SqlSb.AppendLine(" SUNPOU_3, ")
            SqlSb.AppendLine(" SUNPOU_4, ")
            SqlSb.AppendLine(" INSU, ")
            SqlSb.AppendLine(" TANI_JUR, ")
            SqlSb.AppendLine(" JUR, ")
            SqlSb.AppendLine(" G_TANKA_KBN, ")
            SqlSb.AppendLine(" GENTANKA, ")
            SqlSb.AppendLine(" SUR_GENTANKA, ")
            SqlSb.AppendLine(" JUR_GENTANKA, ")
            SqlSb.AppendLine(" GENKA, ")
            SqlSb.AppendLine(" BIKOU, ")
            SqlSb.AppendLine(" TRK_YMD, ")
            SqlSb.AppendLine(" MNT_YMD, ")
            SqlSb.AppendLine(" CHG_YMD, ")
            SqlSb.AppendLine(" INPMAN, ")
            SqlSb.AppendLine(" CNTER ")
            SqlSb.AppendLine(" ) ")

            SqlSb.AppendLine("SELECT ")
            SqlSb.AppendLine(" D66.KAISYA_CD, ")
            SqlSb.AppendLine(" D66.DATA_NO, ")
            SqlSb.AppendLine(" D66.MEI_SEQ, ")
            SqlSb.AppendLine(" D66.GROUP_NO, ")
            SqlSb.AppendLine(" D66.LINE_NO, ")
            SqlSb.AppendLine(" D66.LOT_RENBAN, ")
            SqlSb.AppendLine(" D66.LOT_NO, ")
            SqlSb.AppendLine(" D66.SOUKO_CD, ")
            SqlSb.AppendLine(" D66.HIN_CD, ")
            SqlSb.AppendLine(" D66.HIN_NM1, ")
            SqlSb.AppendLine(" D66.KIKAKU, ")
            SqlSb.AppendLine(" D66.SUNPOU_1, ")
            SqlSb.AppendLine(" D66.SUNPOU_2, ")
            SqlSb.AppendLine(" D66.SUNPOU_3, ")
            SqlSb.AppendLine(" D66.SUNPOU_4, ")
            SqlSb.AppendLine(" D66.INSU, ")
            SqlSb.AppendLine(" D66.TANI_JUR, ")
            SqlSb.AppendLine(" D66.JUR, ")
            SqlSb.AppendLine(" D66.G_TANKA_KBN, ")
            SqlSb.AppendLine(" D66.GENTANKA, ")
            SqlSb.AppendLine(" D66.SUR_GENTANKA, ")
            SqlSb.AppendLine(" D66.JUR_GENTANKA, ")
            SqlSb.AppendLine(" D66.GENKA, ")
            SqlSb.AppendLine(" D66.BIKOU, ")
            SqlSb.AppendLine(" D66.TRK_YMD, ")
            ' As in the header log, MNT_YMD and CHG_YMD both take PI_MntYmd, while TRK_YMD keeps
            ' the source value.
            SqlSb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SqlSb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")

            ' The INPMAN choice follows the same rule as the header log, so both history tables
            ' record the same operator for one logging action.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                '業務履歴（削除）の場合のみ
                SqlSb.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            Else
                '業務履歴（更新）の場合
                SqlSb.AppendLine(" D66.INPMAN, ")
            End If

            ' CNTER is copied as stored. The log keeps the counter value from before any later
            ' update.
            SqlSb.AppendLine(" D66.CNTER ")
            SqlSb.AppendLine(" FROM ")
            SqlSb.AppendLine(" D66_KAKOU_ZI AS D66 ")
            SqlSb.AppendLine(" WHERE ")
            SqlSb.AppendLine(" D66.DATA_NO = " & PI_DataNo & " AND ")
            ' Lines are selected by data number and company only. If the data number has no detail
            ' lines, nothing is inserted.
            SqlSb.AppendLine(" D66.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            cCom01Err = _sqlExecutor.RunSql(SqlSb.ToString, 0)

            If cCom01Err = Com01Def.Com01Err.Ok Then

            ElseIf cCom01Err = Com01Def.Com01Err.PrKeyErr Then
                ' The copy is one statement, so a single conflicting key rejects the whole copy.
                ' The message therefore names all lines (全て) rather than one SEQ.
                PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & "(加工履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                Exit Try
            ElseIf cCom01Err = Com01Def.Com01Err.LockErr Then
                ' Lock conflict during the bulk body-log insert.
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & "(加工履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                Exit Try
            Else
                ' Any other status is reported as a failed body-log insert.
                PO_ErrMsg = "加工履歴データボディの追加に失敗しました。" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & "(加工履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                Exit Try
            End If

            ' Success only when RunSql returned Ok.
            iRtn = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message names Insert_DR66_KAKOU_ZI_LOG_All and its
            ' class.
            Dim cStackTrace As StackTrace = New StackTrace()
            Dim cStackFrame As StackFrame = cStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & cStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & cStackFrame.GetMethod().Name
        End Try

        ' Callers compare the result against 0; PO_ErrMsg holds the reason whenever the result is
        ' -255.
        Return iRtn

    End Function

#End Region


End Class
