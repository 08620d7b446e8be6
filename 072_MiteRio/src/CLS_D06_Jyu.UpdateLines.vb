Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors
Imports MiteRio.CLS_COM
Imports MiteRio.Com01Def
Imports MiteRio.FKDef


Partial Public Class CLS_D06_Jyu
    ' 更新系処理クラス

    Public Function Update_D07_JYU_BD_NrmLine _
         (ByVal PI_KaisyaCd As String, _
          ByVal PI_JDataNo As Integer, _
          ByVal PI_JyuNo As String, _
          ByRef PI_BdStruct As gtypJyuBd, _
          ByVal PI_MntYmd As String, _
          ByRef PO_ErrMsg As String) As Integer
        '************************************************************************************************
        '* 機能　: 受注データボディTBLから該当データを更新する(基本料以外の通常行用)
        '* 引数　:
        '*         I/ PI_KaisyaCd      会社コード
        '*         I/ PI_JDataNo       データNo
        '*         I/ PI_JyuNo         受注伝票No
        '*         I/ PI_BdStruct(ref) 表示形式行情報 KihonLine, ShbnLine, KeiyuLine共通
        '*         I/ PI_MntYmd        メンテ日付
        '*         O/ PO_ErrMsg(ref)   エラーメッセージ
        '* 戻値　: 0=正常 <>0=異常
        '* 備考　: 
        '************************************************************************************************
        Dim objCom As Com01Def.Com01Err     'Com01Err定義値
        Dim iRetUpdate As Integer           '更新結果

        ' The result starts as the undefined-error code and becomes the normal code only on the
        ' last line of the Try. Every Exit Try and the Catch leave it unchanged, so a caller sees
        ' a non-normal value on any failure path.
        Update_D07_JYU_BD_NrmLine = Com01Def.FUNCTION_UNDEF_ERR_CODE
        Dim SQL As New StringBuilder

        Try
            ' Clearing the message first means a successful call hands back an empty string, even
            ' if the caller passed in text from an earlier call.
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------
            '受注データボディTBL を更新する
            '-----------------------------------------------------------------------

            SQL.Length = 0
            ' One UPDATE rewrites every editable column of a single normal line from PI_BdStruct.
            ' The struct must therefore hold the complete row, because any field still at its
            ' default is written back as that default.
            SQL.AppendLine("UPDATE D07_JYU_BD SET ")

            ' Trim followed by PadLeft(9) right-aligns the number in nine characters with leading
            ' spaces. For example, "1234" becomes five spaces followed by "1234". A trimmed value
            ' of nine or more characters is kept as it is.
            SQL.AppendLine(" JYU_NO = '" & Com06_ForSql(PI_JyuNo.Trim.PadLeft(9), False) & "', ")
            SQL.AppendLine(" LINE_NO = " & PI_BdStruct.LINE_NO & ", ")
            SQL.AppendLine(" MDATA_NO = " & PI_BdStruct.MDATA_NO & ", ")
            ' MIT_NO gets the same trim and nine-character left padding as JYU_NO, so both numbers
            ' are stored in the same fixed-width form.
            SQL.AppendLine(" MIT_NO = '" & Com06_ForSql(PI_BdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")
            SQL.AppendLine(" DENKU_CD = '" & PI_BdStruct.DENKU_CD & "', ")
            ' The comparison is an exact string match on DENKU_CD. A code with surrounding spaces
            ' does not match and falls through to the struct's own SYUKKA_FL.
            If PI_BdStruct.DENKU_CD = "961" OrElse PI_BdStruct.DENKU_CD = "971" OrElse PI_BdStruct.DENKU_CD = "490" Then
                SQL.AppendLine(" SYUKKA_FL = 1, ") '出張コードは常にオン
            Else
                SQL.AppendLine(" SYUKKA_FL = " & PI_BdStruct.SYUKKA_FL & ", ")
            End If
            ' SOUKO_CD is copied from the struct here, whereas the sub-line update always clears
            ' it to blank.
            SQL.AppendLine(" SOUKO_CD = '" & PI_BdStruct.SOUKO_CD & "', ")

            SQL.AppendLine(" HIN_CD = '" & Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', ")
            SQL.AppendLine(" HIN_NM1 = '" & Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', ")
            SQL.AppendLine(" KIKAKU = '" & Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', ")
            SQL.AppendLine(" HIN_SYU_CD = '" & PI_BdStruct.HIN_SYU_CD & "', ")

            SQL.AppendLine(" KAZEI_CD = '" & PI_BdStruct.KAZEI_CD & "', ")
            SQL.AppendLine(" ZEIRIT = " & PI_BdStruct.ZEIRIT & ", ")
            SQL.AppendLine(" SUR = " & PI_BdStruct.SUR & ", ")
            SQL.AppendLine(" TANI_NM = '" & Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', ")
            SQL.AppendLine(" TANKA = " & PI_BdStruct.TANKA & ", ")
            SQL.AppendLine(" KIN = " & PI_BdStruct.KIN & ", ")
            SQL.AppendLine(" ZEIOFF = " & PI_BdStruct.ZEIOFF & ", ")
            SQL.AppendLine(" ZEI = " & PI_BdStruct.ZEI & ", ")
            SQL.AppendLine(" IKKATUZEI = " & PI_BdStruct.IKKATUZEI & ", ")
            SQL.AppendLine(" GENTANKA = " & PI_BdStruct.GENTANKA & ", ")
            SQL.AppendLine(" GENKA = " & PI_BdStruct.GENKA & ", ")
            SQL.AppendLine(" GEN_ZEIOFF = " & PI_BdStruct.GEN_ZEIOFF & ", ")
            SQL.AppendLine(" GEN_ZEI = " & PI_BdStruct.GEN_ZEI & ", ")

            SQL.AppendLine(" HAIT_KBN = '" & PI_BdStruct.HAIT_KBN & "', ")
            SQL.AppendLine(" HENK_KBN = '" & PI_BdStruct.HENK_KBN & "', ")
            SQL.AppendLine(" HENK_YMD = '" & PI_BdStruct.HENK_YMD & "', ")

            SQL.AppendLine(" TUKISU = " & PI_BdStruct.TUKISU & ", ")
            SQL.AppendLine(" NISSU = " & PI_BdStruct.NISSU & ", ")
            SQL.AppendLine(" HOSYO_NISSU = " & PI_BdStruct.HOSYO_NISSU & ", ")
            SQL.AppendLine(" IDLE_VALID_FL = " & PI_BdStruct.IDLE_VALID_FL & ", ")
            SQL.AppendLine(" BIKOU = '" & Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")
            SQL.AppendLine(" SIRSK_CD = '" & Com06_ForSql(PI_BdStruct.SIRSK_CD, False) & "', ")
            SQL.AppendLine(" CHECK_MK = " & PI_BdStruct.CHECK_MK & ", ")
            ' MNT_PG_ID is always FK01.FORMID_D57 and MNT_PC_NM is always the global terminal
            ' name, whichever screen calls this function.
            SQL.AppendLine(" MNT_PG_ID = '" & FK01.FORMID_D57 & "', ")
            SQL.AppendLine(" MNT_PC_NM = '" & gstrTanmatuName & "', ")
            ' MNT_YMD and CHG_YMD both receive PI_MntYmd, so the two columns hold the same date
            ' after this update.
            SQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            SQL.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            SQL.AppendLine(" INPMAN = '" & Com06_ForSql(PI_BdStruct.INPMAN, False) & "', ")
            ' CNTER is the last SET item, so it carries no trailing comma. It goes up by one with
            ' every update, so a copy of the row read before this call no longer holds the current
            ' counter value.
            SQL.AppendLine(" CNTER = (CNTER + 1) ")

            ' The WHERE names one row kind only: GYO_SYU_FL is fixed to NormalLine. A sub-line
            ' that shares the same JDATA_NO and JMEI_SEQ is not touched by this function.
            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            SQL.AppendLine(" JMEI_SEQ = " & PI_BdStruct.JMEI_SEQ & " AND ")
            SQL.AppendLine(" GYO_SYU_FL = " & genmGyoSyuFl.NormalLine & " AND ")
            SQL.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            ' RunSql runs the statement. Its result code picks the branch below, and iRetUpdate is
            ' then checked as the count of rows matched.
            objCom = m_Com01.RunSql(SQL.ToString, iRetUpdate)
            Select Case objCom
                Case Com01Err.Ok
                    ' An Ok result that matched zero rows is still treated as a failure. This
                    ' happens, for example, when the JMEI_SEQ no longer exists or the row now has
                    ' another line kind. Exit Try leaves the undefined-error code.
                    If iRetUpdate = 0 Then
                        '既に他で処理されてしまっていた時
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf
                        PO_ErrMsg = PO_ErrMsg _
                                  & "(受注データボディ　データNo[" _
                                  & PI_JDataNo & "]　明細SEQ[" _
                                  & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" _
                                  & genmGyoSyuFl.NormalLine & "])"
                        Exit Try
                    End If
                ' A lock conflict gets its own message so the user can tell it apart from other
                ' failures. Both cases still return the undefined-error code.
                Case Com01Err.LockErr
                    '他で処理中のためDB登録不可 
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf
                    PO_ErrMsg = PO_ErrMsg _
                              & "(受注データボディ　データNo[" _
                              & PI_JDataNo & "]　明細SEQ[" _
                              & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" _
                              & genmGyoSyuFl.NormalLine & "])"
                    Exit Try
                ' Any other RunSql result lands here. The message carries the same data number,
                ' detail sequence and line-kind key as the other branches.
                Case Else
                    PO_ErrMsg = "受注データボディの更新に失敗しました。" & vbCrLf
                    PO_ErrMsg = PO_ErrMsg _
                              & "(受注データボディ　データNo[" _
                              & PI_JDataNo & "]　明細SEQ[" _
                              & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" _
                              & genmGyoSyuFl.NormalLine & "])"
                    Exit Try
            End Select

            ' This line is reached only when RunSql reported Ok and iRetUpdate was non-zero.
            Update_D07_JYU_BD_NrmLine = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with this class and
            ' method name after the exception text. The return value stays at the undefined-error
            ' code.
            Dim currentMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.GetMethod().ReflectedType.ToString & vbCrLf & currentMethod.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' This update has the same shape as Update_D07_JYU_BD_NrmLine, but it targets a sub-line whose
    ''' kind comes from PI_GyoSyuFl. Its amount columns come from PI_Bd2Struct, and its other
    ''' columns come from PI_BdStruct.
    ''' </summary>
    Public Function Update_D07_JYU_BD_SubLine _
         (ByVal PI_KaisyaCd As String, _
          ByVal PI_JDataNo As Integer, _
          ByVal PI_JyuNo As String, _
          ByRef PI_BdStruct As gtypJyuBd, _
          ByVal PI_GyoSyuFl As genmGyoSyuFl, _
          ByRef PI_Bd2Struct As gtypJyuBd2, _
          ByVal PI_MntYmd As String, _
          ByRef PO_ErrMsg As String) As Integer
        '************************************************************************************************
        '* 機能　: 受注データボディTBLから該当データを更新する(下位行用)
        '* 引数　:
        '*         I/ PI_KaisyaCd      会社コード
        '*         I/ PI_JDataNo       データNo
        '*         I/ PI_JyuNo         受注伝票No
        '*         I/ PI_BdStruct(ref) 共通行情報
        '*         I/ PI_GyoSyuFl      行種類フラグ
        '*         I/ PI_Bd2Struct(ref)明細行情報 KihonLine, ShbnLine, KeiyuLine共通
        '*         I/ PI_MntYmd        メンテ日付
        '*         O/ PO_ErrMsg(ref)   エラーメッセージ
        '* 戻値　: 0=正常 <>0=異常
        '************************************************************************************************
        Dim objCom As Com01Def.Com01Err     'Com01Err定義値
        Dim iRetUpdate As Integer           '更新結果

        ' As in the normal-line update, only the final line of the Try sets the normal code. Zero
        ' rows, a lock error, another RunSql result or an exception all leave the undefined-error
        ' code.
        Update_D07_JYU_BD_SubLine = Com01Def.FUNCTION_UNDEF_ERR_CODE
        Dim SQL As New StringBuilder

        Try
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------
            '受注データボディTBL を更新する
            '-----------------------------------------------------------------------
            SQL.Length = 0
            ' Identity, quantity, unit and remark fields come from PI_BdStruct. Tax code, tax
            ' rate, unit price and every amount column come from PI_Bd2Struct, so both structs
            ' must describe the same line.
            SQL.AppendLine("UPDATE D07_JYU_BD SET ")

            SQL.AppendLine(" JYU_NO = '" & Com06_ForSql(PI_JyuNo.Trim.PadLeft(9), False) & "', ")
            SQL.AppendLine(" LINE_NO = " & PI_BdStruct.LINE_NO & ", ")
            SQL.AppendLine(" MDATA_NO = " & PI_BdStruct.MDATA_NO & ", ")
            SQL.AppendLine(" MIT_NO = '" & Com06_ForSql(PI_BdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")
            SQL.AppendLine(" DENKU_CD = '" & PI_BdStruct.DENKU_CD & "', ")
            ' Unlike the normal-line update, SYUKKA_FL is written straight from the struct, with
            ' no override by DENKU_CD.
            SQL.AppendLine(" SYUKKA_FL = " & PI_BdStruct.SYUKKA_FL & ", ")
            ' SOUKO_CD and, further down, KIKAKU are always cleared to blank for sub-lines,
            ' whatever the struct holds.
            SQL.AppendLine(" SOUKO_CD = '', ")

            SQL.AppendLine(" HIN_CD = '" & Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', ")
            ' Only a KihonLine gets the fixed name. For any other kind, HIN_NM1 is left out of the
            ' SET list, so the name already stored in the row stays.
            If PI_GyoSyuFl = genmGyoSyuFl.KihonLine Then
                SQL.AppendLine(" HIN_NM1 = '基本料', ")
            End If

            SQL.AppendLine(" KIKAKU = '', ")
            If PI_GyoSyuFl = genmGyoSyuFl.KihonLine Then
                ' HIN_SYU_CD follows the same rule: it is set to '061' only for KihonLine, and
                ' other kinds keep their stored value.
                SQL.AppendLine(" HIN_SYU_CD = '061', ")
            End If

            SQL.AppendLine(" KAZEI_CD = '" & PI_Bd2Struct.KAZEI_CD & "', ")
            SQL.AppendLine(" ZEIRIT = " & PI_Bd2Struct.ZEIRIT & ", ")
            ' SUR and TANI_NM still come from PI_BdStruct, not from PI_Bd2Struct, even though the
            ' price and amount columns around them do.
            SQL.AppendLine(" SUR = " & PI_BdStruct.SUR & ", ")
            SQL.AppendLine(" TANI_NM = '" & Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', ")
            SQL.AppendLine(" TANKA = " & PI_Bd2Struct.TANKA & ", ")
            SQL.AppendLine(" KIN = " & PI_Bd2Struct.KIN & ", ")
            SQL.AppendLine(" ZEIOFF = " & PI_Bd2Struct.ZEIOFF & ", ")
            SQL.AppendLine(" ZEI = " & PI_Bd2Struct.ZEI & ", ")
            SQL.AppendLine(" IKKATUZEI = " & PI_Bd2Struct.IKKATUZEI & ", ")
            SQL.AppendLine(" GENTANKA = " & PI_Bd2Struct.GENTANKA & ", ")
            SQL.AppendLine(" GENKA = " & PI_Bd2Struct.GENKA & ", ")
            SQL.AppendLine(" GEN_ZEIOFF = " & PI_Bd2Struct.GEN_ZEIOFF & ", ")
            SQL.AppendLine(" GEN_ZEI = " & PI_Bd2Struct.GEN_ZEI & ", ")

            SQL.AppendLine(" HAIT_KBN = '" & PI_BdStruct.HAIT_KBN & "', ")
            SQL.AppendLine(" HENK_KBN = '" & PI_BdStruct.HENK_KBN & "', ")
            SQL.AppendLine(" HENK_YMD = '" & PI_BdStruct.HENK_YMD & "', ")

            SQL.AppendLine(" TUKISU = " & PI_BdStruct.TUKISU & ", ")
            SQL.AppendLine(" NISSU = " & PI_BdStruct.NISSU & ", ")
            SQL.AppendLine(" HOSYO_NISSU = " & PI_BdStruct.HOSYO_NISSU & ", ")
            SQL.AppendLine(" IDLE_VALID_FL = " & PI_BdStruct.IDLE_VALID_FL & ", ")
            SQL.AppendLine(" BIKOU = '" & Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")
            SQL.AppendLine(" SIRSK_CD = '" & Com06_ForSql(PI_BdStruct.SIRSK_CD, False) & "', ")
            SQL.AppendLine(" CHECK_MK = " & PI_BdStruct.CHECK_MK & ", ")
            SQL.AppendLine(" MNT_PG_ID = '" & FK01.FORMID_D57 & "', ")
            SQL.AppendLine(" MNT_PC_NM = '" & gstrTanmatuName & "', ")
            SQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            SQL.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            SQL.AppendLine(" INPMAN = '" & Com06_ForSql(PI_BdStruct.INPMAN, False) & "', ")
            ' CNTER is raised by one on each sub-line update, just as it is for normal lines.
            SQL.AppendLine(" CNTER = (CNTER + 1) ")

            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            SQL.AppendLine(" JMEI_SEQ = " & PI_BdStruct.JMEI_SEQ & " AND ")
            ' Concatenating the enum writes its numeric value into the SQL. Passing NormalLine
            ' here would update the normal line of that JMEI_SEQ and blank its SOUKO_CD and
            ' KIKAKU.
            SQL.AppendLine(" GYO_SYU_FL = " & PI_GyoSyuFl & " AND ")
            SQL.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            objCom = m_Com01.RunSql(SQL.ToString, iRetUpdate)
            Select Case objCom
                Case Com01Err.Ok
                    ' Zero matched rows is reported as a failure. The message includes the line
                    ' kind, because the same JMEI_SEQ can exist under several kinds.
                    If iRetUpdate = 0 Then
                        '既に他で処理されてしまっていた時
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf
                        PO_ErrMsg = PO_ErrMsg _
                                  & "(受注データボディ　データNo[" _
                                  & PI_JDataNo & "]　明細SEQ[" _
                                  & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" _
                                  & PI_GyoSyuFl & "])"
                        Exit Try
                    End If
                ' A lock conflict is reported separately, but it still returns the undefined-error
                ' code.
                Case Com01Err.LockErr
                    '他で処理中のためDB登録不可 
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf
                    PO_ErrMsg = PO_ErrMsg _
                              & "(受注データボディ　データNo[" _
                              & PI_JDataNo & "]　明細SEQ[" _
                              & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" _
                              & PI_GyoSyuFl & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注データボディの更新に失敗しました。" & vbCrLf
                    PO_ErrMsg = PO_ErrMsg _
                              & "(受注データボディ　データNo[" _
                              & PI_JDataNo & "]　明細SEQ[" _
                              & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" _
                              & PI_GyoSyuFl & "])"
                    Exit Try
            End Select

            ' The normal code is set only after RunSql returned Ok with a non-zero row count.
            Update_D07_JYU_BD_SubLine = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim currentMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.GetMethod().ReflectedType.ToString & vbCrLf & currentMethod.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Sets SYUKKA_FL to 0 on every body row of the data number for the company, across all line
    ''' kinds and detail sequences. CNTER goes up by one on each of those rows.
    ''' </summary>
    Public Function Update_D07_JYU_BD_AllMinou _
         (ByVal PI_KaisyaCd As String, _
          ByVal PI_JDataNo As Integer, _
          ByVal PI_MntYmd As String, _
          ByRef PO_ErrMsg As String) As Integer
        '************************************************************************************************
        '* 機能　:全ての行を未納にする処理
        '* 引数　:
        '*         I/ PI_KaisyaCd      会社コード
        '*         I/ PI_JDataNo       データNo
        '*         I/ PI_MntYmd        メンテ日付
        '*         O/ PO_ErrMsg(ref)   エラーメッセージ
        '* 戻値　: 0=正常 <>0=異常
        '************************************************************************************************
        Dim objCom As Com01Def.Com01Err     'Com01Err定義値
        Dim iRetUpdate As Integer           '更新結果

        Update_D07_JYU_BD_AllMinou = Com01Def.FUNCTION_UNDEF_ERR_CODE
        Dim SQL As New StringBuilder

        Try
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------
            '受注データボディTBL の出荷フラグを未納にする
            '-----------------------------------------------------------------------
            SQL.Length = 0
            SQL.AppendLine("UPDATE D07_JYU_BD SET ")
            ' There is no DENKU_CD exception here. Rows with 961, 971 or 490 also get 0, although
            ' the normal-line update writes 1 for them the next time it runs.
            SQL.AppendLine(" SYUKKA_FL = 0, ")
            SQL.AppendLine(" MNT_PG_ID = '" & FK01.FORMID_D57 & "', ")
            SQL.AppendLine(" MNT_PC_NM = '" & gstrTanmatuName & "', ")
            SQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            SQL.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            ' INPMAN comes from the global FK01.gstrInpMan, because this function has no line
            ' struct to take it from.
            SQL.AppendLine(" INPMAN = '" & FK01.gstrInpMan & "', ")
            SQL.AppendLine(" CNTER = (CNTER + 1) ")

            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            SQL.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            objCom = m_Com01.RunSql(SQL.ToString, iRetUpdate)
            Select Case objCom
                ' The Ok case is empty, so an update that matches no rows still counts as success,
                ' unlike the single-line updates above. An order with no body rows therefore
                ' passes.
                Case Com01Err.Ok
                Case Com01Err.LockErr
                    '他で処理中のためDB登録不可 
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf
                    PO_ErrMsg = PO_ErrMsg _
                              & "(受注データボディ　データNo[" _
                              & PI_JDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注データボディの更新に失敗しました。" & vbCrLf
                    PO_ErrMsg = PO_ErrMsg _
                              & "(受注データボディ　データNo[" _
                              & PI_JDataNo & "])"
                    Exit Try
            End Select


            ' The normal code is reached on Ok whatever the row count, and after no other case.
            Update_D07_JYU_BD_AllMinou = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim currentMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.GetMethod().ReflectedType.ToString & vbCrLf & currentMethod.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Deletes body rows of one data number. Either filter is applied only when its argument is not
    ''' -1, so a call with neither filter removes every line of every kind.
    ''' </summary>
    Public Function Delete_D07_JYU_BD _
       (ByVal PI_KaisyaCd As String, _
        ByVal PI_JDataNo As Integer, _
        ByRef PO_ErrMsg As String, _
        Optional ByVal PI_JMeiSeq As Integer = -1, _
        Optional ByVal PI_GyoSyuFl As Integer = -1) As Integer
        '************************************************************************************************
        '* 機能　: 受注データボディTBLから該当データを削除する
        '* 引数　:
        '*         I/ PI_KaisyaCd      会社コード
        '*         I/ PI_JDataNo       データNo
        '*         O/ PO_ErrMsg(ref)   エラーメッセージ
        '*         I/ PI_JMeiSeq       明細SEQ      デフォルト=-1
        '*         I/ PI_GyoSyuFl      行種類フラグ 0:通常行     1:基本料行,保守行,定期行
        '*                                                      2:小口行,小物行,天引小口行
        '*                                                      3:軽油行
        '*                                                      デフォルト=-1
        '* 戻値　: 0=正常 <>0=異常
        '* 備考　: 
        '************************************************************************************************
        Dim SQL As String                   'SQL文
        Dim objCom As Com01Def.Com01Err     'Com01Err定義値
        Dim iRetUpdate As Integer           '更新結果

        ' The result stays at the undefined-error code unless RunSql returns Ok.
        Delete_D07_JYU_BD = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Try
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------
            '受注データボディTBL を削除する
            '-----------------------------------------------------------------------
            SQL = ""
            ' Each optional filter clause ends with AND, and KAISYA_CD comes last without one, so
            ' the WHERE stays valid for any combination of filters.
            SQL = SQL & "DELETE FROM D07_JYU_BD "
            SQL = SQL & "WHERE "
            SQL = SQL & " JDATA_NO = " & PI_JDataNo & " AND "
            ' The value -1 means no filter. For example, PI_JMeiSeq=3 with PI_GyoSyuFl=-1 produces
            ' "JDATA_NO = n AND JMEI_SEQ = 3 AND KAISYA_CD = '...'", which removes sequence 3
            ' under every line kind.
            If PI_JMeiSeq <> -1 Then
                SQL = SQL & " JMEI_SEQ = " & PI_JMeiSeq & " AND "
            End If
            ' GYO_SYU_FL is taken here as a plain Integer, so the values 0 to 3 listed in the
            ' header are passed as numbers rather than as the enum.
            If PI_GyoSyuFl <> -1 Then
                SQL = SQL & " GYO_SYU_FL = " & PI_GyoSyuFl & " AND "
            End If
            SQL = SQL & " KAISYA_CD = '" & PI_KaisyaCd & "' "

            ' The row count is not checked, so deleting zero rows returns the normal code.
            objCom = m_Com01.RunSql(SQL, iRetUpdate)
            Select Case objCom
                Case Com01Err.Ok
                Case Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg _
                              & vbCrLf & "(受注データボディ　データNo[" _
                              & PI_JDataNo & "]"
                    ' An unused filter shows as 全て in the message, so the user can see how wide
                    ' the failed delete was.
                    If PI_JMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & "　明細SEQ[" & PI_JMeiSeq & "]"
                    Else
                        PO_ErrMsg = PO_ErrMsg & "　明細SEQ[全て]"
                    End If
                    If PI_GyoSyuFl <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & "　行種類フラグ[" & PI_GyoSyuFl & "]"
                    Else
                        PO_ErrMsg = PO_ErrMsg & "　行種類フラグ[全て]"
                    End If
                    PO_ErrMsg = PO_ErrMsg & ")"
                    Exit Try
                ' Any other RunSql result builds the same key description as the lock case,
                ' differing only in the first sentence.
                Case Else
                    PO_ErrMsg = "受注データボディの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg _
                              & vbCrLf & "(受注データボディ　データNo[" _
                              & PI_JDataNo & "]"
                    If PI_JMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & "　明細SEQ[" & PI_JMeiSeq & "]"
                    Else
                        PO_ErrMsg = PO_ErrMsg & "　明細SEQ[全て]"
                    End If
                    If PI_GyoSyuFl <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & "　行種類フラグ[" & PI_GyoSyuFl & "]"
                    Else
                        PO_ErrMsg = PO_ErrMsg & "　行種類フラグ[全て]"
                    End If
                    PO_ErrMsg = PO_ErrMsg & ")"
                    Exit Try
            End Select

            ' The normal code is reached only through the empty Ok case.
            Delete_D07_JYU_BD = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim currentMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.GetMethod().ReflectedType.ToString & vbCrLf & currentMethod.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Deletes every car-rental row for the data number and company in one statement, with no
    ''' line-level filter.
    ''' </summary>
    Public Function Delete_D17_CAR_RENT_All _
       (ByVal PI_KaisyaCd As String, _
        ByVal PI_JDataNo As Integer, _
        ByRef PO_ErrMsg As String) As Integer
        '************************************************************************************************
        '* 機能　: 自動車貸渡データから該当データを削除する
        '* 引数　:
        '*         I/ PI_KaisyaCd      会社コード
        '*         I/ PI_JDataNo       データNo
        '*         O/ PO_ErrMsg(ref)   エラーメッセージ
        '* 戻値　: 0=正常 <>0=異常
        '* 備考　: 
        '************************************************************************************************
        Dim SQL As String                   'SQL文
        Dim objCom As Com01Def.Com01Err     'Com01Err定義値
        Dim iRetUpdate As Integer           '更新結果

        Delete_D17_CAR_RENT_All = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Try
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------
            '自動車貸渡データを削除する
            '-----------------------------------------------------------------------
            SQL = ""
            SQL = SQL & "DELETE FROM D17_CAR_RENT "
            SQL = SQL & "WHERE "
            ' Only JDATA_NO and KAISYA_CD restrict the delete, so all rental rows under that data
            ' number are removed together.
            SQL = SQL & " JDATA_NO = " & PI_JDataNo & " AND "
            SQL = SQL & " KAISYA_CD = '" & PI_KaisyaCd & "' "

            objCom = m_Com01.RunSql(SQL, iRetUpdate)
            Select Case objCom
                ' The Ok case does not read iRetUpdate, so a data number with no rental rows still
                ' returns the normal code.
                Case Com01Err.Ok
                Case Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf
                    PO_ErrMsg = PO_ErrMsg _
                              & "(自動車貸渡データ　データNo[" _
                              & PI_JDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "自動車貸渡データの更新に失敗しました。" & vbCrLf
                    PO_ErrMsg = PO_ErrMsg _
                              & "(自動車貸渡データ　データNo[" _
                              & PI_JDataNo & "])"
                    Exit Try
            End Select

            ' The normal code is set only after an Ok result. A lock error or any other result
            ' leaves the undefined-error code.
            Delete_D17_CAR_RENT_All = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim currentMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.GetMethod().ReflectedType.ToString & vbCrLf & currentMethod.GetMethod.Name
        End Try

    End Function


End Class
