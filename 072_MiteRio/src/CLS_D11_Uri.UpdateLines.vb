' Updates and deletes rows of the sales body table D12_URI_BD through the shared m_Com01 object,
' with each method building one SQL statement as text and running it with RunSql. The two update
' methods each target one row, keyed by data number, detail sequence, line-type flag and company
' code. The first writes every column from a gtypUriBd. The second writes quantities and
' descriptive fields from that structure, and price, amount and tax columns from a gtypUriBd2,
' with a fixed item name and category. The delete method narrows by detail sequence and line-type
' flag only when they are passed. Every method returns 0 on success and -255 otherwise, with the
' reason left in PO_ErrMsg; nothing here opens or commits a transaction.
Option Strict Off
Option Explicit On

Imports System.Data.SqlTypes
Imports System.Text
Imports VBReport8.Document

Partial Public Class CLS_D11_Uri

    '-----------------------------------------------------------------------
    '   DB COMオブジェクト
    '-----------------------------------------------------------------------

#Region "通常行の更新"
    ''' <summary>
    ''' 売上データボディの更新（通常行）
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_BdStruct">更新データ（売上データボディ）</param>
    ''' <param name="PI_MntYmd">保守日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    Public Function Update_D12_URI_BD_NrmLine(ByVal PI_KaisyaCd As String, _
                                              ByVal PI_DataNo As Integer, _
                                              ByRef PI_BdStruct As gtypUriBd, _
                                              ByVal PI_MntYmd As String, _
                                              ByRef PO_ErrMsg As String) As Integer

        ' RunSql is given this variable and it is read afterwards as the number of rows the
        ' statement touched, which is how a WHERE that matched nothing is detected.
        Dim lngRecCount As Integer          '処理件数
        Dim lngFncRtn As Integer            'メソッド戻り値
        Dim lngResult As Com01Def.Com01Err  'DB COMオブジェクト実行結果
        Dim strSQL As New StringBuilder     'SQL文

        'メソッド戻り値初期化
        lngFncRtn = -255


        ' The return value stays -255 unless the final step of this block is reached, so every
        ' Exit Try and every caught exception gives the caller -255 with a message set.
        Try
            'エラーメッセージクリア
            PO_ErrMsg = ""

            'SQL文初期化
            strSQL.Length = 0

            'SQL文の設定（売上データボディの更新）
            strSQL.AppendLine("UPDATE D12_URI_BD SET ")
            ' Numeric fields are placed unquoted through CStr. String fields go inside single
            ' quotes with each ' doubled by Replace, so a value such as O'Neil is written as
            ' 'O''Neil' and stays one literal.
            strSQL.AppendLine(" LINE_NO = " & CStr(PI_BdStruct.LINE_NO) & ", ")
            strSQL.AppendLine(" DENKU_CD = '" & Replace(PI_BdStruct.DENKU_CD, "'", "''") & "', ")
            strSQL.AppendLine(" JDATA_NO = " & CStr(PI_BdStruct.JDATA_NO) & ", ")
            ' The order number is trimmed and then left-padded with spaces to nine characters: "
            ' 12345 " is written as "    12345". A value longer than nine characters is written
            ' unchanged.
            strSQL.AppendLine(" JYU_NO = '" & Replace(PI_BdStruct.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")
            strSQL.AppendLine(" JMEI_SEQ = " & CStr(PI_BdStruct.JMEI_SEQ) & ", ")
            strSQL.AppendLine(" SYUKKA_DATA_NO = " & CStr(PI_BdStruct.SYUKKA_DATA_NO) & ", ")
            strSQL.AppendLine(" HENK_YMD = '" & Replace(PI_BdStruct.HENK_YMD, "'", "''") & "', ")
            strSQL.AppendLine(" HENK_DATA_NO = " & CStr(PI_BdStruct.HENK_DATA_NO) & ",  ")
            strSQL.AppendLine(" KENSYU_DATA_NO = " & CStr(PI_BdStruct.KENSYU_DATA_NO) & ",  ")
            strSQL.AppendLine(" KENSYU_MEI_SEQ = " & CStr(PI_BdStruct.KENSYU_MEI_SEQ) & ",  ")
            strSQL.AppendLine(" SEIBIURI_DATA_NO = " & CStr(PI_BdStruct.SEIBIURI_DATA_NO) & ",  ")
            strSQL.AppendLine(" SEIBIURI_MEI_SEQ = " & CStr(PI_BdStruct.SEIBIURI_MEI_SEQ) & ",  ")
            strSQL.AppendLine(" KEIZOKU_FL = " & CStr(PI_BdStruct.KEIZOKU_FL) & ", ")
            strSQL.AppendLine(" SEIBI_FL = " & CStr(PI_BdStruct.SEIBI_FL) & ", ")
            strSQL.AppendLine(" SOUKO_CD = '" & Replace(PI_BdStruct.SOUKO_CD, "'", "''") & "', ")
            strSQL.AppendLine(" HIN_CD = '" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")
            strSQL.AppendLine(" HIN_NM1 = '" & Replace(PI_BdStruct.HIN_NM1, "'", "''") & "', ")
            strSQL.AppendLine(" KIKAKU = '" & Replace(PI_BdStruct.KIKAKU, "'", "''") & "', ")
            strSQL.AppendLine(" HIN_SYU_CD = '" & Replace(PI_BdStruct.HIN_SYU_CD, "'", "''") & "', ")
            strSQL.AppendLine(" KAZEI_CD = '" & Replace(PI_BdStruct.KAZEI_CD, "'", "''") & "', ")
            strSQL.AppendLine(" ZEIRIT = " & CStr(PI_BdStruct.ZEIRIT) & ", ")
            strSQL.AppendLine(" SUR = " & CStr(PI_BdStruct.SUR) & ", ")
            strSQL.AppendLine(" TANI_NM = '" & Replace(PI_BdStruct.TANI_NM, "'", "''") & "', ")
            strSQL.AppendLine(" TUKISU = " & CStr(PI_BdStruct.TUKISU) & ", ")
            strSQL.AppendLine(" NISSU = " & CStr(PI_BdStruct.NISSU) & ", ")
            strSQL.AppendLine(" KADOU_NISSU = " & CStr(PI_BdStruct.KADOU_NISSU) & ", ")
            strSQL.AppendLine(" HOSYO_TEKIYOU_NISSU = " & CStr(PI_BdStruct.HOSYO_TEKIYOU_NISSU) & ", ")
            strSQL.AppendLine(" HOSYO_NISSU = " & CStr(PI_BdStruct.HOSYO_NISSU) & ", ")
            strSQL.AppendLine(" IDLE_NISSU = " & CStr(PI_BdStruct.IDLE_NISSU) & ", ")
            strSQL.AppendLine(" IDLE_NOBE_NISSU = " & CStr(PI_BdStruct.IDLE_NOBE_NISSU) & ", ")
            strSQL.AppendLine(" TANKA = " & CStr(PI_BdStruct.TANKA) & ", ")
            strSQL.AppendLine(" KIN = " & CStr(PI_BdStruct.KIN) & ", ")
            strSQL.AppendLine(" ZEIOFF = " & CStr(PI_BdStruct.ZEIOFF) & ", ")
            strSQL.AppendLine(" ZEI = " & CStr(PI_BdStruct.ZEI) & ", ")
            strSQL.AppendLine(" IKKATUZEI = " & CStr(PI_BdStruct.IKKATUZEI) & ", ")
            strSQL.AppendLine(" GENTANKA = " & CStr(PI_BdStruct.GENTANKA) & ", ")
            strSQL.AppendLine(" GENKA = " & CStr(PI_BdStruct.GENKA) & ", ")
            strSQL.AppendLine(" GEN_ZEIOFF = " & CStr(PI_BdStruct.GEN_ZEIOFF) & ", ")
            strSQL.AppendLine(" GEN_ZEI = " & CStr(PI_BdStruct.GEN_ZEI) & ", ")
            strSQL.AppendLine(" HAIT_KBN = '" & Replace(PI_BdStruct.HAIT_KBN, "'", "''") & "', ")
            strSQL.AppendLine(" KIKAN_FROM = '" & Replace(PI_BdStruct.KIKAN_FROM, "'", "''") & "', ")
            strSQL.AppendLine(" KIKAN_TO = '" & Replace(PI_BdStruct.KIKAN_TO, "'", "''") & "', ")
            strSQL.AppendLine(" BIKOU = '" & Replace(PI_BdStruct.BIKOU, "'", "''") & "', ")
            strSQL.AppendLine(" SIRSK_CD = '" & Replace(PI_BdStruct.SIRSK_CD, "'", "''") & "', ")
            strSQL.AppendLine(" CHECK_MK = " & CStr(PI_BdStruct.CHECK_MK) & ", ")
            ' The maintenance columns do not come from the structure. The program id is the
            ' constant D57, the terminal name comes from the global FK01.gstrTanmatuName, and both
            ' MNT_YMD and CHG_YMD take the caller's PI_MntYmd.
            strSQL.AppendLine(" MNT_PG_ID = 'D57', ")
            strSQL.AppendLine(" MNT_PC_NM = '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")
            strSQL.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSQL.AppendLine(" CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSQL.AppendLine(" INPMAN = '" & Replace(PI_BdStruct.INPMAN, "'", "''") & "', ")
            ' CNTER is raised by one on the database side with each successful update, so its
            ' value depends on the row's stored count rather than on anything the caller passes.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")
            strSQL.AppendLine("WHERE ")
            ' The row is found by the PI_DataNo argument, the structure's MEI_SEQ and the company
            ' code. The line-type flag is fixed to the normal-line enum value, so rows of other
            ' line types with the same keys are never changed by this method.
            strSQL.AppendLine(" DATA_NO = " & CStr(PI_DataNo) & " AND ")
            strSQL.AppendLine(" MEI_SEQ = " & CStr(PI_BdStruct.MEI_SEQ) & " AND ")
            ' CStr on the enum writes its numeric value into the SQL.
            strSQL.AppendLine(" GYO_SYU_FL = " & CStr(genmGyoSyuFl.NrmLine) & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            'SQLの実行
            lngResult = m_Com01.RunSql(strSQL.ToString, lngRecCount)
            ' LockErr is tested before the general non-zero case, so a lock failure gets its own
            ' "in use elsewhere" message; reversing the cases would report it as a generic
            ' failure. A result of zero falls through to the row-count check.
            Select Case lngResult
                Case Is = Com01Def.Com01Err.LockErr
                    'ロールバックされている場合
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & _
                                vbCrLf & "(売上データボディ" & ChrW(12288) & "データNo[" & PI_DataNo & "]" & _
                                ChrW(12288) & "明細SEQ[" & PI_BdStruct.MEI_SEQ & "]" & _
                                ChrW(12288) & "行種類フラグ[" & CStr(genmGyoSyuFl.NrmLine) & "])"
                    ' The detail text joins data number, detail sequence and line-type flag with
                    ' full-width spaces, ChrW(12288), and Exit Try leaves the return at -255.
                    Exit Try
                Case Is <> 0
                    'その他エラーの場合
                    PO_ErrMsg = "売上データボディの更新に失敗しました。" & _
                                vbCrLf & "(売上データボディ" & ChrW(12288) & "データNo[" & PI_DataNo & "]" & _
                                ChrW(12288) & "明細SEQ[" & PI_BdStruct.MEI_SEQ & "]" & _
                                ChrW(12288) & "行種類フラグ[" & CStr(genmGyoSyuFl.NrmLine) & "])"
                    Exit Try
            End Select
            ' A statement that ran without error but touched no row is still treated as a failure,
            ' because the key combination did not exist.
            If lngRecCount = 0 Then
                '更新件数が0件（対象データなし）の場合
                PO_ErrMsg = "更新データがありませんでした。" & _
                            vbCrLf & "(売上データボディ" & ChrW(12288) & "データNo[" & PI_DataNo & "]" & _
                            ChrW(12288) & "明細SEQ[" & PI_BdStruct.MEI_SEQ & "]" & _
                            ChrW(12288) & "行種類フラグ[" & CStr(genmGyoSyuFl.NrmLine) & "])"
                Exit Try
            End If

            'メソッド戻り値（正常）設定
            lngFncRtn = 0

        Catch ex As Exception
            'エラーメッセージの設定
            Dim currentStack As System.Diagnostics.StackTrace
            Dim frame As System.Diagnostics.StackFrame
            currentStack = New System.Diagnostics.StackTrace()
            ' The stack trace is built inside the Catch, so frame 0 is this method itself. The
            ' message therefore names this class and method, not the place the exception was
            ' raised, and follows the exception text after a blank line.
            frame = currentStack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        frame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        frame.GetMethod.Name
        End Try

        'メソッド戻り値を返す
        Return lngFncRtn

    End Function

    ''' <summary>
    ''' 売上データボディの親品目情報と基本料明細情報の基本料明細を元に１行分を更新
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_BdStruct">更新データ（売上データボディ）</param>
    ''' <param name="PI_MntYmd">保守日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    Public Function Update_D12_URI_BD_SubLine(ByVal PI_KaisyaCd As String, _
                                              ByVal PI_DataNo As Integer, _
                                              ByRef PI_BdStruct As gtypUriBd, _
                                              ByVal PI_GyoSyuFl As FKDef.genmGyoSyuFl, _
                                              ByRef PI_Bd2Struct As gtypUriBd2, _
                                              ByVal PI_MntYmd As String, _
                                              ByRef PO_ErrMsg As String) As Integer

        ' The locals and the return-code pattern match the normal-line update: -255 until every
        ' step succeeds.
        Dim lngRecCount As Integer          '処理件数
        Dim lngFncRtn As Integer            'メソッド戻り値
        Dim lngResult As Com01Def.Com01Err  'DB COMオブジェクト実行結果
        Dim strSQL As New StringBuilder     'SQL文

        'メソッド戻り値初期化
        lngFncRtn = -255


        ' Any exception from building or running the SQL is turned into a message and -255 rather
        ' than being passed on to the caller.
        Try
            'エラーメッセージクリア
            PO_ErrMsg = ""

            'SQL文初期化
            strSQL.Length = 0

            'SQL文の設定（売上データボディの更新）
            strSQL.AppendLine("UPDATE D12_URI_BD SET ")
            ' The SET list covers the same columns as the normal-line update. Keys, dates,
            ' quantities, warehouse, item code and remarks come from PI_BdStruct, while the tax
            ' and money columns come from PI_Bd2Struct.
            strSQL.AppendLine(" LINE_NO = " & CStr(PI_BdStruct.LINE_NO) & ", ")
            strSQL.AppendLine(" DENKU_CD = '" & Replace(PI_BdStruct.DENKU_CD, "'", "''") & "', ")
            strSQL.AppendLine(" JDATA_NO = " & CStr(PI_BdStruct.JDATA_NO) & ", ")
            strSQL.AppendLine(" JYU_NO = '" & Replace(PI_BdStruct.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")
            strSQL.AppendLine(" JMEI_SEQ = " & CStr(PI_BdStruct.JMEI_SEQ) & ", ")
            strSQL.AppendLine(" SYUKKA_DATA_NO = " & CStr(PI_BdStruct.SYUKKA_DATA_NO) & ", ")
            strSQL.AppendLine(" HENK_YMD = '" & Replace(PI_BdStruct.HENK_YMD, "'", "''") & "', ")
            strSQL.AppendLine(" HENK_DATA_NO = " & CStr(PI_BdStruct.HENK_DATA_NO) & ",  ")
            strSQL.AppendLine(" KENSYU_DATA_NO = " & CStr(PI_BdStruct.KENSYU_DATA_NO) & ",  ")
            strSQL.AppendLine(" KENSYU_MEI_SEQ = " & CStr(PI_BdStruct.KENSYU_MEI_SEQ) & ",  ")
            strSQL.AppendLine(" SEIBIURI_DATA_NO = " & CStr(PI_BdStruct.SEIBIURI_DATA_NO) & ",  ")
            strSQL.AppendLine(" SEIBIURI_MEI_SEQ = " & CStr(PI_BdStruct.SEIBIURI_MEI_SEQ) & ",  ")
            strSQL.AppendLine(" KEIZOKU_FL = " & CStr(PI_BdStruct.KEIZOKU_FL) & ", ")
            strSQL.AppendLine(" SEIBI_FL = " & CStr(PI_BdStruct.SEIBI_FL) & ", ")
            strSQL.AppendLine(" SOUKO_CD = '" & Replace(PI_BdStruct.SOUKO_CD, "'", "''") & "', ")
            strSQL.AppendLine(" HIN_CD = '" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")
            ' These three columns take constant text whatever PI_BdStruct holds: the item name, an
            ' empty specification and the category code written as a quoted string.
            strSQL.AppendLine(" HIN_NM1 = '基本料', ")
            strSQL.AppendLine(" KIKAKU = '', ")
            strSQL.AppendLine(" HIN_SYU_CD = '" & "061" & "', ")    '費用
            ' The tax class and rate are taken from the second structure, so this row can carry a
            ' different tax treatment than the parent item in PI_BdStruct.
            strSQL.AppendLine(" KAZEI_CD = '" & Replace(PI_Bd2Struct.KAZEI_CD, "'", "''") & "', ")
            strSQL.AppendLine(" ZEIRIT = " & CStr(PI_Bd2Struct.ZEIRIT) & ", ")
            strSQL.AppendLine(" SUR = " & CStr(PI_BdStruct.SUR) & ", ")
            strSQL.AppendLine(" TANI_NM = '" & Replace(PI_BdStruct.TANI_NM, "'", "''") & "', ")
            strSQL.AppendLine(" TUKISU = " & CStr(PI_BdStruct.TUKISU) & ", ")
            strSQL.AppendLine(" NISSU = " & CStr(PI_BdStruct.NISSU) & ", ")
            strSQL.AppendLine(" KADOU_NISSU = " & CStr(PI_BdStruct.KADOU_NISSU) & ", ")
            strSQL.AppendLine(" HOSYO_TEKIYOU_NISSU = " & CStr(PI_BdStruct.HOSYO_TEKIYOU_NISSU) & ", ")
            strSQL.AppendLine(" HOSYO_NISSU = " & CStr(PI_BdStruct.HOSYO_NISSU) & ", ")
            strSQL.AppendLine(" IDLE_NISSU = " & CStr(PI_BdStruct.IDLE_NISSU) & ", ")
            strSQL.AppendLine(" IDLE_NOBE_NISSU = " & CStr(PI_BdStruct.IDLE_NOBE_NISSU) & ", ")
            ' Every column from TANKA through GEN_ZEI is read from PI_Bd2Struct. The same-named
            ' fields of PI_BdStruct are not used by this method, so callers must fill them in the
            ' second structure.
            strSQL.AppendLine(" TANKA = " & CStr(PI_Bd2Struct.TANKA) & ", ")
            strSQL.AppendLine(" KIN = " & CStr(PI_Bd2Struct.KIN) & ", ")
            strSQL.AppendLine(" ZEIOFF = " & CStr(PI_Bd2Struct.ZEIOFF) & ", ")
            strSQL.AppendLine(" ZEI = " & CStr(PI_Bd2Struct.ZEI) & ", ")
            strSQL.AppendLine(" IKKATUZEI = " & CStr(PI_Bd2Struct.IKKATUZEI) & ", ")
            strSQL.AppendLine(" GENTANKA = " & CStr(PI_Bd2Struct.GENTANKA) & ", ")
            strSQL.AppendLine(" GENKA = " & CStr(PI_Bd2Struct.GENKA) & ", ")
            strSQL.AppendLine(" GEN_ZEIOFF = " & CStr(PI_Bd2Struct.GEN_ZEIOFF) & ", ")
            strSQL.AppendLine(" GEN_ZEI = " & CStr(PI_Bd2Struct.GEN_ZEI) & ", ")
            strSQL.AppendLine(" HAIT_KBN = '" & Replace(PI_BdStruct.HAIT_KBN, "'", "''") & "', ")
            strSQL.AppendLine(" KIKAN_FROM = '" & Replace(PI_BdStruct.KIKAN_FROM, "'", "''") & "', ")
            strSQL.AppendLine(" KIKAN_TO = '" & Replace(PI_BdStruct.KIKAN_TO, "'", "''") & "', ")
            strSQL.AppendLine(" BIKOU = '" & Replace(PI_BdStruct.BIKOU, "'", "''") & "', ")
            strSQL.AppendLine(" SIRSK_CD = '" & Replace(PI_BdStruct.SIRSK_CD, "'", "''") & "', ")
            strSQL.AppendLine(" CHECK_MK = " & CStr(PI_BdStruct.CHECK_MK) & ", ")
            ' The maintenance stamp uses the same constant program id, global terminal name and
            ' PI_MntYmd for both date columns as the normal-line update.
            strSQL.AppendLine(" MNT_PG_ID = 'D57', ")
            strSQL.AppendLine(" MNT_PC_NM = '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")
            strSQL.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSQL.AppendLine(" CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSQL.AppendLine(" INPMAN = '" & Replace(PI_BdStruct.INPMAN, "'", "''") & "', ")
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")
            strSQL.AppendLine("WHERE ")
            ' The same data number, detail sequence and company keys are used as in the
            ' normal-line update, but the line-type flag is the caller's PI_GyoSyuFl. The one
            ' method can therefore reach any line type the enum defines.
            strSQL.AppendLine(" DATA_NO = " & CStr(PI_DataNo) & " AND ")
            strSQL.AppendLine(" MEI_SEQ = " & CStr(PI_BdStruct.MEI_SEQ) & " AND ")
            strSQL.AppendLine(" GYO_SYU_FL = " & CStr(PI_GyoSyuFl) & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            'SQLの実行
            lngResult = m_Com01.RunSql(strSQL.ToString, lngRecCount)
            ' Errors are handled in the same order as in the normal-line update, with the caller's
            ' flag value shown in each message instead of the fixed normal-line value.
            Select Case lngResult
                Case Is = Com01Def.Com01Err.LockErr
                    'ロールバックされている場合
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & _
                                vbCrLf & "(売上データボディ" & ChrW(12288) & "データNo[" & PI_DataNo & "]" & _
                                ChrW(12288) & "明細SEQ[" & PI_BdStruct.MEI_SEQ & "]" & _
                                ChrW(12288) & "行種類フラグ[" & CStr(PI_GyoSyuFl) & "])"
                    Exit Try
                Case Is <> 0
                    'その他エラーの場合
                    PO_ErrMsg = "売上データボディの更新に失敗しました。" & _
                                vbCrLf & "(売上データボディ" & ChrW(12288) & "データNo[" & PI_DataNo & "]" & _
                                ChrW(12288) & "明細SEQ[" & PI_BdStruct.MEI_SEQ & "]" & _
                                ChrW(12288) & "行種類フラグ[" & CStr(PI_GyoSyuFl) & "])"
                    Exit Try
            End Select
            ' A zero row count again means no row had this data number, detail sequence, flag and
            ' company, and the method returns -255.
            If lngRecCount = 0 Then
                '更新件数が0件（対象データなし）の場合
                PO_ErrMsg = "更新データがありませんでした。" & _
                            vbCrLf & "(売上データボディ" & ChrW(12288) & "データNo[" & PI_DataNo & "]" & _
                            ChrW(12288) & "明細SEQ[" & PI_BdStruct.MEI_SEQ & "]" & _
                            ChrW(12288) & "行種類フラグ[" & CStr(PI_GyoSyuFl) & "])"
                Exit Try
            End If

            'メソッド戻り値（正常）設定
            lngFncRtn = 0

        Catch ex As Exception
            'エラーメッセージの設定
            Dim currentStack As System.Diagnostics.StackTrace
            Dim frame As System.Diagnostics.StackFrame
            currentStack = New System.Diagnostics.StackTrace()
            ' As in the other methods, frame 0 is this method, so the message names
            ' Update_D12_URI_BD_SubLine and its class.
            frame = currentStack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        frame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        frame.GetMethod.Name
        End Try

        'メソッド戻り値を返す
        Return lngFncRtn

    End Function
#End Region

    ''' <summary>
    ''' 売上データボディの削除
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_MeiSeq">明細SEQ</param>
    ''' <param name="PI_GyoSyuFl">行種類フラグ（genmGyoSyuFl）</param>
    Public Function Delete_D12_URI_BD(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_DataNo As Integer, _
                                      ByRef PO_ErrMsg As String, _
                                      Optional ByVal PI_MeiSeq As Integer = -1, _
                                      Optional ByVal PI_GyoSyuFl As Integer = -1) As Integer
            ' Both optional filters use -1 to mean "not given". A real detail sequence or flag of
            ' -1 therefore cannot be selected, and passing -1 widens the delete instead.
            Dim lngFncRtn As Integer            'メソッド戻り値
            Dim lngRecCount As Integer          '処理件数
            Dim lngResult As Com01Def.Com01Err  'DB COMオブジェクト実行結果
            Dim strSQL As String                'SQL文

            'メソッド戻り値初期化
            lngFncRtn = -255


        ' Unlike the updates, this method has no row-count check, so a delete that matches no rows
        ' still returns 0.
        Try
            'エラーメッセージクリア
            PO_ErrMsg = ""

            'SQL文の設定（D12_URI_BDテーブルの削除）
            strSQL = ""
            strSQL = strSQL & "DELETE FROM D12_URI_BD "
            strSQL = strSQL & "WHERE "
            ' Every condition ends with " AND " and the company code clause closes the chain. For
            ' example, PI_MeiSeq 3 with PI_GyoSyuFl left at -1 gives "DATA_NO = n AND MEI_SEQ = 3
            ' AND KAISYA_CD = '...'". With both filters omitted, every body row for that data
            ' number and company is removed.
            strSQL = strSQL & " DATA_NO = " & CStr(PI_DataNo) & " AND "
            If PI_MeiSeq <> -1 Then
                strSQL = strSQL & " MEI_SEQ = " & CStr(PI_MeiSeq) & " AND "
            End If
            If PI_GyoSyuFl <> -1 Then
                strSQL = strSQL & " GYO_SYU_FL = " & CStr(PI_GyoSyuFl) & " AND "
            End If
            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'SQLの実行
            lngResult = m_Com01.RunSql(strSQL, lngRecCount)
            ' The results are checked in the same order as in the updates: the lock error first,
            ' then any other non-zero result.
            Select Case lngResult
                Case Is = Com01Def.Com01Err.LockErr
                    'ロールバックされている場合
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(売上データボディ" & ChrW(12288) & "データNo[" & PI_DataNo & "]"
                    ' The message lists only the filters actually used and shows 全て for an omitted
                    ' one, so it matches the WHERE clause that was run.
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & ChrW(12288) & "明細SEQ[" & PI_MeiSeq & "]"
                    Else
                        PO_ErrMsg = PO_ErrMsg & ChrW(12288) & "明細SEQ[全て]"
                    End If
                    If PI_GyoSyuFl <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & ChrW(12288) & "行種類フラグ[" & PI_GyoSyuFl & "]"
                    Else
                        PO_ErrMsg = PO_ErrMsg & ChrW(12288) & "行種類フラグ[全て]"
                    End If
                    PO_ErrMsg = PO_ErrMsg & ")"
                    Exit Try
                Case Is <> 0
                    'その他エラーの場合
                    PO_ErrMsg = "売上データボディの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(売上データボディ" & ChrW(12288) & "データNo[" & PI_DataNo & "]"
                    ' This builds the same detail text as the lock case, mirroring the two
                    ' optional filters.
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & ChrW(12288) & "明細SEQ[" & PI_MeiSeq & "]"
                    Else
                        PO_ErrMsg = PO_ErrMsg & ChrW(12288) & "明細SEQ[全て]"
                    End If
                    If PI_GyoSyuFl <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & ChrW(12288) & "行種類フラグ[" & PI_GyoSyuFl & "]"
                    Else
                        PO_ErrMsg = PO_ErrMsg & ChrW(12288) & "行種類フラグ[全て]"
                    End If
                    PO_ErrMsg = PO_ErrMsg & ")"
                    Exit Try
            End Select

            'メソッド戻り値（正常）設定
            lngFncRtn = 0

        Catch ex As Exception
            'エラーメッセージの設定
            Dim currentStack As System.Diagnostics.StackTrace
            Dim frame As System.Diagnostics.StackFrame
            currentStack = New System.Diagnostics.StackTrace()
            ' Frame 0 of a trace created here is this delete method, so the message carries its
            ' class and method name after the exception text.
            frame = currentStack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        frame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        frame.GetMethod.Name
        End Try

        'メソッド戻り値を返す
        Return lngFncRtn

    End Function


End Class
