' Reads, inserts, updates and deletes rows of the billing-balance table M63_SEQSK_ZAN for the
' current company (FK01.gstrKaiCd). Those rows are joined to or copied from the customer table
' M32_TOKSK. The file also declares customer structures and a loader for company-level customer
' defaults. Each write method first calls FncLockZanMyRec, which takes an update lock on the
' balance row and, when given a counter, compares it with the row's CNTER; FncUpdateZan increments
' CNTER, so a later update still holding the old value gets -100. Methods return 0 on success and
' mostly -255 on failure, with the reason in PO_ErrMsg. Exceptions are caught and turned into such
' a message.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports System.Text
Imports FarPoint.Win.Spread

Partial Public Class CLS_M32_Toksk

    '----------------------------------------------------------------------
    '機能：請求先残高データ取得
    '----------------------------------------------------------------------
    Public Function GetSeqskZan(ByRef PI_SeqskCdFr As String, ByRef PI_SeqskCdTo As String, ByVal PI_TokskType As enmTokskType, ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim CKRes As Com01Def.Com01Err
        Dim SQLStr As String
        ' Result codes are 0 when rows were loaded and 15 when the query ran but returned Inv, the
        ' code FncLockZanMyRec treats as no matching row. Everything else gives -255: a Nothing
        ' DataSet, a read failure or an exception. The default is set first so that every early
        ' Exit Function returns -255.
        GetSeqskZan = -255

        Try
            PO_ErrMsg = ""

            ' The DataSet is filled here, not created, so the caller must supply it; the rows go
            ' into the table named by PI_TableNm.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "請求先残高データを設定するDataSetがNothingです"
                Exit Function
            End If

            SQLStr = ""
            SQLStr = FncMakeSqlReadZan(PI_SeqskCdFr, PI_SeqskCdTo, PI_TokskType)

            CKRes = m_Com01.ExecuteAdapter(SQLStr, PO_Ds, PI_TableNm)
            ' Cases are tried in order, so any negative result is reported as a read failure
            ' before Inv is looked at.
            Select Case CKRes
                Case Is < 0
                    PO_ErrMsg = "請求先残高マスタの読み込みに失敗しました。"
                    Exit Function
                Case Com01Def.Com01Err.Inv
                    GetSeqskZan = 15
                    Exit Function
            End Select

            GetSeqskZan = 0

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is the running method itself, so the message ends
            ' with the declaring type and method name while the return value stays -255.
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & ST.GetMethod.ReflectedType.ToString & vbNewLine & ST.GetMethod.Name
        End Try
    End Function

    '----------------------------------------------------------------------
    '機能：請求先残高読込SQL作成
    '----------------------------------------------------------------------
    Private Function FncMakeSqlReadZan(ByVal PI_SeqskCdFr As String, ByVal PI_SeqskCdTo As String, ByVal PI_TokskType As enmTokskType) As String
        ' Builds the query for GetSeqskZan: each customer row of the current company joined to its
        ' balance row by code. The join is an inner join, so customers without a balance row are
        ' left out.
        Dim SQLStr As String = ""

        SQLStr = ""
        SQLStr = "SELECT "
        SQLStr &= " TK.TOKSK_CD , "
        SQLStr &= " TK.TOKSK_NM1, TK.TOKSK_NM2, TK.TOKSK_RM, "
        SQLStr &= " TK.SIME_TYPE, TK.SIME_YMD1, TK.SIME_YMD2, TK.SIME_YMD3, "
        SQLStr &= " ZN.ST_URZN_YMD, ZN.ST_URZN_KIN, "
        SQLStr &= " ZN.ST_SEZN_YMD, ZN.ST_SEZN_KIN, "
        SQLStr &= " ZN.CNTER "
        SQLStr &= "FROM "
        SQLStr &= " M32_TOKSK AS TK "
        SQLStr &= " INNER JOIN M63_SEQSK_ZAN AS ZN ON "
        SQLStr &= "  ZN.SEQSK_CD = TK.TOKSK_CD AND "
        SQLStr &= "  ZN.KAISYA_CD = TK.KAISYA_CD "
        SQLStr &= "WHERE "
        ' OnlySeqsk keeps customers that are their own billing customer, OnlyToksk keeps the rest,
        ' and any other value adds no filter.
        If PI_TokskType = enmTokskType.OnlySeqsk Then
            SQLStr &= " TK.TOKSK_CD = TK.SEQSK_CD AND "
        ElseIf PI_TokskType = enmTokskType.OnlyToksk Then
            SQLStr &= " TK.TOKSK_CD <> TK.SEQSK_CD AND "
        End If
        ' An empty bound leaves that side of the range open. The bounds compare as strings under
        ' the column's collation, so with From 'A100' and To '' every code sorting at or after
        ' 'A100' is returned, and '9' sorts after '10'.
        If PI_SeqskCdFr <> "" Then
            SQLStr &= " TK.TOKSK_CD >= '" & Replace(PI_SeqskCdFr, "'", "''") & "' AND "
        End If
        If PI_SeqskCdTo <> "" Then
            SQLStr &= " TK.TOKSK_CD <= '" & Replace(PI_SeqskCdTo, "'", "''") & "' AND "
        End If
        ' The company condition is always appended last; it completes the trailing AND of any
        ' optional clause and keeps the WHERE valid when no other filter was added.
        SQLStr &= " TK.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
        SQLStr &= "ORDER BY ZN.SEQSK_CD ASC "

        Return SQLStr
    End Function

    '----------------------------------------------------------------------
    '機能：請求先残高データを構造体に設定
    '----------------------------------------------------------------------
    Private Sub SetToStructZan(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypSeqskZan)
        ' Resets the structure so no value from an earlier row remains, then copies the columns
        ' selected by FncMakeSqlReadZan. CStr, CInt and CDec throw on a DBNull value, so every
        ' column read here must be non-null.
        PO_Struct.Initialize()

        With PI_DataRow
            PO_Struct.CD = CStr(.Item("TOKSK_CD"))
            PO_Struct.NM1 = CStr(.Item("TOKSK_NM1"))
            PO_Struct.NM2 = CStr(.Item("TOKSK_NM2"))
            PO_Struct.RM = CStr(.Item("TOKSK_RM"))
            ' SIME_TYPE is read as an integer and cast to genmSimeType; CType on an enum does not
            ' check the range, so any stored number passes through as that value.
            PO_Struct.SIME_TYPE = CType(CInt(.Item("SIME_TYPE")), FKDef.genmSimeType)
            PO_Struct.SIME_YMD1 = CStr(.Item("SIME_YMD1"))
            PO_Struct.SIME_YMD2 = CStr(.Item("SIME_YMD2"))
            PO_Struct.SIME_YMD3 = CStr(.Item("SIME_YMD3"))
            ' Dates are converted with Com06_99toDD on read, and FncUpdateZan applies Com06_DDto99
            ' when writing them back.
            PO_Struct.ST_URZN_YMD = Com06.Com06_99toDD(CStr(.Item("ST_URZN_YMD")))
            PO_Struct.ST_URZN_KIN = CDec(.Item("ST_URZN_KIN"))
            PO_Struct.ST_SEZN_YMD = Com06.Com06_99toDD(CStr(.Item("ST_SEZN_YMD")))
            PO_Struct.ST_SEZN_KIN = CDec(.Item("ST_SEZN_KIN"))
            PO_Struct.CNTER = CInt(.Item("CNTER"))
        End With
    End Sub

    '----------------------------------------------------------------------
    '機能：請求先残高追加
    '----------------------------------------------------------------------
    Private Function FncInsertZan(ByRef PI_SeqskCd As String, ByRef PI_DelExistData As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim RecCnt As Integer
        Dim CKRes As Com01Def.Com01Err
        Dim SQLStr As String
        Dim LockRes As Integer
        ' Creates the balance row for one billing code. PI_DelExistData decides what happens when
        ' a row already exists: True deletes it and inserts a fresh one, False leaves it untouched
        ' and returns 0.
        FncInsertZan = -255

        Try
            PO_ErrMsg = ""

            ' No counter is passed, so the version check is skipped and the result only tells
            ' whether the row exists. 0 means it exists, -150 means it is absent and control falls
            ' through to the insert, and -255 means a lock conflict or read failure.
            LockRes = FncLockZanMyRec(PI_SeqskCd, PO_ErrMsg, -1)
            Select Case LockRes
                Case -255
                    PO_ErrMsg = "請求先残高マスタの存在チェックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                    Exit Function
                Case 0
                    If PI_DelExistData Then
                        SQLStr = "DELETE FROM M63_SEQSK_ZAN WHERE "
                        SQLStr &= " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
                        SQLStr &= " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "'"

                        ' Once the old row is removed, the insert below rebuilds it, so balances
                        ' held in the old row are not carried over.
                        CKRes = m_Com01.RunSql(SQLStr, RecCnt)
                        If CKRes = Com01Def.Com01Err.LockErr Then
                            PO_ErrMsg = "請求先残高マスタの削除に失敗しました。ロックエラー　"
                            PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                            Exit Function
                        ElseIf CKRes <> Com01Def.Com01Err.Ok Then
                            PO_ErrMsg = "請求先残高マスタの削除に失敗しました。"
                            PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                            Exit Function
                        End If
                    Else
                        FncInsertZan = 0
                        Exit Function
                    End If
            End Select

            PO_ErrMsg = ""

            SQLStr = "INSERT INTO M63_SEQSK_ZAN ("
            SQLStr &= " KAISYA_CD, "
            SQLStr &= " SEQSK_CD, "
            SQLStr &= " TRK_YMD, "
            SQLStr &= " MNT_YMD, "
            SQLStr &= " INPMAN "
            SQLStr &= ") "
            ' The SELECT yields a row only when the code names a customer of this company whose
            ' TOKSK_CD equals its SEQSK_CD. For any other code nothing is inserted, and the RecCnt
            ' check below reports zero rows.
            SQLStr &= " SELECT "
            SQLStr &= "'" & Replace(FK01.gstrKaiCd, "'", "''") & "', "
            SQLStr &= "'" & Replace(PI_SeqskCd, "'", "''") & "', "
            SQLStr &= " TRK_YMD, "
            SQLStr &= " MNT_YMD, "
            SQLStr &= "'" & Replace(FK01.gstrInpMan, "'", "''") & "'"
            ' Company and billing code come from the arguments. The dates are copied from the
            ' billing customer's own row, and the columns not listed are left to the table's
            ' defaults.
            SQLStr &= "FROM M32_TOKSK "
            SQLStr &= "WHERE "
            SQLStr &= " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' AND "
            SQLStr &= " TOKSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            SQLStr &= " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' "

            ' Each failure below keeps the -255 default; only a successful single-row insert
            ' reaches the final 0.
            CKRes = m_Com01.RunSql(SQLStr, RecCnt)
            If CKRes = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "請求先残高マスタの追加に失敗しました。キー重複エラー　"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            ElseIf CKRes <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "請求先残高マスタの追加に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            ElseIf RecCnt <> 1 Then
                PO_ErrMsg = "請求先残高マスタの追加に失敗しました。処理件数＝０　"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            End If

            FncInsertZan = 0

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & ST.GetMethod.ReflectedType.ToString & vbNewLine & ST.GetMethod.Name
        End Try
    End Function

    '----------------------------------------------------------------------
    '機能：請求先残高更新
    '----------------------------------------------------------------------
    Public Function FncUpdateZan(ByRef PI_Struct As gtypSeqskZan, ByRef PI_UpdKeisiki As enmUpdKeisiki, ByRef PO_ErrMsg As String, Optional ByVal PI_MntYmd As String = "") As Integer
        Dim RecCnt As Integer
        Dim CKRes As Com01Def.Com01Err
        Dim SQLStr As String
        Dim LockRes As Integer
        ' Writes the balance fields of PI_Struct back to its row. The struct's CNTER must be the
        ' value read together with it. FncLockZanMyRec returns -100 if another update happened
        ' since then and -150 if the row is gone, and those codes are passed straight to the
        ' caller.
        FncUpdateZan = -255

        Try
            PO_ErrMsg = ""

            LockRes = FncLockZanMyRec(PI_Struct.CD, PO_ErrMsg, PI_Struct.CNTER)
            If LockRes <> 0 Then
                FncUpdateZan = LockRes
                Exit Function
            End If

            SQLStr = "UPDATE M63_SEQSK_ZAN SET "
            ' All updates both balance pairs, Kake only ST_URZN_* and Seiq only ST_SEZN_*. Any
            ' other value changes neither pair and only stamps MNT_YMD, INPMAN and CNTER.
            If PI_UpdKeisiki = enmUpdKeisiki.All Or PI_UpdKeisiki = enmUpdKeisiki.Kake Then
                SQLStr &= " ST_URZN_YMD = '" & Replace(Com06.Com06_DDto99(PI_Struct.ST_URZN_YMD), "'", "''") & "', "
                ' CStr formats the Decimal with the current culture's separators, and the amount
                ' is placed in the SQL unquoted.
                SQLStr &= " ST_URZN_KIN = " & CStr(PI_Struct.ST_URZN_KIN) & ", "
            End If
            If PI_UpdKeisiki = enmUpdKeisiki.All Or PI_UpdKeisiki = enmUpdKeisiki.Seiq Then
                SQLStr &= " ST_SEZN_YMD = '" & Replace(Com06.Com06_DDto99(PI_Struct.ST_SEZN_YMD), "'", "''") & "', "
                SQLStr &= " ST_SEZN_KIN = " & CStr(PI_Struct.ST_SEZN_KIN) & ", "
            End If
            ' An empty PI_MntYmd stamps the server time from GetSvrTime; a supplied value is
            ' written as given.
            If PI_MntYmd = "" Then
                SQLStr &= " MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "',"
            Else
                SQLStr &= " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "',"
            End If
            SQLStr &= " INPMAN = '" & Replace(FK01.gstrInpMan, "'", "''") & "', "
            ' Incrementing CNTER makes every other holder of the old counter fail the lock check.
            ' For example, two screens both read CNTER 3; the first saves and CNTER becomes 4, so
            ' the second then gets -100.
            SQLStr &= " CNTER = (CNTER + 1) "
            SQLStr &= "WHERE "
            SQLStr &= " SEQSK_CD = '" & Replace(PI_Struct.CD, "'", "''") & "' AND "
            SQLStr &= " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            CKRes = m_Com01.RunSql(SQLStr, RecCnt)
            If CKRes = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_Struct.CD & "])"
                ' A lock error returns -115 so callers can tell it apart from other failures,
                ' which keep -255.
                FncUpdateZan = -115
                Exit Function
            ElseIf CKRes <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "請求先残高マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_Struct.CD & "])"
                Exit Function
            ElseIf RecCnt <> 1 Then
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_Struct.CD & "])"
                Exit Function
            End If

            FncUpdateZan = 0

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & ST.GetMethod.ReflectedType.ToString & vbNewLine & ST.GetMethod.Name
        End Try
    End Function

    '----------------------------------------------------------------------
    '機能：請求先残高削除
    '----------------------------------------------------------------------
    Private Function FncDeleteZan(ByRef PI_SeqskCd As String, ByRef PI_OnlyNotNeed As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim RecCnt As Integer
        Dim CKRes As Com01Def.Com01Err
        Dim SQLStr As String
        Dim LockRes As Integer
        ' Deletes the balance row of one billing code. A row already gone (lock result -150)
        ' counts as success, with an empty message and 0.
        FncDeleteZan = -255

        Try
            PO_ErrMsg = ""

            LockRes = FncLockZanMyRec(PI_SeqskCd, PO_ErrMsg, -1)
            If LockRes = -150 Then
                PO_ErrMsg = ""
                FncDeleteZan = 0
                Exit Function
            ElseIf LockRes < 0 Then
                PO_ErrMsg = "請求先残高マスタの存在チェックに失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            End If

            SQLStr = "DELETE FROM M63_SEQSK_ZAN WHERE "
            SQLStr &= " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            ' With PI_OnlyNotNeed the row is deleted only when both balances are empty, meaning
            ' blank dates and zero amounts. If any balance is set, nothing is deleted and the
            ' method still returns 0, since RecCnt is not checked.
            If PI_OnlyNotNeed Then
                SQLStr &= " ST_URZN_YMD = '' AND "
                SQLStr &= " ST_URZN_KIN = 0 AND "
                SQLStr &= " ST_SEZN_YMD = '' AND "
                SQLStr &= " ST_SEZN_KIN = 0 AND "
            End If
            SQLStr &= " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "'"

            CKRes = m_Com01.RunSql(SQLStr, RecCnt)
            If CKRes = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "請求先残高マスタの削除に失敗しました。ロックエラー　"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            ElseIf CKRes <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "請求先残高マスタの削除に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            End If

            FncDeleteZan = 0

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & ST.GetMethod.ReflectedType.ToString & vbNewLine & ST.GetMethod.Name
        End Try
    End Function

    '----------------------------------------------------------------------
    '機能：請求先残高レコードロック
    '
    '戻り：0=正常終了、-100=他で更新済、-150=他で削除済
    '----------------------------------------------------------------------
    Public Function FncLockZanMyRec(ByVal PI_SeqskCd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        Dim CKRes As Com01Def.Com01Err
        Dim SQLStr As String
        Dim DsLock As DataSet = Nothing
        ' Locks the balance row and optionally checks its version. It returns 0 when the row is
        ' locked and the counter matches or was not given, -100 when the counter differs and -150
        ' when no row exists. It returns -255 on a lock conflict, another read failure or an
        ' exception. Pass PI_OldCnter = -1, the default, to test existence only.
        FncLockZanMyRec = -255

        Try
            PO_ErrMsg = ""

            SQLStr = ""
            ' The UPDLOCK hint takes a SQL Server update lock on the matched row, held until the
            ' enclosing transaction ends. A conflicting lock is handled below as LockErr.
            SQLStr = "SELECT CNTER FROM M63_SEQSK_ZAN WITH (UPDLOCK) "
            SQLStr &= "WHERE "
            SQLStr &= " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            SQLStr &= " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            DsLock = New DataSet

            CKRes = m_Com01.ExecuteAdapter(SQLStr, DsLock, "")
            Select Case CKRes
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                    Exit Function
                Case Com01Def.Com01Err.Ok
                    ' Rows(0) is read only on Ok, and AndAlso skips reading it entirely when no
                    ' counter was given.
                    If PI_OldCnter <> -1 AndAlso CInt(DsLock.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                        PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                        FncLockZanMyRec = -100
                        Exit Function
                    End If
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                    FncLockZanMyRec = -150
                    Exit Function
                Case Else
                    PO_ErrMsg = "請求先残高マスタのロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                    Exit Function
            End Select

            ' DsLock is set to Nothing after disposal so the Finally block does not dispose it
            ' again. On every early exit the Finally block does the disposal instead.
            DsLock.Dispose()
            DsLock = Nothing

            FncLockZanMyRec = 0

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & ST.GetMethod.ReflectedType.ToString & vbNewLine & ST.GetMethod.Name
        Finally
            Try
                If Not DsLock Is Nothing Then
                    DsLock.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function

    Partial Public Structure gtypToksk
        ''' <summary>
        ''' Holds one customer row of M32_TOKSK, with display names of referenced codes kept next to
        ''' those codes.
        ''' </summary>
        Public CD As String                       '得意先コード
        Public KM As String                       '得意先コード（カナ）
        Public NM1 As String                      '得意先名１
        Public NM2 As String                      '得意先名２
        Public KEISYO_NM As String                '敬称
        Public RM As String                       '得意先略名
        Public YAYOI_HJO As String                '弥生得意先コード
        Public BUGYO_TORISK As String             '得意先="0"、部課コードを持つ会社="コード"
        Public DAIJIN_HJO As String               '代振仕入れを行っている場合のデフォルト設定仕入先コード
        Public TIKU_CD As String                  '地区コード
        Public TIKU_NM As String                  '地区名
        Public POST_NO As String                  '郵便番号
        Public ADR1 As String                     '住所１
        Public ADR2 As String                     '住所２
        Public TELNO As String                    '電話番号
        Public FAXNO As String                    'FAX番号
        Public MAIL As String                     'メールアドレス
        Public URL As String                      'URL

        Public SIME_TYPE As FKDef.genmSimeType 'シメ日区分
        Public KAISYU_CD_TUDO As String            '通常回収条件設定コード
        Public KAISYU_NM_TUDO As String            '通常回収条件表示名称
        Public SIME_YMD1 As Integer                'シメ日１
        Public KAISYU_CD1 As String                '回収条件設定コード１
        Public KAISYU_NM1 As String                '回収条件表示名称１
        Public SIME_YMD2 As Integer                'シメ日２
        Public KAISYU_CD2 As String                '回収条件設定コード２
        Public KAISYU_NM2 As String                '回収条件表示名称２
        Public SIME_YMD3 As Integer                'シメ日３
        Public KAISYU_CD3 As String                '回収条件設定コード３
        Public KAISYU_NM3 As String                '回収条件表示名称３

        Public CHUKET_MD As String                '中決済月度
        Public CHUKET_KAISYU_CD As String         '中決済回収条件設定コード
        Public CHUKET_KAISYU_NM As String         '中決済回収条件表示名称
        Public HONKET_MD As String                '本決済月度
        Public HONKET_KAISYU_CD As String         '本決済回収条件設定コード
        Public HONKET_KAISYU_NM As String         '本決済回収条件表示名称
        Public GENKAKE_FL As FKDef.genmGenKakeFl 'シメ締方式区分
        Public TESUURYO_FL As FKDef.genmTesuuryoFl '手数料負担区分
        Public TEGATA_SITE As Integer 'サイト区分
        Public NHN_PRN_FL As FKDef.genmNhnPrnFl '納品書発行区分
        Public SOKUDEN_FL As FKDef.genmSokudenFl '速報値計算区分
        Public UNSOU_CD As String                 '運送会社コード
        Public UNSOU_NM As String                 '運送会社名
        Public SOUFU_CD As String                 '送付先コード
        Public SOUFU_RM As String                 '送付先備考
        Public SEK_PRN_FL As FKDef.genmSekPrnFl '請求書発行区分
        Public TOKSK_SYUBETU As FKDef.genmTokskSyubetu '得意先種別
        Public TOKSK_KBN1 As String               '帳票印字月日区分
        Public TOKSK_KBN2 As String               'データ区分２
        Public TOKSK_KBN3 As String               'データ区分３
        Public TOKSK_KBN4 As String               '得意先区分４
        Public TOKSK_KBN5 As String               '得意先区分５
        Public KNG_HSU_FL As FKDef.genmKngHsuFl '金額端数処理
        Public JIGYOU_CD As String                '事業所コード(M13_JIGYOU)
        Public JIGYOU_RM As String                '事業所名(M13_JIGYOU)
        Public EIG_TNT_CD As String               '営業担当者コード
        Public EIG_TNT_RM As String               '営業担当者名
        Public TOKSK_BNR_CD As String             '部門コード
        Public TOKSK_BNR_NM As String             '部門名

        Public OYA_FL As FKDef.genmOyaFl '親子区分
        ''' <summary>
        ''' SEQSK_CD equal to CD marks a customer as its own billing customer, the condition that
        ''' FncMakeSqlReadZan and FncInsertZan test in SQL.
        ''' </summary>
        Public SEQSK_CD As String '請求先コード
        Public SEQSK_RM As String '請求先名

        Public NYUKIN_GRP_KBN As String           '入金消込区分
        Public TKA_SYURUI As FKDef.genmTokskTkaSyurui '単価種類
        Public TKA_KAKE_RATE As Integer           '掛け率
        Public TAX_PROC_FL As FKDef.genmTaxProcFl '消費税処理区分
        Public TAX_HSU_FL As FKDef.genmTaxHsuFl '消費税端数処理区分
        Public KOZA_CD As String                  '口座コード(M44_KOZA)
        Public KOZA_NM As String                  '口座名(M44_KOZA)
        Public KOZA_SYU As FKDef.genmKozaSyu '口座種類
        Public TOKSK_RANK_CD As String            '得意先ランクコード(M33_TOKSK_RANK)
        Public TOKSK_RANK_NM As String            '得意先ランク名(M33_TOKSK_RANK)

        Public SOUSAI_SIRSK_CD As String          '相殺仕入先コード
        Public SOUSAI_SIRSK_RM As String          '相殺仕入先名

        Public IRAININ_NM As String               '依頼人氏名

        Public JIDO_HIKI_YOUHI As Integer         '自動引落区分
        Public JIDO_HIKI_KOZA_FL As Integer       '自動引落口座指定区分
        Public JIDO_BANK_CD As String             '自動引落自行
        Public JIDO_BANK_NM As String             '自動引落銀行名
        Public JIDO_SITEN_CD As String            '自動引落支店
        Public JIDO_SITEN_NM As String            '自動引落支店名
        Public JIDO_KOZA_SYU As FKDef.genmKozaSyu '自動引落口座種類
        Public JIDO_KOZA_NO As String             '自動引落口座番号
        Public JIDO_MEIGI As String               '自動引落名義

        Public YSN_T_DAY As String                '予算年月日（当年）
        Public YSN_T_GAK As Decimal               '予算金額（当年）
        Public YSN_R_DAY As String                '予算年月日（翌年）
        Public YSN_R_GAK As Decimal               '予算金額（翌年）
        Public BIKOU As String                    '備考
        Public BIKOU2 As String                   '備考2
        Public BIKOU3 As String                   '備考3
        Public WR_USER_NAME As String             '帳票のユーザー名
        Public SIYO_KBN As FKDef.genmSiyoKbn '使用許可区分

        Public HINDO As Integer
        Public SEIQ_SIM_YMD As String           '請求締め日時
        Public SIME_TIME As String              '締め時刻
        Public SEIQ_KAKUTEI_YMD As String       '請求確定日[データ区分4]
        Public KAKUTEI_TIME As String           '請求確定時間[データ区分5]
        Public SEIQ_FL As Integer               '請求区分
        '----------------------------------------
        '属性
        '----------------------------------------
        Public TRK_YMD As String                  '登録年月日
        Public MNT_YMD As String                  '更新年月日
        Public INPMAN As String                   '入力者
        Public CNTER As Integer                   '更新カウンタ
        Public INPMAN_NM As String                '入力者名
        Public KousinSiji As MstDef.defKousin
        ''' <summary>
        ''' Members declared with Dim inside a Structure are Public in Visual Basic, so these six
        ''' fields are as accessible as the ones above.
        ''' </summary>
        Dim GOTANTOU As String                  '御担当
        Dim HOSYO_SEIQ_FL As genmHosyoSeqFl     '保証金清算区分
        Dim HOSYO_NISSU As Integer              '保証金有効期間
        Dim TKA_SYURUI_RENT As genmTokskTkaSyurui    ' 単価種類(BH)新会計仕入単価区分
        Dim TKA_KAKE_RATE_RENT As Integer            ' 単価掛け率(BH)新会計仕入移動平均掛率
        Dim KENSYU_PRN_FL As genmKensyuPrnFl    '検収書発行区分
    End Structure

    ''' <summary>
    ''' Default values for four customer fields. Initialize sets the built-in values, and
    ''' GetUserDefData overwrites any that are found in C15_UNYO.
    ''' </summary>
    Public Structure gtypTokskDef
        Public KEISYO_NM As String                '敬称
        Public TAX_PROC_FL As FKDef.genmTaxProcFl '消費税処理区分
        Public TAX_HSU_FL As FKDef.genmTaxHsuFl '消費税端数処理区分
        Public KNG_HSU_FL As FKDef.genmKngHsuFl '金額端数処理区分
        Public Sub Initialize()
            KEISYO_NM = ""
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down
        End Sub
    End Structure

    Public Function CheckCd_Lower(ByVal PI_cd As String, ByRef PO_ErrMsg As String) As Integer
        Dim SQLStr As New StringBuilder
        ' Detects a customer code that already exists in a different letter case. It returns 0
        ' when no such code exists or the stored code matches exactly after trimming. It returns
        ' -100 when only the case differs, for example stored 'abc1' against input 'ABC1', and
        ' -255 on a read failure or an exception.
        CheckCd_Lower = -255

        Dim CKRes As Com01Def.Com01Err
        Dim CkDs As New DataSet

        Try
            PO_ErrMsg = ""

            SQLStr.Length = 0
            SQLStr.AppendLine("SELECT TOKSK_CD FROM M32_TOKSK")
            SQLStr.AppendLine("WHERE ")
            ' LOWER on both sides makes the match case-insensitive whatever the column collation;
            ' the input is trimmed here and again in the comparison below.
            SQLStr.AppendLine(" LOWER(TOKSK_CD) = LOWER('" & Replace(PI_cd.Trim, "'", "''") & "') ")
            SQLStr.AppendLine(" AND KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")

            CkDs = New DataSet

            CKRes = m_Com01.ExecuteAdapter(SQLStr.ToString, CkDs, "")
            Select Case CKRes
                ' Ok has no action of its own and falls through to the comparison after the
                ' Select.
                Case Com01Def.Com01Err.Ok

                Case Is < 0
                    PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                    Exit Function
                Case Com01Def.Com01Err.Inv
                    Return 0
            End Select

            ' Only the first returned row is compared, and the stored value is trimmed before the
            ' comparison.
            If CkDs.Tables(0).Rows(0).Item("TOKSK_CD").ToString.Trim <> PI_cd.Trim Then
                Return -100
            End If

            Return 0

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & ST.GetMethod.ReflectedType.ToString & vbNewLine & ST.GetMethod.Name
        Finally
            Try
                If Not CkDs Is Nothing Then
                    CkDs.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function
    '----------------------------------------------------------------------
    '機能：ユーザー定義情報取得
    '----------------------------------------------------------------------
    Private Sub GetUserDefData(ByRef PO_TokskDef As gtypTokskDef)

        Dim SQLStr As New StringBuilder
        Dim DsUser As DataSet = Nothing
        Dim idx As Integer

        ' Loads the four customer defaults for the current company. The struct is reset first, so
        ' when the read fails or throws, the Initialize values or those already assigned remain.
        ' An exception is discarded without any message.
        Try
            'ユーザー定義情報
            PO_TokskDef.Initialize()

            SQLStr.Length = 0
            SQLStr.AppendLine("SELECT UNYO_KEY, UNYO_VAL ")
            SQLStr.AppendLine("FROM C15_UNYO ")
            ' LIKE '%M32Def%' fetches every key containing that text; only the four exact keys
            ' matched in the loop are used, and the rest are ignored.
            SQLStr.AppendLine("WHERE UNYO_KEY LIKE '%M32Def%' AND KAISYA_CD ='" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")

            DsUser = New DataSet
            If m_Com01.ExecuteAdapter(SQLStr.ToString, DsUser, "") <> Com01Def.Com01Err.Ok Then
                Exit Sub
            End If

            For idx = 0 To DsUser.Tables(0).Rows.Count - 1

                Select Case CStr(DsUser.Tables(0).Rows(idx).Item("UNYO_KEY"))
                    Case "M32Def_KEISYO_NM"
                        PO_TokskDef.KEISYO_NM = CStr(DsUser.Tables(0).Rows(idx).Item("UNYO_VAL"))
                    Case "M32Def_TAX_PROC_FL"
                        ' For the three flag keys UNYO_VAL must be numeric text; CInt throws
                        ' otherwise, and the empty Catch then leaves the remaining rows unread.
                        PO_TokskDef.TAX_PROC_FL = CType(CInt(DsUser.Tables(0).Rows(idx).Item("UNYO_VAL")), FKDef.genmTaxProcFl)
                    Case "M32Def_TAX_HSU_FL"
                        PO_TokskDef.TAX_HSU_FL = CType(CInt(DsUser.Tables(0).Rows(idx).Item("UNYO_VAL")), FKDef.genmTaxHsuFl)
                    Case "M32Def_KNG_HSU_FL"
                        PO_TokskDef.KNG_HSU_FL = CType(CInt(DsUser.Tables(0).Rows(idx).Item("UNYO_VAL")), FKDef.genmKngHsuFl)
                End Select
            Next

        Catch ex As Exception

        Finally
            Try
                If Not DsUser Is Nothing Then
                    DsUser.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

    End Sub

End Class
