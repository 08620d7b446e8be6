' Builds SQL statements as text and runs them through m_Com01.RunSql. It deletes order headers,
' inserts, updates and deletes order body lines, and deletes order arrival history. Text values
' pass through SqlQuote and sit between single quotes, while numbers are appended unquoted. Every
' public method follows one contract: the result starts at -255 and becomes 0 only after RunSql
' returns OK, and PO_ErrMsg is cleared first. On a lock, key or other failure code, PO_ErrMsg gets
' a Japanese message naming the table and key; on an exception it gets the exception text with
' class and method name. Update and delete statements find rows by KAISYA_CD and HDATA_NO, plus
' HMEI_SEQ for a single body line.
Option Strict Off
Option Explicit On

Imports MainLib.ClsMain.SeldaFenSub
Imports SeldaFen_CMN.SeldaFen_Ctl.SeldaFen_ComCtl
Imports SeldaFen_CMN.SeldaFen_Kanri.SeldaFen_ComKanri
Imports SeldaFen_CMN.SeldaFen_Data.SeldaFen_ComHac

Partial Public Class CLS_D21_Htu

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符を二重化する
    ''' </summary>
    Private Shared Function SqlQuote(ByVal PI_Value As String) As String
        ' A Nothing argument is returned unchanged; when callers join it with &, VB treats it as
        ' an empty string, so the SQL literal comes out as two quotes with nothing between.
        If PI_Value Is Nothing Then
            Return PI_Value
        End If
        ' Doubling each single quote keeps the value inside one SQL string literal: it's becomes
        ' it''s, which the database reads back as it's.
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' 発注データヘッダ削除
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_HDataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns> 0:正常,-255:例外エラー</returns>
    Public Function Delete_D21_HTU_HD(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_HDataNo As Integer, _
                                      ByRef PO_ErrMsg As String) As Integer

        Dim strSql As String

        ' Pre-setting the failure code means every Exit Function below and the Catch path return
        ' -255; only the last statement of the Try sets 0.
        Delete_D21_HTU_HD = -255

        Try

            ' Cleared before any work so that a caller who gets 0 back also sees an empty message.
            PO_ErrMsg = ""

            '初期化
            strSql = ""

            strSql = strSql & "DELETE FROM D21_HTU_HD "

            strSql = strSql & "WHERE "
            ' Each condition ends with AND except the KAISYA_CD one, which closes the WHERE
            ' clause; a new condition must go before it or bring its own AND.
            strSql = strSql & " HDATA_NO = " & PI_HDataNo & " AND "
            strSql = strSql & " KAISYA_CD = '" & SqlQuote(PI_KaisyaCd) & "' "

            ' RunSql is given no row counter here, so this method cannot tell whether any header
            ' row was actually removed; the result depends only on the returned code.
            Select Case m_Com01.RunSql(strSql)

                ' A lock code gets its own message telling the user the row is being processed on
                ' this or another terminal.
                Case Com01Def.Com01Err.LockErr     'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" _
                                & vbCrLf & "(発注データヘッダ　データNo[" & PI_HDataNo & "])"
                    Exit Function

                ' OK falls through to the success assignment; Case Else catches every other code
                ' RunSql can return.
                Case Com01Def.Com01Err.OK          'エラーがない場合
                Case Else                          'その他
                    PO_ErrMsg = "発注データヘッダの更新に失敗しました。" _
                                & vbCrLf & "(発注データヘッダ　データNo[" & PI_HDataNo & "])"
                    Exit Function
            End Select

            Delete_D21_HTU_HD = 0

        Catch ex As Exception
            ' A StackTrace created here has the current method as frame 0, so the message holds
            ' the exception text, a blank line, the reflected class name and the method name,
            ' while the return value stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                 & st.GetMethod.ReflectedType.ToString() & vbCrLf _
                 & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 発注データボディ追加(登録)
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_HDataNo">データNo</param>
    ''' <param name="PI_HtuNo">発注No</param>
    ''' <param name="PI_BdStruct">発注構造体</param>
    ''' <param name="PI_KakouFl">加工フラグ</param>
    ''' <param name="PI_MntYmd">保守日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns> 0:正常,-255:例外エラー</returns>
    Public Function Insert_D22_HTU_BD(ByVal PI_KaisyaCd As String, _
                                       ByVal PI_HDataNo As Integer, _
                                       ByVal PI_HtuNo As String, _
                                       ByRef PI_BdStruct As gtypHtuBd, _
                                       ByVal PI_KakouFl As FKDef.genmKakouFl, _
                                       ByVal PI_MntYmd As String, _
                                       ByRef PO_ErrMsg As String) As Integer

        Dim strSql As String

        Insert_D22_HTU_BD = -255

        Try

            PO_ErrMsg = ""

            '初期化
            strSql = ""

            ' The column list has 55 columns and the VALUES list below has 55 values matched by
            ' position, so a column added or moved here must be added or moved there at the same
            ' place.
            strSql = strSql & "INSERT INTO D22_HTU_BD ("

            strSql = strSql & " KAISYA_CD, "
            strSql = strSql & " HDATA_NO, "
            strSql = strSql & " HTU_NO, "
            strSql = strSql & " HMEI_SEQ, "
            strSql = strSql & " LINE_NO, "
            strSql = strSql & " DENKU_CD, "
            strSql = strSql & " JDATA_NO, "
            strSql = strSql & " JYU_NO, "
            strSql = strSql & " JMEI_SEQ, "
            strSql = strSql & " NYUUKA_FL, "
            strSql = strSql & " PDATA_NO, "
            strSql = strSql & " PMEI_SEQ, "
            strSql = strSql & " SOUKO_CD, "
            strSql = strSql & " HIN_CD, "
            strSql = strSql & " SUNPOU_1, "
            strSql = strSql & " SUNPOU_2, "
            strSql = strSql & " SUNPOU_3, "
            strSql = strSql & " SUNPOU_4, "
            strSql = strSql & " KOUSA_1_P, "
            strSql = strSql & " KOUSA_1_N, "
            strSql = strSql & " KOUSA_2_P, "
            strSql = strSql & " KOUSA_2_N, "
            strSql = strSql & " KOUSA_3_P, "
            strSql = strSql & " KOUSA_3_N, "
            strSql = strSql & " KOUSA_4_P, "
            strSql = strSql & " KOUSA_4_N, "
            strSql = strSql & " HIN_NM1, "
            strSql = strSql & " KIKAKU, "
            strSql = strSql & " HIN_SYU_CD, "
            strSql = strSql & " KOUSEIHIN_FL, "
            strSql = strSql & " SET_OYAKO_FL, "
            strSql = strSql & " KAZEI_CD, "
            strSql = strSql & " ZEIRIT, "
            strSql = strSql & " G_TANKA_KBN, "
            strSql = strSql & " TANI_JUR, "
            strSql = strSql & " SUR, "
            strSql = strSql & " HTU_NAGASA, "
            strSql = strSql & " INSU, "
            strSql = strSql & " SUR_TANI_NM, "
            strSql = strSql & " JUR, "
            strSql = strSql & " TANKA, "
            strSql = strSql & " KIN, "
            strSql = strSql & " ZEIOFF, "
            strSql = strSql & " ZEI, "
            strSql = strSql & " IKKATUZEI, "
            strSql = strSql & " NOUKI_YMD, "
            strSql = strSql & " BIKOU, "
            strSql = strSql & " CHECK_MK, "
            strSql = strSql & " CHOKUSO_FL, "
            strSql = strSql & " KAKOU_FL, "
            strSql = strSql & " TRK_YMD, "
            strSql = strSql & " MNT_YMD, "
            strSql = strSql & " CHG_YMD, "
            strSql = strSql & " INPMAN, "
            strSql = strSql & " CNTER "
            strSql = strSql & ") VALUES ("


            ' Text fields are single-quoted after SqlQuote; numeric struct fields are converted
            ' with CStr and written unquoted.
            strSql = strSql & " '" & SqlQuote(PI_KaisyaCd) & "', "
            strSql = strSql & " " & CStr(PI_HDataNo) & ", "
            ' The order number is trimmed, then right-aligned to 9 characters with leading spaces:
            ' " 4711 " becomes five spaces followed by 4711. A value longer than 9 characters
            ' after trimming is kept as is. The update writes HTU_NO the same way, so both store
            ' the same text.
            strSql = strSql & " '" & SqlQuote(PI_HtuNo.Trim().PadLeft(9)) & "', "
            strSql = strSql & " " & CStr(PI_BdStruct.HMEI_SEQ) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.LINE_NO) & ", "
            strSql = strSql & " '" & SqlQuote(PI_BdStruct.DENKU_CD) & "', "
            strSql = strSql & " " & CStr(PI_BdStruct.JDATA_NO) & ", "
            ' JYU_NO gets the same trim and 9-character left padding as the order number; a
            ' Nothing value makes Trim throw, which lands in the Catch block.
            strSql = strSql & " '" & SqlQuote(PI_BdStruct.JYU_NO.Trim().PadLeft(9)) & "', "
            strSql = strSql & " " & CStr(PI_BdStruct.JMEI_SEQ) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.NYUUKA_FL) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.PDATA_NO) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.PMEI_SEQ) & ", "
            strSql = strSql & " '" & SqlQuote(PI_BdStruct.SOUKO_CD) & "', "
            strSql = strSql & " '" & SqlQuote(PI_BdStruct.HIN_CD) & "', "
            strSql = strSql & " " & CStr(PI_BdStruct.SUNPOU_1) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.SUNPOU_2) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.SUNPOU_3) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.SUNPOU_4) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.KOUSA_1_P) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.KOUSA_1_N) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.KOUSA_2_P) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.KOUSA_2_N) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.KOUSA_3_P) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.KOUSA_3_N) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.KOUSA_4_P) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.KOUSA_4_N) & ", "
            ' The N prefix makes a national-character (Unicode) string literal; it is used for the
            ' name, spec, unit name and remarks columns, while code columns use plain literals.
            strSql = strSql & " N'" & SqlQuote(PI_BdStruct.HIN_NM1) & "', "
            strSql = strSql & " N'" & SqlQuote(PI_BdStruct.KIKAKU) & "', "
            strSql = strSql & " '" & SqlQuote(PI_BdStruct.HIN_SYU_CD) & "', "
            strSql = strSql & " " & CStr(PI_BdStruct.KOUSEIHIN_FL) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.SET_OYAKO_FL) & ", "
            strSql = strSql & " '" & SqlQuote(PI_BdStruct.KAZEI_CD) & "', "
            strSql = strSql & " " & CStr(PI_BdStruct.ZEIRIT) & ", "
            strSql = strSql & " '" & SqlQuote(PI_BdStruct.G_TANKA_KBN) & "', "
            strSql = strSql & " " & CStr(PI_BdStruct.TANI_JUR) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.SUR) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.HTU_NAGASA) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.INSU) & ", "
            strSql = strSql & " N'" & SqlQuote(PI_BdStruct.SUR_TANI_NM) & "', "
            ' JUR values above 9999999 are stored as 0: 9999999 is written as is, 10000000 becomes
            ' 0. The update applies the same bound.
            If PI_BdStruct.JUR <= 9999999 Then
                strSql = strSql & " " & CStr(PI_BdStruct.JUR) & ", "
            Else
                strSql = strSql & " " & "0" & ", "
            End If
            strSql = strSql & " " & CStr(PI_BdStruct.TANKA) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.KIN) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.ZEIOFF) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.ZEI) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.IKKATUZEI) & ", "
            strSql = strSql & " '" & SqlQuote(PI_BdStruct.NOUKI_YMD) & "', "
            strSql = strSql & " N'" & SqlQuote(PI_BdStruct.BIKOU) & "', "
            strSql = strSql & " " & CStr(PI_BdStruct.CHECK_MK) & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.CHOKUSO_FL) & ", "
            ' KAKOU_FL comes from the PI_KakouFl argument, not from the struct.
            strSql = strSql & " " & CStr(PI_KakouFl) & ", "
            ' PI_MntYmd fills TRK_YMD, MNT_YMD and CHG_YMD alike, so a new row starts with all
            ' three dates equal.
            strSql = strSql & " '" & SqlQuote(PI_MntYmd) & "', "
            strSql = strSql & " '" & SqlQuote(PI_MntYmd) & "', "
            strSql = strSql & " '" & SqlQuote(PI_MntYmd) & "', "
            strSql = strSql & " '" & SqlQuote(PI_BdStruct.INPMAN) & "', "
            ' CNTER starts at 0 here; each successful Update_D22_HTU_BD adds 1 to it inside the
            ' SQL.
            strSql = strSql & " " & CStr(0) & " "
            strSql = strSql & ") "

            '登録
            Select Case m_Com01.RunSql(strSql)

                ' Only the insert tests for a primary key code. Its message names HDATA_NO and
                ' HMEI_SEQ so the user can see which line clashed with a row already stored.
                Case Com01Def.Com01Err.PrKeyErr    '主キーエラー（一意制約に反している）
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                                & vbCrLf & "(発注データボディ　データNo[" & PI_HDataNo & "]　明細SEQ[" & PI_BdStruct.HMEI_SEQ & "])"
                    Exit Function
                ' A lock code on insert gets the in-process message with the same data No and line
                ' SEQ details.
                Case Com01Def.Com01Err.LockErr     'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                                & vbCrLf & "(発注データボディ　データNo[" & PI_HDataNo & "]　明細SEQ[" & PI_BdStruct.HMEI_SEQ & "])"
                    Exit Function

                Case Com01Def.Com01Err.OK          'エラーがない場合
                ' Any other failure code ends here with the generic add-failed message and -255.
                Case Else                          'その他
                    PO_ErrMsg = "発注データボディの追加に失敗しました。" _
                                & vbCrLf & "(発注データボディ　データNo[" & PI_HDataNo & "]　明細SEQ[" & PI_BdStruct.HMEI_SEQ & "])"
                    Exit Function
            End Select

            Insert_D22_HTU_BD = 0

        Catch ex As Exception
            ' Same exception handling as the header delete; the return value stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                 & st.GetMethod.ReflectedType.ToString() & vbCrLf _
                 & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 発注データボディ更新
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_HDataNo">データNo</param>
    ''' <param name="PI_HtuNo">発注No</param>
    ''' <param name="PI_BdStruct">発注構造体</param>
    ''' <param name="PI_KakouFl">加工フラグ</param>
    ''' <param name="PI_MntYmd">保守日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns> 0:正常,-255:例外エラー</returns>
    Public Function Update_D22_HTU_BD(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_HDataNo As Integer, _
                                      ByVal PI_HtuNo As String, _
                                      ByRef PI_BdStruct As gtypHtuBd, _
                                      ByVal PI_KakouFl As FKDef.genmKakouFl, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer

        Dim strSql As String

        ' Receives the affected row count from RunSql, so an update that matched nothing can be
        ' told apart from one that changed a row.
        Dim iUpCnt As Integer

        Update_D22_HTU_BD = -255

        Try

            PO_ErrMsg = ""

            '初期化
            strSql = ""

            iUpCnt = 0

            strSql = strSql & "UPDATE D22_HTU_BD SET "

            ' HTU_NO is rewritten with the same trim and 9-character padding as in the insert;
            ' KAISYA_CD, HDATA_NO and HMEI_SEQ are absent from the SET list because they identify
            ' the row.
            strSql = strSql & " HTU_NO = '" & SqlQuote(PI_HtuNo.Trim().PadLeft(9)) & "', "
            strSql = strSql & " LINE_NO = " & CStr(PI_BdStruct.LINE_NO) & ", "
            strSql = strSql & " DENKU_CD = '" & SqlQuote(PI_BdStruct.DENKU_CD) & "', "
            strSql = strSql & " JDATA_NO = " & CStr(PI_BdStruct.JDATA_NO) & ", "
            strSql = strSql & " JYU_NO = '" & SqlQuote(PI_BdStruct.JYU_NO.Trim().PadLeft(9)) & "', "
            strSql = strSql & " JMEI_SEQ = " & CStr(PI_BdStruct.JMEI_SEQ) & ", "
            strSql = strSql & " NYUUKA_FL = " & CStr(PI_BdStruct.NYUUKA_FL) & ", "
            strSql = strSql & " PDATA_NO = " & CStr(PI_BdStruct.PDATA_NO) & ", "
            strSql = strSql & " PMEI_SEQ = " & CStr(PI_BdStruct.PMEI_SEQ) & ", "
            strSql = strSql & " SOUKO_CD = '" & SqlQuote(PI_BdStruct.SOUKO_CD) & "', "
            strSql = strSql & " HIN_CD = '" & SqlQuote(PI_BdStruct.HIN_CD) & "', "
            strSql = strSql & " SUNPOU_1 = " & CStr(PI_BdStruct.SUNPOU_1) & ", "
            strSql = strSql & " SUNPOU_2 = " & CStr(PI_BdStruct.SUNPOU_2) & ", "
            strSql = strSql & " SUNPOU_3 = " & CStr(PI_BdStruct.SUNPOU_3) & ", "
            strSql = strSql & " SUNPOU_4 = " & CStr(PI_BdStruct.SUNPOU_4) & ", "
            strSql = strSql & " KOUSA_1_P = " & CStr(PI_BdStruct.KOUSA_1_P) & ", "
            strSql = strSql & " KOUSA_1_N = " & CStr(PI_BdStruct.KOUSA_1_N) & ", "
            strSql = strSql & " KOUSA_2_P = " & CStr(PI_BdStruct.KOUSA_2_P) & ", "
            strSql = strSql & " KOUSA_2_N = " & CStr(PI_BdStruct.KOUSA_2_N) & ", "
            strSql = strSql & " KOUSA_3_P = " & CStr(PI_BdStruct.KOUSA_3_P) & ", "
            strSql = strSql & " KOUSA_3_N = " & CStr(PI_BdStruct.KOUSA_3_N) & ", "
            strSql = strSql & " KOUSA_4_P = " & CStr(PI_BdStruct.KOUSA_4_P) & ", "
            strSql = strSql & " KOUSA_4_N = " & CStr(PI_BdStruct.KOUSA_4_N) & ", "
            strSql = strSql & " HIN_NM1 = N'" & SqlQuote(PI_BdStruct.HIN_NM1) & "', "
            strSql = strSql & " KIKAKU = N'" & SqlQuote(PI_BdStruct.KIKAKU) & "', "
            strSql = strSql & " HIN_SYU_CD = '" & SqlQuote(PI_BdStruct.HIN_SYU_CD) & "', "
            strSql = strSql & " KOUSEIHIN_FL = " & CStr(PI_BdStruct.KOUSEIHIN_FL) & ", "
            strSql = strSql & " SET_OYAKO_FL = " & CStr(PI_BdStruct.SET_OYAKO_FL) & ", "
            strSql = strSql & " KAZEI_CD = '" & SqlQuote(PI_BdStruct.KAZEI_CD) & "', "
            strSql = strSql & " ZEIRIT = " & CStr(PI_BdStruct.ZEIRIT) & ", "
            strSql = strSql & " G_TANKA_KBN = '" & SqlQuote(PI_BdStruct.G_TANKA_KBN) & "', "
            strSql = strSql & " TANI_JUR = " & CStr(PI_BdStruct.TANI_JUR) & ", "
            strSql = strSql & " SUR = " & CStr(PI_BdStruct.SUR) & ", "
            strSql = strSql & " HTU_NAGASA = " & CStr(PI_BdStruct.HTU_NAGASA) & ", "
            strSql = strSql & " INSU = " & CStr(PI_BdStruct.INSU) & ", "
            strSql = strSql & " SUR_TANI_NM = N'" & SqlQuote(PI_BdStruct.SUR_TANI_NM) & "', "
            ' Same JUR bound as the insert: values above 9999999 are written as 0.
            If PI_BdStruct.JUR <= 9999999 Then
                strSql = strSql & " JUR = " & CStr(PI_BdStruct.JUR) & ", "
            Else
                strSql = strSql & " JUR = 0, "
            End If
            strSql = strSql & " TANKA = " & CStr(PI_BdStruct.TANKA) & ", "
            strSql = strSql & " KIN = " & CStr(PI_BdStruct.KIN) & ", "
            strSql = strSql & " ZEIOFF = " & CStr(PI_BdStruct.ZEIOFF) & ", "
            strSql = strSql & " ZEI = " & CStr(PI_BdStruct.ZEI) & ", "
            strSql = strSql & " IKKATUZEI = " & CStr(PI_BdStruct.IKKATUZEI) & ", "
            strSql = strSql & " NOUKI_YMD = '" & SqlQuote(PI_BdStruct.NOUKI_YMD) & "', "
            strSql = strSql & " BIKOU = N'" & SqlQuote(PI_BdStruct.BIKOU) & "', "
            strSql = strSql & " CHECK_MK = " & CStr(PI_BdStruct.CHECK_MK) & ", "
            strSql = strSql & " CHOKUSO_FL = " & CStr(PI_BdStruct.CHOKUSO_FL) & ", "
            strSql = strSql & " KAKOU_FL = " & CStr(PI_KakouFl) & ", "
            ' TRK_YMD is not in the SET list, so the date written by the insert is kept while
            ' MNT_YMD and CHG_YMD move to PI_MntYmd.
            strSql = strSql & " MNT_YMD = '" & SqlQuote(PI_MntYmd) & "', "
            strSql = strSql & " CHG_YMD = '" & SqlQuote(PI_MntYmd) & "', "
            strSql = strSql & " INPMAN = '" & SqlQuote(PI_BdStruct.INPMAN) & "', "

            ' CNTER is incremented from its stored value inside the statement rather than taken
            ' from the struct; as the last SET item it carries no trailing comma before WHERE.
            strSql = strSql & " CNTER = (CNTER + 1) "

            strSql = strSql & "WHERE "
            strSql = strSql & " HDATA_NO = " & PI_HDataNo & " AND "
            ' This method only matches the key columns and never changes them, so it cannot move a
            ' line to another HMEI_SEQ.
            strSql = strSql & " HMEI_SEQ = " & PI_BdStruct.HMEI_SEQ & " AND "
            strSql = strSql & " KAISYA_CD = '" & SqlQuote(PI_KaisyaCd) & "' "

            '更新
            Select Case m_Com01.RunSql(strSql, iUpCnt)

                ' A lock code exits at once with -255 and the in-process message.
                Case Com01Def.Com01Err.LockErr     'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" _
                                & vbCrLf & "(発注データボディ　データNo[" & PI_HDataNo & "]　明細SEQ[" & PI_BdStruct.HMEI_SEQ & "])"
                    Exit Function

                Case Com01Def.Com01Err.OK          'エラーがない場合
                    ' An OK code with zero updated rows means no body line had this company, data
                    ' No and SEQ. The method then exits with -255 and a no-data message instead of
                    ' reporting success.
                    If iUpCnt = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" _
                                    & vbCrLf & "(発注データボディ　データNo[" & PI_HDataNo & "]　明細SEQ[" & PI_BdStruct.HMEI_SEQ & "])"
                        Exit Function
                    End If

                ' Every other code, including a key error, gets the generic update-failed message.
                Case Else                          'その他
                    PO_ErrMsg = "発注データボディの更新に失敗しました。" _
                                & vbCrLf & "(発注データボディ　データNo[" & PI_HDataNo & "]　明細SEQ[" & PI_BdStruct.HMEI_SEQ & "])"
                    Exit Function
            End Select


            Update_D22_HTU_BD = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                 & st.GetMethod.ReflectedType.ToString() & vbCrLf _
                 & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 発注データボディ行削除
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_HDataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_HMeiSeq">明細SEQ</param>
    ''' <returns> 0:正常,-255:例外エラー</returns>
    Public Function Delete_D22_HTU_BD(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_HDataNo As Integer, _
                                      ByRef PO_ErrMsg As String, _
                                      Optional ByVal PI_HMeiSeq As Integer = -1) As Integer

        Dim strSql As String

        ' Same -255 preset, so only the final assignment in the Try returns success.
        Delete_D22_HTU_BD = -255

        Try

            PO_ErrMsg = ""

            '初期化
            strSql = ""

            strSql = strSql & "DELETE FROM D22_HTU_BD "

            strSql = strSql & "WHERE "
            strSql = strSql & " HDATA_NO = " & PI_HDataNo & " AND "

            ' The default -1 for PI_HMeiSeq means every body line of the data No. With 3, the
            ' WHERE clause becomes HDATA_NO = n AND HMEI_SEQ = 3 AND KAISYA_CD = '...'; with -1
            ' the HMEI_SEQ condition is left out. A stored line SEQ of -1 therefore cannot be
            ' deleted on its own.
            If PI_HMeiSeq <> -1 Then
                strSql = strSql & " HMEI_SEQ = " & PI_HMeiSeq & " AND "
            End If

            ' KAISYA_CD stays the last condition in both cases, so the optional HMEI_SEQ condition
            ' carries its own trailing AND.
            strSql = strSql & " KAISYA_CD = '" & SqlQuote(PI_KaisyaCd) & "' "

            Select Case m_Com01.RunSql(strSql)

                Case Com01Def.Com01Err.LockErr     'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' The message names the single SEQ, or the word for all when the whole order's
                    ' lines were targeted.
                    If PI_HMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(発注データボディ　データNo[" & PI_HDataNo & "]　明細SEQ[" & PI_HMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(発注データボディ　データNo[" & PI_HDataNo & "]　明細SEQ[全て])"
                    End If

                    Exit Function

                Case Com01Def.Com01Err.OK          'エラーがない場合
                Case Else                          'その他
                    PO_ErrMsg = "発注データボディの更新に失敗しました。"
                    ' The failure message uses the same single-SEQ or all-lines detail as the lock
                    ' message.
                    If PI_HMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(発注データボディ　データNo[" & PI_HDataNo & "]　明細SEQ[" & PI_HMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(発注データボディ　データNo[" & PI_HDataNo & "]　明細SEQ[全て])"
                    End If
                    Exit Function
            End Select

            Delete_D22_HTU_BD = 0

        Catch ex As Exception
            ' Same exception reporting as the other methods; the return value stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                 & st.GetMethod.ReflectedType.ToString() & vbCrLf _
                 & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 発注入荷履歴削除
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_HDataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns> 0:正常,-255:例外エラー</returns>
    Public Function Delete_D23_HTU_NYUUKA_All(ByVal PI_KaisyaCd As String, _
                                               ByVal PI_HDataNo As Integer, _
                                               ByRef PO_ErrMsg As String) As Integer

        Dim strSql As String

        Delete_D23_HTU_NYUUKA_All = -255

        Try

            PO_ErrMsg = ""

            '初期化
            strSql = ""

            ' Removes every arrival history row of the data No; this statement has no line filter.
            strSql = strSql & "DELETE FROM D23_HTU_NYUUKA "

            strSql = strSql & "WHERE "
            strSql = strSql & " HDATA_NO = " & PI_HDataNo & " AND "
            strSql = strSql & " KAISYA_CD = '" & SqlQuote(PI_KaisyaCd) & "' "

            ' No row count is requested, so zero matched rows still returns 0 when RunSql returns
            ' OK.
            Select Case m_Com01.RunSql(strSql)

                Case Com01Def.Com01Err.LockErr     'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" _
                                & vbCrLf & "(発注入荷履歴　データNo[" & PI_HDataNo & "])"
                    Exit Function

                Case Com01Def.Com01Err.OK          'エラーがない場合
                Case Else                          'その他
                    PO_ErrMsg = "発注入荷履歴の更新に失敗しました。" _
                                & vbCrLf & "(発注入荷履歴　データNo[" & PI_HDataNo & "])"
                    Exit Function
            End Select

            Delete_D23_HTU_NYUUKA_All = 0

        Catch ex As Exception
            ' Same exception reporting as the other methods: message, class name and method name,
            ' with -255 returned.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                 & st.GetMethod.ReflectedType.ToString() & vbCrLf _
                 & st.GetMethod.Name
        End Try

    End Function
End Class
