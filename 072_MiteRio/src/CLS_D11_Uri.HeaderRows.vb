' Builds SQL statements as text and runs them through m_Com01.RunSql for four kinds of write:
' bumping the update counter on an order header, setting the shipping flag on an order detail
' line, and inserting, updating or deleting a sales header row in D11_URI_HD. Each public function
' clears PO_ErrMsg, builds the statement, maps the returned Com01Err code (and, for the updates, a
' zero affected-row count) to a Japanese message, and returns 0 on success or -255 on any failure.
' The insert and the sales-header update share the same loop over PI_HdStruct.Bd to derive
' TOTAL_KIN and LINE_CNT. Every string value goes through EscapeSqlText before being wrapped in
' single quotes; integers, decimals and enum values are written unquoted.
Imports System.Text

Partial Public Class CLS_D11_Uri

#Region "UPDATE処理"

    ''' <summary>
    ''' Changes only CNTER on the order header row that matches both the order data number and the
    ''' company code, adding 1 to the stored value; no other column is touched, so the call acts as
    ''' a version bump on that header.
    ''' </summary>
    Public Function Update_D06_JYU_HD(
                    ByVal PI_KaisyaCd As String,
                    ByVal PI_JDataNo As Integer,
                    ByRef PO_ErrMsg As String) As Integer

        '------------------------------------------------------
        '　処理概要　：　UPDATE処理（受注データヘッダー_D06_JYU_HD）
        '
        '　引数説明　：　PI_KaisyaCd     →　会社コード
        '　　　　　　：　PI_JDataNo      →　受注データNo
        '　　　　　　：　PO_ErrMsg       ←　メッセージ
        '
        '　戻り値　　：　　0：正常終了
        '　　　　　　：　その他：異常終了
        '------------------------------------------------------

        Dim intRtn As Integer = -255

        ' intRtn was set to -255 above and becomes 0 only as the last step of this Try, so every
        ' Exit Try and the Catch path leave -255 for the caller.
        Try

            ' Cleared before anything else so a successful call hands back an empty message rather
            ' than text left over from an earlier call by the caller.
            PO_ErrMsg = ""  '初期化

            Dim com01Err As Com01Def.Com01Err
            Dim sqlstr As String = ""
            Dim lngAfter As Integer

            sqlstr = ""
            sqlstr += "UPDATE D06_JYU_HD SET "
            sqlstr += " CNTER = (CNTER + 1) "
            sqlstr += "WHERE "
            ' The data number is an Integer and goes in unquoted through ToString; the company
            ' code is quoted after EscapeSqlText, so a code such as A'1 is written as 'A''1' and
            ' cannot end the literal early.
            sqlstr += " JDATA_NO = " + PI_JDataNo.ToString + " AND "
            sqlstr += " KAISYA_CD = '" + EscapeSqlText(PI_KaisyaCd) + "' "

            '--------------------------------------------------------
            ' UPDATE実行 
            '--------------------------------------------------------
            com01Err = m_Com01.RunSql(sqlstr, lngAfter)

            ' エラーの場合 
            If com01Err <> Com01Def.Com01Err.Ok Then
                ' A lock error gets the "being processed elsewhere" message; any other non-Ok code
                ' falls to the generic update-failure text. Both carry the data number on a second
                ' line so the user can tell which record failed.
                If com01Err = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                End If
                ' Exit Try jumps straight to the line after End Try, skipping the zero-row check
                ' and the assignment of 0, so the function returns -255 with the message set
                ' above.
                Exit Try
            End If

            ' 更新できていない場合 
            If lngAfter = 0 Then
                ' RunSql reporting Ok with zero affected rows means no header matched this number
                ' and company; it is treated as a failure so callers do not assume the counter
                ' moved.
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception

            ' GetFrame(0) is the frame of this method itself, so the message is the exception text
            ' followed by this class name and this function name; intRtn is left at -255.
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        objStackFrame.GetMethod.ReflectedType.ToString + vbCrLf +
                        objStackFrame.GetMethod.Name.ToString

        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' 出荷フラグ更新
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_JDataNo">受注データNo</param>
    ''' <param name="PI_JMeiSeq">明細SEQ</param>
    ''' <param name="PI_SyukkaFl">出荷フラグ</param>
    ''' <param name="PI_MntYmd">保守日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了,0以外:異常終了</returns>
    Public Function Update_D07_JYU_BD(
                    ByVal PI_KaisyaCd As String,
                    ByVal PI_JDataNo As Integer,
                    ByVal PI_JMeiSeq As Integer,
                    PI_SyukkaFl As FKDef.genmSyukkaFl,
                    ByVal PI_MntYmd As String,
                    ByRef PO_ErrMsg As String) As Integer

        '------------------------------------------------------
        '　処理概要　：　UPDATE処理（受注データボディー_D07_JYU_BD）
        '　引数説明　：　PI_KaisyaCd     →　会社コード
        '　　　　　　：　PI_JDataNo      →　受注データNo
        '　　　　　　：　PI_JMeiSeq      →　明細SEQ
        '　　　　　　：　PI_SyukkaFl     →　出荷フラグ
        '　　　　　　：　PI_MntYmd       →　保守日付
        '　　　　　　：　PO_ErrMsg       ←　メッセージ
        '　戻り値　　：　　0：正常終了
        '　　　　　　：　その他：異常終了
        '------------------------------------------------------

        Dim intRtn As Integer = -255

        ' Writes the shipping flag for one detail line, identified by order data number, detail
        ' SEQ and company code, and at the same time stamps the maintenance date, last-change
        ' date, input user and counter.
        Try

            PO_ErrMsg = ""  '初期化

            Dim com01Err As Com01Def.Com01Err
            Dim sqlstr As String = ""
            Dim lngAfter As Integer

            sqlstr = ""
            sqlstr += "UPDATE D07_JYU_BD SET "
            ' CInt turns the genmSyukkaFl enum into its underlying integer, which is written
            ' unquoted into the numeric SYUKKA_FL column.
            sqlstr += " SYUKKA_FL = " + CInt(PI_SyukkaFl).ToString + ", "
            ' MNT_YMD and CHG_YMD both receive the same PI_MntYmd string, so after this call the
            ' two columns always hold equal values for the line.
            sqlstr += " MNT_YMD = '" + EscapeSqlText(PI_MntYmd) + "', "
            sqlstr += " CHG_YMD = '" + EscapeSqlText(PI_MntYmd) + "', "
            ' The input user comes from gstrInpMan rather than a parameter, so whatever value that
            ' variable holds at call time is stamped onto the row.
            sqlstr += " INPMAN = '" + EscapeSqlText(gstrInpMan) + "', "
            sqlstr += " CNTER = (CNTER + 1) "
            sqlstr += "WHERE "
            sqlstr += " JDATA_NO = " + PI_JDataNo.ToString + " AND "
            ' All three key parts are required in the WHERE clause; dropping the SEQ would set the
            ' flag on every line of the order.
            sqlstr += " JMEI_SEQ = " + PI_JMeiSeq.ToString + " AND "
            sqlstr += " KAISYA_CD = '" + EscapeSqlText(PI_KaisyaCd) + "' "

            '--------------------------------------------------------
            ' UPDATE実行 
            '--------------------------------------------------------
            com01Err = m_Com01.RunSql(sqlstr, lngAfter)

            ' エラーの場合 
            If com01Err <> Com01Def.Com01Err.Ok Then
                ' Same split as the header update: lock error versus any other failure; the
                ' message adds the detail SEQ so a single line can be located.
                If com01Err = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                Else
                    PO_ErrMsg = "受注データボディの更新に失敗しました。" & vbCrLf &
                                "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                End If
                Exit Try
            End If

            ' 更新できていない場合 
            If lngAfter = 0 Then
                ' Zero rows affected means no detail line with this number, SEQ and company
                ' exists; it returns -255 with this message instead of reporting success.
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception

            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        objStackFrame.GetMethod.ReflectedType.ToString + vbCrLf +
                        objStackFrame.GetMethod.Name.ToString

        End Try

        Return intRtn

    End Function

