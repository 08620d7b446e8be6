' Copies an order's header row and its body rows into their log tables, and physically deletes two
' kinds of rows tied to an order: warehouse-item totals reached through shipment records, and
' car-rental records. It also declares two structures for one body line in the grid. Each database
' method builds a single SQL statement as text, doubling any single quote inside string values,
' runs it through m_Com01.RunSql, and turns the returned Com01Err code into a message in
' PO_ErrMsg. Every method returns 0 only when RunSql reports OK. Any other code, or any exception,
' leaves the return value at -255 and puts a message in PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Text
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread


Partial Public Class CLS_D06_Jyu

    '受注履歴データヘッダーのロギングを行う
    Public Function Insert_DR06_JYU_HD_LOG(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_JDataNo As Integer, _
                                           ByVal PI_LogKbn As FKDef.genmLogKbn, _
                                           ByVal PI_MntYmd As String, _
                                           ByRef PO_ErrMsg As String) As Integer
        ' -255 is the failure value; only the OK branch below replaces it, so callers must compare
        ' the result with 0 rather than test for a negative number.
        Dim RtnVal As Integer = -255
        Dim Ret As Com01Def.Com01Err
        Dim StrSQL As New System.Text.StringBuilder


        Try
            'エラーメッセージを初期化
            PO_ErrMsg = ""

            'データ追加用SQL
            StrSQL.Length = 0
            ' INSERT ... SELECT copies the header inside the database in one statement, with no
            ' round trip of column values. The 48 target columns here and the 48 select items
            ' below are matched by position, so a column added to one list must be added at the
            ' same place in the other.
            StrSQL.AppendLine("INSERT INTO DR06_JYU_HD_LOG (")
            StrSQL.AppendLine(" KAISYA_CD, ")
            StrSQL.AppendLine(" JDATA_NO, ")
            StrSQL.AppendLine(" JYU_NO, ")
            StrSQL.AppendLine(" MDATA_NO, ")
            StrSQL.AppendLine(" MIT_NO, ")
            StrSQL.AppendLine(" SETL_YMD, ")
            StrSQL.AppendLine(" DEN_YMD, ")
            StrSQL.AppendLine(" START_YMD, ")
            StrSQL.AppendLine(" HAIT_YMD, ")
            StrSQL.AppendLine(" HAIT_TIME, ")
            StrSQL.AppendLine(" SIME_YMD_FL, ")
            StrSQL.AppendLine(" SIME_YMD_FIRST, ")
            StrSQL.AppendLine(" TOKSK_CD, ")
            StrSQL.AppendLine(" TOKSK_NM1, ")
            StrSQL.AppendLine(" TOKSK_NM2, ")
            StrSQL.AppendLine(" GENBA_CD, ")
            StrSQL.AppendLine(" GENBA_NM1, ")
            StrSQL.AppendLine(" GENBA_NM2, ")
            StrSQL.AppendLine(" POST_NO, ")
            StrSQL.AppendLine(" ADR1, ")
            StrSQL.AppendLine(" ADR2, ")
            StrSQL.AppendLine(" TELNO, ")
            StrSQL.AppendLine(" GOTANTOU, ")
            StrSQL.AppendLine(" TOKSK_TNO, ")
            StrSQL.AppendLine(" GENKAKE_FL, ")
            StrSQL.AppendLine(" TAX_PROC_FL, ")
            StrSQL.AppendLine(" TAN_CD, ")
            StrSQL.AppendLine(" BUKA_CD, ")
            StrSQL.AppendLine(" JIGYOU_CD, ")
            StrSQL.AppendLine(" UNSO_TAN_CD, ")
            StrSQL.AppendLine(" KENMEI, ")
            StrSQL.AppendLine(" TEKI_CD, ")
            StrSQL.AppendLine(" TEKI_NM, ")
            StrSQL.AppendLine(" MEMO, ")
            StrSQL.AppendLine(" CHECK_FL, ")
            StrSQL.AppendLine(" DENHA_FL, ")
            StrSQL.AppendLine(" IMPORT_FL, ")
            StrSQL.AppendLine(" SYUKKA_ALL_FL, ")
            StrSQL.AppendLine(" TOTAL_KIN, ")
            StrSQL.AppendLine(" LINE_CNT, ")
            StrSQL.AppendLine(" MNT_PG_ID, ")
            StrSQL.AppendLine(" MNT_PC_NM, ")
            StrSQL.AppendLine(" LOG_FL, ")
            StrSQL.AppendLine(" TRK_YMD, ")
            StrSQL.AppendLine(" MNT_YMD, ")
            StrSQL.AppendLine(" CHG_YMD, ")
            StrSQL.AppendLine(" INPMAN, ")
            StrSQL.AppendLine(" CNTER ")
            StrSQL.AppendLine(") ")
            StrSQL.AppendLine("SELECT ")
            StrSQL.AppendLine(" JH.KAISYA_CD, ")
            StrSQL.AppendLine(" JH.JDATA_NO, ")
            StrSQL.AppendLine(" JH.JYU_NO, ")
            StrSQL.AppendLine(" JH.MDATA_NO, ")
            StrSQL.AppendLine(" JH.MIT_NO, ")
            StrSQL.AppendLine(" JH.SETL_YMD, ")
            StrSQL.AppendLine(" JH.DEN_YMD, ")
            StrSQL.AppendLine(" JH.START_YMD, ")
            StrSQL.AppendLine(" JH.HAIT_YMD, ")
            StrSQL.AppendLine(" JH.HAIT_TIME, ")
            StrSQL.AppendLine(" JH.SIME_YMD_FL, ")
            StrSQL.AppendLine(" JH.SIME_YMD_FIRST, ")
            StrSQL.AppendLine(" JH.TOKSK_CD, ")
            StrSQL.AppendLine(" JH.TOKSK_NM1, ")
            StrSQL.AppendLine(" JH.TOKSK_NM2, ")
            StrSQL.AppendLine(" JH.GENBA_CD, ")
            StrSQL.AppendLine(" JH.GENBA_NM1, ")
            StrSQL.AppendLine(" JH.GENBA_NM2, ")
            StrSQL.AppendLine(" JH.POST_NO, ")
            StrSQL.AppendLine(" JH.ADR1, ")
            StrSQL.AppendLine(" JH.ADR2, ")
            StrSQL.AppendLine(" JH.TELNO, ")
            StrSQL.AppendLine(" JH.GOTANTOU, ")
            StrSQL.AppendLine(" JH.TOKSK_TNO, ")
            StrSQL.AppendLine(" JH.GENKAKE_FL, ")
            StrSQL.AppendLine(" JH.TAX_PROC_FL, ")
            StrSQL.AppendLine(" JH.TAN_CD, ")
            StrSQL.AppendLine(" JH.BUKA_CD, ")
            StrSQL.AppendLine(" JH.JIGYOU_CD, ")
            StrSQL.AppendLine(" JH.UNSO_TAN_CD, ")
            StrSQL.AppendLine(" JH.KENMEI, ")
            StrSQL.AppendLine(" JH.TEKI_CD, ")
            StrSQL.AppendLine(" JH.TEKI_NM, ")
            StrSQL.AppendLine(" JH.MEMO, ")
            StrSQL.AppendLine(" JH.CHECK_FL, ")
            StrSQL.AppendLine(" JH.DENHA_FL, ")
            StrSQL.AppendLine(" JH.IMPORT_FL, ")
            StrSQL.AppendLine(" JH.SYUKKA_ALL_FL, ")
            StrSQL.AppendLine(" JH.TOTAL_KIN, ")
            StrSQL.AppendLine(" JH.LINE_CNT, ")
            ' MNT_PG_ID in the log always receives this fixed literal, not the value stored on the
            ' source header row.
            StrSQL.AppendLine(" 'D57', ")
            ' MNT_PC_NM takes FK01.gstrTanmatuName, with each ' doubled to '' so the value stays
            ' one SQL string literal.
            StrSQL.AppendLine(" '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")
            ' LOG_FL stores PI_LogKbn. Concatenating an enum with & turns it into its underlying
            ' number as text, not its member name.
            StrSQL.AppendLine(" '" & PI_LogKbn & "', ")
            StrSQL.AppendLine(" JH.TRK_YMD, ")
            ' MNT_YMD and CHG_YMD both receive the caller's PI_MntYmd. The error messages below
            ' repeat the same value to identify the log row.
            StrSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            StrSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' For a delete log, INPMAN is the current value of FK01.gstrInpMan. Every other log
            ' kind keeps the INPMAN already on the source row.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                StrSQL.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            Else
                StrSQL.AppendLine(" JH.INPMAN, ")
            End If
            StrSQL.AppendLine(" JH.CNTER ")
            StrSQL.AppendLine("FROM ")
            StrSQL.AppendLine(" D06_JYU_HD AS JH ")
            StrSQL.AppendLine("WHERE ")
            ' PI_JDataNo is an Integer, so it is appended without quotes. The company code is
            ' quoted with its single quotes doubled. The pair JDATA_NO and KAISYA_CD selects the
            ' source header.
            StrSQL.AppendLine(" JH.JDATA_NO = " & PI_JDataNo & " AND ")
            StrSQL.AppendLine(" JH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            '追加処理を実行
            Ret = m_Com01.RunSql(StrSQL.ToString(), 0)

            '戻り値チェック
            Select Case Ret
                ' A key violation is reported separately. The message names the data number and
                ' PI_MntYmd, because a log row with that identity already exists.
                Case Com01Def.Com01Err.PrKeyErr
                    'キー違反の場合のエラーメッセージ
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                            "(受注履歴データヘッダ　データNo[" & PI_JDataNo & "]　更新日時[" & PI_MntYmd & "])"
                ' LockErr gets a message saying the record is being processed elsewhere, so the
                ' user can retry.
                Case Com01Def.Com01Err.LockErr
                    'ロックを取得できないエラーメッセージ
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                            "(受注履歴データヘッダ　データNo[" & PI_JDataNo & "]　更新日時[" & PI_MntYmd & "])"
                ' Only this branch marks success. The message stays the empty string set at the
                ' top of the Try.
                Case Com01Def.Com01Err.OK
                    'OKの場合、戻り値に0をセット
                    RtnVal = 0
                ' Any other code gets a generic failure message and keeps -255.
                Case Else
                    'それ以外のエラーメッセージ
                    PO_ErrMsg = "受注履歴データヘッダの追加に失敗しました。" & vbCrLf & _
                            "(受注履歴データヘッダ　データNo[" & PI_JDataNo & "]　更新日時[" & PI_MntYmd & "])"
            End Select

        Catch ex As Exception

            ' Frame 0 of a StackTrace built here is this method. The message therefore ends with
            ' the reflected type's name and the method's name after the exception text, e.g.
            ' message, blank line, class name, then Insert_DR06_JYU_HD_LOG.
            Dim StTrace As New System.Diagnostics.StackTrace(0)
            Dim StFrame As System.Diagnostics.StackFrame = StTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        StFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        StFrame.GetMethod.Name

        End Try

        ' Both the success path and every failure path reach this single return. Failures are
        ' reported through PO_ErrMsg, not by rethrowing.
        Return RtnVal

    End Function


    '受注データボディの全項目をログデータテーブルにコピーするメソッド
    Public Function Insert_DR07_JYU_BD_LOG_All(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_JDataNo As Integer, _
                                           ByVal PI_LogKbn As FKDef.genmLogKbn, _
                                           ByVal PI_MntYmd As String, _
                                           ByRef PO_ErrMsg As String) As Integer
        ' Same result contract as the header log: 0 on OK, -255 otherwise, with the reason in
        ' PO_ErrMsg.
        Dim RtnVal As Integer = -255
        Dim Ret As Com01Def.Com01Err
        Dim StrSQL As New System.Text.StringBuilder


        Try
            'エラーメッセージを初期化
            PO_ErrMsg = ""

            'データ追加用SQL
            StrSQL.Length = 0
            ' The statement copies every body line of the order in one go, because the WHERE
            ' filters only on data number and company, not on JMEI_SEQ. This is why the messages
            ' show the line sequence as all. Unlike the header log, there is no LOG_FL column.
            ' PI_LogKbn is used here only to choose INPMAN.
            StrSQL.AppendLine("INSERT INTO DR07_JYU_BD_LOG (")
            StrSQL.AppendLine(" KAISYA_CD, ")
            StrSQL.AppendLine(" JDATA_NO, ")
            StrSQL.AppendLine(" JYU_NO, ")
            StrSQL.AppendLine(" JMEI_SEQ, ")
            StrSQL.AppendLine(" LINE_NO, ")
            StrSQL.AppendLine(" MDATA_NO, ")
            StrSQL.AppendLine(" MIT_NO, ")
            StrSQL.AppendLine(" GYO_SYU_FL, ")
            StrSQL.AppendLine(" DENKU_CD, ")
            StrSQL.AppendLine(" SYUKKA_FL, ")
            StrSQL.AppendLine(" SOUKO_CD, ")
            StrSQL.AppendLine(" HIN_CD, ")
            StrSQL.AppendLine(" HIN_NM1, ")
            StrSQL.AppendLine(" KIKAKU, ")
            StrSQL.AppendLine(" HIN_SYU_CD, ")
            StrSQL.AppendLine(" KAZEI_CD, ")
            StrSQL.AppendLine(" ZEIRIT, ")
            StrSQL.AppendLine(" SUR, ")
            StrSQL.AppendLine(" TANI_NM, ")
            StrSQL.AppendLine(" TANKA, ")
            StrSQL.AppendLine(" KIN, ")
            StrSQL.AppendLine(" ZEIOFF, ")
            StrSQL.AppendLine(" ZEI, ")
            StrSQL.AppendLine(" IKKATUZEI, ")
            StrSQL.AppendLine(" GENTANKA, ")
            StrSQL.AppendLine(" GENKA, ")
            StrSQL.AppendLine(" GEN_ZEIOFF, ")
            StrSQL.AppendLine(" GEN_ZEI, ")
            StrSQL.AppendLine(" HAIT_KBN, ")
            StrSQL.AppendLine(" HENK_KBN, ")
            StrSQL.AppendLine(" HENK_YMD, ")
            StrSQL.AppendLine(" TUKISU, ")
            StrSQL.AppendLine(" NISSU, ")
            StrSQL.AppendLine(" HOSYO_NISSU, ")
            StrSQL.AppendLine(" IDLE_VALID_FL, ")
            StrSQL.AppendLine(" BIKOU, ")
            StrSQL.AppendLine(" SIRSK_CD, ")
            StrSQL.AppendLine(" CHECK_MK, ")
            StrSQL.AppendLine(" MNT_PG_ID, ")
            StrSQL.AppendLine(" MNT_PC_NM, ")
            StrSQL.AppendLine(" TRK_YMD, ")
            StrSQL.AppendLine(" MNT_YMD, ")
            StrSQL.AppendLine(" CHG_YMD, ")
            StrSQL.AppendLine(" INPMAN, ")
            StrSQL.AppendLine(" CNTER ")
            StrSQL.AppendLine(") ")

            StrSQL.AppendLine("SELECT ")
            StrSQL.AppendLine(" JB.KAISYA_CD, ")
            StrSQL.AppendLine(" JB.JDATA_NO, ")
            StrSQL.AppendLine(" JB.JYU_NO, ")
            StrSQL.AppendLine(" JB.JMEI_SEQ, ")
            StrSQL.AppendLine(" JB.LINE_NO, ")
            StrSQL.AppendLine(" JB.MDATA_NO, ")
            StrSQL.AppendLine(" JB.MIT_NO, ")
            StrSQL.AppendLine(" JB.GYO_SYU_FL, ")
            StrSQL.AppendLine(" JB.DENKU_CD, ")
            StrSQL.AppendLine(" JB.SYUKKA_FL, ")
            StrSQL.AppendLine(" JB.SOUKO_CD, ")
            StrSQL.AppendLine(" JB.HIN_CD, ")
            StrSQL.AppendLine(" JB.HIN_NM1, ")
            StrSQL.AppendLine(" JB.KIKAKU, ")
            StrSQL.AppendLine(" JB.HIN_SYU_CD, ")
            StrSQL.AppendLine(" JB.KAZEI_CD, ")
            StrSQL.AppendLine(" JB.ZEIRIT, ")
            StrSQL.AppendLine(" JB.SUR, ")
            StrSQL.AppendLine(" JB.TANI_NM, ")
            StrSQL.AppendLine(" JB.TANKA, ")
            StrSQL.AppendLine(" JB.KIN, ")
            StrSQL.AppendLine(" JB.ZEIOFF, ")
            StrSQL.AppendLine(" JB.ZEI, ")
            StrSQL.AppendLine(" JB.IKKATUZEI, ")
            StrSQL.AppendLine(" JB.GENTANKA, ")
            StrSQL.AppendLine(" JB.GENKA, ")
            StrSQL.AppendLine(" JB.GEN_ZEIOFF, ")
            StrSQL.AppendLine(" JB.GEN_ZEI, ")
            StrSQL.AppendLine(" JB.HAIT_KBN, ")
            StrSQL.AppendLine(" JB.HENK_KBN, ")
            StrSQL.AppendLine(" JB.HENK_YMD, ")
            StrSQL.AppendLine(" JB.TUKISU, ")
            StrSQL.AppendLine(" JB.NISSU, ")
            StrSQL.AppendLine(" JB.HOSYO_NISSU, ")
            StrSQL.AppendLine(" JB.IDLE_VALID_FL, ")
            StrSQL.AppendLine(" JB.BIKOU, ")
            StrSQL.AppendLine(" JB.SIRSK_CD, ")
            StrSQL.AppendLine(" JB.CHECK_MK, ")
            ' MNT_PG_ID and MNT_PC_NM are copied from the source body row, whereas the header log
            ' overwrites both.
            StrSQL.AppendLine(" JB.MNT_PG_ID, ")
            StrSQL.AppendLine(" JB.MNT_PC_NM, ")
            StrSQL.AppendLine(" JB.TRK_YMD, ")
            ' Both maintenance dates take PI_MntYmd, so header and body logs written with the same
            ' value share one timestamp.
            StrSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            StrSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' As in the header log, a delete log stamps the current FK01.gstrInpMan, and other
            ' kinds keep the row's own INPMAN.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                StrSQL.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            Else
                StrSQL.AppendLine(" JB.INPMAN, ")
            End If
            StrSQL.AppendLine(" JB.CNTER ")
            StrSQL.AppendLine("FROM ")
            StrSQL.AppendLine(" D07_JYU_BD AS JB ")
            StrSQL.AppendLine("WHERE ")
            ' Same key filter as the header log, so the body log covers exactly the lines of the
            ' order being logged.
            StrSQL.AppendLine(" JB.JDATA_NO = " & PI_JDataNo & " AND ")
            StrSQL.AppendLine(" JB.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            '追加処理を実行
            Ret = m_Com01.RunSql(StrSQL.ToString(), 0)

            '戻り値チェック
            Select Case Ret
                ' With many lines in one INSERT, a duplicate key on any one of them makes RunSql
                ' return this code for the whole statement.
                Case Com01Def.Com01Err.PrKeyErr
                    'キー違反の場合のエラーメッセージ
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                            "(受注履歴データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                ' Lock failure on the log table. The message names the data number with all lines,
                ' since no single line is targeted.
                Case Com01Def.Com01Err.LockErr
                    'ロックを取得できないエラーメッセージ
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                            "(受注履歴データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                ' Success only for OK. No row count is checked here.
                Case Com01Def.Com01Err.OK
                    'OKの場合、戻り値に0をセット
                    RtnVal = 0
                ' Every remaining code gets the generic body-log failure message.
                Case Else
                    'それ以外のエラーメッセージ
                    PO_ErrMsg = "受注履歴データボディの追加に失敗しました。" & vbCrLf & _
                            "(受注履歴データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
            End Select

        Catch ex As Exception

            ' Same trace pattern as the header log. Frame 0 names this method in the message.
            Dim StTrace As New System.Diagnostics.StackTrace(0)
            Dim StFrame As System.Diagnostics.StackFrame = StTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        StFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        StFrame.GetMethod.Name

        End Try

        ' Single exit point, with -255 unless the OK branch ran.
        Return RtnVal

    End Function


#Region " ｸﾞﾘｯﾄﾞ関連 "

    '-----------------------------------------------------------------------------------------------
    '■受注データボディの表示に必要な構造体
    '-----------------------------------------------------------------------------------------------
    Public Structure gtypJyuBd2
        ''' <summary>
        ''' Set to False by Initialize. It holds whether this base line exists.
        ''' </summary>
        Dim ExistLine As Boolean

        ''' <summary>
        ''' These tax and amount fields carry the same names as the body columns of the same names.
        ''' gtypJyuBd embeds one of these structures as KihonLine.
        ''' </summary>
        Dim KAZEI_CD As String
        Dim KAZEI_RM As String
        Dim ZEIRIT As Integer
        Dim TANKA As Decimal
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal
        Dim GENTANKA As Decimal
        Dim GENKA As Decimal
        Dim GEN_ZEIOFF As Decimal
        Dim GEN_ZEI As Decimal

        Dim CNTER As Integer

        Dim KousinSiji As enmKouSiji

        ''' <summary>
        ''' A VB structure cannot declare its own parameterless constructor. This method is
        ''' therefore how a value gets empty strings instead of Nothing, plus the non-zero defaults
        ''' below, and callers must invoke it after declaring a variable.
        ''' </summary>
        Public Sub Initialize()

            ExistLine = False

            KAZEI_CD = ""
            KAZEI_RM = ""
            ZEIRIT = 0
            TANKA = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0

            ' CNTER starts at -1 rather than the default 0. CLng produces a Long, which Option
            ' Strict Off narrows to the Integer field without a cast.
            CNTER = CLng(-1)

            ' Each fresh value starts with the Skip instruction in KousinSiji.
            KousinSiji = enmKouSiji.Skip

        End Sub
    End Structure

    '-----------------------------------------------------------------------------------------------
    '■受注データボディの表示に必要な構造体
    '-----------------------------------------------------------------------------------------------
    Public Structure gtypJyuBd
        ''削除チェック用
        Dim DelChk As Boolean
        ''' <summary>
        ''' The fields from JMEI_SEQ to CNTER carry the same names as the D07_JYU_BD columns that
        ''' the body log copies.
        ''' </summary>
        Dim JMEI_SEQ As Integer
        Dim LINE_NO As Integer
        Dim MDATA_NO As Integer
        Dim MIT_NO As String
        Dim DENKU_CD As String
        Dim SYUKKA_FL As FKDef.genmSyukkaFl
        Dim SOUKO_CD As String
        Dim HIN_CD As String
        Dim HIN_NM1 As String
        Dim KIKAKU As String
        Dim HIN_SYU_CD As String
        Dim KAZEI_CD As String
        Dim ZEIRIT As Integer
        Dim SUR As Decimal
        Dim TANI_NM As String
        Dim TANKA As Decimal
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal
        Dim GENTANKA As Decimal
        Dim GENKA As Decimal
        Dim GEN_ZEIOFF As Decimal
        Dim GEN_ZEI As Decimal
        Dim HAIT_KBN As String
        Dim HENK_KBN As String
        Dim HENK_YMD As String
        Dim TUKISU As Decimal
        Dim NISSU As Decimal
        Dim HOSYO_NISSU As Integer
        Dim IDLE_VALID_FL As FKDef.genmIdleValidKbn
        Dim BIKOU As String
        Dim SIRSK_CD As String
        Dim CHECK_MK As Integer
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim CHG_YMD As String
        Dim INPMAN As String
        Dim CNTER As Integer

        ''' <summary>
        ''' Update instruction for this line. Initialize sets it to Skip.
        ''' </summary>
        Dim KousinSiji As enmKouSiji
        ''' <summary>
        ''' A nested value-type copy of the base tax and amount fields. Assigning a gtypJyuBd copies
        ''' this block too.
        ''' </summary>
        Dim KihonLine As gtypJyuBd2
        ''' <summary>
        ''' Extra sequence number kept beside the line. Initialize sets it to 0.
        ''' </summary>
        Dim MMEI_SEQ_for_JyuSumiFlUpd As Integer

        ''' <summary>
        ''' Display names held next to the codes above. They are reset to empty strings, not
        ''' Nothing.
        ''' </summary>
        Dim DENKU_RM As String
        Dim SOUKO_RM As String
        Dim HIN_SYU_RM As String
        Dim HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Dim KAZEI_RM As String
        Dim SIRSK_RM As String

        ''' <summary>
        ''' Counters and quantities for the line. All are reset to 0 or an empty string by
        ''' Initialize.
        ''' </summary>
        Dim SyukkaCnt As Integer
        Dim SyukkaSur As Decimal
        Dim HenkCnt As Integer
        Dim HENK_YMD_min As String                              ' 20110706 返却残過去と今期分け UPD START
        Dim END_YMD_min As String                               ' 20110706 返却残過去と今期分け UPD START

        ''' <summary>
        ''' Fields prefixed Hin_ are held separately from the line's own columns. Several have line
        ''' counterparts, such as Hin_HOSYO_NISSU beside HOSYO_NISSU, so both values can be kept at
        ''' once.
        ''' </summary>
        Dim Hin_HIN_NM As String
        Dim Hin_JIGYOU_CD As String
        Dim Hin_KAZEI_URICD As String
        Dim Hin_KAZEI_SIRCD As String
        Dim Hin_JISYA_TASYA_FL As FKDef.genmJisyaTasyaFl
        Dim Hin_HOSYO_NISSU As Integer
        Dim Hin_IDLE_VALID_FL As FKDef.genmIdleValidKbn

        Dim Hin_HGEN_TNK_NUKI As Decimal                        ' 20120211 標準原価調整 標準原価(本体/税抜)
        Dim Hin_HGEN_TNK_NUKI_RENT As Decimal                   ' 20120216 標準原価調整 標準原価(レンタル料)
        Dim Hin_HGEN_TNK_NUKI_HI As Decimal                     ' 20120211 標準原価調整 標準原価(日割り)
        Dim Hin_HGEN_TNK_NUKI_TUKI As Decimal
        Dim Hin_HURI_TNK_NUKI_KIHON As Decimal
        Dim Hin_HGEN_TNK_NUKI_KIHON As Decimal
        Dim Hin_MESSON_TNK_NUKI As Decimal
        Dim Hin_MESSON_GEN_TNK_NUKI As Decimal
        Dim Hin_TANI_JUR As Decimal
        Dim Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi
        Dim Hin_GENKA_HOU As FKDef.genmGenkaHou
        Dim Hin_TANPIN_FL As Boolean

        ''' <summary>
        ''' Three separate unit-cost figures, all reset to 0 by Initialize.
        ''' </summary>
        Dim GenTnk_Standard As Decimal
        Dim GenTnk_LastSir As Decimal
        Dim GenTnk_SoukoAvg As Decimal

        '状態初期化
        Public Sub Initialize()

            ' Initialize resets every field, including the Hin_ and GenTnk_ groups, so a reused
            ' value keeps nothing from a previous line.
            DelChk = False

            JMEI_SEQ = 0
            LINE_NO = 0
            MDATA_NO = 0
            MIT_NO = ""
            DENKU_CD = ""
            SYUKKA_FL = FKDef.genmSyukkaFl.Mi
            SOUKO_CD = ""
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            HIN_SYU_CD = ""
            KAZEI_CD = ""
            ZEIRIT = 0
            SUR = 0
            TANI_NM = ""
            TANKA = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0
            HAIT_KBN = ""
            HENK_KBN = ""
            HENK_YMD = ""
            TUKISU = 0
            NISSU = 0
            HOSYO_NISSU = 0
            IDLE_VALID_FL = FKDef.genmIdleValidKbn.Valid
            BIKOU = ""
            SIRSK_CD = ""
            CHECK_MK = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' Same -1 start as gtypJyuBd2.CNTER, set through the same implicit Long-to-Integer
            ' narrowing.
            CNTER = CLng(-1)
            KousinSiji = enmKouSiji.Skip

            ' KihonLine is a field of Me, not a copy, so this call resets the nested structure in
            ' place.
            KihonLine.Initialize()
            MMEI_SEQ_for_JyuSumiFlUpd = 0

            DENKU_RM = ""
            SOUKO_RM = ""
            HIN_SYU_RM = ""
            HIN_SYU_BNR = FKDef.genmHinSyuBnr.Hanbai
            KAZEI_RM = ""
            SIRSK_RM = ""

            SyukkaCnt = 0
            SyukkaSur = 0
            HenkCnt = 0
            HENK_YMD_min = ""                                       ' 20110706 返却残過去と今期分け UPD START
            END_YMD_min = ""                                        ' 20110706 返却残過去と今期分け UPD END

            Hin_HIN_NM = ""
            Hin_JIGYOU_CD = ""
            Hin_KAZEI_URICD = ""
            Hin_KAZEI_SIRCD = ""
            Hin_JISYA_TASYA_FL = FKDef.genmJisyaTasyaFl.Jisya
            Hin_HOSYO_NISSU = 0
            Hin_IDLE_VALID_FL = FKDef.genmIdleValidKbn.Valid

            Hin_HGEN_TNK_NUKI = 0
            Hin_HGEN_TNK_NUKI_RENT = 0
            Hin_HGEN_TNK_NUKI_HI = 0
            Hin_HGEN_TNK_NUKI_TUKI = 0
            Hin_HURI_TNK_NUKI_KIHON = 0
            Hin_HGEN_TNK_NUKI_KIHON = 0
            Hin_MESSON_TNK_NUKI = 0
            Hin_MESSON_GEN_TNK_NUKI = 0
            Hin_TANI_JUR = 0
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            Hin_TANPIN_FL = False

            GenTnk_Standard = 0
            GenTnk_LastSir = 0
            GenTnk_SoukoAvg = 0

        End Sub

        'コピー
        Public Function Clone() As gtypJyuBd

            ' MemberwiseClone on a structure works on a boxed copy of Me and returns a shallow
            ' copy as Object.
            Dim Obj As Object

            ' Every field is a value type, an enum, a String or the value-type gtypJyuBd2. The
            ' copy therefore shares no changeable state with the original.
            Obj = Me.MemberwiseClone()

            If Obj Is Nothing Then
                Return Nothing
            Else
                ' CType unboxes the copy back to gtypJyuBd for the caller.
                Return CType(Obj, gtypJyuBd)
            End If

        End Function

    End Structure

    '倉庫商品累計(レンタル分＆返却分)を物理削除
    Public Function Delete_R31_SOUKO_HIN_by_JDataNo(ByVal PI_KaisyaCd As String, _
                                                    ByVal PI_JDataNo As Integer, _
                                                    ByRef PO_ErrMsg As String) As Integer
        ' Same result contract as the log methods: 0 on OK, -255 otherwise.
        Dim RtnVal As Integer = -255
        Dim Ret As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder

        Try

            'エラーメッセージを初期化
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' T-SQL DELETE with a FROM join. It removes only R31_SOUKO_HIN rows whose
            ' SYUKKA_DATA_NO matches a D08_SYUKKA row belonging to this order and company.
            strSQL.AppendLine("DELETE R31_SOUKO_HIN ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" R31_SOUKO_HIN AS R31 ")
            strSQL.AppendLine(" INNER JOIN D08_SYUKKA AS D08 ON ")
            strSQL.AppendLine("  (D08.KAISYA_CD = R31.KAISYA_CD AND ")
            ' The DENKU_CD filter sits in the ON clause. For an inner join this limits the deleted
            ' rows exactly as a WHERE condition would, so only these two codes are removed.
            strSQL.AppendLine("   R31.DENKU_CD IN ('B10', '810') AND ")
            strSQL.AppendLine("   D08.SYUKKA_DATA_NO = R31.SYUKKA_DATA_NO) ")
            strSQL.AppendLine("WHERE ")
            ' The order is found through D08.JDATA_NO, because R31 rows are reached only through
            ' their shipment numbers.
            strSQL.AppendLine(" D08.JDATA_NO = " & PI_JDataNo & " AND ")
            strSQL.AppendLine(" D08.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")


            'SQLを実行
            Ret = m_Com01.RunSql(strSQL.ToString(), 0)

            '戻り値チェック
            Select Case Ret
                ' There is no key-violation case, since a DELETE inserts nothing. A lock failure
                ' gets the processing-elsewhere message.
                Case Com01Def.Com01Err.LockErr
                    'ロックを取得できないエラーメッセージ
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(倉庫商品累計(レンタル分＆返却分)　受注データNo[" & PI_JDataNo & "])"
                ' Only OK gives 0.
                Case Com01Def.Com01Err.OK
                    'OKの場合、戻り値に0をセット
                    RtnVal = 0
                ' All other codes get the generic warehouse-total failure message.
                Case Else
                    'それ以外のエラーメッセージ
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。" & vbCrLf & _
                            "(倉庫商品累計(レンタル分＆返却分)　受注データNo[" & PI_JDataNo & "])"
            End Select

        Catch ex As Exception

            ' Frame 0 is this method, so its name follows the exception text.
            Dim StTrace As New System.Diagnostics.StackTrace(0)
            Dim StFrame As System.Diagnostics.StackFrame = StTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        StFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        StFrame.GetMethod.Name

        End Try

        ' Both the success path and the failure paths return here.
        Return RtnVal

    End Function



    '自動車貸渡データ削除
    Public Function Delete_D17_CAR_RENT(ByVal PI_KaisyaCd As String, _
                                        ByVal PI_JDataNo As Integer, _
                                        ByRef PO_ErrMsg As String, _
                                        Optional ByVal PI_JMeiSeq As Integer = -1) As Integer

        ' Same result contract: 0 on OK, -255 otherwise.
        Dim RtnVal As Integer = -255
        Dim Ret As Com01Def.Com01Err
        Dim StrSQL As String

        Try

            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '削除SQL
            StrSQL = ""
            ' The statement is built with plain string concatenation. Each condition ends with
            ' AND, and the company code always comes last to close the chain.
            StrSQL &= "DELETE FROM D17_CAR_RENT "
            StrSQL &= "WHERE "
            StrSQL &= " JDATA_NO = " & PI_JDataNo & " AND "
            ' The default PI_JMeiSeq of -1 deletes every car-rental row for the order. Any other
            ' value adds a line filter, e.g. data No 120 and SEQ 3 gives WHERE JDATA_NO = 120 AND
            ' JMEI_SEQ = 3 AND KAISYA_CD = '...'.
            If PI_JMeiSeq <> -1 Then
                StrSQL &= " JMEI_SEQ = " & PI_JMeiSeq & " AND "
            End If
            ' Whether or not the SEQ condition is present, this final condition completes the
            ' WHERE clause.
            StrSQL &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'SQL実行
            Ret = m_Com01.RunSql(StrSQL, 0)

            '戻り値チェック
            If Ret = Com01Def.Com01Err.LockErr Then

                ' The lock message shows the specific line when PI_JMeiSeq was given, and all
                ' lines when it was left at -1.
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                If PI_JMeiSeq <> -1 Then
                    PO_ErrMsg &= vbCrLf & "(自動車貸渡データ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                Else
                    PO_ErrMsg &= vbCrLf & "(自動車貸渡データ　データNo[" & PI_JDataNo & "]　明細SEQ[全て])"
                End If

            ElseIf Ret <> Com01Def.Com01Err.OK Then

                ' Any non-OK code other than LockErr gets the delete-failure message, with the
                ' same line or all-lines detail.
                PO_ErrMsg = "自動車貸渡データの削除に失敗しました。"
                If PI_JMeiSeq <> -1 Then
                    PO_ErrMsg &= vbCrLf & "(自動車貸渡データ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                Else
                    PO_ErrMsg &= vbCrLf & "(自動車貸渡データ　データNo[" & PI_JDataNo & "]　明細SEQ[全て])"
                End If

            Else
                ' Reached only when Ret equals OK.
                RtnVal = 0

            End If

        Catch ex As Exception

            ' Same trace pattern: frame 0 names this method in the message.
            Dim StTrace As New System.Diagnostics.StackTrace(0)
            Dim StFrame As System.Diagnostics.StackFrame = StTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        StFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        StFrame.GetMethod.Name

        End Try

        ' Assigning to the function name sets the value returned at End Function. This is
        ' equivalent to Return RtnVal in the other methods.
        Delete_D17_CAR_RENT = RtnVal

    End Function


#End Region

End Class
