Option Strict Off
Option Explicit On

Imports System.Text

Partial Public Class CLS_D61_Prd

#Region "PRD_HD（生産データヘッダ）処理"
    ''' <summary>
    ''' 生産データヘッダテーブルへの追加処理
    ''' </summary>
    ''' <param name="PI_HdStruct">ヘッダ構造体</param>
    ''' <param name="PI_MntYmd">登録更新日付</param>
    ''' <param name="PO_ErrMsg">返りエラーメッセージ</param>
    ''' <returns>０：正常</returns>
    ''' <remarks></remarks>
    Public Function Insert_D61_PRD_HD(ByRef PI_HdStruct As gtypPrdHd, _
                                        ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer

        ' The method starts at -255 and only becomes 0 after RunSql reports Ok, so any early exit
        ' through GoTo or the Catch block returns -255 with PO_ErrMsg set.
        Dim RtnSts As Integer = -255
        Dim Sql As New StringBuilder(128)
        Dim iCnt As Integer
        Dim iLineCnt As Integer

        Try

            ' The message is cleared first, so a caller that gets 0 back also gets an empty
            ' PO_ErrMsg.
            PO_ErrMsg = ""
            'DB更新

            Sql.Length = 0
            Sql.AppendLine("INSERT INTO D61_PRD_HD (")
            Sql.AppendLine(" KAISYA_CD, ")
            Sql.AppendLine(" DATA_NO, ")
            Sql.AppendLine(" SETL_YMD, ")
            Sql.AppendLine(" MON_SIMYMD, ")
            Sql.AppendLine(" DEN_YMD, ")
            Sql.AppendLine(" DEN_NO, ")
            Sql.AppendLine(" JDATA_NO, ")
            Sql.AppendLine(" JYU_NO, ")
            Sql.AppendLine(" JMEI_SEQ, ")
            Sql.AppendLine(" TAN_CD, ")
            Sql.AppendLine(" BUKA_CD, ")
            Sql.AppendLine(" JIGYOU_CD, ")
            Sql.AppendLine(" KANSEIHIN_CD, ")
            Sql.AppendLine(" SUNPOU_1, ")
            Sql.AppendLine(" SUNPOU_2, ")
            Sql.AppendLine(" SUNPOU_3, ")
            Sql.AppendLine(" SUNPOU_4, ")
            Sql.AppendLine(" LOT_RENBAN, ")
            Sql.AppendLine(" LOT_NO, ")
            Sql.AppendLine(" SOUKO_CD, ")
            Sql.AppendLine(" TANI_JUR, ")
            Sql.AppendLine(" INSU, ")
            Sql.AppendLine(" JUR, ")
            Sql.AppendLine(" SUR_TANKA, ")
            Sql.AppendLine(" JUR_TANKA, ")
            Sql.AppendLine(" KIN, ")
            Sql.AppendLine(" PRD_STATE, ")
            Sql.AppendLine(" YOTEI_YMD, ")
            Sql.AppendLine(" START_YMD, ")
            Sql.AppendLine(" END_YMD, ")
            Sql.AppendLine(" MEMO, ")
            Sql.AppendLine(" CHECK_FL, ")
            Sql.AppendLine(" DEN_FL, ")
            Sql.AppendLine(" LINE_CNT, ")
            Sql.AppendLine(" MNT_PG_ID, ")
            Sql.AppendLine(" MNT_PC_NM, ")
            Sql.AppendLine(" TRK_YMD, ")
            Sql.AppendLine(" MNT_YMD, ")
            Sql.AppendLine(" CHG_YMD, ")
            Sql.AppendLine(" INPMAN, ")
            Sql.AppendLine(" CNTER ")
            Sql.AppendLine(") VALUES (")
            ' Each text value has its single quotes doubled so it stays inside its literal; for
            ' example, the code A'1 is written as 'A''1'.
            Sql.AppendLine(" '" & Replace(PI_HdStruct.KAISYA_CD, "'", "''") & "', ")
            ' Numeric members are appended by their default string conversion. The statement
            ' therefore depends on that text being a number the database accepts.
            Sql.AppendLine(" " & PI_HdStruct.DATA_NO & ", ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.SETL_YMD, "'", "''") & "', ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.MON_SIMYMD, "'", "''") & "', ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.DEN_YMD, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_HdStruct.DEN_NO & ", ")
            Sql.AppendLine(" " & PI_HdStruct.JDATA_NO & ", ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.JYU_NO, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_HdStruct.JMEI_SEQ & ", ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.TAN_CD, "'", "''") & "', ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.BUKA_CD, "'", "''") & "', ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.JIGYOU_CD, "'", "''") & "', ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.KANSEIHIN_CD, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_HdStruct.SUNPOU_1 & ", ")
            Sql.AppendLine(" " & PI_HdStruct.SUNPOU_2 & ", ")
            Sql.AppendLine(" " & PI_HdStruct.SUNPOU_3 & ", ")
            Sql.AppendLine(" " & PI_HdStruct.SUNPOU_4 & ", ")
            Sql.AppendLine(" " & PI_HdStruct.LOT_RENBAN & ", ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.LOT_NO, "'", "''") & "', ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.SOUKO_CD, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_HdStruct.TANI_JUR & ", ")
            Sql.AppendLine(" " & PI_HdStruct.INSU & ", ")
            Sql.AppendLine(" " & PI_HdStruct.JUR & ", ")
            Sql.AppendLine(" " & PI_HdStruct.SUR_TANKA & ", ")
            Sql.AppendLine(" " & PI_HdStruct.JUR_TANKA & ", ")
            Sql.AppendLine(" " & PI_HdStruct.KIN & ", ")
            ' CInt writes PRD_STATE as its integer value, without quotes.
            Sql.AppendLine(" " & CInt(PI_HdStruct.PRD_STATE) & ", ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.YOTEI_YMD, "'", "''") & "', ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.START_YMD, "'", "''") & "', ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.END_YMD, "'", "''") & "', ")
            ' The N prefix makes MEMO a Unicode literal, so its text is stored with characters
            ' outside the server code page kept.
            Sql.AppendLine(" N'" & Replace(PI_HdStruct.MEMO, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_HdStruct.CHECK_FL & ", ")
            Sql.AppendLine(" " & PI_HdStruct.DEN_FL & ", ")

            ' LINE_CNT is derived from the body lines held in the header structure rather than
            ' read from the header itself. The count must be recomputed whenever Bd changes before
            ' the insert.
            iLineCnt = 0
            ' For example, a Bd of five lines with one marked Del, one with DelChk set and one on
            ' gunyTAX_LAST_LINE_NO gives LINE_CNT 2. An empty Bd gives 0, and a Bd that is Nothing
            ' throws in Count, which the Catch turns into a -255 return.
            For iCnt = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(iCnt).KousinSiji <> enmKouSiji.Del AndAlso
                    PI_HdStruct.Bd(iCnt).DelChk = False AndAlso
                    PI_HdStruct.Bd(iCnt).LINE_NO <> gunyTAX_LAST_LINE_NO Then
                    '削除以外かつ最終(消費税)行以外の行数をカウントアップ
                    iLineCnt = iLineCnt + 1
                End If
            Next

            ' The count is placed here because LINE_CNT comes right after DEN_FL in the column
            ' list. The column and VALUES lists are matched by position.
            Sql.AppendLine(" " & iLineCnt & ", ")
            ' MNT_PG_ID is always the fixed text D61 for rows written by this class.
            Sql.AppendLine(" 'D61', ")
            Sql.AppendLine(" N'" & Replace(gstrTanmatuName, "'", "''") & "', ")
            ' The same PI_MntYmd is written to TRK_YMD, MNT_YMD and CHG_YMD, so a new header
            ' starts with all three dates equal.
            Sql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            Sql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            Sql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            Sql.AppendLine(" '" & Replace(PI_HdStruct.INPMAN, "'", "''") & "', ")
            ' CNTER starts at 0 here, and Update_D61_PRD_HD adds 1 on each successful update.
            Sql.AppendLine(" " & 0 & " ")
            Sql.AppendLine(") ")

            ' The row count passed as 0 is not read afterwards, so the insert is judged only by
            ' the RunSql result code.
            Select Case m_Com01.RunSql(Sql.ToString, 0)
                ' A duplicate DATA_NO for the company ends here with a message naming the DataNo.
                ' The return value stays -255.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(生産データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    GoTo Exit_Insert_D61_PRD_HD
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(生産データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    GoTo Exit_Insert_D61_PRD_HD
                ' Ok falls out of the Select to the line that sets 0.
                Case Com01Def.Com01Err.Ok
                ' Any result not listed above, including an unlisted error code, is treated as a
                ' general insert failure.
                Case Else
                    '失敗
                    PO_ErrMsg = "生産データヘッダの追加に失敗しました。" & vbCrLf & _
                                "(生産データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    GoTo Exit_Insert_D61_PRD_HD
            End Select

            RtnSts = 0
        Catch ex As Exception
            '例外エラー
            Dim mst As New System.Diagnostics.StackTrace() '発生元のメソッド名を取得
            ' Frame 0 of a StackTrace built here is this method, so the message ends with this
            ' class and method name.
            Dim fn As System.Diagnostics.StackFrame = mst.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fn.GetMethod().ReflectedType.ToString & vbCrLf & fn.GetMethod().Name
        End Try

' The label is reached by the GoTo exits, after the Catch block, and on normal completion. In each
' case the current RtnSts is returned.
Exit_Insert_D61_PRD_HD:
        Return RtnSts

    End Function

    ''' <summary>
    ''' 生産データヘッダテーブルへの更新処理
    ''' </summary>
    ''' <param name="PI_HdStruct">ヘッダ構造体</param>
    ''' <param name="PI_MntYmd">登録更新日付</param>
    ''' <param name="PO_ErrMsg">返りエラーメッセージ</param>
    ''' <returns>０：正常</returns>
    ''' <remarks></remarks>
    Public Function Update_D61_PRD_HD(ByRef PI_HdStruct As gtypPrdHd, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer

        ' As in the insert, -255 is the failure default, and only the path after a non-zero row
        ' count sets 0.
        Dim RtnSts As Integer = -255
        Dim Sql As New StringBuilder(128)
        Dim iRecCnt As Integer
        Dim iCnt As Integer
        Dim iLineCnt As Integer

        Try
            PO_ErrMsg = ""
            'DB更新

            Sql.Length = 0
            ' Every non-key header column is rewritten. TRK_YMD is absent, so the registration
            ' date written on insert is kept, while INPMAN is replaced.
            Sql.AppendLine("UPDATE D61_PRD_HD SET ")
            Sql.AppendLine(" SETL_YMD = '" & Replace(PI_HdStruct.SETL_YMD, "'", "''") & "', ")
            Sql.AppendLine(" MON_SIMYMD = '" & Replace(PI_HdStruct.MON_SIMYMD, "'", "''") & "', ")
            Sql.AppendLine(" DEN_YMD = '" & Replace(PI_HdStruct.DEN_YMD, "'", "''") & "', ")
            Sql.AppendLine(" DEN_NO = " & PI_HdStruct.DEN_NO & ", ")
            Sql.AppendLine(" JDATA_NO = " & PI_HdStruct.JDATA_NO & ", ")
            ' JYU_NO is trimmed and then right-aligned to at least nine characters; for example, "
            ' 123 " becomes six spaces followed by 123. A longer value is left at its length.
            Sql.AppendLine(" JYU_NO = '" & Replace(PI_HdStruct.JYU_NO.Trim().PadLeft(9), "'", "''") & "', ")
            Sql.AppendLine(" JMEI_SEQ = " & PI_HdStruct.JMEI_SEQ & ", ")
            Sql.AppendLine(" TAN_CD = '" & Replace(PI_HdStruct.TAN_CD, "'", "''") & "', ")
            Sql.AppendLine(" BUKA_CD = '" & Replace(PI_HdStruct.BUKA_CD, "'", "''") & "', ")
            Sql.AppendLine(" JIGYOU_CD = '" & Replace(PI_HdStruct.JIGYOU_CD, "'", "''") & "', ")
            Sql.AppendLine(" KANSEIHIN_CD = '" & Replace(PI_HdStruct.KANSEIHIN_CD, "'", "''") & "', ")
            Sql.AppendLine(" SUNPOU_1 = " & PI_HdStruct.SUNPOU_1 & ", ")
            Sql.AppendLine(" SUNPOU_2 = " & PI_HdStruct.SUNPOU_2 & ", ")
            Sql.AppendLine(" SUNPOU_3 = " & PI_HdStruct.SUNPOU_3 & ", ")
            Sql.AppendLine(" SUNPOU_4 = " & PI_HdStruct.SUNPOU_4 & ", ")
            Sql.AppendLine(" LOT_RENBAN = " & PI_HdStruct.LOT_RENBAN & ", ")
            Sql.AppendLine(" LOT_NO = '" & Replace(PI_HdStruct.LOT_NO, "'", "''") & "', ")
            Sql.AppendLine(" SOUKO_CD = '" & Replace(PI_HdStruct.SOUKO_CD, "'", "''") & "', ")
            Sql.AppendLine(" TANI_JUR = " & PI_HdStruct.TANI_JUR & ", ")
            Sql.AppendLine(" INSU = " & PI_HdStruct.INSU & ", ")
            Sql.AppendLine(" JUR = " & PI_HdStruct.JUR & ", ")
            Sql.AppendLine(" SUR_TANKA = " & PI_HdStruct.SUR_TANKA & ", ")
            Sql.AppendLine(" JUR_TANKA = " & PI_HdStruct.JUR_TANKA & ", ")
            Sql.AppendLine(" KIN = " & PI_HdStruct.KIN & ", ")
            ' PRD_STATE is written here as a quoted literal of its integer value, for example '2'.
            Sql.AppendLine(" PRD_STATE = '" & CInt(PI_HdStruct.PRD_STATE) & "', ")
            Sql.AppendLine(" YOTEI_YMD = '" & Replace(PI_HdStruct.YOTEI_YMD, "'", "''") & "', ")
            Sql.AppendLine(" START_YMD = '" & Replace(PI_HdStruct.START_YMD, "'", "''") & "', ")
            Sql.AppendLine(" END_YMD = '" & Replace(PI_HdStruct.END_YMD, "'", "''") & "', ")
            Sql.AppendLine(" MEMO = N'" & Replace(PI_HdStruct.MEMO, "'", "''") & "', ")
            Sql.AppendLine(" CHECK_FL = " & PI_HdStruct.CHECK_FL & ", ")
            Sql.AppendLine(" DEN_FL = " & PI_HdStruct.DEN_FL & ", ")

            ' The line count is rebuilt with the same rule as the insert, so LINE_CNT follows the
            ' current Bd each time the header is saved.
            iLineCnt = 0
            For iCnt = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(iCnt).KousinSiji <> enmKouSiji.Del AndAlso
                    PI_HdStruct.Bd(iCnt).DelChk = False AndAlso
                    PI_HdStruct.Bd(iCnt).LINE_NO <> gunyTAX_LAST_LINE_NO Then
                    '削除以外かつ最終(消費税)行以外の行数をカウントアップ
                    iLineCnt = iLineCnt + 1
                End If
            Next

            Sql.AppendLine(" LINE_CNT = " & iLineCnt & ", ")
            Sql.AppendLine(" MNT_PG_ID = 'D61', ")
            Sql.AppendLine(" MNT_PC_NM = N'" & Replace(gstrTanmatuName, "'", "''") & "', ")
            Sql.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            Sql.AppendLine(" CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            Sql.AppendLine(" INPMAN = '" & Replace(PI_HdStruct.INPMAN, "'", "''") & "', ")
            ' CNTER is incremented by the database from its stored value rather than taken from
            ' the structure. A header updated three times after insert holds 3.
            Sql.AppendLine(" CNTER = (CNTER + 1) ")
            Sql.AppendLine("WHERE ")
            ' The row is located by DATA_NO and KAISYA_CD only.
            Sql.AppendLine(" DATA_NO = " & PI_HdStruct.DATA_NO & " AND ")
            Sql.AppendLine(" KAISYA_CD = '" & Replace(PI_HdStruct.KAISYA_CD, "'", "''") & "' ")
            ' iRecCnt is read after the call, so RunSql is relied on to fill it with the number of
            ' rows the UPDATE touched.
            Select Case m_Com01.RunSql(Sql.ToString, iRecCnt)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(生産データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    GoTo Exit_Update_D61_PRD_HD
                Case Com01Def.Com01Err.Ok
                    ' Zero rows means no header matched the key, for example one removed from
                    ' another terminal. This is reported as a failure and returns -255.
                    If iRecCnt = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                                    "(生産データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                        GoTo Exit_Update_D61_PRD_HD
                    End If
                Case Else
                    '失敗
                    PO_ErrMsg = "生産データヘッダの更新に失敗しました。" & vbCrLf & _
                                "(生産データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    GoTo Exit_Update_D61_PRD_HD
            End Select

            ' Reached only when RunSql returned Ok and at least one row was updated.
            RtnSts = 0
        Catch ex As Exception
            '例外エラー
            Dim mst As New System.Diagnostics.StackTrace() '発生元のメソッド名を取得
            Dim fn As System.Diagnostics.StackFrame = mst.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fn.GetMethod().ReflectedType.ToString & vbCrLf & fn.GetMethod().Name
        End Try

Exit_Update_D61_PRD_HD:
        Return RtnSts

    End Function

    ''' <summary>
    ''' 生産データヘッダテーブルの削除処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_ErrMsg">返りエラーメッセージ</param>
    ''' <returns>０：正常</returns>
    ''' <remarks></remarks>
    Public Function Delete_D61_PRD_HD(ByVal PI_KaisyaCd As String, _
                                       ByVal PI_DataNo As Integer, _
                                       ByRef PO_ErrMsg As String) As Integer

        Dim RtnSts As Integer = -255
        ' The DELETE is built as a plain string concatenation, since it is only a few fragments
        ' long.
        Dim Sql As String = ""
        Dim RecCnt As Integer

        Try
            PO_ErrMsg = ""

            Sql = ""
            Sql = Sql & "DELETE FROM D61_PRD_HD "
            Sql = Sql & "WHERE "
            ' Both DATA_NO and KAISYA_CD must match, so a DataNo shared by two companies removes
            ' only the header of PI_KaisyaCd.
            Sql = Sql & " DATA_NO = " & PI_DataNo & " AND "
            Sql = Sql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "
            ' RecCnt is filled but never checked, so deleting a header that does not exist still
            ' returns 0.
            Select Case m_Com01.RunSql(Sql, RecCnt)
                ' Ok leaves the Select and reaches the line that sets 0.
                Case Com01Def.Com01Err.Ok
                    'OK
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(生産データヘッダ　データNo[" & PI_DataNo & "])"
                    GoTo Exit_Delete_D61_PRD_HD

                Case Else
                    '失敗
                    PO_ErrMsg = "生産データヘッダの更新に失敗しました。" & vbCrLf & _
                                "(生産データヘッダ　データNo[" & PI_DataNo & "])"
                    GoTo Exit_Delete_D61_PRD_HD
            End Select

            ' Only the Ok result reaches here. Lock and other errors jump to the exit label with
            ' -255 and a message naming the DataNo.
            RtnSts = 0
        Catch ex As Exception
            '例外エラー
            Dim mst As New System.Diagnostics.StackTrace() '発生元のメソッド名を取得
            Dim fn As System.Diagnostics.StackFrame = mst.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fn.GetMethod().ReflectedType.ToString & vbCrLf & fn.GetMethod().Name
        End Try

Exit_Delete_D61_PRD_HD:
        Return RtnSts
    End Function

#End Region

End Class
