' Writes order-history audit rows and maintains effective-stock rows for CLS_D21_Htu. Each method
' builds one SQL statement as text and runs it through m_Com01.RunSql. The two log methods copy
' rows that already exist in D21_HTU_HD and D22_HTU_BD into their log tables with INSERT…SELECT.
' Because they read from those tables, a log of a deletion only captures data if it runs before
' the source rows are removed. The R32_YUKO_SOUKO_HIN methods insert, update and delete rows
' matched on DEN_BNR_CD '0', DATA_NO, MEI_SEQ and the company code in FK01.gstrKaiCd. Every method
' returns 0 on success and keeps -255 on any failure or caught exception, with PO_ErrMsg carrying
' the reason.
Option Strict Off
Option Explicit On

Imports System.Text
Partial Public Class CLS_D21_Htu


    ''' <summary>
    ''' Groups a header data number and a line sequence number with six Decimal amounts, so the
    ''' related values can be passed around together as one value-type record.
    ''' </summary>
    Public Structure gtypNyuukaInfo
        Dim HDATA_NO As Integer
        Dim HMEI_SEQ As Integer
        Dim HTU_INSU As Decimal
        Dim HTU_JUR As Decimal
        Dim NyuukaInsu_Other As Decimal
        Dim NyuukaJur_Other As Decimal
        Dim Sir_Insu As Decimal
        Dim Sir_Jur As Decimal

        ''' <summary>
        ''' Sets all eight fields back to zero. A freshly declared structure already starts at zero,
        ''' so this matters when an existing instance is reused for another line.
        ''' </summary>
        Public Sub Initialize()

            HDATA_NO = 0
            HMEI_SEQ = 0
            HTU_INSU = 0
            HTU_JUR = 0
            NyuukaInsu_Other = 0
            NyuukaJur_Other = 0
            Sir_Insu = 0
            Sir_Jur = 0

        End Sub
    End Structure

    ''' <summary>
    ''' 発注履歴データヘッダログ用に発注履歴データヘッダからログ追加を行います.
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_HDataNo">発注履歴データヘッダのデータNo</param>
    ''' <param name="PI_LogKbn">登録モード</param>
    ''' <param name="PI_MntYmd">処理時間</param>
    ''' <returns>0:正常終了 負:失敗</returns>
    ''' <remarks>発注履歴データヘッダからログ用のデータを読み発注履歴データヘッダログへ追加する</remarks>
    Public Function Insert_DR21_HTU_HD_LOG(ByVal PI_KaisyaCd As String, ByVal PI_HDataNo As Integer, ByVal PI_LogKbn As FKDef.genmLogKbn _
                                         , ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Return value stays -255 unless RunSql reports Ok. Lock errors, primary-key errors, other
        ' errors and exceptions all leave it negative, and only the message in PO_ErrMsg tells
        ' them apart.
        Insert_DR21_HTU_HD_LOG = -255

        Dim strSQL As New StringBuilder()
        Dim Err As Com01Def.Com01Err

        Try

            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO DR21_HTU_HD_LOG (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" HDATA_NO, ")
            strSQL.AppendLine(" HTU_NO, ")
            strSQL.AppendLine(" JDATA_NO, ")
            strSQL.AppendLine(" JYU_NO, ")
            strSQL.AppendLine(" SETL_YMD, ")
            strSQL.AppendLine(" DEN_YMD, ")
            strSQL.AppendLine(" NOUKI_YMD, ")
            strSQL.AppendLine(" TIKU_CD, ")
            strSQL.AppendLine(" SIHSK_CD, ")
            strSQL.AppendLine(" SIRSK_CD, ")
            strSQL.AppendLine(" SIRSK_NM1, ")
            strSQL.AppendLine(" SIRSK_NM2, ")
            strSQL.AppendLine(" GOTANTOU, ")
            strSQL.AppendLine(" KAKOU_FL, ")
            strSQL.AppendLine(" GENKAKE_FL, ")
            strSQL.AppendLine(" HTU_STATE, ")
            strSQL.AppendLine(" TAX_PROC_FL, ")
            strSQL.AppendLine(" TAN_CD, ")
            strSQL.AppendLine(" BUKA_CD, ")
            strSQL.AppendLine(" JIGYOU_CD, ")
            strSQL.AppendLine(" PROJ_CD, ")
            strSQL.AppendLine(" KENMEI, ")
            strSQL.AppendLine(" CHOKUSO_CD, ")
            strSQL.AppendLine(" CHOKUSO_NM1, ")
            strSQL.AppendLine(" CHOKUSO_NM2, ")
            strSQL.AppendLine(" POST_NO, ")
            strSQL.AppendLine(" ADR1, ")
            strSQL.AppendLine(" ADR2, ")
            strSQL.AppendLine(" TELNO, ")
            strSQL.AppendLine(" TEKI_CD, ")
            strSQL.AppendLine(" TEKI_NM1, ")
            strSQL.AppendLine(" TEKI_NM2, ")
            strSQL.AppendLine(" MEMO, ")
            strSQL.AppendLine(" FILE_PATH, ")
            strSQL.AppendLine(" CHECK_FL, ")
            strSQL.AppendLine(" DENHA_FL, ")
            strSQL.AppendLine(" IMPORT_FL, ")
            strSQL.AppendLine(" LOG_FL, ")
            strSQL.AppendLine(" TOTAL_KIN, ")
            strSQL.AppendLine(" LINE_CNT, ")
            strSQL.AppendLine(" MNT_PG_ID, ")
            strSQL.AppendLine(" MNT_PC_NM, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" HH.KAISYA_CD, ")
            strSQL.AppendLine(" HH.HDATA_NO, ")
            strSQL.AppendLine(" HH.HTU_NO, ")
            strSQL.AppendLine(" HH.JDATA_NO, ")
            strSQL.AppendLine(" HH.JYU_NO, ")
            strSQL.AppendLine(" HH.SETL_YMD, ")
            strSQL.AppendLine(" HH.DEN_YMD, ")
            strSQL.AppendLine(" HH.NOUKI_YMD, ")
            strSQL.AppendLine(" HH.TIKU_CD, ")
            strSQL.AppendLine(" HH.SIHSK_CD, ")
            strSQL.AppendLine(" HH.SIRSK_CD, ")
            strSQL.AppendLine(" HH.SIRSK_NM1, ")
            strSQL.AppendLine(" HH.SIRSK_NM2, ")
            strSQL.AppendLine(" HH.GOTANTOU, ")
            strSQL.AppendLine(" HH.KAKOU_FL, ")
            strSQL.AppendLine(" HH.GENKAKE_FL, ")
            strSQL.AppendLine(" HH.HTU_STATE, ")
            strSQL.AppendLine(" HH.TAX_PROC_FL, ")
            strSQL.AppendLine(" HH.TAN_CD, ")
            strSQL.AppendLine(" HH.BUKA_CD, ")
            strSQL.AppendLine(" HH.JIGYOU_CD, ")
            strSQL.AppendLine(" HH.PROJ_CD, ")
            strSQL.AppendLine(" HH.KENMEI, ")
            strSQL.AppendLine(" HH.CHOKUSO_CD, ")
            strSQL.AppendLine(" HH.CHOKUSO_NM1, ")
            strSQL.AppendLine(" HH.CHOKUSO_NM2, ")
            strSQL.AppendLine(" HH.POST_NO, ")
            strSQL.AppendLine(" HH.ADR1, ")
            strSQL.AppendLine(" HH.ADR2, ")
            strSQL.AppendLine(" HH.TELNO, ")
            strSQL.AppendLine(" HH.TEKI_CD, ")
            strSQL.AppendLine(" HH.TEKI_NM1, ")
            strSQL.AppendLine(" HH.TEKI_NM2, ")
            strSQL.AppendLine(" HH.MEMO, ")
            strSQL.AppendLine(" HH.FILE_PATH, ")
            strSQL.AppendLine(" HH.CHECK_FL, ")
            strSQL.AppendLine(" HH.DENHA_FL, ")
            strSQL.AppendLine(" HH.IMPORT_FL, ")
            ' The enum value is concatenated into the text, so LOG_FL receives the enum's numeric
            ' value as a quoted string rather than its member name.
            strSQL.AppendLine(" '" & PI_LogKbn & "', ")
            strSQL.AppendLine(" HH.TOTAL_KIN, ")
            strSQL.AppendLine(" HH.LINE_CNT, ")
            ' MNT_PG_ID is written as a fixed literal for every header log row. The terminal name
            ' from FK01.gstrTanmatuName is stored alongside it, with single quotes doubled so the
            ' SQL literal stays well-formed.
            strSQL.AppendLine(" 'C22', ")
            strSQL.AppendLine(" '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")
            strSQL.AppendLine(" HH.TRK_YMD, ")
            ' The same PI_MntYmd is stamped into both MNT_YMD and CHG_YMD, while TRK_YMD is copied
            ' unchanged from the source header.
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")

            ' For a delete log the current input user from FK01.gstrInpMan is recorded, so the log
            ' shows who deleted the order. For any other log kind, the INPMAN of the header row is
            ' copied as is.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                strSQL.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            Else
                strSQL.AppendLine(" HH.INPMAN, ")
            End If
            strSQL.AppendLine(" HH.CNTER ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D21_HTU_HD AS HH ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" HH.HDATA_NO = " & PI_HDataNo & " AND ")
            strSQL.AppendLine(" HH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' The WHERE clause selects at most the header rows with this data number and company,
            ' and the whole copy runs as one statement. If no header matches, nothing is inserted,
            ' and the outcome reported is whatever Com01Err RunSql returns.
            Err = m_Com01.RunSql(strSQL.ToString, 0)

            Select Case Err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中のためエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                              & vbCrLf & "(発注履歴データヘッダ　" _
                              & "データNo[" & PI_HDataNo & "]　" _
                              & "更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.PrKeyErr
                    '主キー制約エラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                              & vbCrLf & "(発注履歴データヘッダ　" _
                              & "データNo[" & PI_HDataNo & "]　" _
                              & "更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.Ok
                    Insert_DR21_HTU_HD_LOG = 0

                Case Else
                    '登録失敗
                    PO_ErrMsg = "発注履歴データヘッダの追加に失敗しました。" _
                              & vbCrLf & "(発注履歴データヘッダ　" _
                              & "データNo[" & PI_HDataNo & "]　" _
                              & "更新日時[" & PI_MntYmd & "])"
            End Select

        Catch ex As Exception
            ' A StackTrace built here has this method as frame 0, so the message ends with this
            ' class's type name and the method's own name, which identifies the failing call
            ' without a full trace.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name

        End Try

    End Function


    ''' <summary>
    ''' 発注履歴データボディログ用に発注履歴データボディからログ追加を行います.
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_HDataNo">発注履歴データボディのデータNo</param>
    ''' <param name="PI_LogKbn">登録モード</param>
    ''' <param name="PI_MntYmd">処理時間</param>
    ''' <returns>0:正常終了 負:失敗</returns>
    ''' <remarks>発注履歴データボディからログ用のデータを読み発注履歴データボディログへ追加する</remarks>
    Public Function Insert_DR22_HTU_BD_LOG_All(ByVal PI_KaisyaCd As String, ByVal PI_HDataNo As Integer, ByVal PI_LogKbn As FKDef.genmLogKbn _
                                             , ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Uses the same -255 and 0 contract as the header log, but the SELECT has no line-sequence
        ' filter. So one call copies every body line of the data number, and each copied line gets
        ' the same timestamps.
        Insert_DR22_HTU_BD_LOG_All = -255

        Dim strSQL As String
        Dim Err As Com01Def.Com01Err

        Try

            PO_ErrMsg = ""

            strSQL = ""
            ' Unlike the header log, this insert writes no log-kind column and no program or
            ' terminal columns. Here PI_LogKbn only decides the source of INPMAN.
            strSQL = strSQL & "INSERT INTO DR22_HTU_BD_LOG ("
            strSQL = strSQL & " KAISYA_CD, "
            strSQL = strSQL & " HDATA_NO, "
            strSQL = strSQL & " HTU_NO, "
            strSQL = strSQL & " HMEI_SEQ, "
            strSQL = strSQL & " LINE_NO, "
            strSQL = strSQL & " DENKU_CD, "
            strSQL = strSQL & " JDATA_NO, "
            strSQL = strSQL & " JYU_NO, "
            strSQL = strSQL & " JMEI_SEQ, "
            strSQL = strSQL & " NYUUKA_FL, "
            strSQL = strSQL & " PDATA_NO, "
            strSQL = strSQL & " PMEI_SEQ, "
            strSQL = strSQL & " SOUKO_CD, "
            strSQL = strSQL & " HIN_CD, "
            strSQL = strSQL & " SUNPOU_1, "
            strSQL = strSQL & " SUNPOU_2, "
            strSQL = strSQL & " SUNPOU_3, "
            strSQL = strSQL & " SUNPOU_4, "
            strSQL = strSQL & " KOUSA_1_P, "
            strSQL = strSQL & " KOUSA_1_N, "
            strSQL = strSQL & " KOUSA_2_P, "
            strSQL = strSQL & " KOUSA_2_N, "
            strSQL = strSQL & " KOUSA_3_P, "
            strSQL = strSQL & " KOUSA_3_N, "
            strSQL = strSQL & " KOUSA_4_P, "
            strSQL = strSQL & " KOUSA_4_N, "
            strSQL = strSQL & " HIN_NM1, "
            strSQL = strSQL & " KIKAKU, "
            strSQL = strSQL & " HIN_SYU_CD, "
            strSQL = strSQL & " KOUSEIHIN_FL, "
            strSQL = strSQL & " SET_OYAKO_FL, "
            strSQL = strSQL & " KAZEI_CD, "
            strSQL = strSQL & " ZEIRIT, "
            strSQL = strSQL & " G_TANKA_KBN, "
            strSQL = strSQL & " TANI_JUR, "
            strSQL = strSQL & " SUR, "
            strSQL = strSQL & " HTU_NAGASA, "
            strSQL = strSQL & " INSU, "
            strSQL = strSQL & " SUR_TANI_NM, "
            strSQL = strSQL & " JUR, "
            strSQL = strSQL & " TANKA, "
            strSQL = strSQL & " KIN, "
            strSQL = strSQL & " ZEIOFF, "
            strSQL = strSQL & " ZEI, "
            strSQL = strSQL & " IKKATUZEI, "
            strSQL = strSQL & " NOUKI_YMD, "
            strSQL = strSQL & " BIKOU, "
            strSQL = strSQL & " CHECK_MK, "
            strSQL = strSQL & " CHOKUSO_FL, "
            strSQL = strSQL & " KAKOU_FL, "
            strSQL = strSQL & " TRK_YMD, "
            strSQL = strSQL & " MNT_YMD, "
            strSQL = strSQL & " CHG_YMD, "
            strSQL = strSQL & " INPMAN, "
            strSQL = strSQL & " CNTER "
            strSQL = strSQL & ") "
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " HB.KAISYA_CD, "
            strSQL = strSQL & " HB.HDATA_NO, "
            strSQL = strSQL & " HB.HTU_NO, "
            strSQL = strSQL & " HB.HMEI_SEQ, "
            strSQL = strSQL & " HB.LINE_NO, "
            strSQL = strSQL & " HB.DENKU_CD, "
            strSQL = strSQL & " HB.JDATA_NO, "
            strSQL = strSQL & " HB.JYU_NO, "
            strSQL = strSQL & " HB.JMEI_SEQ, "
            strSQL = strSQL & " HB.NYUUKA_FL, "
            strSQL = strSQL & " HB.PDATA_NO, "
            strSQL = strSQL & " HB.PMEI_SEQ, "
            strSQL = strSQL & " HB.SOUKO_CD, "
            strSQL = strSQL & " HB.HIN_CD, "
            strSQL = strSQL & " HB.SUNPOU_1, "
            strSQL = strSQL & " HB.SUNPOU_2, "
            strSQL = strSQL & " HB.SUNPOU_3, "
            strSQL = strSQL & " HB.SUNPOU_4, "
            strSQL = strSQL & " HB.KOUSA_1_P, "
            strSQL = strSQL & " HB.KOUSA_1_N, "
            strSQL = strSQL & " HB.KOUSA_2_P, "
            strSQL = strSQL & " HB.KOUSA_2_N, "
            strSQL = strSQL & " HB.KOUSA_3_P, "
            strSQL = strSQL & " HB.KOUSA_3_N, "
            strSQL = strSQL & " HB.KOUSA_4_P, "
            strSQL = strSQL & " HB.KOUSA_4_N, "
            strSQL = strSQL & " HB.HIN_NM1, "
            strSQL = strSQL & " HB.KIKAKU, "
            strSQL = strSQL & " HB.HIN_SYU_CD, "
            strSQL = strSQL & " HB.KOUSEIHIN_FL, "
            strSQL = strSQL & " HB.SET_OYAKO_FL, "
            strSQL = strSQL & " HB.KAZEI_CD, "
            strSQL = strSQL & " HB.ZEIRIT, "
            strSQL = strSQL & " HB.G_TANKA_KBN, "
            strSQL = strSQL & " HB.TANI_JUR, "
            strSQL = strSQL & " HB.SUR, "
            strSQL = strSQL & " HB.HTU_NAGASA, "
            strSQL = strSQL & " HB.INSU, "
            strSQL = strSQL & " HB.SUR_TANI_NM, "
            strSQL = strSQL & " HB.JUR, "
            strSQL = strSQL & " HB.TANKA, "
            strSQL = strSQL & " HB.KIN, "
            strSQL = strSQL & " HB.ZEIOFF, "
            strSQL = strSQL & " HB.ZEI, "
            strSQL = strSQL & " HB.IKKATUZEI, "
            strSQL = strSQL & " HB.NOUKI_YMD, "
            strSQL = strSQL & " HB.BIKOU, "
            strSQL = strSQL & " HB.CHECK_MK, "
            strSQL = strSQL & " HB.CHOKUSO_FL, "
            strSQL = strSQL & " HB.KAKOU_FL, "
            strSQL = strSQL & " HB.TRK_YMD, "
            ' MNT_YMD and CHG_YMD of every copied line are set to PI_MntYmd, while TRK_YMD keeps
            ' each line's original value.
            strSQL = strSQL & " '" & Replace(PI_MntYmd, "'", "''") & "', "
            strSQL = strSQL & " '" & Replace(PI_MntYmd, "'", "''") & "', "

            ' As in the header log, a delete records FK01.gstrInpMan as INPMAN, while other log
            ' kinds keep each body line's own INPMAN.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                strSQL = strSQL & " '" & Replace(FK01.gstrInpMan, "'", "''") & "', "
            Else
                strSQL = strSQL & " HB.INPMAN, "
            End If

            strSQL = strSQL & " HB.CNTER "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " D22_HTU_BD AS HB "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HB.HDATA_NO = " & PI_HDataNo & " AND "
            strSQL = strSQL & " HB.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' The messages below show 明細SEQ[全て], because a single statement covered all lines, so
            ' no single sequence number can be named.
            Err = m_Com01.RunSql(strSQL, 0)

            Select Case Err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中のためエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                              & vbCrLf & "(発注履歴データボディ　" _
                              & "データNo[" & PI_HDataNo & "]　" _
                              & "明細SEQ[全て]　" _
                              & "更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.PrKeyErr
                    '主キー制約エラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                              & vbCrLf & "(発注履歴データボディ　" _
                              & "データNo[" & PI_HDataNo & "]　" _
                              & "明細SEQ[全て]　" _
                              & "更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.Ok
                    Insert_DR22_HTU_BD_LOG_All = 0

                Case Else
                    '登録失敗
                    PO_ErrMsg = "発注履歴データボディの追加に失敗しました。" _
                              & vbCrLf & "(発注履歴データボディ　" _
                              & "データNo[" & PI_HDataNo & "]　" _
                              & "明細SEQ[全て]　" _
                              & "更新日時[" & PI_MntYmd & "])"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name

        End Try

    End Function


    ''' <summary>
    ''' 直送先マスタの発注頻度を＋１する(M34_CHOKUSOSAKI)
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_ChokusoCd">直送先コード</param>
    ''' <param name="PI_MntYmd">処理時間</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ</param>
    ''' <returns>0:正常終了 負:失敗</returns>
    ''' <remarks>直送先マスタの発注頻度を＋１する</remarks>
    Public Function Update_M34_CHOKUSOSAKI(ByVal PI_KaisyaCd As String, ByVal PI_ChokusoCd As String _
                                         , ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Increments HINDO by one for the direct-ship code within the company. For example, a row
        ' with HINDO 7 becomes 8. If no row matches, nothing changes, and the result depends only
        ' on what RunSql reports.
        Update_M34_CHOKUSOSAKI = -255

        Dim strSQL As String
        Dim Err As Com01Def.Com01Err

        Try

            PO_ErrMsg = ""

            strSQL = ""
            strSQL = strSQL & "UPDATE M34_CHOKUSOSAKI SET "
            ' The increment happens inside the UPDATE itself, so the database computes the new
            ' value from the stored one instead of from a value read earlier by this program.
            strSQL = strSQL & " HINDO = (HINDO + 1) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " CHOKUSO_CD = '" & Replace(PI_ChokusoCd, "'", "''") & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            Err = m_Com01.RunSql(strSQL, 0)

            ' No PrKeyErr case is needed for an UPDATE. Any result other than Ok or LockErr falls
            ' to Case Else and keeps -255.
            Select Case Err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中のためエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" _
                              & vbCrLf & "(直送先マスタ　" _
                              & "直送先コード[" & PI_ChokusoCd & "])"
                Case Com01Def.Com01Err.Ok
                    Update_M34_CHOKUSOSAKI = 0

                Case Else
                    '登録失敗
                    PO_ErrMsg = "直送先マスタの更新に失敗しました。" _
                              & vbCrLf & "(直送先マスタ　" _
                              & "直送先コード[" & PI_ChokusoCd & "])"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name

        End Try

    End Function


    ''' <summary>
    ''' 有効在庫テーブルを削除する
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_HDataNo">発注データNo</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ</param>
    ''' <returns>0:正常終了 負:失敗</returns>
    ''' <remarks>有効在庫テーブルを削除する</remarks>
    Public Function Delete_R32_YUKO_SOUKO_HIN(ByVal PI_KaisyaCd As String, ByVal PI_HDataNo As Integer, ByRef PO_ErrMsg As String, Optional ByVal PI_HMeiSeq As Integer = -1) As Integer

        ' PI_HMeiSeq defaults to -1, meaning every line of the data number. Delete(…, 1001, msg)
        ' removes all DEN_BNR_CD '0' rows for 1001. Passing 3 as well removes only the row with
        ' MEI_SEQ 3.
        Delete_R32_YUKO_SOUKO_HIN = -255

        Dim strSQL As New StringBuilder()
        Dim Err As Com01Def.Com01Err

        Try

            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("DELETE FROM R32_YUKO_SOUKO_HIN ")
            strSQL.AppendLine("WHERE ")
            ' DEN_BNR_CD '0' is the value Insert_R32_YUKO_SOUKO_HIN writes, so this delete and
            ' Update_R32_YUKO_SOUKO_HIN affect exactly the rows that method creates.
            strSQL.AppendLine("DEN_BNR_CD ='0' AND ")
            strSQL.AppendLine("DATA_NO =" & PI_HDataNo & " AND ")

            ' The MEI_SEQ condition is added only when a sequence number is given. Each optional
            ' condition ends in AND, so the fixed KAISYA_CD condition closes the WHERE clause
            ' either way.
            If Not PI_HMeiSeq = -1 Then
                strSQL.AppendLine("MEI_SEQ =" & PI_HMeiSeq & " AND ")
            End If

            ' The company filter takes its value from FK01.gstrKaiCd, not from PI_KaisyaCd, with
            ' single quotes doubled for the SQL literal.
            strSQL.AppendLine("KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")

            Err = m_Com01.RunSql(strSQL.ToString, 0)

            Select Case Err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中のためエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" _
                              & vbCrLf & "(有効在庫テーブル　" _
                              & "データNo[" & PI_HDataNo & "])"
                Case Com01Def.Com01Err.Ok
                    Delete_R32_YUKO_SOUKO_HIN = 0

                Case Else
                    '登録失敗
                    PO_ErrMsg = "有効在庫テーブルの更新に失敗しました。" _
                              & vbCrLf & "(有効在庫テーブル　" _
                              & "データNo[" & PI_HDataNo & "])"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name

        End Try

    End Function


    ''' <summary>
    ''' 有効在庫テーブルを追加する
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_HDataNo">発注データNo</param>
    ''' <param name="PI_KakouFl">加工区分</param>
    ''' <param name="PI_BdStruct">発注履歴データボディ</param>
    ''' <param name="PI_MntYmd">処理時間</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了 負:失敗</returns>
    Public Function Insert_R32_YUKO_SOUKO_HIN(ByVal PI_KaisyaCd As String, ByVal PI_HDataNo As Integer, _
                                            ByRef PI_KakouFl As FKDef.genmKakouFl, ByRef PI_BdStruct As gtypHtuBd, _
                                             ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Adds one stock row per order body line, but only for lines that pass the two checks
        ' below. Skipped lines count as success, so callers can pass every line without filtering
        ' them first.
        Insert_R32_YUKO_SOUKO_HIN = -255

        Dim strSQL As New StringBuilder()
        Dim Err As Com01Def.Com01Err

        Try

            ' Only DENKU_CD "010" and "020" produce a stock row. Any other code returns 0 at once,
            ' before PO_ErrMsg is cleared, so on these early exits the caller's message variable
            ' keeps whatever it held before the call.
            If Not (PI_BdStruct.DENKU_CD = "010" Or PI_BdStruct.DENKU_CD = "020") Then
                Insert_R32_YUKO_SOUKO_HIN = 0
                Exit Function
            End If

            ' A blank or all-space warehouse code means the line is skipped with result 0. If
            ' SOUKO_CD is Nothing, Trim throws, the Catch block fills PO_ErrMsg, and the result
            ' stays -255.
            If PI_BdStruct.SOUKO_CD.Trim = "" Then
                '非在庫品は対象外
                Insert_R32_YUKO_SOUKO_HIN = 0
                Exit Function
            End If

            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO R32_YUKO_SOUKO_HIN( ")
            strSQL.AppendLine("KAISYA_CD, ")
            strSQL.AppendLine("DEN_BNR_CD, ")
            strSQL.AppendLine("DENKU_CD, ")
            strSQL.AppendLine("DATA_NO, ")
            strSQL.AppendLine("MEI_SEQ, ")
            strSQL.AppendLine("SOUKO_CD, ")
            strSQL.AppendLine("HIN_CD, ")
            strSQL.AppendLine("SUNPOU_1, ")
            strSQL.AppendLine("SUNPOU_2, ")
            strSQL.AppendLine("SUNPOU_3, ")
            strSQL.AppendLine("SUNPOU_4, ")
            strSQL.AppendLine("HTU_NOUKI_YMD, ")
            strSQL.AppendLine("SUR, ")
            strSQL.AppendLine("JUR, ")
            strSQL.AppendLine("YUKO_FL, ")
            strSQL.AppendLine("TRK_YMD, ")
            strSQL.AppendLine("MNT_YMD, ")
            strSQL.AppendLine("INPMAN, ")
            strSQL.AppendLine("CNTER ")
            strSQL.AppendLine(")VALUES( ")
            ' The company code again comes from FK01.gstrKaiCd, and DEN_BNR_CD is fixed at '0'.
            ' Together with DATA_NO and MEI_SEQ this forms the match key that the delete and
            ' update methods use.
            strSQL.AppendLine("'" & Replace(FK01.gstrKaiCd, "'", "''") & "', ")
            strSQL.AppendLine("'0', ")
            strSQL.AppendLine("'" & Replace(PI_BdStruct.DENKU_CD, "'", "''") & "', ")
            strSQL.AppendLine(PI_HDataNo & ", ")
            strSQL.AppendLine(PI_BdStruct.HMEI_SEQ & ", ")
            strSQL.AppendLine("'" & Replace(PI_BdStruct.SOUKO_CD, "'", "''") & "', ")
            strSQL.AppendLine("'" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")
            strSQL.AppendLine(PI_BdStruct.SUNPOU_1 & ", ")
            strSQL.AppendLine(PI_BdStruct.SUNPOU_2 & ", ")
            strSQL.AppendLine(PI_BdStruct.SUNPOU_3 & ", ")
            strSQL.AppendLine(PI_BdStruct.SUNPOU_4 & ", ")
            strSQL.AppendLine("'" & Replace(PI_BdStruct.NOUKI_YMD, "'", "''") & "', ")

            ' For Kakou lines both quantity columns are stored as 0. For any other value, SUR
            ' receives the line's INSU and JUR its JUR. For example, INSU 5 and JUR 120.5 give SUR
            ' 5 and JUR 120.5, or 0 and 0 when the line is Kakou.
            If PI_KakouFl = FKDef.genmKakouFl.Kakou Then
                strSQL.AppendLine("0, ")
                strSQL.AppendLine("0, ")
            Else
                strSQL.AppendLine(PI_BdStruct.INSU & ", ")
                strSQL.AppendLine(PI_BdStruct.JUR & ", ")
            End If

            ' Every new row starts with YUKO_FL 1. Update_R32_YUKO_SOUKO_HIN later switches it to
            ' 0 once the line is fully received.
            strSQL.AppendLine("1, ")    '有効フラグ（0:入荷済 1:発注残）
            strSQL.AppendLine("'" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSQL.AppendLine("'" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSQL.AppendLine("'" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            ' TRK_YMD and MNT_YMD both take PI_MntYmd, INPMAN takes the current FK01.gstrInpMan,
            ' and CNTER starts at 1 for a new row.
            strSQL.AppendLine("1) ")

            Err = m_Com01.RunSql(strSQL.ToString, 0)

            Select Case Err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中のためエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                              & vbCrLf & "(有効在庫テーブル　" _
                              & "発注データNo[" & PI_HDataNo & "])"
                Case Com01Def.Com01Err.PrKeyErr
                    '主キー制約エラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                              & vbCrLf & "(有効在庫テーブル　" _
                              & "発注データNo[" & PI_HDataNo & "])"
                Case Com01Def.Com01Err.Ok
                    Insert_R32_YUKO_SOUKO_HIN = 0

                Case Else
                    '登録失敗
                    PO_ErrMsg = "有効在庫テーブル追加に失敗しました。" _
                              & vbCrLf & "(有効在庫テーブル　" _
                              & "発注データNo[" & PI_HDataNo & "])"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name

        End Try

    End Function


    ''' <summary>
    ''' 有効在庫テーブルを更新する
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_NoukiYmd">納期</param>
    ''' <param name="PI_HDataNo">発注データNo</param>
    ''' <param name="PI_HMeiSeq">発注明細番号</param>
    ''' <param name="PI_NyuukaFl">入荷フラグ[入荷済,入荷未,入荷部分]</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了 負:失敗</returns>
    ''' <remarks>有効在庫テーブルを更新する</remarks>
    Public Function Update_R32_YUKO_SOUKO_HIN(ByVal PI_KaisyaCd As String, ByVal PI_NoukiYmd As String _
                                             , ByVal PI_HDataNo As Integer, ByVal PI_HMeiSeq As Integer _
                                             , ByVal PI_NyuukaFl As FKDef.genmNyuukaFl, ByRef PO_ErrMsg As String) As Integer

        ' Rewrites the due date and the validity flag of one existing stock row, matched by data
        ' number and line sequence. If no row matches, nothing changes, and only RunSql's reported
        ' status decides the result.
        Update_R32_YUKO_SOUKO_HIN = -255

        Dim strSQL As New StringBuilder()
        Dim Err As Com01Def.Com01Err
        Dim lngUpCnt As Integer


        Try

            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("UPDATE R32_YUKO_SOUKO_HIN SET   ")
            strSQL.AppendLine("HTU_NOUKI_YMD ='" & Replace(PI_NoukiYmd, "'", "''") & "',  ")
            ' YUKO_FL becomes 0 only for genmNyuukaFl.All. Every other receipt state, such as none
            ' or partial, sets it to 1. For example, a partial receipt keeps the row at 1.
            If PI_NyuukaFl = FKDef.genmNyuukaFl.All Then
                strSQL.AppendLine("YUKO_FL =0  ")
            Else
                strSQL.AppendLine("YUKO_FL =1  ")
            End If

            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("DEN_BNR_CD = '0' AND   ")
            strSQL.AppendLine("DATA_NO =" & PI_HDataNo & " AND ")
            strSQL.AppendLine("MEI_SEQ =" & PI_HMeiSeq & " AND ")
            ' As in the other stock methods, the company filter uses FK01.gstrKaiCd together with
            ' DEN_BNR_CD '0', so it addresses only rows written by Insert_R32_YUKO_SOUKO_HIN.
            strSQL.AppendLine("KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "'  ")

            ' Lock errors get their own message. There is no primary-key case for this UPDATE, so
            ' every status other than Ok or LockErr falls to Case Else with a generic failure
            ' message and -255.
            Err = m_Com01.RunSql(strSQL.ToString, lngUpCnt)

            Select Case Err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中のためエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" _
                              & vbCrLf & "(有効在庫テーブル　" _
                              & "データNo[" & PI_HDataNo & "])"
                Case Com01Def.Com01Err.Ok
                    Update_R32_YUKO_SOUKO_HIN = 0

                Case Else
                    '登録失敗
                    PO_ErrMsg = "有効在庫テーブルの更新に失敗しました。" _
                              & vbCrLf & "(有効在庫テーブル　" & "データNo[" & PI_HDataNo & "])"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name

        End Try


    End Function


End Class
