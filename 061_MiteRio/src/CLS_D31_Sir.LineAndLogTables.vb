' Provides the database writes for purchase detail lines and their history copies: inserting,
' updating and deleting rows of D32_SIR_BD, copying a header (D31_SIR_HD) or all of its lines into
' the log tables DR31_SIR_HD_LOG and DR32_SIR_BD_LOG, and deleting D36_SIR_KESI rows. Every method
' starts its result at -255, clears PO_ErrMsg, runs one statement through m_Com01.RunSql and sets
' 0 only when RunSql returns Com01Err.Ok; other codes and exceptions become a message in
' PO_ErrMsg. The D32 statements put values into the SQL text, with EscapeSql doubling quotes,
' while the log copies and the D36 delete pass values as SqlParameter objects. The log copies read
' the source tables at call time, so they must run before the rows they copy are changed or
' deleted.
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

        ' The failure value is set first, so only the Com01Err.Ok branch below turns it into 0;
        ' any other return code or an exception leaves -255.
        Insert_D32_SIR_BD = -255
        Dim RC As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            strSQL.Length = 0
            ' The column list below and the VALUES list after it are matched by position, so a
            ' column added, removed or moved here must be changed at the same place in both lists.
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
            ' String values go inside single quotes after EscapeSql, and numeric values are
            ' written through CStr with no quotes. KAISYA_CD and DATA_NO come from the parameters,
            ' and every other value comes from PI_BdStruct.
            strSQL.AppendLine(" '" & EscapeSql(PI_KaisyaCd) & "', ")
            strSQL.AppendLine(" " & CStr(PI_DataNo) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.MEI_SEQ) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.LINE_NO) & ", ")
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.DENKU_CD) & "', ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.JDATA_NO) & ", ")
            ' The number is trimmed and then right-aligned to nine characters. For example, " 123
            ' " becomes six spaces followed by "123". A value already longer than nine characters
            ' is left at its own length. A Nothing value makes Trim throw, so the Catch block
            ' returns -255.
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.JYU_NO.Trim.PadLeft(9)) & "', ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.JMEI_SEQ) & ", ")
            strSQL.AppendLine(" " & CStr(PI_BdStruct.HDATA_NO) & ", ")
            ' HTU_NO gets the same trim and nine-character left padding as JYU_NO above.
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
            ' The KOUSA values are converted with CStr and placed inside quotes without EscapeSql,
            ' so they reach the database as string literals. Update_D32_SIR_BD writes the same
            ' fields without quotes.
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_1_P) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_1_N) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_2_P) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_2_N) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_3_P) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_3_N) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_4_P) & "', ")
            strSQL.AppendLine(" '" & CStr(PI_BdStruct.KOUSA_4_N) & "', ")
            ' The N prefix makes these SQL Server Unicode literals, so multibyte text in the name,
            ' specification, unit name and remark fields is kept. The code-like fields use plain
            ' quotes.
            strSQL.AppendLine(" N'" & EscapeSql(PI_BdStruct.HIN_NM1) & "', ")
            strSQL.AppendLine(" N'" & EscapeSql(PI_BdStruct.KIKAKU) & "', ")
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.HIN_SYU_CD) & "', ")
            ' The two flags are converted to integers and written as bare numbers.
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
            ' JUR values up to 9,999,999 are written as they are. Larger values are written as 0
            ' and do not fail the insert. For example, 10,000,000 is stored as 0. Values below
            ' zero are not capped.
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
            ' TRK_YMD, MNT_YMD and CHG_YMD all get the same PI_MntYmd on insert. Only the update
            ' method changes MNT_YMD and CHG_YMD afterwards.
            strSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            strSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            strSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            ' INPMAN comes from the structure, not from the logged-in operator.
            strSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.INPMAN) & "', ")
            ' The counter starts at 0 for a new row. Each Update_D32_SIR_BD call adds one to it in
            ' the database.
            strSQL.AppendLine(" " & CStr(0) & " ")

            strSQL.AppendLine(") ")

            ' The second argument is passed as 0, and the insert does not look at a row count;
            ' only the return code decides the result.
            RC = m_Com01.RunSql(strSQL.ToString, 0)

            ' Each message ends with the data number and line sequence so the failing row can be
            ' identified. A duplicate key and a lock get their own messages, and every other code
            ' falls to Case Else.
            Select Case RC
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
            ' Frame 0 of a new StackTrace is this method, so the message joins the exception text,
            ' the declaring class name and this method's name, separated by blank lines. The
            ' result stays -255.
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

        ' Besides the error return codes, an update that matches no row also returns -255 (see the
        ' intRecCnt check below).
        Update_D32_SIR_BD = -255

        Dim intRecCnt As Integer
        Dim RC As Com01Def.Com01Err
        Dim strSQL As New StringBuilder

        Try

            PO_ErrMsg = ""
            strSQL.Length = 0
            strSQL.AppendLine("UPDATE D32_SIR_BD SET ")
            ' The SET list leaves out the key columns KAISYA_CD, DATA_NO and MEI_SEQ, as well as
            ' TRK_YMD, UDATA_NO and UMEI_SEQ, so an update keeps their stored values.
            strSQL.AppendLine(" LINE_NO = " & CStr(PI_BdStruct.LINE_NO) & ", ")
            strSQL.AppendLine(" DENKU_CD = '" & EscapeSql(PI_BdStruct.DENKU_CD) & "', ")
            strSQL.AppendLine(" JDATA_NO = " & CStr(PI_BdStruct.JDATA_NO) & ", ")
            ' These use the same trim and nine-character padding as the insert, so a value that is
            ' inserted and later updated is stored in the same form.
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
            ' Here the KOUSA values are written as bare CStr text without quotes.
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
            ' This is the same cap as the insert: a JUR above 9,999,999 is stored as 0.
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
            ' Only MNT_YMD and CHG_YMD take the new date; the registration date set on insert is
            ' not touched.
            strSQL.AppendLine(" MNT_YMD = '" & EscapeSql(PI_MntYmd) & "', ")
            strSQL.AppendLine(" CHG_YMD = '" & EscapeSql(PI_MntYmd) & "', ")
            strSQL.AppendLine(" INPMAN = '" & EscapeSql(PI_BdStruct.INPMAN) & "', ")
            ' The counter is increased in the database, not taken from the structure. For example,
            ' a row inserted with 0 holds 1 after its first update and 2 after its second.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")

            strSQL.AppendLine("WHERE ")
            ' The row is found by data number, line sequence (PI_BdStruct.MEI_SEQ) and company
            ' code, so MEI_SEQ in the structure must name an existing line.
            strSQL.AppendLine(" DATA_NO = " & CStr(PI_DataNo) & " AND ")
            strSQL.AppendLine(" MEI_SEQ = " & CStr(PI_BdStruct.MEI_SEQ) & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & EscapeSql(PI_KaisyaCd) & "' ")

            ' The code reads intRecCnt after this call as the number of rows the UPDATE changed.
            RC = m_Com01.RunSql(strSQL.ToString, intRecCnt)

            Select Case RC
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" _
                        & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"
                Case Com01Def.Com01Err.Ok
                    ' An Ok return that changed zero rows is still treated as a failure, with a
                    ' "no data to update" message. This case is how a row deleted elsewhere, or a
                    ' wrong key, is reported.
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
            ' The exception text, class name and method name are built the same way as in
            ' Insert_D32_SIR_BD, and the result stays -255.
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

        ' Unlike the update, this delete does not check the row count, so deleting a row that does
        ' not exist still returns 0.
        Delete_D32_SIR_BD = -255

        Try

            PO_ErrMsg = ""
            Dim intRtn As Integer
            Dim RC As Com01Def.Com01Err
            ' The statement is built by plain string concatenation. Each fragment ends with a
            ' space so the pieces do not run together.
            Dim strSQL As String = ""
            strSQL = strSQL & "DELETE FROM D32_SIR_BD "
            strSQL = strSQL & "WHERE "
            ' Each optional condition ends with AND, and the KAISYA_CD condition is always last.
            ' This keeps the WHERE clause valid whether or not the MEI_SEQ condition is added.
            strSQL = strSQL & " DATA_NO = " & CStr(PI_DataNo) & " AND "

            ' Passing -1 (the default) leaves MEI_SEQ out, so every line of the data number is
            ' removed. For example, PI_DataNo 15 with PI_MeiSeq -1 gives "WHERE DATA_NO = 15 AND
            ' KAISYA_CD = '…'", while PI_MeiSeq 3 adds "MEI_SEQ = 3 AND".
            If PI_MeiSeq <> -1 Then
                strSQL = strSQL & " MEI_SEQ = " & CStr(PI_MeiSeq) & " AND "
            End If
            strSQL = strSQL & " KAISYA_CD = '" & EscapeSql(PI_KaisyaCd) & "' "

            ' intRtn receives the count argument but is not read afterwards.
            RC = m_Com01.RunSql(strSQL, intRtn)

            Select Case RC
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' The key shown in the message is either the single line sequence or 全て when
                    ' every line was targeted, matching the SQL that was built.
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_MeiSeq) & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(仕入データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[全て])"
                    End If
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
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符を二重化する
    ''' </summary>
    Private Shared Function EscapeSql(ByVal value As String) As String
        ' Every single quote is doubled so a value stays inside its SQL string literal. For
        ' example, a'b becomes a''b. The callers supply the surrounding quotes.
        Return Replace(value, "'", "''")
    End Function

    '----DR31_SIR_HD_LOG / DR32_SIR_BD_LOG / D36_SIR_KESI-----
    ''' <summary>
    ''' 仕入データヘッダ(D31_SIR_HD)の1伝票を仕入履歴データヘッダ(DR31_SIR_HD_LOG)へ写す。
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_LogKbn">ログ区分</param>
    ''' <param name="PI_MntYmd">処理日時</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了 -255:異常終了</returns>
    Public Function Insert_DR31_SIR_HD_LOG(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_LogKbn As FKDef.genmLogKbn, _
                                  ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Copies the header row as it stands now, with LOG_FL = PI_LogKbn and MNT_YMD/CHG_YMD = PI_MntYmd (the same rules as CLS_D21_Htu.Insert_DR21_HTU_HD_LOG).
        Insert_DR31_SIR_HD_LOG = -255

        Dim strSQL As New StringBuilder()
        Dim Err As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            ' The INSERT column list and the SELECT list are matched by position.
            strSQL.Append("INSERT INTO DR31_SIR_HD_LOG ")
            ' The column list and the SELECT list below are positional, so LOG_FL, MNT_YMD,
            ' CHG_YMD and INPMAN must stay at matching places in both lists.
            strSQL.Append("(")
            strSQL.Append(" KAISYA_CD, DATA_NO, SETL_YMD, MON_SIMYMD, DEN_YMD, HAIT_YMD,")
            strSQL.Append(" TIKU_CD, DEN_NO, SIHSK_CD, SIRSK_CD, SIRSK_NM1, SIRSK_NM2,")
            strSQL.Append(" GOTANTOU, GENKAKE_FL, KAKOU_FL, TAX_PROC_FL, JDATA_NO, JYU_NO,")
            strSQL.Append(" HDATA_NO, HTU_NO, UDATA_NO, TAN_CD, BUKA_CD, JIGYOU_CD,")
            strSQL.Append(" PROJ_CD, KENMEI, CHOKUSO_CD, CHOKUSO_NM1, CHOKUSO_NM2, POST_NO,")
            strSQL.Append(" ADR1, ADR2, TELNO, SIME_YMD, KEIJO_FL, TEKI_CD,")
            strSQL.Append(" TEKI_NM1, TEKI_NM2, MEMO, FILE_PATH, CHECK_FL, DEN_FL,")
            strSQL.Append(" TENSO_FL, SIH_FL, IMPORT_FL, TOTAL_KIN, LINE_CNT, LOG_FL,")
            strSQL.Append(" TRK_YMD, MNT_YMD, CHG_YMD, INPMAN, CNTER, MNT_PC_NM,")
            strSQL.Append(" MNT_PG_ID")
            strSQL.AppendLine(") ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" SH.KAISYA_CD, SH.DATA_NO, SH.SETL_YMD, SH.MON_SIMYMD, SH.DEN_YMD, SH.HAIT_YMD,")
            strSQL.AppendLine(" SH.TIKU_CD, SH.DEN_NO, SH.SIHSK_CD, SH.SIRSK_CD, SH.SIRSK_NM1, SH.SIRSK_NM2,")
            strSQL.AppendLine(" SH.GOTANTOU, SH.GENKAKE_FL, SH.KAKOU_FL, SH.TAX_PROC_FL, SH.JDATA_NO, SH.JYU_NO,")
            strSQL.AppendLine(" SH.HDATA_NO, SH.HTU_NO, SH.UDATA_NO, SH.TAN_CD, SH.BUKA_CD, SH.JIGYOU_CD,")
            strSQL.AppendLine(" SH.PROJ_CD, SH.KENMEI, SH.CHOKUSO_CD, SH.CHOKUSO_NM1, SH.CHOKUSO_NM2, SH.POST_NO,")
            strSQL.AppendLine(" SH.ADR1, SH.ADR2, SH.TELNO, SH.SIME_YMD, SH.KEIJO_FL, SH.TEKI_CD,")
            strSQL.AppendLine(" SH.TEKI_NM1, SH.TEKI_NM2, SH.MEMO, SH.FILE_PATH, SH.CHECK_FL, SH.DEN_FL,")
            ' LOG_FL is bound to the numeric value of PI_LogKbn. All other header columns up to
            ' this point are copied unchanged from the current D31_SIR_HD row.
            strSQL.AppendLine(" SH.TENSO_FL, SH.SIH_FL, SH.IMPORT_FL, SH.TOTAL_KIN, SH.LINE_CNT, @LOG_FL,")
            ' The same @MNT_YMD parameter fills both MNT_YMD and CHG_YMD. TRK_YMD keeps the
            ' header's original registration date.
            strSQL.AppendLine(" SH.TRK_YMD, @MNT_YMD, @MNT_YMD,")
            ' A delete log records the operator who deletes; the other kinds copy the stored INPMAN.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                strSQL.AppendLine(" @INPMAN,")
            Else
                strSQL.AppendLine(" SH.INPMAN,")
            End If
            ' CNTER, MNT_PC_NM and MNT_PG_ID are copied as stored, so the log row records the
            ' counter value the header had when it was copied.
            strSQL.AppendLine(" SH.CNTER, SH.MNT_PC_NM, SH.MNT_PG_ID")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D31_SIR_HD AS SH ")
            strSQL.AppendLine("WHERE ")
            ' Only the header with this data number and company code is copied. If none exists,
            ' the INSERT…SELECT adds nothing, and because no row count is checked, an Ok return
            ' still gives 0.
            strSQL.AppendLine(" SH.DATA_NO = @DATA_NO AND ")
            strSQL.AppendLine(" SH.KAISYA_CD = @KAISYA_CD ")

            Dim lstParam As New List(Of System.Data.SqlClient.SqlParameter)
            ' The parameters are bound by name, so their order in the list does not matter.
            ' However, every @name in the SQL text must have a matching entry.
            lstParam.Add(New System.Data.SqlClient.SqlParameter("@LOG_FL", CInt(PI_LogKbn)))
            lstParam.Add(New System.Data.SqlClient.SqlParameter("@MNT_YMD", PI_MntYmd))
            ' @INPMAN is added only in the delete case, matching the SQL branch above that refers
            ' to it. Changing one condition without the other leaves a parameter the statement
            ' does not declare, or one that is missing.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                lstParam.Add(New System.Data.SqlClient.SqlParameter("@INPMAN", FK01.gstrInpMan))
            End If
            lstParam.Add(New System.Data.SqlClient.SqlParameter("@DATA_NO", PI_DataNo))
            lstParam.Add(New System.Data.SqlClient.SqlParameter("@KAISYA_CD", PI_KaisyaCd))
            ' The parameters travel with the statement, so these values are not escaped by
            ' EscapeSql.
            Err = m_Com01.RunSql(strSQL.ToString, 0, lstParam.ToArray())

            ' The messages identify the log by data number and the processing date passed in,
            ' rather than by a line sequence.
            Select Case Err
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                              & vbCrLf & "(仕入履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                              & vbCrLf & "(仕入履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.Ok
                    Insert_DR31_SIR_HD_LOG = 0
                Case Else
                    PO_ErrMsg = "仕入履歴データヘッダの追加に失敗しました。" _
                              & vbCrLf & "(仕入履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
            End Select

        Catch ex As Exception
            ' As in the other methods, the exception text, class and method name are returned in
            ' PO_ErrMsg, and the result stays -255.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 仕入データボディ(D32_SIR_BD)の1伝票の全明細を仕入履歴データボディ(DR32_SIR_BD_LOG)へ写す。
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_LogKbn">ログ区分</param>
    ''' <param name="PI_MntYmd">処理日時</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了 -255:異常終了</returns>
    Public Function Insert_DR32_SIR_BD_LOG_All(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_LogKbn As FKDef.genmLogKbn, _
                                  ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Copies every body line of the data number. The body log has no LOG_FL column, so PI_LogKbn only decides INPMAN (as in CLS_D21_Htu.Insert_DR22_HTU_BD_LOG_All).
        Insert_DR32_SIR_BD_LOG_All = -255

        Dim strSQL As New StringBuilder()
        Dim Err As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            ' The INSERT column list and the SELECT list are matched by position.
            strSQL.Append("INSERT INTO DR32_SIR_BD_LOG ")
            strSQL.Append("(")
            ' This list includes DEN_NO, DEN_YMD, GENTANKA, TANKA_ZEIOFF, Z_G_TANKA_KBN and
            ' Z_TANKA. These are copied from D32_SIR_BD, so both tables must have them in the same
            ' positions.
            strSQL.Append(" KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, JDATA_NO,")
            strSQL.Append(" JYU_NO, JMEI_SEQ, HDATA_NO, HTU_NO, HMEI_SEQ, UDATA_NO,")
            strSQL.Append(" UMEI_SEQ, SOUKO_CD, LOT_RENBAN, LOT_NO, HIN_CD, SUNPOU_1,")
            strSQL.Append(" SUNPOU_2, SUNPOU_3, SUNPOU_4, KOUSA_1_P, KOUSA_1_N, KOUSA_2_P,")
            strSQL.Append(" KOUSA_2_N, KOUSA_3_P, KOUSA_3_N, KOUSA_4_P, KOUSA_4_N, HIN_NM1,")
            strSQL.Append(" KIKAKU, HIN_SYU_CD, KOUSEIHIN_FL, SET_OYAKO_FL, KAZEI_CD, ZEIRIT,")
            strSQL.Append(" G_TANKA_KBN, TANI_JUR, SUR, SIR_NAGASA, INSU, SUR_TANI_NM,")
            strSQL.Append(" JUR, TANKA, SUR_TANKA_ZEIOFF, JUR_TANKA_ZEIOFF, KIN, ZEIOFF,")
            strSQL.Append(" ZEI, IKKATUZEI, KAIK_IKKATUZEI, MIHA_IKKATUZEI, BIKOU, MILL_NO,")
            strSQL.Append(" SEI_DATA_NO, CHECK_MK, CHOKUSO_FL, DEN_NO, DEN_YMD, GENTANKA,")
            strSQL.Append(" TANKA_ZEIOFF, Z_G_TANKA_KBN, Z_TANKA, TRK_YMD, MNT_YMD, CHG_YMD,")
            strSQL.Append(" INPMAN, CNTER")
            strSQL.AppendLine(") ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" SB.KAISYA_CD, SB.DATA_NO, SB.MEI_SEQ, SB.LINE_NO, SB.DENKU_CD, SB.JDATA_NO,")
            strSQL.AppendLine(" SB.JYU_NO, SB.JMEI_SEQ, SB.HDATA_NO, SB.HTU_NO, SB.HMEI_SEQ, SB.UDATA_NO,")
            strSQL.AppendLine(" SB.UMEI_SEQ, SB.SOUKO_CD, SB.LOT_RENBAN, SB.LOT_NO, SB.HIN_CD, SB.SUNPOU_1,")
            strSQL.AppendLine(" SB.SUNPOU_2, SB.SUNPOU_3, SB.SUNPOU_4, SB.KOUSA_1_P, SB.KOUSA_1_N, SB.KOUSA_2_P,")
            strSQL.AppendLine(" SB.KOUSA_2_N, SB.KOUSA_3_P, SB.KOUSA_3_N, SB.KOUSA_4_P, SB.KOUSA_4_N, SB.HIN_NM1,")
            strSQL.AppendLine(" SB.KIKAKU, SB.HIN_SYU_CD, SB.KOUSEIHIN_FL, SB.SET_OYAKO_FL, SB.KAZEI_CD, SB.ZEIRIT,")
            strSQL.AppendLine(" SB.G_TANKA_KBN, SB.TANI_JUR, SB.SUR, SB.SIR_NAGASA, SB.INSU, SB.SUR_TANI_NM,")
            strSQL.AppendLine(" SB.JUR, SB.TANKA, SB.SUR_TANKA_ZEIOFF, SB.JUR_TANKA_ZEIOFF, SB.KIN, SB.ZEIOFF,")
            strSQL.AppendLine(" SB.ZEI, SB.IKKATUZEI, SB.KAIK_IKKATUZEI, SB.MIHA_IKKATUZEI, SB.BIKOU, SB.MILL_NO,")
            strSQL.AppendLine(" SB.SEI_DATA_NO, SB.CHECK_MK, SB.CHOKUSO_FL, SB.DEN_NO, SB.DEN_YMD, SB.GENTANKA,")
            ' MNT_YMD and CHG_YMD take @MNT_YMD, while TRK_YMD keeps each line's own registration
            ' date.
            strSQL.AppendLine(" SB.TANKA_ZEIOFF, SB.Z_G_TANKA_KBN, SB.Z_TANKA, SB.TRK_YMD, @MNT_YMD, @MNT_YMD,")
            ' A delete log records the operator who deletes; the other kinds copy the stored INPMAN.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                strSQL.AppendLine(" @INPMAN,")
            Else
                strSQL.AppendLine(" SB.INPMAN,")
            End If
            strSQL.AppendLine(" SB.CNTER")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D32_SIR_BD AS SB ")
            strSQL.AppendLine("WHERE ")
            ' There is no MEI_SEQ condition, so one statement copies every line of the data
            ' number. If this runs after Delete_D32_SIR_BD has removed the lines, it copies
            ' nothing and still returns 0 on Ok.
            strSQL.AppendLine(" SB.DATA_NO = @DATA_NO AND ")
            strSQL.AppendLine(" SB.KAISYA_CD = @KAISYA_CD ")

            Dim lstParam As New List(Of System.Data.SqlClient.SqlParameter)
            lstParam.Add(New System.Data.SqlClient.SqlParameter("@MNT_YMD", PI_MntYmd))
            ' @INPMAN is bound only when the SQL above refers to it. The two conditions must stay
            ' the same.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                lstParam.Add(New System.Data.SqlClient.SqlParameter("@INPMAN", FK01.gstrInpMan))
            End If
            lstParam.Add(New System.Data.SqlClient.SqlParameter("@DATA_NO", PI_DataNo))
            lstParam.Add(New System.Data.SqlClient.SqlParameter("@KAISYA_CD", PI_KaisyaCd))
            ' The count argument is 0, so the number of lines copied is not checked.
            Err = m_Com01.RunSql(strSQL.ToString, 0, lstParam.ToArray())

            ' The message key shows 全て for the line sequence because every line of the data number
            ' is copied at once.
            Select Case Err
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                              & vbCrLf & "(仕入履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                              & vbCrLf & "(仕入履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.Ok
                    Insert_DR32_SIR_BD_LOG_All = 0
                Case Else
                    PO_ErrMsg = "仕入履歴データボディの追加に失敗しました。" _
                              & vbCrLf & "(仕入履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 消費税繰り延べ処理済データ(D36_SIR_KESI)を削除する
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_MeiSeq">明細SEQ(-1:全て)</param>
    ''' <returns>0:正常終了 -255:異常終了</returns>
    Function Delete_D36_SIR_KESI(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String, Optional ByVal PI_MeiSeq As Integer = -1) As Integer

        ' Same rules as Delete_D32_SIR_BD: -1 deletes every line of the data number, and no
        ' matching row is not an error.
        Delete_D36_SIR_KESI = -255

        Try

            PO_ErrMsg = ""
            Dim RC As Com01Def.Com01Err
            Dim strSQL As String = ""
            ' Unlike Delete_D32_SIR_BD, this delete sends its values as SqlParameter objects. Each
            ' condition added to the text has its matching parameter added on the next line.
            Dim lstParam As New List(Of System.Data.SqlClient.SqlParameter)
            strSQL = strSQL & "DELETE FROM D36_SIR_KESI "
            strSQL = strSQL & "WHERE "
            ' The trailing AND leads into either the optional MEI_SEQ condition or the final
            ' KAISYA_CD condition.
            strSQL = strSQL & " DATA_NO = @DATA_NO AND "
            lstParam.Add(New System.Data.SqlClient.SqlParameter("@DATA_NO", PI_DataNo))
            ' @MEI_SEQ is declared and bound only when a single line is targeted. With -1, neither
            ' the condition nor the parameter exists.
            If PI_MeiSeq <> -1 Then
                strSQL = strSQL & " MEI_SEQ = @MEI_SEQ AND "
                lstParam.Add(New System.Data.SqlClient.SqlParameter("@MEI_SEQ", PI_MeiSeq))
            End If
            strSQL = strSQL & " KAISYA_CD = @KAISYA_CD "
            lstParam.Add(New System.Data.SqlClient.SqlParameter("@KAISYA_CD", PI_KaisyaCd))

            ' The count argument is 0, so deleting nothing is reported as success.
            RC = m_Com01.RunSql(strSQL, 0, lstParam.ToArray())

            ' The message key is built once here and shared by both error branches. It names
            ' either the single line sequence or 全て.
            Dim strKey As String
            If PI_MeiSeq <> -1 Then
                strKey = "(消費税繰り延べ処理済データ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_MeiSeq) & "])"
            Else
                strKey = "(消費税繰り延べ処理済データ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[全て])"
            End If
            ' No primary-key case is needed for a delete; a lock gets its own message, and every
            ' other non-Ok code gets the general delete-failure text.
            Select Case RC
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & strKey
                Case Com01Def.Com01Err.Ok
                    Delete_D36_SIR_KESI = 0
                Case Else
                    PO_ErrMsg = "消費税繰り延べ処理済データの削除に失敗しました。" & vbCrLf & strKey
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

End Class