#End Region

#Region "INSERT処理"

    ''' <summary>
    ''' INSERT
    ''' </summary>
    ''' <param name="PI_HdStruct">INSERT保留情報（構造体）</param>
    ''' <param name="PI_MntYmd">登録日付</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了,0以外:異常終了</returns>
    ''' <remarks>・売上データヘッダー_D11_URI_HD への新規追加処理</remarks>
    Public Function Insert_D11_URI_HD(ByRef PI_HdStruct As gtypUriHd,
                                      ByVal PI_MntYmd As String,
                                      ByRef PO_ErrMsg As String) As Integer
        '------------------------------------------------------
        '　処理概要　：　該当データの売上データヘッダー_D11_URI_HD への新規追加処理
        '　　　　　　：　を行う。
        '　引数説明　：　PI_HdStruct →　INSERT保留情報（構造体）
        '　　　　　　：　PI_MntYmd    →　登録日付
        '　　　　　　：　PO_ErrMsg   ←　メッセージ
        '　戻り値　　：　　0：正常終了
        '　　　　　　：　その他：異常終了
        '------------------------------------------------------

        Dim intRtn As Integer = -255

        ' Declared outside the Try, unlike the other functions, but used only inside it; lngAfter
        ' receives the affected-row count from RunSql.
        Dim com01Err As Com01Def.Com01Err
        Dim lngAfter As Integer
        Dim strSQL As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""  '初期化

            strSQL.Length = 0
            ' The column list and the VALUES list are matched purely by position, so any column
            ' added, removed or moved here needs the same change at the same position in the
            ' values below, or values land in the wrong columns.
            strSQL.AppendLine("INSERT INTO D11_URI_HD ( ")
            strSQL.AppendLine(" KAISYA_CD, ")               '会社コード、
            strSQL.AppendLine(" DATA_NO, ")                 'データＮｏ、
            strSQL.AppendLine(" DEN_NO, ")                  '伝票番号、
            strSQL.AppendLine(" JDATA_NO, ")                '受注データNｏ、
            strSQL.AppendLine(" JYU_NO, ")                  '受注番号、
            strSQL.AppendLine(" SETL_YMD, ")                '精算年月、
            strSQL.AppendLine(" MON_SIMYMD, ")              '月締日付、
            strSQL.AppendLine(" DEN_YMD, ")                 '伝票日付、
            strSQL.AppendLine(" SIME_YMD, ")                '締日付、
            strSQL.AppendLine(" SIME_YMD_INIT, ")           '単価変更時初期値の締日付、
            strSQL.AppendLine(" KEIJO_FL, ")                '計上フラグ、
            strSQL.AppendLine(" SEQSK_CD, ")                '請求先コード、
            strSQL.AppendLine(" TOKSK_CD, ")                '得意先コード、
            strSQL.AppendLine(" TOKSK_NM1, ")               '得意先名１、
            strSQL.AppendLine(" TOKSK_NM2, ")               '得意先名２、
            strSQL.AppendLine(" GENBA_CD, ")                '現場コード、
            strSQL.AppendLine(" GENBA_NM1, ")               '現場名１、
            strSQL.AppendLine(" GENBA_NM2, ")               '現場名２、
            strSQL.AppendLine(" POST_NO, ")                 '郵便番号、
            strSQL.AppendLine(" ADR1, ")                    '住所１、
            strSQL.AppendLine(" ADR2, ")                    '住所２、
            strSQL.AppendLine(" TELNO, ")                   '電話番号、
            strSQL.AppendLine(" GOTANTOU, ")                '御担当、
            strSQL.AppendLine(" GENKAKE_FL, ")              '軽減税率率対象掛率区分、
            strSQL.AppendLine(" TAX_PROC_FL, ")             '消費税転嫁方式区分、
            strSQL.AppendLine(" START_YMD, ")               '開始日、
            strSQL.AppendLine(" HAIT_YMD, ")                '配達日付、
            strSQL.AppendLine(" HAIT_TIME, ")               '配達時刻、
            strSQL.AppendLine(" HENK_YMD, ")                '返品予定日、
            strSQL.AppendLine(" KENSYU_DATA_NO, ")          '検収データＮｏ、
            strSQL.AppendLine(" SEIBIURI_DATA_NO, ")        '制売データＮｏ、
            strSQL.AppendLine(" KEIZOKU_FL, ")              '継続フラグ、
            strSQL.AppendLine(" KEIZOKU_INIT_FL, ")         '継続時初期表示フラグ、
            strSQL.AppendLine(" TOKSK_TNO, ")               '得意先担当者Ｎｏ、
            strSQL.AppendLine(" TAN_CD, ")                  '担当者コード、
            strSQL.AppendLine(" BUKA_CD, ")                 '部課コード、
            strSQL.AppendLine(" JIGYOU_CD, ")               '事業所コード、
            strSQL.AppendLine(" KENMEI, ")                  '件名、
            strSQL.AppendLine(" TEKI_CD, ")                 '摘要コード、
            strSQL.AppendLine(" TEKI_NM, ")                 '摘要名、
            strSQL.AppendLine(" MEMO, ")                    'メモ、
            strSQL.AppendLine(" CHECK_FL, ")                'チェックフラグ、
            strSQL.AppendLine(" DEN_FL, ")                  '伝票フラグ、
            strSQL.AppendLine(" TOKSK_KESSAN_FL , ")       '	得意先決算区分	
            strSQL.AppendLine(" KESSAN_SETL_YMD , ")       '	決算締後精算日付	
            strSQL.AppendLine(" ARAI_KESSAN_SETL_YMD , ")   '   荒決算締後精算日付
            strSQL.AppendLine(" TENSO_FL, ")                '転送フラグ、
            strSQL.AppendLine(" SEIQ_FL, ")                 '請求フラグ、
            strSQL.AppendLine(" IMPORT_FL, ")               'インポートフラグ、
            strSQL.AppendLine(" TOTAL_KIN, ")               '合計金額、
            strSQL.AppendLine(" LINE_CNT, ")                '行カウント、
            strSQL.AppendLine(" MNT_PG_ID, ")               '保守プログラムＩＤ、
            strSQL.AppendLine(" MNT_PC_NM, ")               '保守端末名、
            strSQL.AppendLine(" TRK_YMD, ")                 '取引日付、
            strSQL.AppendLine(" MNT_YMD, ")                 '保守日付、
            strSQL.AppendLine(" CHG_YMD, ")                 '最終処理日付、
            strSQL.AppendLine(" INPMAN, ")                  '入力者、
            strSQL.AppendLine(" CNTER ")                    '更新カウンタ
            strSQL.AppendLine(") VALUES ( ")
            ' Values start here in the same order as the columns above; the company code is the
            ' first key part and is quoted after escaping.
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.KAISYA_CD) + "', ")                  '会社コード、
            ' DATA_NO, DEN_NO and JDATA_NO are written unquoted through ToString, so they are
            ' taken as numeric literals.
            strSQL.AppendLine(" " + PI_HdStruct.DATA_NO.ToString + ", ")                            'データＮｏ、
            strSQL.AppendLine(" " + PI_HdStruct.DEN_NO.ToString + ", ")                             '伝票番号、
            strSQL.AppendLine(" " + PI_HdStruct.JDATA_NO.ToString + ", ")                           '受注データNｏ、
            ' The order number is trimmed and then left-padded with spaces to 9 characters, so "
            ' 123 " becomes six spaces followed by 123; a value already 9 or more characters long
            ' is kept as it is. A Nothing value would throw on Trim and end in the Catch.
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.JYU_NO.Trim.PadLeft(9)) + "', ")     '受注番号、
            ' The settlement, monthly-close and close dates are passed through Com06.Com06_DDto99
            ' and quoted as returned, without EscapeSqlText, while DEN_YMD on the next lines is
            ' escaped as plain text.
            strSQL.AppendLine(" '" + Com06.Com06_DDto99(PI_HdStruct.SETL_YMD) + "', ")             '精算年月、
            strSQL.AppendLine(" '" + Com06.Com06_DDto99(PI_HdStruct.MON_SIMYMD) + "', ")           '月締日付、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.DEN_YMD) + "', ")                    '伝票日付、
            strSQL.AppendLine(" '" + Com06.Com06_DDto99(PI_HdStruct.SIME_YMD) + "', ")             '締日付、
            strSQL.AppendLine(" '" + Com06.Com06_DDto99(PI_HdStruct.SIME_YMD_INIT) + "', ")        '単価変更時初期値の締日付、
            ' CInt writes the enum's underlying integer for the posting flag; the same is done for
            ' GENKAKE_FL, TAX_PROC_FL and TENSO_FL further down.
            strSQL.AppendLine(" " + CInt(PI_HdStruct.KEIJO_FL).ToString + ", ")                     '計上フラグ、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.SEQSK_CD) + "', ")                   '請求先コード、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.TOKSK_CD) + "', ")                   '得意先コード、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.TOKSK_NM1) + "', ")                  '得意先名１、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.TOKSK_NM2) + "', ")                  '得意先名２、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.GENBA_CD) + "', ")                   '現場コード、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.GENBA_NM1) + "', ")                  '現場名１、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.GENBA_NM2) + "', ")                  '現場名２、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.POST_NO) + "', ")                    '郵便番号、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.ADR1) + "', ")                       '住所１、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.ADR2) + "', ")                       '住所２、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.TELNO) + "', ")                      '電話番号、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.GOTANTOU) + "', ")                   '御担当、
            strSQL.AppendLine(" " + CInt(PI_HdStruct.GENKAKE_FL).ToString + ", ")                   '軽減税率率対象掛率区分、
            strSQL.AppendLine(" " + CInt(PI_HdStruct.TAX_PROC_FL).ToString + ", ")                  '消費税転嫁方式区分、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.START_YMD) + "', ")                  '開始日、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.HAIT_YMD) + "', ")                   '配達日付、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.HAIT_TIME) + "', ")                  '配達時刻、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.HENK_YMD) + "', ")                   '返品予定日、
            ' The inspection and sales data numbers and the flags that follow are written with
            ' ToString and no quotes, so they must hold numeric values.
            strSQL.AppendLine(" " + PI_HdStruct.KENSYU_DATA_NO.ToString + ", ")             '検収データＮｏ、
            strSQL.AppendLine(" " + PI_HdStruct.SEIBIURI_DATA_NO.ToString + ", ")               '制売データＮｏ、
            strSQL.AppendLine(" " + PI_HdStruct.KEIZOKU_FL.ToString + ", ")                         '継続フラグ、
            strSQL.AppendLine(" " + PI_HdStruct.KEIZOKU_INIT_FL.ToString + ", ")                    '継続時初期表示フラグ、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.TOKSK_TNO) + "', ")                  '得意先担当者Ｎｏ、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.TAN_CD) + "', ")                     '担当者コード、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.BUKA_CD) + "', ")                    '部課コード、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.JIGYOU_CD) + "', ")                  '事業所コード、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.KENMEI) + "', ")                     '件名、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.TEKI_CD) + "', ")                    '摘要コード、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.TEKI_NM) + "', ")                    '摘要名、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.MEMO) + "', ")                       'メモ、
            strSQL.AppendLine(" " + PI_HdStruct.CHECK_FL.ToString + ", ")                            'チェックフラグ、
            strSQL.AppendLine(" " + PI_HdStruct.DEN_FL.ToString + ", ")                             '伝票フラグ、
            strSQL.AppendLine(" " + PI_HdStruct.TOKSK_KESSAN_FL.ToString + ", ")                   '   得意先決算区分	
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.KESSAN_SETL_YMD) + "', ")                 '	決算締後精算日付	
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.ARAI_KESSAN_SETL_YMD) + "', ")           '   荒決算締後精算日付	
            strSQL.AppendLine(" " + CInt(PI_HdStruct.TENSO_FL).ToString + ", ")                   '転送フラグ、
            strSQL.AppendLine(" " + PI_HdStruct.SEIQ_FL.ToString + ", ")                            '請求フラグ、
            strSQL.AppendLine(" " + PI_HdStruct.IMPORT_FL.ToString + ", ")                          'インポートフラグ、

            '有効な明細の合計金額と行数を抽出
            Dim wkLineCnt As Integer = 0
            ' Decimal keeps the money sum free of floating-point rounding; it is written into
            ' TOTAL_KIN after the loop.
            Dim wkTotalKin As Decimal = 0
            Dim intCnt As Integer
            ' Runs over every entry of Bd by index; with an empty list the loop body never runs
            ' and the header gets a total of 0 and a line count of 0.
            For intCnt = 0 To PI_HdStruct.Bd.Count - 1
                ' Lines whose update instruction is Del are skipped entirely, contributing neither
                ' money nor a line count.
                If PI_HdStruct.Bd(intCnt).KousinSiji <> enmKouSiji.Del Then
                    If PI_HdStruct.Bd(intCnt).DelChk = False Then
                        ' Each remaining line not flagged by DelChk adds its own ZEIOFF and
                        ' IKKATUZEI plus those of its KihonLine; for example 1000 + 100 + 500 + 50
                        ' adds 1650 to the total.
                        wkTotalKin = wkTotalKin + (PI_HdStruct.Bd(intCnt).ZEIOFF +
                                                    PI_HdStruct.Bd(intCnt).IKKATUZEI +
                                                    PI_HdStruct.Bd(intCnt).KihonLine.ZEIOFF +
                                                    PI_HdStruct.Bd(intCnt).KihonLine.IKKATUZEI)
                    End If
                    If PI_HdStruct.Bd(intCnt).DelChk = False Then
                        ' Lines with DENKU_CD "991" are always counted; other lines count only
                        ' when LINE_NO is below gunyTAX_LAST_LINE_NO, so a non-991 line at or past
                        ' that number adds money to the total but not to LINE_CNT.
                        If PI_HdStruct.Bd(intCnt).DENKU_CD = "991" Then
                            wkLineCnt = wkLineCnt + 1
                        Else
                            If PI_HdStruct.Bd(intCnt).LINE_NO < gunyTAX_LAST_LINE_NO Then
                                wkLineCnt = wkLineCnt + 1
                            End If
                        End If
                    End If
                End If
            Next

            ' The decimal total and integer count go in unquoted, filling the TOTAL_KIN and
            ' LINE_CNT positions of the column list.
            strSQL.AppendLine(" " + wkTotalKin.ToString + ", ")                                     '合計金額、
            strSQL.AppendLine(" " + wkLineCnt.ToString + ", ")                                      '行カウント、

            ' The maintenance program ID is the fixed literal D57; the sales-header update writes
            ' the same literal, so rows from both paths carry one program ID.
            strSQL.AppendLine(" 'D57', ")                           '保守プログラムＩＤ、売上データ作成
            strSQL.AppendLine(" '" + EscapeSqlText(gstrTanmatuName) + "', ")                        '保守端末名、
            ' TRK_YMD, MNT_YMD and CHG_YMD all receive PI_MntYmd, so a freshly inserted header has
            ' the three dates equal.
            strSQL.AppendLine(" '" + EscapeSqlText(PI_MntYmd) + "', ")                              '取引日付、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_MntYmd) + "', ")                              '保守日付、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_MntYmd) + "', ")                              '最終処理日付、
            strSQL.AppendLine(" '" + EscapeSqlText(PI_HdStruct.INPMAN) + "', ")                     '入力者、
            ' A new row starts with CNTER 0; the update path later adds 1 each time it rewrites
            ' the row.
            strSQL.AppendLine(" " + 0.ToString + " ")                                               '更新カウンタ
            strSQL.AppendLine(") ")

            ' Unlike the updates, the insert does not look at lngAfter; success is decided by the
            ' Com01Err code alone.
            com01Err = m_Com01.RunSql(strSQL.ToString, lngAfter)

            ' エラーの場合
            If com01Err <> Com01Def.Com01Err.Ok Then
                ' PrKeyErr is checked first and means a row with the same primary key already
                ' exists; lock errors and every other code fall to the next branches, each message
                ' carrying the sales data number.
                If com01Err = Com01Def.Com01Err.PrKeyErr Then
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                ElseIf com01Err = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                Else
                    PO_ErrMsg = "売上データヘッダの追加に失敗しました。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                End If
                Exit Try
            End If

            ' Reached only when RunSql returned Ok, so 0 here means the statement ran without a
            ' reported error.
            intRtn = 0

        Catch ex As Exception

            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        objStackFrame.GetMethod.ReflectedType.ToString + vbCrLf +
                        objStackFrame.GetMethod.Name.ToString

        End Try

        Return intRtn

    End Function

