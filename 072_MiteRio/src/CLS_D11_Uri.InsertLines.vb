' Inserts one row into D12_URI_BD per call by building a literal INSERT statement and running it
' through m_Com01.RunSql. Insert_D12_URI_BD_NrmLine writes a normal line: every column comes from
' the gtypUriBd structure, and GYO_SYU_FL is fixed to genmGyoSyuFl.NrmLine.
' Insert_D12_URI_BD_SubLine writes a line of a caller-chosen kind. It takes keys, quantities and
' dates from the gtypUriBd structure, tax and price figures from a gtypUriBd2 structure, and item
' name and kind from constants chosen by the flag. Both functions share one error contract: they
' return 0 on success, otherwise -255 with a message in PO_ErrMsg, and no exception escapes to the
' caller.
Option Strict Off
Option Explicit On

Imports System.Text
Imports jp.co.calbetor.com.com01

Partial Public Class CLS_D11_Uri

    'Com01クラス

#Region "DB書き込み処理"
    ''' <summary>
    ''' D12_URI_BDテーブルにデータを追加 (登録用) 
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_BdStruct">テーブル構造体</param>
    ''' <param name="PI_MntYmd">登録日付</param>
    ''' <param name="PO_ErrMsg">エラー時エラーMsg</param>
    ''' <returns>>=0:正常,<0:Error</returns>
    ''' <remarks></remarks>
    Public Function Insert_D12_URI_BD_NrmLine(ByVal PI_KaisyaCd As String, _
                                              ByVal PI_DataNo As Integer, _
                                              ByRef PI_BdStruct As gtypUriBd, _
                                              ByVal PI_MntYmd As String, _
                                              ByRef PO_ErrMsg As String) As Integer

        ' The -255 default is replaced only on the Ok branch, so every failure path returns -255,
        ' including a caught exception.
        Dim ret As Integer = -255
        Dim cErr As Com01Def.Com01Err
        ' The statement is assembled line by line in this builder and is sent to the database only
        ' once, after it is complete.
        Dim Sql As New StringBuilder()

        ' Building and executing both sit inside this Try, so a conversion or null error while
        ' formatting values is reported through PO_ErrMsg like a database error.
        Try

            '***エラーMsgクリア***
            PO_ErrMsg = ""

            '明細をINSERT
            Sql.Length = 0
            ' The 57 column names below pair by position with the 57 values appended after VALUES.
            ' Adding, removing or reordering a column needs the matching value moved to the same
            ' position, or the values land in the wrong columns.
            Sql.AppendLine("INSERT INTO D12_URI_BD (")
            Sql.AppendLine(" KAISYA_CD, ")
            Sql.AppendLine(" DATA_NO, ")
            Sql.AppendLine(" MEI_SEQ, ")
            Sql.AppendLine(" LINE_NO, ")
            Sql.AppendLine(" GYO_SYU_FL, ")
            Sql.AppendLine(" DENKU_CD, ")
            Sql.AppendLine(" JDATA_NO, ")
            Sql.AppendLine(" JYU_NO, ")
            Sql.AppendLine(" JMEI_SEQ, ")
            Sql.AppendLine(" SYUKKA_DATA_NO, ")
            Sql.AppendLine(" HENK_YMD, ")
            Sql.AppendLine(" HENK_DATA_NO, ")
            Sql.AppendLine(" KENSYU_DATA_NO, ")
            Sql.AppendLine(" KENSYU_MEI_SEQ, ")
            Sql.AppendLine(" SEIBIURI_DATA_NO, ")
            Sql.AppendLine(" SEIBIURI_MEI_SEQ, ")
            Sql.AppendLine(" SEIBIURI_LINE_NO, ")
            Sql.AppendLine(" KEIZOKU_FL, ")
            Sql.AppendLine(" SEIBI_FL, ")
            Sql.AppendLine(" SOUKO_CD, ")
            Sql.AppendLine(" HIN_CD, ")
            Sql.AppendLine(" HIN_NM1, ")
            Sql.AppendLine(" KIKAKU, ")
            Sql.AppendLine(" HIN_SYU_CD, ")
            Sql.AppendLine(" KAZEI_CD, ")
            Sql.AppendLine(" ZEIRIT, ")
            Sql.AppendLine(" SUR, ")
            Sql.AppendLine(" TANI_NM, ")
            Sql.AppendLine(" TUKISU, ")
            Sql.AppendLine(" NISSU, ")
            Sql.AppendLine(" KADOU_NISSU, ")
            Sql.AppendLine(" HOSYO_TEKIYOU_NISSU, ")
            Sql.AppendLine(" HOSYO_NISSU, ")
            Sql.AppendLine(" IDLE_NISSU, ")
            Sql.AppendLine(" IDLE_NOBE_NISSU, ")
            Sql.AppendLine(" TANKA, ")
            Sql.AppendLine(" KIN, ")
            Sql.AppendLine(" ZEIOFF, ")
            Sql.AppendLine(" ZEI, ")
            Sql.AppendLine(" IKKATUZEI, ")
            Sql.AppendLine(" GENTANKA, ")
            Sql.AppendLine(" GENKA, ")
            Sql.AppendLine(" GEN_ZEIOFF, ")
            Sql.AppendLine(" GEN_ZEI, ")
            Sql.AppendLine(" HAIT_KBN, ")
            Sql.AppendLine(" KIKAN_FROM, ")
            Sql.AppendLine(" KIKAN_TO, ")
            Sql.AppendLine(" BIKOU, ")
            Sql.AppendLine(" SIRSK_CD, ")
            Sql.AppendLine(" CHECK_MK, ")
            Sql.AppendLine(" MNT_PG_ID, ")
            Sql.AppendLine(" MNT_PC_NM, ")
            Sql.AppendLine(" TRK_YMD, ")
            Sql.AppendLine(" MNT_YMD, ")
            Sql.AppendLine(" CHG_YMD, ")
            Sql.AppendLine(" INPMAN, ")
            Sql.AppendLine(" CNTER ")
            Sql.AppendLine(") VALUES (")
            ' Text values are wrapped in single quotes and any embedded quote is doubled, so
            ' O'Neil is written as 'O''Neil'. Numeric fields are appended unquoted in their string
            ' form.
            Sql.AppendLine(" '" & Replace(PI_KaisyaCd, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_DataNo & ", ")
            Sql.AppendLine(" " & PI_BdStruct.MEI_SEQ & ", ")
            Sql.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")
            ' The row kind does not come from the structure: this function always writes the
            ' integer value of genmGyoSyuFl.NrmLine.
            Sql.AppendLine(" " & CInt(genmGyoSyuFl.NrmLine) & ", ")
            Sql.AppendLine(" '" & Replace(PI_BdStruct.DENKU_CD, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_BdStruct.JDATA_NO & ", ")
            ' JYU_NO is trimmed and then left-padded with spaces to 9 characters, so "123" becomes
            ' six spaces followed by 123. A value already 9 or more characters long after trimming
            ' is kept as is. A Nothing JYU_NO makes Trim throw, which ends in the Catch and
            ' returns -255.
            Sql.AppendLine(" '" & Replace(PI_BdStruct.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")
            Sql.AppendLine(" " & PI_BdStruct.JMEI_SEQ & ", ")
            Sql.AppendLine(" " & PI_BdStruct.SYUKKA_DATA_NO & ", ")
            Sql.AppendLine(" '" & Replace(PI_BdStruct.HENK_YMD, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_BdStruct.HENK_DATA_NO & ", ")
            Sql.AppendLine(" " & PI_BdStruct.KENSYU_DATA_NO & ", ")
            Sql.AppendLine(" " & PI_BdStruct.KENSYU_MEI_SEQ & ", ")
            Sql.AppendLine(" " & PI_BdStruct.SEIBIURI_DATA_NO & ", ")
            Sql.AppendLine(" " & PI_BdStruct.SEIBIURI_MEI_SEQ & ", ")
            Sql.AppendLine(" " & PI_BdStruct.SEIBIURI_LINE_NO & ", ")
            Sql.AppendLine(" " & PI_BdStruct.KEIZOKU_FL & ", ")
            ' SEIBI_FL is passed through CInt so it is written as a number, not as its default
            ' string form.
            Sql.AppendLine(" " & CInt(PI_BdStruct.SEIBI_FL) & ", ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.SOUKO_CD, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.HIN_NM1, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.KIKAKU, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.HIN_SYU_CD, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.KAZEI_CD, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_BdStruct.ZEIRIT & ", ")
            Sql.AppendLine(" " & PI_BdStruct.SUR & ", ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.TANI_NM, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_BdStruct.TUKISU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.NISSU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.KADOU_NISSU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.HOSYO_TEKIYOU_NISSU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.HOSYO_NISSU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.IDLE_NISSU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.IDLE_NOBE_NISSU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.TANKA & ", ")
            Sql.AppendLine(" " & PI_BdStruct.KIN & ", ")
            Sql.AppendLine(" " & PI_BdStruct.ZEIOFF & ", ")
            Sql.AppendLine(" " & PI_BdStruct.ZEI & ", ")
            Sql.AppendLine(" " & PI_BdStruct.IKKATUZEI & ", ")
            Sql.AppendLine(" " & PI_BdStruct.GENTANKA & ", ")
            Sql.AppendLine(" " & PI_BdStruct.GENKA & ", ")
            Sql.AppendLine(" " & PI_BdStruct.GEN_ZEIOFF & ", ")
            Sql.AppendLine(" " & PI_BdStruct.GEN_ZEI & ", ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.HAIT_KBN, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.KIKAN_FROM, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.KIKAN_TO, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.BIKOU, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.SIRSK_CD, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_BdStruct.CHECK_MK & ", ")
            ' MNT_PG_ID is always the literal 'D57', whatever the caller passes.
            Sql.AppendLine(" " & "'D57', ")
            ' MNT_PC_NM comes from the shared gstrTanmatuName, not from a parameter, so it must be
            ' set before this call.
            Sql.AppendLine(" " & "'" & Replace(gstrTanmatuName, "'", "''") & "', ")
            ' The same PI_MntYmd fills TRK_YMD, MNT_YMD and CHG_YMD, so a newly inserted row has
            ' all three dates equal.
            Sql.AppendLine(" " & "'" & Replace(PI_MntYmd, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_MntYmd, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_MntYmd, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.INPMAN, "'", "''") & "', ")
            ' CNTER starts at 0 for every new row.
            Sql.AppendLine(" " & 0 & " ")
            Sql.AppendLine(") ")

            ' RunSql returns a Com01Err code that is checked below. The two specific codes get
            ' their own message, and every other non-Ok code shares a general failure message.
            cErr = m_Com01.RunSql(Sql.ToString, 0)
            ' PrKeyErr means a row with the same primary key already exists. The message names the
            ' data number, detail sequence and row kind so the duplicate can be found.
            If cErr = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                    "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "]　行種類フラグ[" & CInt(genmGyoSyuFl.NrmLine) & "])"
            ElseIf cErr = Com01Def.Com01Err.LockErr Then
                ' LockErr means the target is held by other processing, and nothing is inserted.
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                    "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "]　行種類フラグ[" & CInt(genmGyoSyuFl.NrmLine) & "])"
            ElseIf cErr <> Com01Def.Com01Err.Ok Then
                ' Any code other than Ok that is not one of the two above lands here, so a new
                ' Com01Err value is still reported as a failure.
                PO_ErrMsg = "売上データボディの追加に失敗しました。" & vbCrLf & _
                    "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "]　行種類フラグ[" & CInt(genmGyoSyuFl.NrmLine) & "])"
            Else
                ' This is the only assignment of a success value.
                ret = 0
            End If

        Catch ex As Exception
            ' A StackTrace created here has this function as frame 0. The message therefore ends
            ' with this class's type name and this method's name, after the exception text.
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                st.GetFrame(0).GetMethod.Name
        End Try

        ' The result is 0 or -255, and PO_ErrMsg is empty only when it is 0.
        Return ret

    End Function

    ''' <summary>
    ''' D12_URI_BDテーブルにデータを追加 (登録用) 
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_BdStruct">明細2コード用構造体</param>
    ''' <param name="PI_GyoSyuFl">行種類フラグ</param>
    ''' <param name="PI_Bd2Struct">行種類フラグ別フィールド取得用構造体</param>
    ''' <param name="PI_MntYmd">登録日付</param>
    ''' <param name="PO_ErrMsg">エラー時エラーMsg</param>
    ''' <returns>>=0:正常,<0:Error</returns>
    ''' <remarks></remarks>
    Public Function Insert_D12_URI_BD_SubLine(ByVal PI_KaisyaCd As String, _
                                               ByVal PI_DataNo As Integer, _
                                               ByRef PI_BdStruct As gtypUriBd, _
                                               ByVal PI_GyoSyuFl As genmGyoSyuFl, _
                                               ByRef PI_Bd2Struct As gtypUriBd2, _
                                               ByVal PI_MntYmd As String, _
                                               ByRef PO_ErrMsg As String) As Integer

        ' The error contract matches the normal-line insert: -255 unless RunSql reports Ok, with a
        ' message in PO_ErrMsg otherwise.
        Dim ret As Integer = -255
        Dim cErr As Com01Def.Com01Err
        Dim Sql As New StringBuilder()

        ' Formatting and execution are both covered, so a Nothing string field in either structure
        ' ends in the Catch and returns -255.
        Try

            '***エラーMsgクリア***
            PO_ErrMsg = ""

            '明細をINSERT
            Sql.Length = 0
            ' The column list is identical to the normal-line insert. Only the values at selected
            ' positions differ, so a column change must be made in both functions at the same
            ' position.
            Sql.AppendLine("INSERT INTO D12_URI_BD (")
            Sql.AppendLine(" KAISYA_CD, ")
            Sql.AppendLine(" DATA_NO, ")
            Sql.AppendLine(" MEI_SEQ, ")
            Sql.AppendLine(" LINE_NO, ")
            Sql.AppendLine(" GYO_SYU_FL, ")
            Sql.AppendLine(" DENKU_CD, ")
            Sql.AppendLine(" JDATA_NO, ")
            Sql.AppendLine(" JYU_NO, ")
            Sql.AppendLine(" JMEI_SEQ, ")
            Sql.AppendLine(" SYUKKA_DATA_NO, ")
            Sql.AppendLine(" HENK_YMD, ")
            Sql.AppendLine(" HENK_DATA_NO, ")
            Sql.AppendLine(" KENSYU_DATA_NO, ")
            Sql.AppendLine(" KENSYU_MEI_SEQ, ")
            Sql.AppendLine(" SEIBIURI_DATA_NO, ")
            Sql.AppendLine(" SEIBIURI_MEI_SEQ, ")
            Sql.AppendLine(" SEIBIURI_LINE_NO, ")
            Sql.AppendLine(" KEIZOKU_FL, ")
            Sql.AppendLine(" SEIBI_FL, ")
            Sql.AppendLine(" SOUKO_CD, ")
            Sql.AppendLine(" HIN_CD, ")
            Sql.AppendLine(" HIN_NM1, ")
            Sql.AppendLine(" KIKAKU, ")
            Sql.AppendLine(" HIN_SYU_CD, ")
            Sql.AppendLine(" KAZEI_CD, ")
            Sql.AppendLine(" ZEIRIT, ")
            Sql.AppendLine(" SUR, ")
            Sql.AppendLine(" TANI_NM, ")
            Sql.AppendLine(" TUKISU, ")
            Sql.AppendLine(" NISSU, ")
            Sql.AppendLine(" KADOU_NISSU, ")
            Sql.AppendLine(" HOSYO_TEKIYOU_NISSU, ")
            Sql.AppendLine(" HOSYO_NISSU, ")
            Sql.AppendLine(" IDLE_NISSU, ")
            Sql.AppendLine(" IDLE_NOBE_NISSU, ")
            Sql.AppendLine(" TANKA, ")
            Sql.AppendLine(" KIN, ")
            Sql.AppendLine(" ZEIOFF, ")
            Sql.AppendLine(" ZEI, ")
            Sql.AppendLine(" IKKATUZEI, ")
            Sql.AppendLine(" GENTANKA, ")
            Sql.AppendLine(" GENKA, ")
            Sql.AppendLine(" GEN_ZEIOFF, ")
            Sql.AppendLine(" GEN_ZEI, ")
            Sql.AppendLine(" HAIT_KBN, ")
            Sql.AppendLine(" KIKAN_FROM, ")
            Sql.AppendLine(" KIKAN_TO, ")
            Sql.AppendLine(" BIKOU, ")
            Sql.AppendLine(" SIRSK_CD, ")
            Sql.AppendLine(" CHECK_MK, ")
            Sql.AppendLine(" MNT_PG_ID, ")
            Sql.AppendLine(" MNT_PC_NM, ")
            Sql.AppendLine(" TRK_YMD, ")
            Sql.AppendLine(" MNT_YMD, ")
            Sql.AppendLine(" CHG_YMD, ")
            Sql.AppendLine(" INPMAN, ")
            Sql.AppendLine(" CNTER ")
            Sql.AppendLine(") VALUES (")
            ' Quoting follows the same rule as the normal-line insert: text is quoted with inner
            ' quotes doubled, and numbers are unquoted.
            Sql.AppendLine(" '" & Replace(PI_KaisyaCd, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_DataNo & ", ")
            Sql.AppendLine(" " & PI_BdStruct.MEI_SEQ & ", ")
            Sql.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")
            ' Unlike the normal-line insert, GYO_SYU_FL is the caller's PI_GyoSyuFl. Two calls
            ' with the same MEI_SEQ but different flags give rows that differ in this column.
            Sql.AppendLine(" " & CInt(PI_GyoSyuFl) & ", ")
            Sql.AppendLine(" '" & Replace(PI_BdStruct.DENKU_CD, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_BdStruct.JDATA_NO & ", ")
            ' JYU_NO is trimmed and left-padded to 9 characters exactly as in the normal-line
            ' insert.
            Sql.AppendLine(" '" & Replace(PI_BdStruct.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")
            Sql.AppendLine(" " & PI_BdStruct.JMEI_SEQ & ", ")
            Sql.AppendLine(" " & PI_BdStruct.SYUKKA_DATA_NO & ", ")
            Sql.AppendLine(" '" & Replace(PI_BdStruct.HENK_YMD, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_BdStruct.HENK_DATA_NO & ", ")
            Sql.AppendLine(" " & PI_BdStruct.KENSYU_DATA_NO & ", ")
            Sql.AppendLine(" " & PI_BdStruct.KENSYU_MEI_SEQ & ", ")
            Sql.AppendLine(" " & PI_BdStruct.SEIBIURI_DATA_NO & ", ")
            Sql.AppendLine(" " & PI_BdStruct.SEIBIURI_MEI_SEQ & ", ")
            Sql.AppendLine(" " & PI_BdStruct.SEIBIURI_LINE_NO & ", ")
            Sql.AppendLine(" " & PI_BdStruct.KEIZOKU_FL & ", ")
            Sql.AppendLine(" " & CInt(PI_BdStruct.SEIBI_FL) & ", ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.SOUKO_CD, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")
            ' HIN_NM1 ignores PI_BdStruct.HIN_NM1: it is '基本料' for KihonLine and an empty string
            ' for every other kind.
            If PI_GyoSyuFl = genmGyoSyuFl.KihonLine Then
                Sql.AppendLine(" " & "'基本料', ")
            Else
                Sql.AppendLine(" " & "'', ")
            End If
            ' KIKAKU is always written empty here, whatever the structure holds.
            Sql.AppendLine(" " & "'', ")
            ' HIN_SYU_CD is '061' for KihonLine and empty for every other kind, and
            ' PI_BdStruct.HIN_SYU_CD is not used.
            If PI_GyoSyuFl = genmGyoSyuFl.KihonLine Then
                Sql.AppendLine(" " & "'061', ")
            Else
                Sql.AppendLine(" " & "'', ")
            End If
            ' The tax code and tax rate come from PI_Bd2Struct, not PI_BdStruct, so the two rows
            ' can carry different tax settings.
            Sql.AppendLine(" " & "'" & Replace(PI_Bd2Struct.KAZEI_CD, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_Bd2Struct.ZEIRIT & ", ")
            ' Quantity, unit name and every day count still come from PI_BdStruct, so each line
            ' written here repeats those values from the structure passed in.
            Sql.AppendLine(" " & PI_BdStruct.SUR & ", ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.TANI_NM, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_BdStruct.TUKISU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.NISSU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.KADOU_NISSU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.HOSYO_TEKIYOU_NISSU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.HOSYO_NISSU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.IDLE_NISSU & ", ")
            Sql.AppendLine(" " & PI_BdStruct.IDLE_NOBE_NISSU & ", ")
            ' Unit price, amount, tax-excluded amount, tax, bulk tax and all cost figures come
            ' from PI_Bd2Struct. The same fields in PI_BdStruct are ignored by this function.
            Sql.AppendLine(" " & PI_Bd2Struct.TANKA & ", ")
            Sql.AppendLine(" " & PI_Bd2Struct.KIN & ", ")
            Sql.AppendLine(" " & PI_Bd2Struct.ZEIOFF & ", ")
            Sql.AppendLine(" " & PI_Bd2Struct.ZEI & ", ")
            Sql.AppendLine(" " & PI_Bd2Struct.IKKATUZEI & ", ")
            Sql.AppendLine(" " & PI_Bd2Struct.GENTANKA & ", ")
            Sql.AppendLine(" " & PI_Bd2Struct.GENKA & ", ")
            Sql.AppendLine(" " & PI_Bd2Struct.GEN_ZEIOFF & ", ")
            Sql.AppendLine(" " & PI_Bd2Struct.GEN_ZEI & ", ")
            ' From here to the end the values return to PI_BdStruct, except for the fixed audit
            ' values.
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.HAIT_KBN, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.KIKAN_FROM, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.KIKAN_TO, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.BIKOU, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.SIRSK_CD, "'", "''") & "', ")
            Sql.AppendLine(" " & PI_BdStruct.CHECK_MK & ", ")
            ' The audit columns match the normal-line insert: the 'D57' literal, the shared
            ' terminal name, PI_MntYmd three times and a CNTER of 0.
            Sql.AppendLine(" " & "'D57', ")
            Sql.AppendLine(" " & "'" & Replace(gstrTanmatuName, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_MntYmd, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_MntYmd, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_MntYmd, "'", "''") & "', ")
            Sql.AppendLine(" " & "'" & Replace(PI_BdStruct.INPMAN, "'", "''") & "', ")
            Sql.AppendLine(" " & 0 & " ")
            Sql.AppendLine(") ")

            ' The result is classified as in the normal-line insert.
            cErr = m_Com01.RunSql(Sql.ToString, 0)
            If cErr = Com01Def.Com01Err.PrKeyErr Then
                ' The row kind in each message is PI_GyoSyuFl, so a failure shows which kind of
                ' line was being inserted.
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                    "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "]　行種類フラグ[" & CInt(PI_GyoSyuFl) & "])"
            ElseIf cErr = Com01Def.Com01Err.LockErr Then
                ' A lock conflict leaves the row uninserted and reports the same identifying keys.
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                    "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "]　行種類フラグ[" & CInt(PI_GyoSyuFl) & "])"
            ElseIf cErr <> Com01Def.Com01Err.Ok Then
                ' Every other non-Ok code is treated as a general insert failure.
                PO_ErrMsg = "売上データボディの追加に失敗しました。" & vbCrLf & _
                   "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "]　行種類フラグ[" & CInt(PI_GyoSyuFl) & "])"
            Else
                ' Success is set only when RunSql returns Ok.
                ret = 0
            End If

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and
            ' Insert_D12_URI_BD_SubLine.
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                st.GetFrame(0).GetMethod.Name
        End Try

        ' The result is 0 or -255, and the exception text is never rethrown.
        Return ret

    End Function
#End Region

End Class
