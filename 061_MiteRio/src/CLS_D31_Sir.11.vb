Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Windows.Forms

Partial Public Class CLS_D31_Sir

    '----D32_SIR_BD-----
    ''' <summary>
    ''' D32_SIR_BDに1レコードを挿入する
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_BdStruct">仕入データボディ構造体</param>
    ''' <param name="PI_MntYmd">登録年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了 -255:異常終了</returns>
    Function Insert_D32_SIR_BD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                                  ByRef PI_BdStruct As gtypSirBd, _
                                  ByVal PI_MntYmd As String, _
                                  ByRef PO_ErrMsg As String) As Integer

        ' The result starts as -255. Only the Normal branch sets it to 0, so a lock error, a key
        ' error, any other error or an exception all return -255 with PO_ErrMsg filled in.
        Insert_D32_SIR_BD = -255
        Dim RC As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO D32_SIR_BD (")

            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" DATA_NO, ")
            strSQL.AppendLine(" MEI_SEQ, ")
            strSQL.AppendLine(" LINE_NO, ")
            strSQL.AppendLine(" DENKU_CD, ")
            strSQL.AppendLine(" JDATA_NO, ")
            strSQL.AppendLine(" JYU_NO, ")
            strSQL.AppendLine(" JMEI_SEQ, ")
            strSQL.AppendLine(" HDATA_NO, ")
            strSQL.AppendLine(" HTU_NO, ")
            strSQL.AppendLine(" HMEI_SEQ, ")
            strSQL.AppendLine(" UDATA_NO, ")
            strSQL.AppendLine(" UMEI_SEQ, ")
            strSQL.AppendLine(" SOUKO_CD, ")
            strSQL.AppendLine(" LOT_RENBAN, ")
            strSQL.AppendLine(" LOT_NO, ")
            strSQL.AppendLine(" HIN_CD, ")
            strSQL.AppendLine(" SUNPOU_1, ")
            strSQL.AppendLine(" SUNPOU_2, ")
            strSQL.AppendLine(" SUNPOU_3, ")
            strSQL.AppendLine(" SUNPOU_4, ")
            strSQL.AppendLine(" KOUSA_1_P, ")
            strSQL.AppendLine(" KOUSA_1_N, ")
            strSQL.AppendLine(" KOUSA_2_P, ")
            strSQL.AppendLine(" KOUSA_2_N, ")
            strSQL.AppendLine(" KOUSA_3_P, ")
            strSQL.AppendLine(" KOUSA_3_N, ")
            strSQL.AppendLine(" KOUSA_4_P, ")
            strSQL.AppendLine(" KOUSA_4_N, ")
            strSQL.AppendLine(" HIN_NM1, ")
            strSQL.AppendLine(" KIKAKU, ")
            strSQL.AppendLine(" HIN_SYU_CD, ")
            strSQL.AppendLine(" KOUSEIHIN_FL, ")
            strSQL.AppendLine(" SET_OYAKO_FL, ")
            strSQL.AppendLine(" KAZEI_CD, ")
            strSQL.AppendLine(" ZEIRIT, ")
            strSQL.AppendLine(" G_TANKA_KBN, ")
            strSQL.AppendLine(" TANI_JUR, ")
            strSQL.AppendLine(" SUR, ")
            strSQL.AppendLine(" SIR_NAGASA, ")
            strSQL.AppendLine(" INSU, ")
            strSQL.AppendLine(" SUR_TANI_NM, ")
            strSQL.AppendLine(" JUR, ")
            strSQL.AppendLine(" TANKA, ")
            strSQL.AppendLine(" SUR_TANKA_ZEIOFF, ")
            strSQL.AppendLine(" JUR_TANKA_ZEIOFF, ")
            strSQL.AppendLine(" KIN, ")
            strSQL.AppendLine(" ZEIOFF, ")
            strSQL.AppendLine(" ZEI, ")
            strSQL.AppendLine(" IKKATUZEI, ")
            strSQL.AppendLine(" KAIK_IKKATUZEI, ")
            strSQL.AppendLine(" MIHA_IKKATUZEI, ")
            strSQL.AppendLine(" BIKOU, ")
            strSQL.AppendLine(" MILL_NO, ")
            strSQL.AppendLine(" SEI_DATA_NO, ")
            strSQL.AppendLine(" CHECK_MK, ")

            strSQL.AppendLine(" CHOKUSO_FL, ")

            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")

            strSQL.AppendLine(") VALUES (")
            strSQL.AppendLine(" '" & EscapeSql(PI_KaisyaCd) & "', ")
            strSQL.AppendLine(" " & CStr(PI_DataNo) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.MEI_SEQ) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.LINE_NO) & ", ")
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.DENKU_CD) & "', ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.JDATA_NO) & ", ")
            ' The order number is trimmed and then right-aligned to 9 characters, so "123" is
            ' stored as six spaces followed by "123". A value longer than 9 characters is kept at
            ' full length. The update pads the same way, so a stored number always has one form.
            ' If JYU_NO is Nothing, Trim raises an exception and the catch block returns -255.
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.JYU_NO.Trim.PadLeft(9)) & "', ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.JMEI_SEQ) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.HDATA_NO) & ", ")
            ' HTU_NO gets the same trim and left padding to 9 characters as JYU_NO. It must stay
            ' in step with the padding in the update.
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.HTU_NO.Trim.PadLeft(9)) & "', ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.HMEI_SEQ) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.UDATA_NO) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.UMEI_SEQ) & ", ")
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.SOUKO_CD) & "', ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.LOT_RENBAN) & ", ")
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.LOT_NO) & "', ")
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.HIN_CD) & "', ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.SUNPOU_1) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.SUNPOU_2) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.SUNPOU_3) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.SUNPOU_4) & ", ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_1_P) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_1_N) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_2_P) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_2_N) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_3_P) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_3_N) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_4_P) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_4_N) & "', ")
            ' Free-text columns (name, spec, unit name, remarks) use the N prefix so that Japanese
            ' text is sent as Unicode. Code columns are sent without it.
            strSQL.AppendLine(" N'" & EscapeSql(PI_BdStruct.HIN_NM1) & "', ")
            strSQL.AppendLine(" N'" & EscapeSql(PI_BdStruct.KIKAKU) & "', ")
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.HIN_SYU_CD) & "', ")
            strSQL.AppendLine(" " & CStr(CInt(PI_BdStruct.KOUSEIHIN_FL)) & ", ")
            strSQL.AppendLine(" " & CStr(CInt(PI_BdStruct.SET_OYAKO_FL)) & ", ")
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.KAZEI_CD) & "', ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.ZEIRIT) & ", ")
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.G_TANKA_KBN) & "', ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.TANI_JUR) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.SUR) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.SIR_NAGASA) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.INSU) & ", ")
            strSQL.AppendLine(" N'" & EscapeSql(PI_BdStruct.SUR_TANI_NM) & "', ")
            ' Values of JUR above 9999999 are never written; the column gets 0 instead, and the
            ' call still succeeds. For example, 12000000 is stored as 0. The update applies the
            ' same limit.
            If PI_BdStruct.JUR <= 9999999 Then
                strSQL.AppendLine(" " & CStr(PI_BdStruct.JUR) & ", ")
            Else
                strSQL.AppendLine(" 0, ")
            End If
            strSQL.AppendLine(" " & CStr(PI_BdStruct.TANKA) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.SUR_TANKA_ZEIOFF) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.JUR_TANKA_ZEIOFF) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.KIN) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.ZEIOFF) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.ZEI) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.IKKATUZEI) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.KAIK_IKKATUZEI) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.MIHA_IKKATUZEI) & ", ")
            strSQL.AppendLine(" N'" & EscapeSql(PI_BdStruct.BIKOU) & "', ")
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.MILL_NO) & "', ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.SEI_DATA_NO) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.CHECK_MK) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.CHOKUSO_FL) & ", ")
            ' The registration date, maintenance date and change date all get the same date on
            ' insert. The update rewrites only the maintenance and change dates, so the
            ' registration date keeps the date of the insert.
            strSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            strSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            strSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.INPMAN) & "', ")
            ' The counter starts at 0 on insert. The update raises it by 1 on each change, so it
            ' counts the changes made to the line.
            strSQL.AppendLine(" " & CStr(0) & " ")

            strSQL.AppendLine(") ")

            ' The insert does not read the affected row count. Success is judged only by the
            ' result code.
            RC = m_Com01.RunSql(strSQL.ToString, 0)

            Select Case RC
                ' A primary key error means a line with the same company, data number and detail
                ' sequence already exists. Nothing is inserted and -255 is returned.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                                    & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                                    & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
                Case Com01Def.Com01Err.Ok
                    Insert_D32_SIR_BD = 0
                Case Else
                    PO_ErrMsg = "仕入データボディの追加に失敗しました。" _
                                    & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
            End Select

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with this class name and this method
            ' name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' D32_SIR_BDの1レコードを更新する
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_BdStruct">仕入データボディ構造体</param>
    ''' <param name="PI_MntYmd">更新年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了 -255:異常終了または更新レコード数0件</returns>
    Function Update_D32_SIR_BD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                                ByRef PI_BdStruct As gtypSirBd, _
                                ByVal PI_MntYmd As String, _
                                ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless the SQL succeeds and changes at least one row.
        Update_D32_SIR_BD = -255

        Dim intRecCnt As Integer
        Dim RC As Com01Def.Com01Err
        Dim strSQL As New StringBuilder

        Try

            PO_ErrMsg = ""
            strSQL.Length = 0
            strSQL.AppendLine("UPDATE D32_SIR_BD SET ")
            strSQL.AppendLine(" LINE_NO = " & CStr(PI_BdStruct.LINE_NO) & ", ")
            strSQL.AppendLine(" DENKU_CD = '" & EscapeSql(PI_BdStruct.DENKU_CD) & "', ")
            strSQL.AppendLine(" JDATA_NO = " & CStr(PI_BdStruct.JDATA_NO) & ", ")
            strSQL.AppendLine(" JYU_NO = '" & EscapeSql(PI_BdStruct.JYU_NO.Trim.PadLeft(9)) & "', ")
            strSQL.AppendLine(" JMEI_SEQ = " & CStr(PI_BdStruct.JMEI_SEQ) & ", ")
            strSQL.AppendLine(" HDATA_NO = " & CStr(PI_BdStruct.HDATA_NO) & ", ")
            strSQL.AppendLine(" HTU_NO = '" & EscapeSql(PI_BdStruct.HTU_NO.Trim.PadLeft(9)) & "', ")
            strSQL.AppendLine(" HMEI_SEQ = " & CStr(PI_BdStruct.HMEI_SEQ) & ", ")
            strSQL.AppendLine(" SOUKO_CD = '" & EscapeSql(PI_BdStruct.SOUKO_CD) & "', ")
            strSQL.AppendLine(" LOT_RENBAN = " & CStr(PI_BdStruct.LOT_RENBAN) & ", ")
            strSQL.AppendLine(" LOT_NO = '" & EscapeSql(PI_BdStruct.LOT_NO) & "', ")
            strSQL.AppendLine(" HIN_CD = '" & EscapeSql(PI_BdStruct.HIN_CD) & "', ")
            strSQL.AppendLine(" SUNPOU_1 = " & CStr(PI_BdStruct.SUNPOU_1) & ", ")
            strSQL.AppendLine(" SUNPOU_2 = " & CStr(PI_BdStruct.SUNPOU_2) & ", ")
            strSQL.AppendLine(" SUNPOU_3 = " & CStr(PI_BdStruct.SUNPOU_3) & ", ")
            strSQL.AppendLine(" SUNPOU_4 = " & CStr(PI_BdStruct.SUNPOU_4) & ", ")
            strSQL.AppendLine(" KOUSA_1_P = " & CStr(PI_BdStruct.KOUSA_1_P) & ", ")
            strSQL.AppendLine(" KOUSA_1_N = " & CStr(PI_BdStruct.KOUSA_1_N) & ", ")
            strSQL.AppendLine(" KOUSA_2_P = " & CStr(PI_BdStruct.KOUSA_2_P) & ", ")
            strSQL.AppendLine(" KOUSA_2_N = " & CStr(PI_BdStruct.KOUSA_2_N) & ", ")
            strSQL.AppendLine(" KOUSA_3_P = " & CStr(PI_BdStruct.KOUSA_3_P) & ", ")
            strSQL.AppendLine(" KOUSA_3_N = " & CStr(PI_BdStruct.KOUSA_3_N) & ", ")
            strSQL.AppendLine(" KOUSA_4_P = " & CStr(PI_BdStruct.KOUSA_4_P) & ", ")
            strSQL.AppendLine(" KOUSA_4_N = " & CStr(PI_BdStruct.KOUSA_4_N) & ", ")
            strSQL.AppendLine(" HIN_NM1 = N'" & EscapeSql(PI_BdStruct.HIN_NM1) & "', ")
            strSQL.AppendLine(" KIKAKU = N'" & EscapeSql(PI_BdStruct.KIKAKU) & "', ")
            strSQL.AppendLine(" HIN_SYU_CD = '" & EscapeSql(PI_BdStruct.HIN_SYU_CD) & "', ")
            strSQL.AppendLine(" KOUSEIHIN_FL = " & CStr(CInt(PI_BdStruct.KOUSEIHIN_FL)) & ", ")
            strSQL.AppendLine(" SET_OYAKO_FL = " & CStr(CInt(PI_BdStruct.SET_OYAKO_FL)) & ", ")
            strSQL.AppendLine(" KAZEI_CD = '" & EscapeSql(PI_BdStruct.KAZEI_CD) & "', ")
            strSQL.AppendLine(" ZEIRIT = " & CStr(PI_BdStruct.ZEIRIT) & ", ")
            strSQL.AppendLine(" G_TANKA_KBN = '" & EscapeSql(PI_BdStruct.G_TANKA_KBN) & "', ")
            strSQL.AppendLine(" TANI_JUR = " & CStr(PI_BdStruct.TANI_JUR) & ", ")
            strSQL.AppendLine(" SUR = " & CStr(PI_BdStruct.SUR) & ", ")
            strSQL.AppendLine(" SIR_NAGASA = " & CStr(PI_BdStruct.SIR_NAGASA) & ", ")
            strSQL.AppendLine(" INSU = " & CStr(PI_BdStruct.INSU) & ", ")
            strSQL.AppendLine(" SUR_TANI_NM = N'" & EscapeSql(PI_BdStruct.SUR_TANI_NM) & "', ")
            ' Uses the same JUR limit as the insert, so a line keeps one rule whether it is added
            ' or changed. Values above 9999999 become 0.
            If PI_BdStruct.JUR <= 9999999 Then
                strSQL.AppendLine(" JUR = " & CStr(PI_BdStruct.JUR) & ", ")
            Else
                strSQL.AppendLine(" JUR = 0, ")
            End If
            strSQL.AppendLine(" TANKA = " & CStr(PI_BdStruct.TANKA) & ", ")
            strSQL.AppendLine(" SUR_TANKA_ZEIOFF = " & CStr(PI_BdStruct.SUR_TANKA_ZEIOFF) & ", ")
            strSQL.AppendLine(" JUR_TANKA_ZEIOFF = " & CStr(PI_BdStruct.JUR_TANKA_ZEIOFF) & ", ")
            strSQL.AppendLine(" KIN = " & CStr(PI_BdStruct.KIN) & ", ")
            strSQL.AppendLine(" ZEIOFF = " & CStr(PI_BdStruct.ZEIOFF) & ", ")
            strSQL.AppendLine(" ZEI = " & CStr(PI_BdStruct.ZEI) & ", ")
            strSQL.AppendLine(" IKKATUZEI = " & CStr(PI_BdStruct.IKKATUZEI) & ", ")
            strSQL.AppendLine(" KAIK_IKKATUZEI = " & CStr(PI_BdStruct.KAIK_IKKATUZEI) & ", ")
            strSQL.AppendLine(" MIHA_IKKATUZEI = " & CStr(PI_BdStruct.MIHA_IKKATUZEI) & ", ")
            strSQL.AppendLine(" BIKOU = N'" & EscapeSql(PI_BdStruct.BIKOU) & "', ")
            strSQL.AppendLine(" MILL_NO = '" & EscapeSql(PI_BdStruct.MILL_NO) & "', ")
            strSQL.AppendLine(" SEI_DATA_NO = " & CStr(PI_BdStruct.SEI_DATA_NO) & ", ")
            strSQL.AppendLine(" CHECK_MK = " & CStr(PI_BdStruct.CHECK_MK) & ", ")
            strSQL.AppendLine(" CHOKUSO_FL = " & CStr(PI_BdStruct.CHOKUSO_FL) & ", ")
            strSQL.AppendLine(" MNT_YMD = '" & EscapeSql(PI_MntYmd) & "', ")
            strSQL.AppendLine(" CHG_YMD = '" & EscapeSql(PI_MntYmd) & "', ")
            strSQL.AppendLine(" INPMAN = '" & EscapeSql(PI_BdStruct.INPMAN) & "', ")
            ' The counter is raised inside the SQL statement from the stored value, not from the
            ' struct. A change made by another terminal in between is therefore not lost from the
            ' count.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")

            strSQL.AppendLine("WHERE ")
            ' The row is found only by data number, detail sequence and company code. LINE_NO and
            ' every other column are overwritten and are not used to find the row.
            strSQL.AppendLine(" DATA_NO = " & CStr(PI_DataNo) & " AND ")
            strSQL.AppendLine(" MEI_SEQ = " & CStr(PI_BdStruct.MEI_SEQ) & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & EscapeSql(PI_KaisyaCd) & "' ")

            RC = m_Com01.RunSql(strSQL.ToString, intRecCnt)

            ' The update has no separate case for a primary key error. Any code other than a lock
            ' error or Normal falls to the general failure message.
            Select Case RC
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" _
                        & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
                Case Com01Def.Com01Err.Ok
                    ' A Normal result that touched no row means no line matched the company, data
                    ' number and detail sequence. This is reported as a failure (-255), not as
                    ' success.
                    If intRecCnt = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" _
                                & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
                    Else
                        Update_D32_SIR_BD = 0
                    End If
                Case Else
                    PO_ErrMsg = "仕入データボディの更新に失敗しました。" _
                                    & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
            End Select

        Catch ex As Exception
            ' Frame 0 is this method, so the message names the class and the update method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' D32_SIR_BDの1レコードを削除する
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_MeiSeq">明細SEQ(-1:全て)</param>
    ''' <returns>0:正常終了 -255:異常終了</returns>
    Function Delete_D32_SIR_BD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String, Optional ByVal PI_MeiSeq As Integer = -1) As Integer

        ' The result stays -255 unless the SQL returns Normal. PI_MeiSeq = -1 means all lines of
        ' the data number.
        Delete_D32_SIR_BD = -255

        Try

            PO_ErrMsg = ""
            Dim intRtn As Integer
            Dim RC As Com01Def.Com01Err
            Dim strSQL As String = ""
            strSQL = strSQL & "DELETE FROM D32_SIR_BD "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " DATA_NO = " & CStr(PI_DataNo) & " AND "

            ' A detail sequence of -1, which is the default, leaves out the MEI_SEQ condition.
            ' Every line of the data number for the company is then deleted. Each condition ends
            ' in AND, so the KAISYA_CD condition must stay last.
            If PI_MeiSeq <> -1 Then
                strSQL = strSQL & " MEI_SEQ = " & CStr(PI_MeiSeq) & " AND "
            End If
            strSQL = strSQL & " KAISYA_CD = '" & EscapeSql(PI_KaisyaCd) & "' "

            RC = m_Com01.RunSql(strSQL, intRtn)

            Select Case RC
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' With -1, the message shows "全て" in place of a detail sequence number,
                    ' because no single line was targeted.
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_MeiSeq) & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[全て])"
                    End If
                ' The delete counts as success even when no row matched. Unlike the update, the
                ' row count is not checked here.
                Case Com01Def.Com01Err.Ok
                    Delete_D32_SIR_BD = 0
                Case Else
                    PO_ErrMsg = "仕入データボディの更新に失敗しました。"
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_MeiSeq) & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[全て])"
                    End If
            End Select

        Catch ex As Exception
            ' Frame 0 is this method, so the message names the class and the delete method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符を二重化する
    ''' </summary>
    Private Shared Function EscapeSql(ByVal value As String) As String
        ' Doubles each single quote so that the value stays inside its SQL string literal. For
        ' example, ab'c becomes ab''c. Numbers are added through CStr and are not passed through
        ' this function.
        Return Replace(value, "'", "''")
    End Function

End Class
