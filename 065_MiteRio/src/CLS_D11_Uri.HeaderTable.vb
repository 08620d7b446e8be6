Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports LornefenDB

Partial Public Class CLS_D11_Uri

    ''' <summary>
    ''' 売上データ（HD）追加
    ''' </summary>
    ''' <param name="PI_HdStruct"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert_D11_URI_HD(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim sSql As New System.Text.StringBuilder
        Dim rc As Com01Def.Com01Err
        Dim iMaisuu As Integer
        Dim dTotalKin As Decimal

        ' -255 stays the return value on every failure path, including the Catch below; only
        ' reaching the end of the Try sets 0, and callers read PO_ErrMsg for the reason.
        Insert_D11_URI_HD = -255

        '実行SQL文の作成

        Try

            'エラーメッセージ、SQL文初期化
            PO_ErrMsg = ""
            sSql.Length = 0

            ' The column list and the VALUES list are matched by position only (57 entries each),
            ' so a column added or moved here needs its value added or moved at the same place
            ' below.
            sSql.AppendLine("INSERT INTO D11_URI_HD (")
            sSql.AppendLine(" KAISYA_CD, ")
            sSql.AppendLine(" DATA_NO, ")
            sSql.AppendLine(" SETL_YMD, ")
            sSql.AppendLine(" MON_SIMYMD, ")
            sSql.AppendLine(" DEN_YMD, ")
            sSql.AppendLine(" HAIT_YMD, ")
            sSql.AppendLine(" NOUKI_YMD, ")
            sSql.AppendLine(" TIKU_CD, ")
            sSql.AppendLine(" DEN_NO, ")
            sSql.AppendLine(" SEQSK_CD, ")
            sSql.AppendLine(" TOKSK_CD, ")
            sSql.AppendLine(" TOKSK_NM1, ")
            sSql.AppendLine(" TOKSK_NM2, ")
            sSql.AppendLine(" UNSOU_CD, ")
            sSql.AppendLine(" SOUFU_CD, ")
            sSql.AppendLine(" KOSUU, ")
            sSql.AppendLine(" MAISUU, ")
            sSql.AppendLine(" GOTANTOU, ")
            sSql.AppendLine(" GENKAKE_FL, ")
            sSql.AppendLine(" TAX_PROC_FL, ")
            sSql.AppendLine(" JDATA_NO, ")
            sSql.AppendLine(" JYU_NO, ")
            sSql.AppendLine(" TOKSK_TNO, ")
            sSql.AppendLine(" TAN_CD, ")
            sSql.AppendLine(" BUKA_CD, ")
            sSql.AppendLine(" JIGYOU_CD, ")
            sSql.AppendLine(" PROJ_CD, ")
            sSql.AppendLine(" KENMEI, ")
            sSql.AppendLine(" NOUNYU_CD, ")
            sSql.AppendLine(" NOUNYU_NM1, ")
            sSql.AppendLine(" NOUNYU_NM2, ")
            sSql.AppendLine(" POST_NO, ")
            sSql.AppendLine(" ADR1, ")
            sSql.AppendLine(" ADR2, ")
            sSql.AppendLine(" TELNO, ")
            sSql.AppendLine(" SIME_YMD, ")
            sSql.AppendLine(" KEIJO_FL, ")
            sSql.AppendLine(" TEKI_CD, ")
            sSql.AppendLine(" TEKI_NM1, ")
            sSql.AppendLine(" TEKI_NM2, ")
            sSql.AppendLine(" MEMO, ")
            sSql.AppendLine(" CHECK_FL, ")
            sSql.AppendLine(" DEN_FL, ")
            sSql.AppendLine(" OKURI_FL, ")
            sSql.AppendLine(" RABEL_FL, ")
            sSql.AppendLine(" TENSO_FL, ")
            sSql.AppendLine(" SEIQ_FL, ")
            sSql.AppendLine(" IMPORT_FL, ")
            sSql.AppendLine(" TOTAL_KIN, ")
            sSql.AppendLine(" LINE_CNT, ")
            sSql.AppendLine(" MNT_PG_ID, ")
            sSql.AppendLine(" MNT_PC_NM, ")
            sSql.AppendLine(" TRK_YMD, ")
            sSql.AppendLine(" MNT_YMD, ")
            sSql.AppendLine(" CHG_YMD, ")
            sSql.AppendLine(" INPMAN, ")
            sSql.AppendLine(" CNTER ")
            sSql.AppendLine(") VALUES (")
            ' Code and date fields are wrapped in plain single quotes as they stand, while numeric
            ' fields such as DATA_NO, DEN_NO, KOSUU and the flags are written bare, so those must
            ' hold numbers for the statement to parse.
            sSql.AppendLine(" '" & PI_HdStruct.KAISYA_CD & "', ")
            sSql.AppendLine(" " & PI_HdStruct.DATA_NO & ", ")
            sSql.AppendLine(" '" & PI_HdStruct.SETL_YMD & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.MON_SIMYMD & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.DEN_YMD & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.HAIT_YMD & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.NOUKI_YMD & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.TIKU_CD & "', ")
            sSql.AppendLine(" " & PI_HdStruct.DEN_NO & ", ")
            sSql.AppendLine(" '" & PI_HdStruct.SEQSK_CD & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.TOKSK_CD & "', ")
            ' Name, address and other free-text fields are passed through Com06_ForSql and written
            ' as N'' Unicode literals; code fields are not passed through it.
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.UNSOU_CD & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.SOUFU_CD & "', ")
            sSql.AppendLine(" " & PI_HdStruct.KOSUU & ", ")
            sSql.AppendLine(" " & PI_HdStruct.MAISUU & ", ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.GOTANTOU, False) & "', ")
            sSql.AppendLine(" " & PI_HdStruct.GENKAKE_FL & ", ")
            sSql.AppendLine(" " & PI_HdStruct.TAX_PROC_FL & ", ")
            sSql.AppendLine(" " & PI_HdStruct.JDATA_NO & ", ")
            ' JYU_NO is trimmed and then left-padded with spaces to width 9, e.g. " 123 " becomes
            ' "      123"; a value longer than 9 is kept whole, and Nothing would raise an
            ' exception that ends in the Catch.
            sSql.AppendLine(" '" & PI_HdStruct.JYU_NO.Trim.PadLeft(9) & "', ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.TAN_CD & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.BUKA_CD & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.JIGYOU_CD & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.PROJ_CD & "', ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.KENMEI, False) & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.NOUNYU_CD & "', ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.NOUNYU_NM1, False) & "', ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.NOUNYU_NM2, False) & "', ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.SIME_YMD & "', ")
            sSql.AppendLine(" " & PI_HdStruct.KEIJO_FL & ", ")
            sSql.AppendLine(" '" & PI_HdStruct.TEKI_CD & "', ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TEKI_NM1, False) & "', ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TEKI_NM2, False) & "', ")
            sSql.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")
            sSql.AppendLine(" " & PI_HdStruct.CHECK_FL & ", ")
            sSql.AppendLine(" " & PI_HdStruct.DEN_FL & ", ")
            sSql.AppendLine(" " & PI_HdStruct.OKURI_FL & ", ")
            sSql.AppendLine(" " & PI_HdStruct.RABEL_FL & ", ")
            sSql.AppendLine(" " & PI_HdStruct.TENSO_FL & ", ")
            sSql.AppendLine(" " & PI_HdStruct.SEIQ_FL & ", ")
            sSql.AppendLine(" " & PI_HdStruct.IMPORT_FL & ", ")

            ' Assigning Nothing to a numeric variable gives 0, so both accumulators start from
            ' zero.
            iMaisuu = Nothing
            dTotalKin = Nothing
            ' An empty Bd leaves TOTAL_KIN and LINE_CNT at 0; the header row is still inserted.
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                '削除 以外
                If PI_HdStruct.Bd(i).KousinSiji <> enmKouSiji.Del Then
                    '行チェックボックスが未チェック時
                    If Not PI_HdStruct.Bd(i).DelChk = True Then
                        ' Each remaining row adds ZEIOFF + IKKATUZEI, e.g. rows of 1000+100 and
                        ' 500+50 give 1650.
                        dTotalKin += PI_HdStruct.Bd(i).ZEIOFF + PI_HdStruct.Bd(i).IKKATUZEI
                    End If
                    '行チェックボックスが未チェック時
                    If Not PI_HdStruct.Bd(i).DelChk = True Then
                        'ヘッダの明細件数に代入
                        If PI_HdStruct.Bd(i).DENKU_CD = "991" Or PI_HdStruct.Bd(i).DENKU_CD = "992" Then
                            iMaisuu += 1
                        ElseIf PI_HdStruct.Bd(i).LINE_NO < FK01.gunyTAX_LAST_LINE_NO Then
                            iMaisuu += 1
                        End If
                    End If
                End If
            Next

            ' The computed total fills TOTAL_KIN and the computed count fills LINE_CNT; the MAISUU
            ' column keeps the header's own MAISUU value.
            sSql.AppendLine(" " & dTotalKin & ", ")
            sSql.AppendLine(" " & iMaisuu & ", ")
            ' MNT_PG_ID is fixed to 'D11' and MNT_PC_NM comes from the global gstrTanmatuName; the
            ' same PI_MntYmd fills TRK_YMD, MNT_YMD and CHG_YMD, so a new row starts with all
            ' three equal.
            sSql.AppendLine(" 'D11', ")
            sSql.AppendLine(" N'" & gstrTanmatuName & "', ")
            sSql.AppendLine(" '" & PI_MntYmd & "', ")
            sSql.AppendLine(" '" & PI_MntYmd & "', ")
            sSql.AppendLine(" '" & PI_MntYmd & "', ")
            sSql.AppendLine(" '" & PI_HdStruct.INPMAN & "', ")
            ' CNTER starts at 0 here; Update_D11_URI_HD raises it by one on each successful
            ' update.
            sSql.AppendLine(" " & 0 & " ")
            sSql.AppendLine(") ")

            ' RunSql reports its outcome as a Com01Err value, which the Select maps to a message
            ' naming the DATA_NO.
            rc = m_Com01.RunSql(sSql.ToString, 0)
            Select Case rc
                ' Insert is the only method here that gives PrKeyErr its own message; in Update it
                ' falls into Case Else.
                Case Com01Def.Com01Err.PrKeyErr     '主キー重複
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr      'ロック中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Function
                ' Ok leaves the Select with no message so control reaches the success assignment.
                Case Com01Def.Com01Err.Ok   '成功
                    '処理なし
                Case Else                           '失敗
                    PO_ErrMsg = "売上データヘッダの追加に失敗しました。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Function
            End Select

            Insert_D11_URI_HD = 0        '追加成功

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message ends with the class and
            ' method name.
            With (New System.Diagnostics.StackTrace).GetFrame(0)
                PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine & _
                            .GetMethod.ReflectedType.ToString & vbNewLine & _
                            .GetMethod.Name
            End With
        End Try

    End Function

    ''' <summary>
    ''' 売上データ（HD）更新
    ''' </summary>
    ''' <param name="PI_HdStruct"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update_D11_URI_HD(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Builds the same header values as the insert, but as an UPDATE keyed on DATA_NO and
        ' KAISYA_CD; those two columns, TRK_YMD and IMPORT_FL are absent from the SET list, so
        ' they keep their stored values.
        Dim sSql As New System.Text.StringBuilder
        Dim rc As Com01Def.Com01Err
        Dim iRecCnt As Integer
        Dim iMaisuu As Integer
        Dim dTotalKin As Decimal

        ' Same convention as the insert: -255 on any failure, 0 only at the end of the Try.
        Update_D11_URI_HD = -255

        '実行SQL文の作成

        Try

            'エラーメッセージ、SQL文初期化
            PO_ErrMsg = ""
            sSql.Length = 0

            sSql.AppendLine("UPDATE D11_URI_HD SET ")
            sSql.AppendLine(" SETL_YMD = '" & PI_HdStruct.SETL_YMD & "', ")
            sSql.AppendLine(" MON_SIMYMD = '" & PI_HdStruct.MON_SIMYMD & "', ")
            sSql.AppendLine(" DEN_YMD = '" & PI_HdStruct.DEN_YMD & "', ")
            sSql.AppendLine(" HAIT_YMD = '" & PI_HdStruct.HAIT_YMD & "', ")
            sSql.AppendLine(" NOUKI_YMD = '" & PI_HdStruct.NOUKI_YMD & "', ")
            sSql.AppendLine(" TIKU_CD = '" & PI_HdStruct.TIKU_CD & "', ")
            sSql.AppendLine(" DEN_NO = " & PI_HdStruct.DEN_NO & ", ")
            sSql.AppendLine(" SEQSK_CD = '" & PI_HdStruct.SEQSK_CD & "', ")
            sSql.AppendLine(" TOKSK_CD = '" & PI_HdStruct.TOKSK_CD & "', ")
            sSql.AppendLine(" TOKSK_NM1 = N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")
            sSql.AppendLine(" TOKSK_NM2 = N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")
            sSql.AppendLine(" UNSOU_CD = '" & PI_HdStruct.UNSOU_CD & "', ")
            sSql.AppendLine(" SOUFU_CD = '" & PI_HdStruct.SOUFU_CD & "', ")
            sSql.AppendLine(" KOSUU = " & PI_HdStruct.KOSUU & ", ")
            sSql.AppendLine(" MAISUU = " & PI_HdStruct.MAISUU & ", ")
            sSql.AppendLine(" GOTANTOU = N'" & Com06_ForSql(PI_HdStruct.GOTANTOU, False) & "', ")
            sSql.AppendLine(" GENKAKE_FL = " & PI_HdStruct.GENKAKE_FL & ", ")
            sSql.AppendLine(" TAX_PROC_FL = " & PI_HdStruct.TAX_PROC_FL & ", ")
            sSql.AppendLine(" JDATA_NO = " & PI_HdStruct.JDATA_NO & ", ")
            ' Same trim and pad to width 9 as in the insert, so stored JYU_NO values keep one
            ' layout across both paths.
            sSql.AppendLine(" JYU_NO = '" & PI_HdStruct.JYU_NO.Trim.PadLeft(9) & "', ")
            sSql.AppendLine(" TOKSK_TNO = N'" & Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")
            sSql.AppendLine(" TAN_CD = '" & PI_HdStruct.TAN_CD & "', ")
            sSql.AppendLine(" BUKA_CD = '" & PI_HdStruct.BUKA_CD & "', ")
            sSql.AppendLine(" JIGYOU_CD = '" & PI_HdStruct.JIGYOU_CD & "', ")
            sSql.AppendLine(" PROJ_CD = '" & PI_HdStruct.PROJ_CD & "', ")
            sSql.AppendLine(" KENMEI = N'" & Com06_ForSql(PI_HdStruct.KENMEI, False) & "', ")
            sSql.AppendLine(" NOUNYU_CD = '" & PI_HdStruct.NOUNYU_CD & "', ")
            sSql.AppendLine(" NOUNYU_NM1 = N'" & Com06_ForSql(PI_HdStruct.NOUNYU_NM1, False) & "', ")
            sSql.AppendLine(" NOUNYU_NM2 = N'" & Com06_ForSql(PI_HdStruct.NOUNYU_NM2, False) & "', ")
            sSql.AppendLine(" POST_NO = N'" & Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")
            sSql.AppendLine(" ADR1 = N'" & Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")
            sSql.AppendLine(" ADR2 = N'" & Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")
            sSql.AppendLine(" TELNO = N'" & Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")
            sSql.AppendLine(" SIME_YMD = '" & PI_HdStruct.SIME_YMD & "', ")
            sSql.AppendLine(" KEIJO_FL = " & PI_HdStruct.KEIJO_FL & ", ")
            sSql.AppendLine(" TEKI_CD = '" & PI_HdStruct.TEKI_CD & "', ")
            sSql.AppendLine(" TEKI_NM1 = N'" & Com06_ForSql(PI_HdStruct.TEKI_NM1, False) & "', ")
            sSql.AppendLine(" TEKI_NM2 = N'" & Com06_ForSql(PI_HdStruct.TEKI_NM2, False) & "', ")
            sSql.AppendLine(" MEMO = N'" & Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")
            sSql.AppendLine(" CHECK_FL = " & PI_HdStruct.CHECK_FL & ", ")
            sSql.AppendLine(" DEN_FL = " & PI_HdStruct.DEN_FL & ", ")
            sSql.AppendLine(" OKURI_FL = " & PI_HdStruct.OKURI_FL & ", ")
            sSql.AppendLine(" RABEL_FL = " & PI_HdStruct.RABEL_FL & ", ")
            sSql.AppendLine(" TENSO_FL = " & PI_HdStruct.TENSO_FL & ", ")
            sSql.AppendLine(" SEIQ_FL = " & PI_HdStruct.SEIQ_FL & ", ")

            iMaisuu = Nothing
            dTotalKin = Nothing
            ' TOTAL_KIN and LINE_CNT are recomputed from the rows passed in Bd on every call,
            ' using the same skip and count rules as the insert, so the stored totals follow the
            ' current rows rather than any value kept on the header.
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                '削除 以外
                If PI_HdStruct.Bd(i).KousinSiji <> enmKouSiji.Del Then
                    '行チェックボックスが未チェック時
                    If Not PI_HdStruct.Bd(i).DelChk = True Then
                        dTotalKin += PI_HdStruct.Bd(i).ZEIOFF + PI_HdStruct.Bd(i).IKKATUZEI
                    End If
                    '行チェックボックスが未チェック時
                    If Not PI_HdStruct.Bd(i).DelChk = True Then
                        'ヘッダの明細件数に代入
                        If PI_HdStruct.Bd(i).DENKU_CD = "991" Or PI_HdStruct.Bd(i).DENKU_CD = "992" Then
                            iMaisuu += 1
                        ElseIf PI_HdStruct.Bd(i).LINE_NO < FK01.gunyTAX_LAST_LINE_NO Then
                            iMaisuu += 1
                        End If
                    End If
                End If
            Next
            ' Only the final SET entry before WHERE (CNTER) has no trailing comma; any entry added
            ' after it must move the comma.
            sSql.AppendLine(" TOTAL_KIN = " & dTotalKin & ", ")
            sSql.AppendLine(" LINE_CNT = " & iMaisuu & ", ")

            sSql.AppendLine(" MNT_PG_ID = 'D11', ")
            sSql.AppendLine(" MNT_PC_NM = N'" & gstrTanmatuName & "', ")
            sSql.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            sSql.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            sSql.AppendLine(" INPMAN = '" & PI_HdStruct.INPMAN & "', ")
            ' CNTER is raised by the database from its stored value, not from the struct, so each
            ' successful update adds exactly one.
            sSql.AppendLine(" CNTER = (CNTER + 1) ")

            ' Both key columns must match; a key that matches no row still runs without error but
            ' touches zero rows.
            sSql.AppendLine("WHERE ")
            sSql.AppendLine(" DATA_NO = " & PI_HdStruct.DATA_NO & " AND ")
            sSql.AppendLine(" KAISYA_CD = '" & PI_HdStruct.KAISYA_CD & "' ")

            ' iRecCnt is read after the call as the number of affected rows, which the Ok branch
            ' depends on.
            rc = m_Com01.RunSql(sSql.ToString, iRecCnt)

            Select Case rc
                ' PrKeyErr is not listed, so it lands in Case Else with the general failure
                ' message.
                Case Com01Def.Com01Err.LockErr      'ロック中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Function
                Case Com01Def.Com01Err.Ok   '成功
                    ' An Ok result that touched no rows is treated as a failure: a message is set
                    ' and -255 is returned.
                    If iRecCnt = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                                    "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                        Exit Function
                    End If
                Case Else                           '失敗
                    PO_ErrMsg = "売上データヘッダの更新に失敗しました。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Function
            End Select

            Update_D11_URI_HD = 0        '更新成功

        Catch ex As Exception
            ' Same stack-frame message as in the insert, naming this class and method.
            With (New System.Diagnostics.StackTrace).GetFrame(0)
                PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine & _
                            .GetMethod.ReflectedType.ToString & vbNewLine & _
                            .GetMethod.Name
            End With
        End Try

    End Function

    ''' <summary>
    ''' 売上データ（HD）削除
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_DataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete_D11_URI_HD(ByVal PI_KaisyaCd As String, PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Removes only the header row matched by DATA_NO and KAISYA_CD; detail rows are not
        ' touched here.
        Dim rc As Com01Def.Com01Err
        Dim sSql As String

        Delete_D11_URI_HD = -255

        Try

            'エラーメッセージ、SQL文初期化
            PO_ErrMsg = ""

            ' Built as a plain string; calling ToString on it below returns the same text.
            sSql = ""
            sSql += "DELETE FROM D11_URI_HD "
            sSql += "WHERE "
            sSql += " DATA_NO = " & PI_DataNo & " AND "
            sSql += " KAISYA_CD = '" & PI_KaisyaCd & "' "

            ' No row count is read, so deleting a key that does not exist still returns 0.
            rc = m_Com01.RunSql(sSql.ToString, 0)
            Select Case rc
                ' The empty Ok case leaves the Select and reaches the success assignment.
                Case Com01Def.Com01Err.Ok   '成功
                ' Lock and every other failure return -255 with a message that includes PI_DataNo.
                Case Com01Def.Com01Err.LockErr      'ロック中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Else                           '失敗
                    PO_ErrMsg = "売上データヘッダの更新に失敗しました。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                    Exit Function
            End Select

            ' 0 is reached only when RunSql returned Ok.
            Delete_D11_URI_HD = 0       '削除成功

        Catch ex As Exception
            ' Same stack-frame message as the other two methods, naming this method.
            With (New System.Diagnostics.StackTrace).GetFrame(0)
                PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine & _
                            .GetMethod.ReflectedType.ToString & vbNewLine & _
                            .GetMethod.Name
            End With
        End Try

    End Function


End Class
