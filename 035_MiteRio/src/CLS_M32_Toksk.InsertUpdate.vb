Option Strict Off
Option Explicit On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Math
Imports System.Data.SqlClient
Imports FarPoint.Win
Imports System.Text

Partial Public Class CLS_M32_Toksk

#Region "モジュール内 variable"
#End Region

#Region "Sqlの組立て部"

    ''' <summary>
    ''' 得意先マスタに追加処理
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Function FncInsertMyMaster(ByRef PI_Struct As gtypToksk, _
                                  ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder
        ' -255 is the failure value returned by Case Else and by the Catch block. Every other
        ' outcome overwrites it before the Return.
        Dim lngSqlErr As Integer = -255
        Try
            PO_ErrMsg = ""
            '-----------------------------------------
            'SQLの組み立て
            '------------------------------------------
            strSQL.Length = 0

            ' The column list and the VALUES list below are matched by position only. A column
            ' added or moved here needs its value at the same place in the VALUES section, or
            ' values land in the wrong columns.
            strSQL.AppendLine("INSERT INTO M32_TOKSK (")

            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" TOKSK_CD, ")
            strSQL.AppendLine(" TOKSK_KM, ")
            strSQL.AppendLine(" TOKSK_NM1, ")
            strSQL.AppendLine(" TOKSK_NM2, ")
            strSQL.AppendLine(" KEISYO_NM, ")
            strSQL.AppendLine(" TOKSK_RM, ")
            strSQL.AppendLine(" YAYOI_HJO, ")
            strSQL.AppendLine(" BUGYO_TORISK, ")
            strSQL.AppendLine(" DAIJIN_HJO, ")
            strSQL.AppendLine(" TIKU_CD, ")
            strSQL.AppendLine(" POST_NO, ")
            strSQL.AppendLine(" ADR1, ")
            strSQL.AppendLine(" ADR2, ")
            strSQL.AppendLine(" TELNO, ")
            strSQL.AppendLine(" FAXNO, ")
            strSQL.AppendLine(" MAIL, ")
            strSQL.AppendLine(" URL, ")
            strSQL.AppendLine(" SIME_TYPE, ")
            strSQL.AppendLine(" KAISYU_CD_TUDO, ")
            strSQL.AppendLine(" SIME_YMD1, ")
            strSQL.AppendLine(" KAISYU_CD1, ")
            strSQL.AppendLine(" SIME_YMD2, ")
            strSQL.AppendLine(" KAISYU_CD2, ")
            strSQL.AppendLine(" SIME_YMD3, ")
            strSQL.AppendLine(" KAISYU_CD3, ")
            strSQL.AppendLine(" CHUKET_MD, ")
            strSQL.AppendLine(" CHUKET_KAISYU_CD, ")
            strSQL.AppendLine(" HONKET_MD, ")
            strSQL.AppendLine(" HONKET_KAISYU_CD, ")
            strSQL.AppendLine(" GENKAKE_FL, ")
            strSQL.AppendLine(" TESUURYO_FL, ")
            strSQL.AppendLine(" TEGATA_SITE, ")
            strSQL.AppendLine(" NHN_PRN_FL, ")
            strSQL.AppendLine(" SOKUDEN_FL, ")
            strSQL.AppendLine(" UNSOU_CD, ")
            strSQL.AppendLine(" SOUFU_CD, ")
            strSQL.AppendLine(" SEK_PRN_FL, ")
            strSQL.AppendLine(" TOKSK_SYUBETU, ")
            strSQL.AppendLine(" TOKSK_KBN1, ")
            strSQL.AppendLine(" TOKSK_KBN2, ")
            strSQL.AppendLine(" TOKSK_KBN3, ")
            strSQL.AppendLine(" TOKSK_KBN4, ")
            strSQL.AppendLine(" TOKSK_KBN5, ")
            strSQL.AppendLine(" KNG_HSU_FL, ")
            strSQL.AppendLine(" JIGYOU_CD, ")
            strSQL.AppendLine(" EIG_TNT_CD, ")
            strSQL.AppendLine(" TOKSK_BNR_CD, ")
            strSQL.AppendLine(" OYA_FL, ")
            strSQL.AppendLine(" SEQSK_CD, ")
            strSQL.AppendLine(" NYUKIN_GRP_KBN, ")
            strSQL.AppendLine(" TKA_SYURUI, ")
            strSQL.AppendLine(" TKA_KAKE_RATE, ")
            strSQL.AppendLine(" TAX_PROC_FL, ")
            strSQL.AppendLine(" TAX_HSU_FL, ")

            strSQL.AppendLine(" KOZA_CD, ")
            strSQL.AppendLine(" TOKSK_RANK_CD, ")
            strSQL.AppendLine(" SOUSAI_SIRSK_CD, ")
            strSQL.AppendLine(" IRAININ_NM, ")

            strSQL.AppendLine(" JIDO_HIKI_YOUHI, ")
            strSQL.AppendLine(" JIDO_HIKI_KOZA_FL, ")
            strSQL.AppendLine(" JIDO_BANK_CD, ")
            strSQL.AppendLine(" JIDO_BANK_NM, ")
            strSQL.AppendLine(" JIDO_SITEN_CD, ")
            strSQL.AppendLine(" JIDO_SITEN_NM, ")
            strSQL.AppendLine(" JIDO_KOZA_SYU, ")
            strSQL.AppendLine(" JIDO_KOZA_NO, ")
            strSQL.AppendLine(" JIDO_MEIGI, ")

            strSQL.AppendLine(" YSN_T_DAY, ")
            strSQL.AppendLine(" YSN_T_GAK, ")
            strSQL.AppendLine(" YSN_R_DAY, ")
            strSQL.AppendLine(" YSN_R_GAK, ")

            strSQL.AppendLine(" BIKOU, ")
            strSQL.AppendLine(" BIKOU2, ")
            strSQL.AppendLine(" BIKOU3, ")
            strSQL.AppendLine(" WR_USER_NAME, ")
            strSQL.AppendLine(" SIYO_KBN, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")

            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") VALUES (")
            ' The company code comes from FK01.gstrKaiCd, not from PI_Struct. The row therefore
            ' always belongs to the current company, whatever the struct holds.
            strSQL.AppendLine("'" & FK01.gstrKaiCd & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.CD, False) & "', ")
            ' Name, address and contact texts use the N'' Unicode literal. Code columns use a
            ' plain quoted literal.
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.KM, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.NM1, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.NM2, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.KEISYO_NM, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.RM, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.YAYOI_HJO, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.BUGYO_TORISK, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.DAIJIN_HJO, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.TIKU_CD, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.POST_NO, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.ADR1, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.ADR2, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.TELNO, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.FAXNO, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.MAIL, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.URL, False) & "', ")
            ' Numeric fields are concatenated without quotes, so their text form goes straight
            ' into the statement. Option Strict Off allows the implicit conversion to string.
            strSQL.AppendLine(PI_Struct.SIME_TYPE & ", ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.KAISYU_CD_TUDO, False) & "', ")
            strSQL.AppendLine(PI_Struct.SIME_YMD1 & ", ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.KAISYU_CD1, False) & "', ")
            strSQL.AppendLine(PI_Struct.SIME_YMD2 & ", ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.KAISYU_CD2, False) & "', ")
            strSQL.AppendLine(PI_Struct.SIME_YMD3 & ", ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.KAISYU_CD3, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.CHUKET_MD, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.CHUKET_KAISYU_CD, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.HONKET_MD, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.HONKET_KAISYU_CD, False) & "', ")
            strSQL.AppendLine(PI_Struct.GENKAKE_FL & ", ")
            strSQL.AppendLine(PI_Struct.TESUURYO_FL & ", ")
            strSQL.AppendLine(PI_Struct.TEGATA_SITE & ", ")
            strSQL.AppendLine(PI_Struct.NHN_PRN_FL & ", ")
            strSQL.AppendLine(PI_Struct.SOKUDEN_FL & ", ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.UNSOU_CD, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.SOUFU_CD, False) & "', ")
            strSQL.AppendLine(PI_Struct.SEK_PRN_FL & ", ")
            strSQL.AppendLine(PI_Struct.TOKSK_SYUBETU & ", ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.TOKSK_KBN1, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.TOKSK_KBN2, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.TOKSK_KBN3, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.TOKSK_KBN4, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.TOKSK_KBN5, False) & "', ")
            strSQL.AppendLine(PI_Struct.KNG_HSU_FL & ", ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.JIGYOU_CD, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.EIG_TNT_CD, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.TOKSK_BNR_CD, False) & "', ")
            ' This flag is quoted, but it is written without the Com06_ForSql pass that the
            ' surrounding text values get.
            strSQL.AppendLine("'" & PI_Struct.OYA_FL & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.SEQSK_CD, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.NYUKIN_GRP_KBN, False) & "', ")
            strSQL.AppendLine(PI_Struct.TKA_SYURUI & ", ")
            strSQL.AppendLine(PI_Struct.TKA_KAKE_RATE & ", ")
            strSQL.AppendLine(PI_Struct.TAX_PROC_FL & ", ")
            strSQL.AppendLine(PI_Struct.TAX_HSU_FL & ", ")

            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.KOZA_CD, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.TOKSK_RANK_CD, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.SOUSAI_SIRSK_CD, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.IRAININ_NM, False) & "', ")

            ' The leading "" forces string concatenation, so the flag value is written bare as a
            ' number.
            strSQL.AppendLine("" & PI_Struct.JIDO_HIKI_YOUHI & ", ")
            strSQL.AppendLine("" & PI_Struct.JIDO_HIKI_KOZA_FL & ", ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.JIDO_BANK_CD, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.JIDO_BANK_NM, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.JIDO_SITEN_CD, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.JIDO_SITEN_NM, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.JIDO_KOZA_SYU, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.JIDO_KOZA_NO, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.JIDO_MEIGI, False) & "', ")

            ' When an amount is set but its date is blank, the fixed date 20990331 is written
            ' instead. For example, YSN_T_GAK = 5000 with YSN_T_DAY = " " gives '20990331', 5000.
            ' With YSN_T_GAK = 0 and a blank date, the blank text is written as given. And
            ' evaluates both sides, so YSN_T_DAY must not be Nothing or Trim throws.
            If PI_Struct.YSN_T_GAK <> 0 And PI_Struct.YSN_T_DAY.Trim = "" Then
                strSQL.AppendLine("'" & "20990331" & "'" & ", ")
            Else
                strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.YSN_T_DAY, False) & "'" & ", ")
            End If

            ' The amount follows its date to match the column order YSN_T_DAY, YSN_T_GAK.
            strSQL.AppendLine("" & PI_Struct.YSN_T_GAK & ", ")

            ' This is the same rule as YSN_T_DAY/YSN_T_GAK, applied to the YSN_R pair.
            If PI_Struct.YSN_R_GAK <> 0 And PI_Struct.YSN_R_DAY.Trim = "" Then
                strSQL.AppendLine("'" & "20990331" & "'" & ", ")
            Else
                strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.YSN_R_DAY, False) & "'" & ", ")
            End If

            strSQL.AppendLine("" & PI_Struct.YSN_R_GAK & ", ")

            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.BIKOU, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.BIKOU2, False) & "', ")
            strSQL.AppendLine("N'" & Com06.Com06_ForSql(PI_Struct.BIKOU3, False) & "', ")
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.WR_USER_NAME, False) & "', ")
            strSQL.AppendLine(PI_Struct.SIYO_KBN & ", ")
            ' In VB, Nothing compares equal to "". An unset TRK_YMD therefore also falls back to
            ' the server time from FK01.gcnnMain.GetSvrTime.
            If PI_Struct.TRK_YMD <> "" Then
                strSQL.AppendLine( _
                "'" & Com06.Com06_ForSql(PI_Struct.TRK_YMD, False) & "', ")
            Else
                strSQL.AppendLine( _
                " '" & FK01.gcnnMain.GetSvrTime(False) & "', ")
            End If
            ' MNT_YMD falls back the same way. GetSvrTime is called a second time here, not reused
            ' from the TRK_YMD call.
            If PI_Struct.MNT_YMD <> "" Then
                strSQL.AppendLine( _
                "'" & Com06.Com06_ForSql(PI_Struct.MNT_YMD, False) & "', ")
            Else
                strSQL.AppendLine( _
                " '" & FK01.gcnnMain.GetSvrTime(False) & "', ")
            End If
            strSQL.AppendLine("'" & Com06.Com06_ForSql(PI_Struct.INPMAN, False) & "', ")
            ' A new row always starts with CNTER at 0. FncUpdate later passes CNTER + 1 to its
            ' history rows.
            strSQL.AppendLine("0 ")
            strSQL.AppendLine(") ")

            '---------------------------
            'SQL実行
            '------------------------------------------
            Select Case m_Com01.RunSql(strSQL.ToString, 0)
                ' The primary key is the company code plus customer code. Another session
                ' inserting the same code first ends here with -100 and the code in the message.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Struct.CD & "])"
                    lngSqlErr = -100
                    ' Exit Try skips the rest of the Select and goes straight to the Return, so
                    ' the value just set is what the caller gets.
                    Exit Try
                ' A lock conflict returns -115. The caller can tell it apart from the duplicate
                ' key (-100) and other failures (-255).
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Struct.CD & "])"
                    lngSqlErr = -115
                    Exit Try
                Case Com01Def.Com01Err.OK
                    lngSqlErr = 0
                ' Any other RunSql result leaves lngSqlErr at -255.
                Case Else
                    PO_ErrMsg = "得意先マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Struct.CD & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method. The message therefore ends with this
            ' class and method name after the exception text.
            Dim objSt As New StackTrace
            Dim objSf As StackFrame
            objSf = objSt.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objSf.GetMethod.Name
        End Try
        Return lngSqlErr
    End Function

    ''' <summary>
    ''' 得意先マスタの更新処理
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Function FncUpdate(ByRef PI_Struct As gtypToksk, ByVal PI_CanCommit As Boolean, _
                                  ByRef PO_ErrMsg As String) As Integer
        ' bolRollBack is True only while a transaction begun by this method is open. Finally reads
        ' it to decide on rollback.
        Dim bolRollBack As Boolean = False          'ロールバックフラグ
        Dim intSqlErr As Integer
        ' This becomes 0 only at the end of a full success, or takes the lock result on a lock
        ' failure. Every other failure returns -255, even when the failing step gave a different
        ' negative code.
        Dim lngSqlErr As Integer = -255
        Try
            PO_ErrMsg = ""
            '---------------------
            'トランザクション開始
            '---------------------
            If PI_CanCommit Then
                ' bolRollBack is set only after BeginTrans succeeds, so a failed begin is never
                ' rolled back.
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bolRollBack = True
            End If

            '-----------------
            'レコードのロック
            '-----------------
            intSqlErr = FncLockMyRec(PI_Struct.CD, PO_ErrMsg, PI_Struct.CNTER)
            If intSqlErr <> Com01Def.Com01Err.OK Then
                lngSqlErr = intSqlErr
                Exit Try
            End If

            '------------------------------------------------------
            '変更前のログを作成
            '------------------
            intSqlErr = FncInsertRireki(PI_Struct.CD, MstDef.defLogFl.UpdBefore, PI_Struct.CNTER + 1, PO_ErrMsg)
            If intSqlErr < 0 Then
                Exit Try
            End If


            ' This runs before FncUpdateMyMaster, in the same order as in FncInsert. Whatever it
            ' sets in PI_Struct, which is passed ByRef, is in place when the master row is
            ' written.
            intSqlErr = FncSetFromSeqsk(PI_Struct, PO_ErrMsg)
            If intSqlErr < 0 Then
                Exit Try
            End If

            '------------------------------------------------------
            '得意先マスタの更新
            '------------------
            intSqlErr = FncUpdateMyMaster(PI_Struct, PO_ErrMsg)
            If intSqlErr < 0 Then
                Exit Try
            End If

            '------------------------------------------------------
            '得意先マスタの更新
            '------------------
            intSqlErr = FncCopyToToksk(PI_Struct, PO_ErrMsg)
            If intSqlErr < 0 Then
                Exit Try
            End If

            ' Only parent customers get a balance record, keyed by SEQSK_CD. The flag passed is
            ' False here, while FncInsert passes True.
            If PI_Struct.OYA_FL = FKDef.genmOyaFl.Oya Then

                '-------------------------------------------------
                '残高マスタ追加
                '----------------
                intSqlErr = FncInsertZan(PI_Struct.SEQSK_CD, False, PO_ErrMsg)
                If intSqlErr < 0 Then
                    Exit Try
                End If

            End If

            '------------------------------------------------------
            '変更後のログを作成
            '------------------
            intSqlErr = FncInsertRireki(PI_Struct.CD, MstDef.defLogFl.UpdAfter, PI_Struct.CNTER + 1, PO_ErrMsg)
            If intSqlErr < 0 Then
                Exit Try
            End If

            '----------------------------------------
            'コミット
            '----------------------------------------
            If PI_CanCommit Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                ' bolRollBack is cleared after a successful commit, so Finally never rolls back
                ' committed work.
                bolRollBack = False
            End If

            ' This is the only place lngSqlErr becomes 0. Exit Try still passes through Finally,
            ' which then skips the rollback.
            lngSqlErr = 0
            Exit Try
        Catch ex As Exception
            Dim objSt As New StackTrace
            Dim objSf As StackFrame
            objSf = objSt.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objSf.GetMethod.Name
        Finally
            ' This runs on every exit path, including the Exit Try branches and exceptions. It
            ' rolls back only on a nonzero result, only when this method began the transaction,
            ' and only while that transaction is still open.
            If lngSqlErr <> 0 And PI_CanCommit And bolRollBack = True Then
                m_Com01.RollBack()
                bolRollBack = False
            End If
        End Try
        ' The result is 0 on success, the lock result on a lock failure, and -255 otherwise, with
        ' the reason in PO_ErrMsg.
        Return lngSqlErr
    End Function

#End Region
End Class