#End Region

#Region "UPDATE処理"
    ''' <summary>
    ''' 売上データヘッダー_D11_URI_HD 更新処理を行う。
    ''' </summary>
    ''' <param name="PI_HdStruct">保留情報DB取得情報（構造体型）</param>
    ''' <param name="PI_MntYmd">保守日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>　　0：正常終了／その他：異常終了</returns>
    Public Function Update_D11_URI_HD(ByRef PI_HdStruct As gtypUriHd,
                                      ByVal PI_MntYmd As String,
                                      ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255 and turns to 0 only at the end of the Try, following the same pattern as
        ' the other functions in this class.
        Dim intRtn As Integer = -255

        Dim com01Err As Com01Def.Com01Err
        Dim lngAfter As Integer
        Dim strSQL As New StringBuilder

        Try

            PO_ErrMsg = ""  '初期化

            strSQL.Length = 0
            ' The SET list leaves out KAISYA_CD and DATA_NO, which form the WHERE clause, and also
            ' SIME_YMD_INIT, IMPORT_FL and TRK_YMD, so those three columns keep the values written
            ' at insert time.
            strSQL.AppendLine("UPDATE D11_URI_HD SET ")
            strSQL.AppendLine(" DEN_NO = " + PI_HdStruct.DEN_NO.ToString + ", ")                            '伝票番号、
            strSQL.AppendLine(" JDATA_NO = " + PI_HdStruct.JDATA_NO.ToString + ", ")                        '受注データNｏ、
            ' Same trim and 9-character left pad as the insert, so an order number compares
            ' equally whichever path last wrote the row.
            strSQL.AppendLine(" JYU_NO = '" + EscapeSqlText(PI_HdStruct.JYU_NO.Trim.PadLeft(9)) + "', ")    '受注番号、 
            strSQL.AppendLine(" SETL_YMD = '" + Com06.Com06_DDto99(PI_HdStruct.SETL_YMD) + "', ")           '精算年月、
            strSQL.AppendLine(" MON_SIMYMD = '" + Com06.Com06_DDto99(PI_HdStruct.MON_SIMYMD) + "', ")       '月締日付、   '----
            strSQL.AppendLine(" DEN_YMD = '" + EscapeSqlText(PI_HdStruct.DEN_YMD) + "', ")                  '伝票日付、   
            strSQL.AppendLine(" SIME_YMD = '" + Com06.Com06_DDto99(PI_HdStruct.SIME_YMD) + "', ")           '締日付、
            strSQL.AppendLine(" KEIJO_FL = " + CInt(PI_HdStruct.KEIJO_FL).ToString + ", ")                  '計上フラグ、 '----
            strSQL.AppendLine(" SEQSK_CD = '" + EscapeSqlText(PI_HdStruct.SEQSK_CD) + "', ")                '請求先コード
            strSQL.AppendLine(" TOKSK_CD = '" + EscapeSqlText(PI_HdStruct.TOKSK_CD) + "', ")                '得意先コード、  '----
            strSQL.AppendLine(" TOKSK_NM1 = '" + EscapeSqlText(PI_HdStruct.TOKSK_NM1) + "', ")              '得意先名１、
            strSQL.AppendLine(" TOKSK_NM2 = '" + EscapeSqlText(PI_HdStruct.TOKSK_NM2) + "', ")              '得意先名２、
            strSQL.AppendLine(" GENBA_CD = '" + EscapeSqlText(PI_HdStruct.GENBA_CD) + "', ")                '現場コード、
            strSQL.AppendLine(" GENBA_NM1 = '" + EscapeSqlText(PI_HdStruct.GENBA_NM1) + "', ")              '現場名１、   '----
            strSQL.AppendLine(" GENBA_NM2 = '" + EscapeSqlText(PI_HdStruct.GENBA_NM2) + "', ")              '現場名２、
            strSQL.AppendLine(" POST_NO = '" + EscapeSqlText(PI_HdStruct.POST_NO) + "', ")                 '郵便番号、
            strSQL.AppendLine(" ADR1 = '" + EscapeSqlText(PI_HdStruct.ADR1) + "', ")                       '住所１、
            strSQL.AppendLine(" ADR2 = '" + EscapeSqlText(PI_HdStruct.ADR2) + "', ")                       '住所２、     '----
            strSQL.AppendLine(" TELNO = '" + EscapeSqlText(PI_HdStruct.TELNO) + "', ")                      '電話番号、
            strSQL.AppendLine(" GOTANTOU = '" + EscapeSqlText(PI_HdStruct.GOTANTOU) + "', ")                '御担当、
            strSQL.AppendLine(" GENKAKE_FL = " + CInt(PI_HdStruct.GENKAKE_FL).ToString + ", ")              '軽減税率、                  '----
            strSQL.AppendLine(" TAX_PROC_FL = " + CInt(PI_HdStruct.TAX_PROC_FL).ToString + ", ")            '消費税転嫁方式区分、
            strSQL.AppendLine(" START_YMD = '" + EscapeSqlText(PI_HdStruct.START_YMD) + "', ")              '開始日、 '----
            strSQL.AppendLine(" HAIT_YMD = '" + EscapeSqlText(PI_HdStruct.HAIT_YMD) + "', ")                '配達日付、
            strSQL.AppendLine(" HAIT_TIME = '" + EscapeSqlText(PI_HdStruct.HAIT_TIME) + "', ")              '配達時刻、
            strSQL.AppendLine(" HENK_YMD = '" + EscapeSqlText(PI_HdStruct.HENK_YMD) + "', ")                '返品予定日、   '----
            strSQL.AppendLine(" KENSYU_DATA_NO = " + PI_HdStruct.KENSYU_DATA_NO.ToString + ",")             '検収データＮｏ、
            strSQL.AppendLine(" SEIBIURI_DATA_NO = " + PI_HdStruct.SEIBIURI_DATA_NO.ToString + ",")         '制売データＮｏ、
            strSQL.AppendLine(" KEIZOKU_FL = " + PI_HdStruct.KEIZOKU_FL.ToString + ", ")                    '継続フラグ、
            strSQL.AppendLine(" KEIZOKU_INIT_FL = " + PI_HdStruct.KEIZOKU_INIT_FL.ToString + ", ")          '継続時初期表示フラグ、     '----
            strSQL.AppendLine(" TOKSK_TNO = '" + EscapeSqlText(PI_HdStruct.TOKSK_TNO) + "', ")              '得意先担当者、
            strSQL.AppendLine(" TAN_CD = '" + EscapeSqlText(PI_HdStruct.TAN_CD) + "', ")                    '担当者コード、
            strSQL.AppendLine(" BUKA_CD = '" + EscapeSqlText(PI_HdStruct.BUKA_CD) + "', ")                  '部課コード、
            strSQL.AppendLine(" JIGYOU_CD = '" + EscapeSqlText(PI_HdStruct.JIGYOU_CD) + "', ")              '事業所コード、   '----
            strSQL.AppendLine(" KENMEI = '" + EscapeSqlText(PI_HdStruct.KENMEI) + "', ")                    '件名、           '----
            strSQL.AppendLine(" TEKI_CD = '" + EscapeSqlText(PI_HdStruct.TEKI_CD) + "', ")                  '摘要コード、
            strSQL.AppendLine(" TEKI_NM = '" + EscapeSqlText(PI_HdStruct.TEKI_NM) + "', ")                  '摘要名、         '----
            strSQL.AppendLine(" MEMO = '" + EscapeSqlText(PI_HdStruct.MEMO) + "', ")                        'メモ、
            strSQL.AppendLine(" CHECK_FL = " + PI_HdStruct.CHECK_FL.ToString + ", ")                        'チェックフラグ、 '----
            strSQL.AppendLine(" DEN_FL = " + PI_HdStruct.DEN_FL.ToString + ", ")                            '伝票フラグ、
            strSQL.AppendLine(" TOKSK_KESSAN_FL = " + PI_HdStruct.TOKSK_KESSAN_FL.ToString + ", ")                            '得意先決算区分、
            strSQL.AppendLine(" KESSAN_SETL_YMD = '" + EscapeSqlText(PI_HdStruct.KESSAN_SETL_YMD) + "', ")               '決算締後精算日付、         
            strSQL.AppendLine(" ARAI_KESSAN_SETL_YMD = '" + EscapeSqlText(PI_HdStruct.ARAI_KESSAN_SETL_YMD) + "', ")    '荒決算締後精算日付、         '----
            strSQL.AppendLine(" TENSO_FL = " + CInt(PI_HdStruct.TENSO_FL).ToString + ", ")                  '転送フラグ、
            ' SEIQ_FL is the last flag set before the totals; IMPORT_FL follows it in the insert
            ' but is not rewritten here.
            strSQL.AppendLine(" SEIQ_FL = " + PI_HdStruct.SEIQ_FL.ToString + ", ")                          '請求フラグ、

            '有効な明細の合計金額と行数を抽出
            Dim wkLineCnt As Integer = 0
            Dim wkTotalKin As Decimal = 0
            Dim intCnt As Integer
            ' Same loop and rules as in Insert_D11_URI_HD; the two copies must be changed together
            ' or TOTAL_KIN and LINE_CNT will differ between a freshly inserted header and a
            ' rewritten one.
            For intCnt = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(intCnt).KousinSiji <> enmKouSiji.Del Then
                    If PI_HdStruct.Bd(intCnt).DelChk = False Then
                        wkTotalKin = wkTotalKin + (PI_HdStruct.Bd(intCnt).ZEIOFF +
                                                    PI_HdStruct.Bd(intCnt).IKKATUZEI +
                                                    PI_HdStruct.Bd(intCnt).KihonLine.ZEIOFF +
                                                    PI_HdStruct.Bd(intCnt).KihonLine.IKKATUZEI)
                    End If
                    If PI_HdStruct.Bd(intCnt).DelChk = False Then
                        If PI_HdStruct.Bd(intCnt).DENKU_CD = "991" Then
                            wkLineCnt = wkLineCnt + 1
                        Else
                            If PI_HdStruct.Bd(intCnt).LINE_NO < gunyTAX_LAST_LINE_NO Then
                                wkLineCnt = wkLineCnt + 1
                            End If
                        End If
                    End If
                End If
            Next

            ' The recomputed total and line count replace the stored ones, so the header always
            ' reflects the current Bd list at the time of the update.
            strSQL.AppendLine(" TOTAL_KIN = " + wkTotalKin.ToString + ", ")                                  '合計金額、               '----
            strSQL.AppendLine(" LINE_CNT = " + wkLineCnt.ToString + ", ")                                    '行カウント、

            ' MNT_PC_NM comes from gstrTanmatuName and the dates from PI_MntYmd; TRK_YMD is not
            ' set here, only the maintenance and last-change dates.
            strSQL.AppendLine(" MNT_PG_ID = 'D57', ")                '保守プログラムＩＤ、
            strSQL.AppendLine(" MNT_PC_NM = '" + EscapeSqlText(gstrTanmatuName) + "', ")                    '保守端末名、
            strSQL.AppendLine(" MNT_YMD = '" + EscapeSqlText(PI_MntYmd) + "', ")                            '保守日付、
            strSQL.AppendLine(" CHG_YMD = '" + EscapeSqlText(PI_MntYmd) + "', ")                            '最終処理日付、
            strSQL.AppendLine(" INPMAN = '" + EscapeSqlText(PI_HdStruct.INPMAN) + "', ")                    '入力者、
            ' Adds 1 to the stored counter rather than writing a value from the struct, so each
            ' successful update moves it up by exactly one.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")                                                      '更新カウンタ
            strSQL.AppendLine("WHERE ")
            ' The row is found by data number and company code; both must match or the update
            ' affects nothing and is reported as a failure below.
            strSQL.AppendLine(" DATA_NO = " + PI_HdStruct.DATA_NO.ToString + " AND ")                       'データNo、
            strSQL.AppendLine(" KAISYA_CD = '" + EscapeSqlText(PI_HdStruct.KAISYA_CD) + "' ")       '会社コード、

            '--------------------------------------------------------
            ' UPDATE実行 
            '--------------------------------------------------------
            com01Err = m_Com01.RunSql(strSQL.ToString, lngAfter)

            ' エラーの場合 
            If com01Err <> Com01Def.Com01Err.Ok Then
                ' Lock errors get the "being processed elsewhere" text; any other failure code
                ' gets the generic header-update failure text.
                If com01Err = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                    "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                Else
                    PO_ErrMsg = "売上データヘッダの更新に失敗しました。" & vbCrLf &
                                    "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                End If
                Exit Try
            End If

            ' 更新できていない場合 
            If lngAfter = 0 Then
                ' Ok with zero affected rows means the header to rewrite no longer exists under
                ' this number and company, so -255 is returned.
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception

            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        objStackFrame.GetMethod.ReflectedType.ToString + vbCrLf +
                        objStackFrame.GetMethod.Name.ToString

        End Try

        Return intRtn

    End Function
#End Region


#Region "DELETE処理"
    ''' <summary>
    ''' 売上データヘッダーDELETE処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNO</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>    0:正常終了,0以外:異常終了</returns>
    ''' <remarks>売上データヘッダー_D11_URI_HD のレコードを１件削除する。</remarks>
    Public Function Delete_D11_URI_HD(ByVal PI_KaisyaCd As String,
                                        ByVal PI_DataNo As Integer,
                                        ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255; only a RunSql result of Ok sets it to 0.
        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""  '初期化

            Dim com01Err As Com01Def.Com01Err
            Dim sqlstr As String = ""
            Dim lngAfter As Integer

            sqlstr = ""
            sqlstr += "DELETE FROM D11_URI_HD "
            sqlstr += "WHERE "
            ' The & operator turns the Integer data number into text without quotes; the company
            ' code is escaped and quoted.
            sqlstr += " DATA_NO = " & PI_DataNo & " AND "
            sqlstr += " KAISYA_CD = '" & EscapeSqlText(PI_KaisyaCd) & "' "

            '--------------------------------------------------------
            ' DELETE実行 
            '--------------------------------------------------------
            com01Err = m_Com01.RunSql(sqlstr, lngAfter)
            ' エラーの場合 
            If com01Err <> Com01Def.Com01Err.Ok Then
                ' A lock error and any other non-Ok code each set a message carrying the data
                ' number and leave intRtn at -255.
                If com01Err = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                Else
                    PO_ErrMsg = "売上データヘッダの更新に失敗しました。" & vbCrLf &
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                End If

                Exit Try
            End If

            ' lngAfter is never examined here, so deleting a row that does not exist still returns
            ' 0 with an empty message.
            intRtn = 0

        Catch ex As Exception

            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        objStackFrame.GetMethod.ReflectedType.ToString + vbCrLf +
                        objStackFrame.GetMethod.Name.ToString

        End Try

        Return intRtn

    End Function
#End Region

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープする。
    ''' </summary>
    Private Shared Function EscapeSqlText(ByVal value As String) As String
        ' Nothing becomes an empty string; every single quote is otherwise doubled, so O'Neil is
        ' returned as O''Neil and stays inside the surrounding quotes of the SQL literal.
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

End Class
