' Builds and runs the INSERT, UPDATE and DELETE statements for rows of table D62_PRD_BD, located
' by company code, data number and MEI_SEQ. Each method writes literal SQL text from its arguments
' and, for insert and update, a gtypPrdBd structure. It passes that text to m_Com01.RunSql and
' turns the returned Com01Err status into a Japanese message in PO_ErrMsg. Every method returns
' -255 on any failure and 0 only after the statement ran with status Ok, and for the update only
' if it also touched at least one row. Insert starts CNTER at 0 and sets all three dates from the
' operation date; update adds one to CNTER and refreshes two of the dates; delete removes one line
' or every line of a data number.
Option Explicit On
Option Strict Off

Imports System.Data.SqlClient
Imports System.Text

Partial Public Class CLS_D61_Prd

#Region "生産データ 追加／更新／削除"
    ''' <summary>
    ''' 生産データボディ 追加
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_BdStruct">生産データボディ 構造体 値をセット</param>
    ''' <param name="PI_MntYmd">操作日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0：正常終了、0以外：エラー</returns>
    ''' <remarks>PO_ErrMsgにエラーメッセージが返されます。</remarks>
    Public Function Insert_D62_PRD_BD(ByVal PI_KaisyaCd As String, _
                                    ByVal PI_DataNo As Integer, _
                                    ByRef PI_BdStruct As CLS_D61_Prd.gtypPrdBd, _
                                    ByVal PI_MntYmd As String, _
                                    ByRef PO_ErrMsg As String _
                                    ) As Integer

        '戻り値：0:正常、0以外:失敗

        Insert_D62_PRD_BD = -255

        ' The builder holds the whole statement; the numbered insert is built in one pass and run
        ' once, so it is never cleared between statements here.
        Dim stbSQL As New StringBuilder
        Dim objErr As Com01Def.Com01Err

        ' The result was set to -255 before the Try, so every Exit Function below and the Catch
        ' block return -255. Only the assignment at the end of the Try yields 0.
        Try
            ' PO_ErrMsg is cleared first, so a caller that passes in a variable still holding an
            ' earlier message gets an empty string back on success.
            PO_ErrMsg = ""

            '生産データボディ登録
            stbSQL.Length = 0
            ' The column list and the VALUES list match by position, with 55 entries each from
            ' KAISYA_CD through CNTER. Adding, removing or moving a column means editing both
            ' lists at the same place, or values land in the wrong columns.
            stbSQL.AppendLine("INSERT INTO D62_PRD_BD (")
            stbSQL.AppendLine(" KAISYA_CD, ")
            stbSQL.AppendLine(" DATA_NO, ")
            stbSQL.AppendLine(" MEI_SEQ, ")
            stbSQL.AppendLine(" LINE_NO, ")
            stbSQL.AppendLine(" K_SOUKO_CD, ")
            stbSQL.AppendLine(" Z_SOUKO_CD, ")
            stbSQL.AppendLine(" N_SOUKO_CD, ")
            stbSQL.AppendLine(" HIN_CD, ")
            stbSQL.AppendLine(" K_SUNPOU_1, ")
            stbSQL.AppendLine(" K_SUNPOU_2, ")
            stbSQL.AppendLine(" K_SUNPOU_3, ")
            stbSQL.AppendLine(" K_SUNPOU_4, ")
            stbSQL.AppendLine(" Z_SUNPOU_1, ")
            stbSQL.AppendLine(" Z_SUNPOU_2, ")
            stbSQL.AppendLine(" Z_SUNPOU_3, ")
            stbSQL.AppendLine(" Z_SUNPOU_4, ")
            stbSQL.AppendLine(" N_SUNPOU_1, ")
            stbSQL.AppendLine(" N_SUNPOU_2, ")
            stbSQL.AppendLine(" N_SUNPOU_3, ")
            stbSQL.AppendLine(" N_SUNPOU_4, ")
            stbSQL.AppendLine(" K_TANI_JUR, ")
            stbSQL.AppendLine(" Z_TANI_JUR, ")
            stbSQL.AppendLine(" N_TANI_JUR, ")
            stbSQL.AppendLine(" LOT_RENBAN, ")
            stbSQL.AppendLine(" LOT_NO, ")
            stbSQL.AppendLine(" HIN_NM1, ")
            stbSQL.AppendLine(" KIKAKU, ")
            stbSQL.AppendLine(" K_KOUSEI_INSU, ")
            stbSQL.AppendLine(" K_INSU, ")
            stbSQL.AppendLine(" Z_INSU, ")
            stbSQL.AppendLine(" N_INSU, ")
            stbSQL.AppendLine(" K_JUR, ")
            stbSQL.AppendLine(" Z_JUR, ")
            stbSQL.AppendLine(" N_JUR, ")
            stbSQL.AppendLine(" TANI_NM, ")
            stbSQL.AppendLine(" K_G_TANKA_KBN, ")
            stbSQL.AppendLine(" Z_G_TANKA_KBN, ")
            stbSQL.AppendLine(" N_G_TANKA_KBN, ")
            stbSQL.AppendLine(" K_TANKA, ")
            stbSQL.AppendLine(" Z_TANKA, ")
            stbSQL.AppendLine(" N_TANKA, ")
            stbSQL.AppendLine(" K_KIN, ")
            stbSQL.AppendLine(" Z_KIN, ")
            stbSQL.AppendLine(" N_KIN, ")
            stbSQL.AppendLine(" BIKOU, ")
            stbSQL.AppendLine(" SIRSK_CD, ")
            stbSQL.AppendLine(" CHECK_MK, ")
            stbSQL.AppendLine(" HIN_SYU_CD, ")
            stbSQL.AppendLine(" HDATA_NO, ")
            stbSQL.AppendLine(" HTU_NO, ")
            stbSQL.AppendLine(" TRK_YMD, ")
            stbSQL.AppendLine(" MNT_YMD, ")
            stbSQL.AppendLine(" CHG_YMD, ")
            stbSQL.AppendLine(" INPMAN, ")
            stbSQL.AppendLine(" CNTER ")
            stbSQL.AppendLine(") VALUES (")
            ' For code columns, each single quote is doubled before the value is wrapped in
            ' quotes, so the text stays inside its SQL literal. For example, a code O'K becomes
            ' 'O''K'.
            stbSQL.AppendLine(" '" & Replace(PI_KaisyaCd, "'", "''") & "', ")
            ' Numeric members are joined with & and no quotes, so whatever string form the value
            ' takes becomes the SQL number as written.
            stbSQL.AppendLine(" " & PI_DataNo & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.MEI_SEQ & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")
            stbSQL.AppendLine(" '" & Replace(PI_BdStruct.K_SOUKO_CD, "'", "''") & "', ")
            stbSQL.AppendLine(" '" & Replace(PI_BdStruct.Z_SOUKO_CD, "'", "''") & "', ")
            stbSQL.AppendLine(" '" & Replace(PI_BdStruct.N_SOUKO_CD, "'", "''") & "', ")
            stbSQL.AppendLine(" '" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")
            stbSQL.AppendLine(" " & PI_BdStruct.K_SUNPOU_1 & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.K_SUNPOU_2 & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.K_SUNPOU_3 & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.K_SUNPOU_4 & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.Z_SUNPOU_1 & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.Z_SUNPOU_2 & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.Z_SUNPOU_3 & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.Z_SUNPOU_4 & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.N_SUNPOU_1 & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.N_SUNPOU_2 & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.N_SUNPOU_3 & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.N_SUNPOU_4 & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.K_TANI_JUR & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.Z_TANI_JUR & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.N_TANI_JUR & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.LOT_RENBAN & ", ")
            ' LOT_NO goes through Com06.Com06_ForSql inside plain quotes. The name, spec, unit
            ' name and note columns use the same helper inside N'...', which SQL Server reads as a
            ' Unicode literal, so Japanese text is kept.
            stbSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.LOT_NO, False) & "', ")
            stbSQL.AppendLine(" N'" & Com06.Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', ")
            stbSQL.AppendLine(" N'" & Com06.Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', ")
            stbSQL.AppendLine(" " & PI_BdStruct.K_KOUSEI_INSU & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.K_INSU & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.Z_INSU & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.N_INSU & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.K_JUR & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.Z_JUR & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.N_JUR & ", ")
            stbSQL.AppendLine(" N'" & Com06.Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', ")
            stbSQL.AppendLine(" '" & Replace(PI_BdStruct.K_G_TANKA_KBN, "'", "''") & "', ")
            stbSQL.AppendLine(" '" & Replace(PI_BdStruct.Z_G_TANKA_KBN, "'", "''") & "', ")
            stbSQL.AppendLine(" '" & Replace(PI_BdStruct.N_G_TANKA_KBN, "'", "''") & "', ")
            stbSQL.AppendLine(" " & PI_BdStruct.K_TANKA & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.Z_TANKA & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.N_TANKA & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.K_KIN & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.Z_KIN & ", ")
            stbSQL.AppendLine(" " & PI_BdStruct.N_KIN & ", ")
            stbSQL.AppendLine(" N'" & Com06.Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")
            stbSQL.AppendLine(" '" & Replace(PI_BdStruct.SIRSK_CD, "'", "''") & "', ")
            stbSQL.AppendLine(" " & PI_BdStruct.CHECK_MK & ", ")
            stbSQL.AppendLine(" '" & Replace(PI_BdStruct.HIN_SYU_CD, "'", "''") & "', ")
            stbSQL.AppendLine(" " & PI_BdStruct.HDATA_NO & ", ")
            stbSQL.AppendLine(" '" & Replace(PI_BdStruct.HTU_NO, "'", "''") & "', ")
            ' One operation date fills TRK_YMD, MNT_YMD and CHG_YMD, so a new row starts with all
            ' three equal. Update_D62_PRD_BD later overwrites only the last two.
            stbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            stbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            stbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' INPMAN is taken from the structure rather than from a parameter, so the caller must
            ' fill it before inserting; the update never writes it again.
            stbSQL.AppendLine(" '" & Replace(PI_BdStruct.INPMAN, "'", "''") & "', ")
            ' CNTER starts at 0. Each successful Update_D62_PRD_BD raises it by one, so a row
            ' inserted and then updated twice reads 2.
            stbSQL.AppendLine(" " & 0 & " ")
            stbSQL.AppendLine(") ")

            ' The Com01Err status returned here decides the outcome. Ok falls through the Select
            ' to the success assignment; every other status sets a message and leaves -255.
            objErr = m_Com01.RunSql(stbSQL.ToString)

            Select Case objErr
                Case Com01Def.Com01Err.Ok
                ' A primary key clash gets its own message. The data number and MEI_SEQ are
                ' appended so the user can see which line could not be added.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbNewLine & _
                                "(生産データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbNewLine & _
                                "(生産データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
                    Exit Function
                ' Any status other than Ok, PrKeyErr or LockErr ends here with a generic
                ' insert-failed message carrying the same data number and sequence.
                Case Else
                    PO_ErrMsg = "生産データボディの追加に失敗しました。" & vbNewLine & _
                                "(生産データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
                    Exit Function
            End Select

            ' Reached only when RunSql reported Ok.
            Insert_D62_PRD_BD = 0

        Catch ex As Exception
            ' A StackTrace created inside the Catch has this method as frame 0. So the message is
            ' the exception text followed by the class name and method name, and the return value
            ' stays -255.
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & objStackFrame.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 生産データボディ 更新
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_BdStruct">生産データボディ 構造体 値をセット</param>
    ''' <param name="PI_MntYmd">操作日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0：正常終了、0以外：エラー</returns>
    ''' <remarks>PO_ErrMsgにエラーメッセージが返されます。</remarks>
    Public Function Update_D62_PRD_BD(ByVal PI_KaisyaCd As String, _
                                    ByVal PI_DataNo As Integer, _
                                    ByRef PI_BdStruct As CLS_D61_Prd.gtypPrdBd, _
                                    ByVal PI_MntYmd As String, _
                                    ByRef PO_ErrMsg As String _
                                    ) As Integer

        '戻り値：0:正常、0以外:失敗

        Update_D62_PRD_BD = -255

        Dim stbSQL As New StringBuilder
        Dim objErr As Com01Def.Com01Err
        ' Passed to RunSql so the number of rows the UPDATE changed can be checked after the
        ' status.
        Dim intRecsAffected As Integer

        Try
            PO_ErrMsg = ""

            'SQL文作成
            stbSQL.Length = 0
            ' The SET list covers every body column except KAISYA_CD, DATA_NO, TRK_YMD and INPMAN.
            ' The order of assignments (for example, K_TANKA before the three G_TANKA_KBN columns
            ' and N_TANKA after them) has no effect in an UPDATE.
            stbSQL.AppendLine("UPDATE D62_PRD_BD SET ")
            ' MEI_SEQ is set to the same value the WHERE clause searches for, so the row always
            ' keeps its sequence. This statement cannot move a line to another MEI_SEQ.
            stbSQL.AppendLine(" MEI_SEQ = " & PI_BdStruct.MEI_SEQ & ", ")
            stbSQL.AppendLine(" LINE_NO = " & PI_BdStruct.LINE_NO & ", ")
            stbSQL.AppendLine(" K_SOUKO_CD = '" & Replace(PI_BdStruct.K_SOUKO_CD, "'", "''") & "', ")
            stbSQL.AppendLine(" Z_SOUKO_CD = '" & Replace(PI_BdStruct.Z_SOUKO_CD, "'", "''") & "', ")
            stbSQL.AppendLine(" N_SOUKO_CD = '" & Replace(PI_BdStruct.N_SOUKO_CD, "'", "''") & "', ")
            stbSQL.AppendLine(" HIN_CD = '" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")
            stbSQL.AppendLine(" K_SUNPOU_1 = " & PI_BdStruct.K_SUNPOU_1 & ", ")
            stbSQL.AppendLine(" K_SUNPOU_2 = " & PI_BdStruct.K_SUNPOU_2 & ", ")
            stbSQL.AppendLine(" K_SUNPOU_3 = " & PI_BdStruct.K_SUNPOU_3 & ", ")
            stbSQL.AppendLine(" K_SUNPOU_4 = " & PI_BdStruct.K_SUNPOU_4 & ", ")
            stbSQL.AppendLine(" Z_SUNPOU_1 = " & PI_BdStruct.Z_SUNPOU_1 & ", ")
            stbSQL.AppendLine(" Z_SUNPOU_2 = " & PI_BdStruct.Z_SUNPOU_2 & ", ")
            stbSQL.AppendLine(" Z_SUNPOU_3 = " & PI_BdStruct.Z_SUNPOU_3 & ", ")
            stbSQL.AppendLine(" Z_SUNPOU_4 = " & PI_BdStruct.Z_SUNPOU_4 & ", ")
            stbSQL.AppendLine(" N_SUNPOU_1 = " & PI_BdStruct.N_SUNPOU_1 & ", ")
            stbSQL.AppendLine(" N_SUNPOU_2 = " & PI_BdStruct.N_SUNPOU_2 & ", ")
            stbSQL.AppendLine(" N_SUNPOU_3 = " & PI_BdStruct.N_SUNPOU_3 & ", ")
            stbSQL.AppendLine(" N_SUNPOU_4 = " & PI_BdStruct.N_SUNPOU_4 & ", ")
            stbSQL.AppendLine(" K_TANI_JUR = " & PI_BdStruct.K_TANI_JUR & ", ")
            stbSQL.AppendLine(" Z_TANI_JUR = " & PI_BdStruct.Z_TANI_JUR & ", ")
            stbSQL.AppendLine(" N_TANI_JUR = " & PI_BdStruct.N_TANI_JUR & ", ")
            stbSQL.AppendLine(" LOT_RENBAN = " & PI_BdStruct.LOT_RENBAN & ", ")
            stbSQL.AppendLine(" LOT_NO = '" & Com06.Com06_ForSql(PI_BdStruct.LOT_NO, False) & "', ")
            stbSQL.AppendLine(" HIN_NM1 = N'" & Com06.Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', ")
            stbSQL.AppendLine(" KIKAKU = N'" & Com06.Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', ")
            stbSQL.AppendLine(" K_KOUSEI_INSU = " & PI_BdStruct.K_KOUSEI_INSU & ", ")
            stbSQL.AppendLine(" K_INSU = " & PI_BdStruct.K_INSU & ", ")
            stbSQL.AppendLine(" Z_INSU = " & PI_BdStruct.Z_INSU & ", ")
            stbSQL.AppendLine(" N_INSU = " & PI_BdStruct.N_INSU & ", ")
            stbSQL.AppendLine(" K_JUR = " & PI_BdStruct.K_JUR & ", ")
            stbSQL.AppendLine(" Z_JUR = " & PI_BdStruct.Z_JUR & ", ")
            stbSQL.AppendLine(" N_JUR = " & PI_BdStruct.N_JUR & ", ")
            stbSQL.AppendLine(" TANI_NM = N'" & Com06.Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', ")
            stbSQL.AppendLine(" K_TANKA = " & PI_BdStruct.K_TANKA & ", ")
            stbSQL.AppendLine(" Z_TANKA = " & PI_BdStruct.Z_TANKA & ", ")
            stbSQL.AppendLine(" K_G_TANKA_KBN = '" & Replace(PI_BdStruct.K_G_TANKA_KBN, "'", "''") & "', ")
            stbSQL.AppendLine(" Z_G_TANKA_KBN = '" & Replace(PI_BdStruct.Z_G_TANKA_KBN, "'", "''") & "', ")
            stbSQL.AppendLine(" N_G_TANKA_KBN = '" & Replace(PI_BdStruct.N_G_TANKA_KBN, "'", "''") & "', ")
            stbSQL.AppendLine(" N_TANKA = " & PI_BdStruct.N_TANKA & ", ")
            stbSQL.AppendLine(" K_KIN = " & PI_BdStruct.K_KIN & ", ")
            stbSQL.AppendLine(" Z_KIN = " & PI_BdStruct.Z_KIN & ", ")
            stbSQL.AppendLine(" N_KIN = " & PI_BdStruct.N_KIN & ", ")

            stbSQL.AppendLine(" BIKOU = N'" & Com06.Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")
            stbSQL.AppendLine(" SIRSK_CD = '" & Replace(PI_BdStruct.SIRSK_CD, "'", "''") & "', ")
            stbSQL.AppendLine(" CHECK_MK = " & PI_BdStruct.CHECK_MK & ", ")
            stbSQL.AppendLine(" HIN_SYU_CD = '" & Replace(PI_BdStruct.HIN_SYU_CD, "'", "''") & "', ")
            stbSQL.AppendLine(" HDATA_NO = " & PI_BdStruct.HDATA_NO & ", ")
            stbSQL.AppendLine(" HTU_NO = '" & Replace(PI_BdStruct.HTU_NO, "'", "''") & "', ")
            ' MNT_YMD and CHG_YMD take the operation date. TRK_YMD and INPMAN are not in this
            ' list, so they keep the values written on insert.
            stbSQL.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            stbSQL.AppendLine(" CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' The increment uses the stored value inside the statement, not a value from the
            ' structure, so CNTER counts updates. For example, a row at 0 becomes 1.
            stbSQL.AppendLine(" CNTER = (CNTER + 1) ")

            ' The row is found by data number, MEI_SEQ and company code together. A structure
            ' whose MEI_SEQ does not exist under that data number and company matches nothing.
            stbSQL.AppendLine("WHERE ")
            stbSQL.AppendLine(" DATA_NO = " & PI_DataNo & " AND ")
            stbSQL.AppendLine(" MEI_SEQ = " & PI_BdStruct.MEI_SEQ & " AND ")
            stbSQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' This overload also returns the affected row count in intRecsAffected, which is
            ' tested after the status check.
            objErr = m_Com01.RunSql(stbSQL.ToString, intRecsAffected)

            Select Case objErr
                Case Com01Def.Com01Err.Ok
                ' There is no PrKeyErr case in the update, so such a status gets the generic
                ' update-failed message from Case Else.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbNewLine & _
                                "(生産データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "生産データボディの更新に失敗しました。" & vbNewLine & _
                                "(生産データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
                    Exit Function
            End Select

            ' Status Ok with zero rows is still treated as a failure. For example, if no line with
            ' data number 100 and MEI_SEQ 3 exists for the company, the message says nothing was
            ' updated and the result stays -255.
            If intRecsAffected = 0 Then
                PO_ErrMsg = "更新データがありませんでした。" & vbNewLine & _
                            "(生産データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
                Exit Function
            End If

            ' Reached only when the status was Ok and at least one row changed.
            Update_D62_PRD_BD = 0

        Catch ex As Exception
            ' As in the insert, frame 0 names this method, so the message points at
            ' Update_D62_PRD_BD and the result stays -255.
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & objStackFrame.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 生産データボディ 削除
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_MeiSeq">対象行SEQ</param>
    ''' <returns>0：正常終了、0以外：エラー</returns>
    ''' <remarks>PO_ErrMsgにエラーメッセージが返されます。</remarks>
    Public Function Delete_D62_PRD_BD(ByVal PI_KaisyaCd As String, _
                            ByVal PI_DataNo As Integer, _
                            ByRef PO_ErrMsg As String, _
                            Optional ByVal PI_MeiSeq As Integer = -1 _
                            ) As Integer

        '戻り値：0:正常、0以外:失敗

        Delete_D62_PRD_BD = -255

        Dim objErr As Com01Def.Com01Err


        Try
            PO_ErrMsg = ""

            'SQL文
            Dim stbSQL As String = ""
            ' A plain string is enough here because the statement has at most four short pieces.
            stbSQL += "DELETE FROM D62_PRD_BD "
            stbSQL += "WHERE "
            ' Each optional condition ends in AND and the company-code test always comes last. So
            ' the WHERE clause is well formed whether or not the MEI_SEQ condition is added.
            stbSQL += " DATA_NO = " & PI_DataNo & " AND "
            ' -1 is the default and means every line. For example, data number 100 with no
            ' PI_MeiSeq deletes all body rows of 100 for the company, while PI_MeiSeq 3 deletes
            ' only that line. A line whose sequence is really -1 cannot be targeted on its own.
            If PI_MeiSeq <> -1 Then
                stbSQL += " MEI_SEQ = " & PI_MeiSeq & " AND "
            End If
            stbSQL += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'SQL文実行
            objErr = m_Com01.RunSql(stbSQL)

            ' No affected-row count is requested here, so a DELETE that matches no row still ends
            ' with status Ok and returns 0.
            Select Case objErr
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' The message names the single sequence when one was given, and shows 全て in
                    ' its place when the whole data number was targeted.
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg += vbNewLine & "(生産データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_MeiSeq) & "])"
                    Else
                        PO_ErrMsg += vbNewLine & "(生産データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[全て])"
                    End If
                    Exit Function
                Case Else
                    PO_ErrMsg = "生産データボディの更新に失敗しました。"
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg += vbNewLine & "(生産データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_MeiSeq) & "])"
                    Else
                        PO_ErrMsg += vbNewLine & "(生産データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[全て])"
                    End If
                    Exit Function
            End Select

            ' Reached only after an Ok status, whether one line, many lines or none were removed.
            Delete_D62_PRD_BD = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message names Delete_D62_PRD_BD and its class, and
            ' the result stays -255.
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & objStackFrame.GetMethod.Name
        End Try

    End Function

#End Region

End Class
