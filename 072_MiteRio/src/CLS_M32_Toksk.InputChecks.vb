' Validation and history helpers for customer master rows in M32_TOKSK, always scoped to the
' company code in FK01.gstrKaiCd. FncErrCheck collects rule failures into a list and may fill
' defaults into the caller's structure. When usage is switched off, it calls FncCheck_HenkZan,
' which looks for outstanding return rows in D08_SYUKKA. FncCheckDaijinHjo first compares a
' submitted DAIJIN_HJO with the stored one and searches other active parent customers only when it
' differs. FncInsertRireki copies the current master row into MR32_TOKSK_LOG with INSERT ...
' SELECT, so it has to run after the master write. Failures come back as integer codes plus a
' message in PO_ErrMsg, with -255 left as the default.
Option Strict On
Option Explicit On

Imports System.Text  'StringBuilderクラス(名前空間)を有効にする
Partial Public Class CLS_M32_Toksk

    ''' <summary>
    '''  得意先マスタの大蔵大臣補助の登録前の値に変更があるかチェック
    ''' </summary>
    ''' <param name="PI_TokskCd">(INPUT) 得意先コード</param>
    ''' <param name="PI_Hjo">(INPUT) 大蔵大臣補助</param>
    ''' <param name="PO_SiyoTokskCdRm">(OUTPUT) 同じ大蔵大臣補助を使用している得意先コードの表示用文字列</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns> 0:変更なしまたは重複なし、-100:重複あり、0以外:その他エラー</returns>
    ''' <remarks></remarks>
    Public Function FncCheckDaijinHjo(ByRef PI_TokskCd As String, ByRef PI_Hjo As String,
                                      ByRef PO_SiyoTokskCdRm As String,
                                      ByRef PO_ErrMsg As String) As Integer
        ' Declared outside the Try so the Finally block can still reach and dispose whichever
        ' DataSet is current.
        Dim dsMain As DataSet = Nothing
        ' -255 stays the result on every Exit Function and on the Catch path, so callers get a
        ' non-zero code with PO_ErrMsg filled.
        FncCheckDaijinHjo = -255
        Try
            Dim strSQL As String = ""
            ' Outputs are cleared up front, so a 0 result never carries a conflict string or
            ' message left over from an earlier call.
            PO_SiyoTokskCdRm = ""
            PO_ErrMsg = ""
            '大蔵大臣補助が変更されているかを判定
            strSQL = ""
            ' First query reads the stored DAIJIN_HJO for this customer and company, to decide
            ' whether the duplicate search is needed at all.
            strSQL &= "SELECT DAIJIN_HJO FROM " & "M32_TOKSK" & " WHERE "
            strSQL &= " TOKSK_CD = '" & Com06.Com06_ForSql(PI_TokskCd, False) & "' AND "
            strSQL &= " KAISYA_CD = '" & Com06.Com06_ForSql(FK01.gstrKaiCd, False) & "' "
            dsMain = New DataSet
            Select Case Me.m_Com01.ExecuteAdapter(strSQL, dsMain, "")
                Case Com01Def.Com01Err.Ok
                    ' On Ok the code reads Rows(0) directly, treating Ok as at least one row. Both
                    ' sides are trimmed, so stored "A1 " and submitted "A1" count as unchanged and
                    ' the method returns 0 at once.
                    If PI_Hjo.Trim <> CStr(dsMain.Tables(0).Rows(0)("DAIJIN_HJO")).Trim Then
                        '大蔵大臣補助の変更あり
                    Else
                        Return 0
                    End If
                ' Inv (no stored row) falls through to the duplicate search, the same as a changed
                ' value.
                Case Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "大蔵大臣補助の登録前の値取得に失敗しました"
                    Exit Function
            End Select

            ' Disposes the first DataSet before the variable is reused, because the Finally block
            ' only sees the second one.
            dsMain.Dispose()

            '同じ大蔵大臣補助を使用している、使用可能な親の得意先が存在するか調査
            strSQL = ""
            strSQL &= "SELECT"
            strSQL &= " TOKSK_CD, TOKSK_RM "
            strSQL &= "FROM "
            strSQL &= " M32_TOKSK "
            strSQL &= "WHERE "
            ' The customer itself is excluded. Only parent rows (OYA_FL = Oya) with SIYO_KBN =
            ' SiyoOn count as conflicts.
            strSQL &= " TOKSK_CD <> '" & Com06.Com06_ForSql(PI_TokskCd, False) & "' AND "
            strSQL &= " OYA_FL = " & CStr(FKDef.genmOyaFl.Oya) & " AND "
            strSQL &= " SIYO_KBN = " & CStr(FKDef.genmSiyoKbn.SiyoOn) & " AND "
            strSQL &= " DAIJIN_HJO = '" & Com06.Com06_ForSql(PI_Hjo, False) & "' AND "
            strSQL &= " KAISYA_CD = '" & Com06.Com06_ForSql(FK01.gstrKaiCd, False) & "' "
            ' The ordering makes the reported conflict the lowest TOKSK_CD. For example, if C002
            ' and C010 both hold the value, PO_SiyoTokskCdRm becomes "C002 : " followed by C002's
            ' TOKSK_RM.
            strSQL &= "ORDER BY TOKSK_CD "
            dsMain = New DataSet
            Select Case Me.m_Com01.ExecuteAdapter(strSQL, dsMain, "")
                Case Com01Def.Com01Err.Ok
                    '重複あり
                    PO_SiyoTokskCdRm = CStr(dsMain.Tables(0).Rows(0)("TOKSK_CD")) & " : " & CStr(dsMain.Tables(0).Rows(0)("TOKSK_RM"))
                    ' -100 lets callers tell a duplicate apart from a query failure, which stays
                    ' at -255.
                    Return -100
                Case Com01Def.Com01Err.Inv
                    '該当データなし
                Case Else
                    PO_ErrMsg = "大蔵大臣補助の重複データ取得に失敗しました"
                    Exit Function
            End Select

            ' Reached when the value changed (or had no stored row) and no other active parent
            ' uses it.
            Return 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message gets the exception text
            ' plus this class and method name.
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod().Name
        Finally
            ' The inner Try swallows dispose errors, so they cannot replace the return value or
            ' PO_ErrMsg already set.
            If dsMain IsNot Nothing Then
                Try
                    dsMain.Dispose()
                Catch ex As Exception
                End Try
            End If
        End Try

    End Function

    ''' <summary>
    ''' Validates a customer structure and returns one entry per failed rule, each pairing a field
    ''' name with a message. An empty list means every check passed. PI_Struct is ByRef and gets
    ''' modified here: SEQSK_CD and OYA_FL may be defaulted and SIME_YMD1 may be zeroed, and the
    ''' caller sees these changes. An exception sets PO_ErrMsg and still returns whatever entries
    ''' were collected before it.
    ''' </summary>
    Public Function FncErrCheck(ByRef PI_Struct As gtypToksk,
                                ByRef PO_ErrMsg As String) As List(Of MstDef.gtypMstErrCheck)

        Dim datOutList As New List(Of MstDef.gtypMstErrCheck)

        Try
            PO_ErrMsg = ""
            Dim datOut As MstDef.gtypMstErrCheck
            Dim strMsg As String = ""

            '入力された値の内容をチェックしていき、OKだったら、SQL文を組み立て
            If PI_Struct.CD.Trim = "" Then
                datOut = New MstDef.gtypMstErrCheck
                datOut.SetValue("CD", "得意先コードが指定されていません")
                datOutList.Add(datOut)
            End If
            If PI_Struct.NM1.Trim = "" Then
                datOut = New MstDef.gtypMstErrCheck
                datOut.SetValue("NM1", "得意先名１が指定されていません")
                datOutList.Add(datOut)
            End If
            If PI_Struct.RM.Trim = "" Then
                datOut = New MstDef.gtypMstErrCheck
                datOut.SetValue("RM", "得意先略名が指定されていません")
                datOutList.Add(datOut)
            End If
            If PI_Struct.EIG_TNT_CD.Trim = "" Then
                datOut = New MstDef.gtypMstErrCheck
                datOut.SetValue("EIG_TNT_CD", "営業担当者コードが指定されていません")
                datOutList.Add(datOut)
            End If

            '請求先得意先コードの入力がまだの場合（追加の場合は未入力で呼び出されるので）
            If PI_Struct.SEQSK_CD.Trim = "" Then
                ' With no billing customer given, the record becomes its own billing parent:
                ' OYA_FL is set to Oya and SEQSK_CD is copied from CD. This makes the parent-only
                ' block below apply to it.
                PI_Struct.OYA_FL = FKDef.genmOyaFl.Oya
                PI_Struct.SEQSK_CD = PI_Struct.CD
            End If

            '都度請求を選択している場合、税処理区分-請求時外税は選択できない
            If PI_Struct.SIME_TYPE = FKDef.genmSimeType.Tudo And PI_Struct.TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto Then
                ' This check and the next can both fire on the key TAX_PROC_FL. For example, Tudo
                ' + SeiqSoto + Cash yields two TAX_PROC_FL entries.
                datOut = New MstDef.gtypMstErrCheck
                datOut.SetValue("TAX_PROC_FL", "都度請求 かつ 税処理区分＝請求時外税 の組み合わせは登録できません")
                datOutList.Add(datOut)
            End If

            '現金売上を選択している場合、税処理区分-請求時外税は選択できない
            If PI_Struct.TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto And _
               PI_Struct.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                datOut = New MstDef.gtypMstErrCheck
                datOut.SetValue("TAX_PROC_FL", "税処理区分が請求時外税の時、現掛区分に現金は登録できません")
                datOutList.Add(datOut)
            End If

            ' Unlike the tax checks, this rule for monthly closing with cash is keyed on
            ' GENKAKE_FL.
            If PI_Struct.SIME_TYPE = FKDef.genmSimeType.Tuki AndAlso PI_Struct.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                datOut = New MstDef.gtypMstErrCheck
                datOut.SetValue("GENKAKE_FL", "締切＝月締の場合、現掛区分に「現金売上」は登録できません。「掛売上」を指定してください")
                datOutList.Add(datOut)
            End If

            '■使用区分
            If PI_Struct.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                '使用不可能の場合、返却残があるか否かをチェックする。データがあれば変更不可
                If FncCheck_HenkZan(PI_Struct.CD, strMsg) <> 0 Then
                    ' FncCheck_HenkZan returns 15 when return rows exist and -255 on failure;
                    ' either is non-zero. Its message becomes the entry, and the method returns at
                    ' once, so the parent-only checks are skipped while earlier entries are kept.
                    datOut = New MstDef.gtypMstErrCheck
                    datOut.SetValue("SIYO_KBN", strMsg)
                    datOutList.Add(datOut)
                    Return datOutList
                End If
            End If

            '■親子フラグが「親」の場合
            If PI_Struct.OYA_FL = FKDef.genmOyaFl.Oya Then

                '■締切１
                If PI_Struct.SIME_TYPE = FKDef.genmSimeType.Tuki Then
                    '締切選択が「月締」の場合
                    If (PI_Struct.SIME_YMD1 < 1 Or PI_Struct.SIME_YMD1 > 27) And Not (PI_Struct.SIME_YMD1 = 99) Then '締日１:1～27または99

                        ' The accepted values are 1 to 27, or 99. For example, 28 and 0 fail and
                        ' 99 passes.
                        datOut = New MstDef.gtypMstErrCheck
                        datOut.SetValue("SIME_YMD1", "月締の場合、締日１は 1～27または99 のみ設定可能です")
                        datOutList.Add(datOut)
                    End If

                Else
                    ' For any closing type other than Tuki, the stored day is forced to 0 in the
                    ' caller's structure, discarding whatever was entered.
                    PI_Struct.SIME_YMD1 = 0
                End If

                '■締切２
                If PI_Struct.SIME_TYPE = FKDef.genmSimeType.Tuki Then
                    If PI_Struct.CHUKET_MD.Trim <> "" And PI_Struct.HONKET_MD.Trim <> "" Then
                        ' Compares only the first two characters of each value. For example,
                        ' "0331" and "0315" clash. A non-blank value shorter than two characters
                        ' makes Substring throw, which ends validation in the Catch.
                        If PI_Struct.CHUKET_MD.Substring(0, 2) = PI_Struct.HONKET_MD.Substring(0, 2) Then
                            datOut = New MstDef.gtypMstErrCheck
                            datOut.SetValue("CHUKET_MD", "中間決算と本決算の月が同じです。別の月を指定してください")
                            datOutList.Add(datOut)
                        End If
                    End If

                    '締日１：１～２７　→　回収方法CD１：必須
                    If PI_Struct.SIME_TYPE = FKDef.genmSimeType.Tuki And PI_Struct.KAISYU_CD1.Trim = "" Then
                        ' The SIME_TYPE test repeats the enclosing condition, so inside this
                        ' branch KAISYU_CD1 is required whenever it is blank.
                        datOut = New MstDef.gtypMstErrCheck
                        datOut.SetValue("KAISYU_CD1", "締日１を設定する場合は回収方法コード１も設定が必要です")
                        datOutList.Add(datOut)
                    End If

                    '中間決算：設定あり　→　回収方法CD：必須
                    If PI_Struct.CHUKET_MD.Trim <> "" And PI_Struct.CHUKET_KAISYU_CD.Trim = "" Then
                        ' Each settlement date that is filled in needs its own collection code.
                        ' The interim and final checks are reported separately.
                        datOut = New MstDef.gtypMstErrCheck
                        datOut.SetValue("CHUKET_KAISYU_CD", "中間決算を設定する場合は中間決算　回収方法コードも設定が必要です")
                        datOutList.Add(datOut)
                    End If

                    '本決算：設定あり　→　回収方法CD：必須
                    If PI_Struct.HONKET_MD.Trim <> "" And PI_Struct.HONKET_KAISYU_CD.Trim = "" Then
                        datOut = New MstDef.gtypMstErrCheck
                        datOut.SetValue("HONKET_KAISYU_CD", "本決算を設定する場合は本決算　回収方法コードも設定が必要です")
                        datOutList.Add(datOut)
                    End If

                Else
                    '都度請求時
                    If PI_Struct.KAISYU_CD_TUDO.Trim = "" Then
                        ' Covers every non-Tuki closing type, where KAISYU_CD_TUDO is the only
                        ' collection code required.
                        datOut = New MstDef.gtypMstErrCheck
                        datOut.SetValue("KAISYU_CD_TUDO", "都度請求用の回収方法コードを設定してください")
                        datOutList.Add(datOut)
                    End If
                End If

                '■与信限度 終了日
                If Trim(PI_Struct.YSN_T_DAY) <> "" _
                    AndAlso Trim(PI_Struct.YSN_R_DAY) <> "" _
                    AndAlso Trim(PI_Struct.YSN_T_DAY) <= Trim(PI_Struct.YSN_R_DAY) Then
                    ' The two days are compared as trimmed strings, not parsed dates, so the order
                    ' holds only if both use the same fixed-width format. Equal values are
                    ' rejected too: YSN_R_DAY must sort strictly before YSN_T_DAY. The error is
                    ' attached to YSN_R_DAY.
                    datOut = New MstDef.gtypMstErrCheck
                    datOut.SetValue("YSN_R_DAY", "与信臨時終了日には、与信通常終了日より前の日付を指定してください")
                    datOutList.Add(datOut)
                End If

            End If

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod().Name
        End Try

        ' Reached after normal completion and after a caught exception alike, so callers must
        ' check PO_ErrMsg as well as the list.
        Return datOutList
    End Function

    ''' <summary>
    ''' Returns 0 when the customer has no outstanding return rows and 15 when at least one exists.
    ''' -255 is returned for a blank code, a failed query or an exception. It queries through
    ''' FK01.gcnnMain rather than m_Com01.
    ''' </summary>
    Public Function FncCheck_HenkZan(ByVal PI_TokskCd As String,
                                     ByRef PO_ErrMsg As String) As Integer

        Dim stbSQL As New System.Text.StringBuilder              'SQL文
        Dim rtn As Com01Def.Com01Err

        Dim dsMain As DataSet = Nothing
        FncCheck_HenkZan = -255
        Try

            PO_ErrMsg = ""

            ' A blank code is rejected before querying, so an empty TOKSK_CD can never match rows.
            If PI_TokskCd.Trim = "" Then
                PO_ErrMsg = "システムエラー。得意先コードを指定してください"
                Exit Function
            End If

            stbSQL.Length = 0
            stbSQL.AppendLine("SELECT ")
            stbSQL.AppendLine(" SYUKKA.JDATA_NO ")
            stbSQL.AppendLine("FROM ")
            stbSQL.AppendLine("D08_SYUKKA AS SYUKKA ")

            ' Although this is a LEFT JOIN, the WHERE filter on HIN_SYU_BNR drops shipment rows
            ' with no matching product type, because NULL fails the >= comparison.
            stbSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HIN_SYU ON ")
            stbSQL.AppendLine(" HIN_SYU.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND ")
            stbSQL.AppendLine(" HIN_SYU.KAISYA_CD = '" & Com06.Com06_ForSql(FK01.gstrKaiCd, False) & "' ")

            stbSQL.AppendLine("WHERE ")
            stbSQL.AppendLine(" SYUKKA.TOKSK_CD = '" & Com06.Com06_ForSql(PI_TokskCd, False) & "' AND ")
            stbSQL.AppendLine(" HIN_SYU.HIN_SYU_BNR >= " & CStr(101) & " AND ")
            ' A row counts as outstanding unless HEN_SUMI_FL is 1. A NULL flag also drops the row,
            ' since NULL <> 1 is not true in SQL.
            stbSQL.AppendLine(" SYUKKA.HEN_SUMI_FL <> 1 AND ")
            stbSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & Com06.Com06_ForSql(FK01.gstrKaiCd, False) & "' ")

            dsMain = New DataSet
            rtn = FK01.gcnnMain.ExecuteAdapter(stbSQL.ToString, dsMain, "")

            Select Case rtn
                Case Com01Def.Com01Err.Ok
                    ' A single row is enough: the message names the customer code and 15 is
                    ' returned without counting rows.
                    PO_ErrMsg = "指定した得意先には返却残データが存在するため、変更できません。" & vbCrLf & _
                                "(得意先コード[" & PI_TokskCd & "])"
                    Return 15

                Case Com01Def.Com01Err.Inv   'データなし
                Case Else
                    PO_ErrMsg = "返却残のチェックに失敗しました(得意先コード[" & PI_TokskCd & "])"
                    Exit Function
            End Select

            ' Only the no-data path reaches this dispose before returning 0.
            dsMain.Dispose()

            Return 0

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' 履歴データを更新
    ''' （マスタDBに対して、登録や更新を行った時点で呼び出す）
    ''' </summary>
    ''' <param name="PI_TokskCd">(INPUT) 得意先コード</param>
    ''' <param name="PI_LogKbn">(INPUT) 更新区分</param>
    ''' <param name="PI_NewCnter">(INPUT) 履歴作成時のカウンター（-1:通常、-1以外：コピー処理時の0件の場合の登録（操作履歴IDで識別する））</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常、-100:主キー制約エラー、-115:ロックエラー、0以外:異常</returns>
    ''' <remarks></remarks>
    Private Function FncInsertRireki(ByVal PI_TokskCd As String,
                                     ByVal PI_LogKbn As MstDef.defLogFl,
                                     ByVal PI_NewCnter As Integer,
                                     ByRef PO_ErrMsg As String) As Integer

        ' The builder holds one INSERT ... SELECT statement. The column list and the select list
        ' must stay in the same order, position by position.
        Dim stbSQL As New System.Text.StringBuilder
        Dim rtn As Com01Def.Com01Err

        ' -255 remains the result for unexpected RunSql codes and for exceptions.
        FncInsertRireki = -255

        Try
            PO_ErrMsg = ""

            '履歴データの追加
            stbSQL.Length = 0
            ' The log row is built from the master row as it is stored now, so calling this before
            ' the master INSERT or UPDATE would log stale or no data.
            stbSQL.AppendLine("INSERT INTO MR32_TOKSK_LOG (")
            stbSQL.AppendLine(" KAISYA_CD, ")
            stbSQL.AppendLine(" LOG_FL, ")
            stbSQL.AppendLine(" NEW_CNTER, ")
            stbSQL.AppendLine(" TOKSK_CD, ")
            stbSQL.AppendLine(" TOKSK_NM1, ")
            stbSQL.AppendLine(" TOKSK_NM2, ")
            stbSQL.AppendLine(" KEISYO_NM, ")
            stbSQL.AppendLine(" TOKSK_RM, ")
            stbSQL.AppendLine(" POST_NO, ")
            stbSQL.AppendLine(" ADR1, ")
            stbSQL.AppendLine(" ADR2, ")
            stbSQL.AppendLine(" TELNO, ")
            stbSQL.AppendLine(" FAXNO, ")
            stbSQL.AppendLine(" MAIL, ")
            stbSQL.AppendLine(" URL, ")
            stbSQL.AppendLine(" TOKSK_KM, ")
            stbSQL.AppendLine(" GOTANTOU, ")
            stbSQL.AppendLine(" EIG_TNT_CD, ")
            stbSQL.AppendLine(" JIGYOU_CD, ")
            stbSQL.AppendLine(" OYA_FL, ")
            stbSQL.AppendLine(" SEQSK_CD, ")
            stbSQL.AppendLine(" NYUKIN_GRP_KBN, ")
            stbSQL.AppendLine(" SIME_TYPE, ")
            stbSQL.AppendLine(" KAISYU_CD_TUDO, ")
            stbSQL.AppendLine(" SIME_YMD1, ")
            stbSQL.AppendLine(" KAISYU_CD1, ")
            stbSQL.AppendLine(" CHUKET_MD, ")
            stbSQL.AppendLine(" CHUKET_KAISYU_CD, ")
            stbSQL.AppendLine(" HONKET_MD, ")
            stbSQL.AppendLine(" HONKET_KAISYU_CD, ")
            stbSQL.AppendLine(" SEK_PRN_FL, ")
            stbSQL.AppendLine(" KNG_HSU_FL, ")
            stbSQL.AppendLine(" TAX_PROC_FL, ")
            stbSQL.AppendLine(" TAX_HSU_FL, ")
            stbSQL.AppendLine(" GENKAKE_FL, ")
            stbSQL.AppendLine(" TOKSK_SYUBETU, ")
            stbSQL.AppendLine(" TESUURYO_FL, ")
            stbSQL.AppendLine(" TEGATA_SITE, ")
            stbSQL.AppendLine(" KOZA_CD, ")
            stbSQL.AppendLine(" SOUSAI_SIRSK_CD, ")
            stbSQL.AppendLine(" IRAININ_NM, ")
            stbSQL.AppendLine(" JIDO_HIKI_YOUHI, ")
            stbSQL.AppendLine(" JIDO_HIKI_KOZA_FL, ")
            stbSQL.AppendLine(" JIDO_BANK_CD, ")
            stbSQL.AppendLine(" JIDO_BANK_NM, ")
            stbSQL.AppendLine(" JIDO_SITEN_CD, ")
            stbSQL.AppendLine(" JIDO_SITEN_NM, ")
            stbSQL.AppendLine(" JIDO_KOZA_SYU, ")
            stbSQL.AppendLine(" JIDO_KOZA_NO, ")
            stbSQL.AppendLine(" JIDO_MEIGI, ")
            stbSQL.AppendLine(" YAYOI_HJO, ")
            stbSQL.AppendLine(" BUGYO_TORISK, ")
            stbSQL.AppendLine(" DAIJIN_HJO, ")
            stbSQL.AppendLine(" YSN_T_DAY, ")
            stbSQL.AppendLine(" YSN_T_GAK, ")
            stbSQL.AppendLine(" YSN_R_DAY, ")
            stbSQL.AppendLine(" YSN_R_GAK, ")
            stbSQL.AppendLine(" HOSYO_SEIQ_FL, ")
            stbSQL.AppendLine(" HOSYO_NISSU, ")
            stbSQL.AppendLine(" TKA_SYURUI, ")
            stbSQL.AppendLine(" TKA_KAKE_RATE, ")
            stbSQL.AppendLine(" TKA_SYURUI_RENT, ")
            stbSQL.AppendLine(" TKA_KAKE_RATE_RENT, ")
            stbSQL.AppendLine(" NHN_PRN_FL, ")
            stbSQL.AppendLine(" NHNSEQ_PRN_FL, ")
            stbSQL.AppendLine(" HIKITORI_PRN_FL, ")
            stbSQL.AppendLine(" KENSYU_PRN_FL, ")

            stbSQL.AppendLine(" TOKSK_BNR_CD, ")
            stbSQL.AppendLine(" TOKSK_KBN1, ")
            stbSQL.AppendLine(" TOKSK_KBN2, ")
            stbSQL.AppendLine(" TOKSK_KBN3, ")
            stbSQL.AppendLine(" TOKSK_KBN4, ")

            stbSQL.AppendLine(" TOKSK_KBN5, ")
            stbSQL.AppendLine(" BIKOU, ")
            stbSQL.AppendLine(" BIKOU2, ")
            stbSQL.AppendLine(" BIKOU3, ")
            stbSQL.AppendLine(" SIYO_KBN, ")
            stbSQL.AppendLine(" KEIZOKU_YMD, ")
            stbSQL.AppendLine(" KEIZOKU_TIME, ")
            stbSQL.AppendLine(" SEIQ_SIM_YMD, ")
            stbSQL.AppendLine(" SIME_TIME, ")
            stbSQL.AppendLine(" SEIQ_KAKUTEI_YMD, ")
            stbSQL.AppendLine(" KAKUTEI_TIME, ")
            stbSQL.AppendLine(" SEIQ_FL, ")
            stbSQL.AppendLine(" TRK_YMD, ")
            stbSQL.AppendLine(" MNT_YMD, ")
            stbSQL.AppendLine(" INPMAN, ")
            stbSQL.AppendLine(" CNTER ")
            stbSQL.AppendLine(") ")
            stbSQL.AppendLine(" SELECT ")
            ' The first two selected values are constants, the company code and CInt(PI_LogKbn),
            ' rather than columns of M32_TOKSK.
            stbSQL.AppendLine("'" & Com06.Com06_ForSql(FK01.gstrKaiCd, False) & "', ")
            stbSQL.AppendLine(" " & CInt(PI_LogKbn) & ", ")

            'PI_NewCnter が -1 の場合、コピー元のCNTERを使用
            If PI_NewCnter = -1 Then
                ' With -1, NEW_CNTER copies the master row's CNTER, so NEW_CNTER and CNTER end up
                ' equal. Any other value, say 3, is written literally as NEW_CNTER for the copied
                ' row.
                stbSQL.AppendLine(" CNTER, ")
            Else
                stbSQL.AppendLine(" " & PI_NewCnter & ", ")
            End If

            stbSQL.AppendLine(" TOKSK_CD, ")
            stbSQL.AppendLine(" TOKSK_NM1, ")
            stbSQL.AppendLine(" TOKSK_NM2, ")
            stbSQL.AppendLine(" KEISYO_NM, ")
            stbSQL.AppendLine(" TOKSK_RM, ")
            stbSQL.AppendLine(" POST_NO, ")
            stbSQL.AppendLine(" ADR1, ")
            stbSQL.AppendLine(" ADR2, ")
            stbSQL.AppendLine(" TELNO, ")
            stbSQL.AppendLine(" FAXNO, ")
            stbSQL.AppendLine(" MAIL, ")
            stbSQL.AppendLine(" URL, ")
            stbSQL.AppendLine(" TOKSK_KM, ")
            stbSQL.AppendLine(" GOTANTOU, ")
            stbSQL.AppendLine(" EIG_TNT_CD, ")
            stbSQL.AppendLine(" JIGYOU_CD, ")
            stbSQL.AppendLine(" OYA_FL, ")
            stbSQL.AppendLine(" SEQSK_CD, ")
            stbSQL.AppendLine(" NYUKIN_GRP_KBN, ")
            stbSQL.AppendLine(" SIME_TYPE, ")
            stbSQL.AppendLine(" KAISYU_CD_TUDO, ")
            stbSQL.AppendLine(" SIME_YMD1, ")
            stbSQL.AppendLine(" KAISYU_CD1, ")
            stbSQL.AppendLine(" CHUKET_MD, ")
            stbSQL.AppendLine(" CHUKET_KAISYU_CD, ")
            stbSQL.AppendLine(" HONKET_MD, ")
            stbSQL.AppendLine(" HONKET_KAISYU_CD, ")
            stbSQL.AppendLine(" SEK_PRN_FL, ")
            stbSQL.AppendLine(" KNG_HSU_FL, ")
            stbSQL.AppendLine(" TAX_PROC_FL, ")
            stbSQL.AppendLine(" TAX_HSU_FL, ")
            stbSQL.AppendLine(" GENKAKE_FL, ")
            stbSQL.AppendLine(" TOKSK_SYUBETU, ")
            stbSQL.AppendLine(" TESUURYO_FL, ")
            stbSQL.AppendLine(" TEGATA_SITE, ")
            stbSQL.AppendLine(" KOZA_CD, ")
            stbSQL.AppendLine(" SOUSAI_SIRSK_CD, ")
            stbSQL.AppendLine(" IRAININ_NM, ")
            stbSQL.AppendLine(" JIDO_HIKI_YOUHI, ")
            stbSQL.AppendLine(" JIDO_HIKI_KOZA_FL, ")
            stbSQL.AppendLine(" JIDO_BANK_CD, ")
            stbSQL.AppendLine(" JIDO_BANK_NM, ")
            stbSQL.AppendLine(" JIDO_SITEN_CD, ")
            stbSQL.AppendLine(" JIDO_SITEN_NM, ")
            stbSQL.AppendLine(" JIDO_KOZA_SYU, ")
            stbSQL.AppendLine(" JIDO_KOZA_NO, ")
            stbSQL.AppendLine(" JIDO_MEIGI, ")
            stbSQL.AppendLine(" YAYOI_HJO, ")
            stbSQL.AppendLine(" BUGYO_TORISK, ")
            stbSQL.AppendLine(" DAIJIN_HJO, ")
            stbSQL.AppendLine(" YSN_T_DAY, ")
            stbSQL.AppendLine(" YSN_T_GAK, ")
            stbSQL.AppendLine(" YSN_R_DAY, ")
            stbSQL.AppendLine(" YSN_R_GAK, ")
            stbSQL.AppendLine(" HOSYO_SEIQ_FL, ")
            stbSQL.AppendLine(" HOSYO_NISSU, ")
            stbSQL.AppendLine(" TKA_SYURUI, ")
            stbSQL.AppendLine(" TKA_KAKE_RATE, ")
            stbSQL.AppendLine(" TKA_SYURUI_RENT, ")
            stbSQL.AppendLine(" TKA_KAKE_RATE_RENT, ")
            stbSQL.AppendLine(" NHN_PRN_FL, ")
            stbSQL.AppendLine(" NHNSEQ_PRN_FL, ")
            stbSQL.AppendLine(" HIKITORI_PRN_FL, ")
            stbSQL.AppendLine(" KENSYU_PRN_FL, ")

            stbSQL.AppendLine(" TOKSK_BNR_CD, ")
            stbSQL.AppendLine(" TOKSK_KBN1, ")
            stbSQL.AppendLine(" TOKSK_KBN2, ")
            stbSQL.AppendLine(" TOKSK_KBN3, ")
            stbSQL.AppendLine(" TOKSK_KBN4, ")

            stbSQL.AppendLine(" TOKSK_KBN5, ")
            stbSQL.AppendLine(" BIKOU, ")
            stbSQL.AppendLine(" BIKOU2, ")
            stbSQL.AppendLine(" BIKOU3, ")
            stbSQL.AppendLine(" SIYO_KBN, ")
            stbSQL.AppendLine(" KEIZOKU_YMD, ")
            stbSQL.AppendLine(" KEIZOKU_TIME, ")
            stbSQL.AppendLine(" SEIQ_SIM_YMD, ")
            stbSQL.AppendLine(" SIME_TIME, ")
            stbSQL.AppendLine(" SEIQ_KAKUTEI_YMD, ")
            stbSQL.AppendLine(" KAKUTEI_TIME, ")
            stbSQL.AppendLine(" SEIQ_FL, ")
            stbSQL.AppendLine(" TRK_YMD, ")
            stbSQL.AppendLine(" MNT_YMD, ")
            stbSQL.AppendLine(" INPMAN, ")
            stbSQL.AppendLine(" CNTER ")
            ' The WHERE clause matches on customer code and company, so the copy covers only that
            ' customer's master row.
            stbSQL.AppendLine("FROM M32_TOKSK ")
            stbSQL.AppendLine("WHERE ")
            stbSQL.AppendLine(" TOKSK_CD = '" & Com06.Com06_ForSql(PI_TokskCd, False) & "' AND ")
            stbSQL.AppendLine(" KAISYA_CD = '" & Com06.Com06_ForSql(FK01.gstrKaiCd, False) & "' ")

            rtn = Me.m_Com01.RunSql(stbSQL.ToString, 0)

            ' RunSql outcomes are mapped as follows: PrKeyErr becomes -100, LockErr becomes -115
            ' and Ok falls through to 0. Any other code exits with -255 and a generic message, and
            ' each message names the customer code.
            Select Case rtn
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg &= "(得意先マスタ履歴　得意先コード[" & PI_TokskCd & "])"
                    Return -100
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg &= "(得意先マスタ履歴　得意先コード[" & PI_TokskCd & "])"
                    Return -115
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "得意先マスタ履歴の追加に失敗しました。"
                    PO_ErrMsg &= "(得意先マスタ履歴　得意先コード[" & PI_TokskCd & "])"
                    Exit Function
            End Select

            Return 0

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod().Name
        End Try

    End Function

End Class
