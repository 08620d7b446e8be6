' Reads customer master rows and sets change flags on that table, with all database work going
' through the Com01 object passed to the constructor. Both GetToksk overloads get their SELECT
' text from FncMakeSqlRead and run it with ExecuteAdapter. One maps each row into a gtypToksk list
' through SetToStruct, and the other leaves the rows in a DataSet the caller supplies.
' Update_M32_TOKSK_SimeKeizokuFl runs two UPDATE statements in turn through RunSql. The public
' methods return 0 on success and -255, with a message in PO_ErrMsg, on failure or a caught
' exception; the reads also return 15 when nothing is found.
Option Explicit On

Imports System.Collections.Generic

Partial Public Class CLS_M32_Toksk
    Private Const C_CLASS_NAME As String = "CLS_M32_Toksk"

    ''' <summary>
    ''' Set by the constructor, which rejects Nothing, so the methods below call it without their
    ''' own null check; because it is public, a caller that replaces it changes the object every
    ''' later call uses.
    ''' </summary>
    Public m_Com01 As Com01
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' Returns the field itself, which starts as a newly constructed gtypToksk rather than Nothing.
    ''' </summary>
    Public ReadOnly Property myData() As gtypToksk
        Get
            Return m_myData
        End Get
    End Property
    Private m_myData As gtypToksk = New gtypToksk
    Public ReadOnly Property OyaData() As gtypToksk
        Get
            Return m_myOya
        End Get
    End Property
    Private m_myOya As gtypToksk = New gtypToksk
    Public ReadOnly Property ZanList() As List(Of gtypSeqskZan)
        Get
            Return m_zanList
        End Get
    End Property
    ''' <summary>
    ''' Has no initializer, so ZanList returns Nothing until something assigns this field.
    ''' </summary>
    Private m_zanList As List(Of gtypSeqskZan)

#Region "初期処理"
    ''' <summary>
    ''' Throwing here means an instance never exists without a Com01, which every read and update
    ''' depends on.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M32_Toksk初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01

        '検索条件を初期化
        m_Joken.Initialize()
    End Sub
#End Region

#Region "Public Functions"
    Public Function GetToksk(ByRef PO_DataList As List(Of gtypToksk), ByRef PO_ErrMsg As String) As Integer
        Const C_METHOD_NAME As String = "GetToksk"
        ' Every early exit and the exception handler leave this value in place; only the last step
        ' of a full successful read replaces it.
        GetToksk = -255 '初期値は異常終了

        Dim WkDs As DataSet = Nothing

        Dim WkStr As String
        '検索結果１行分の格納先変数
        Dim WkData As New gtypToksk

        Try
            PO_ErrMsg = ""

            'パラメータのNULLチェック
            If PO_DataList Is Nothing Then
                ' The list is not created here; the caller must pass an instance, because results
                ' are added into it.
                PO_ErrMsg = "得意先データを設定するリストがNothingです"
                Exit Try
            End If

            'データリストの初期化
            PO_DataList.Clear()

            '検索SQL文作成
            WkStr = ""
            ' The list was cleared just before this, so every exit below starts from an empty
            ' list, whatever the result.
            WkStr = FncMakeSqlRead()

            'DataSet作成
            WkDs = New DataSet

            ' データの読込み
            Dim rc As Com01Def.Com01Err = m_Com01.ExecuteAdapter(WkStr, WkDs, "")
            ' A negative code is a read failure, and the caller gets -255 with an empty list.
            If rc < 0 Then
                PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                Exit Try
            End If

            'データなし
            If rc = Com01Def.Com01Err.Inv Then
                ' Setting WkDs to Nothing after disposing it keeps the Finally block from
                ' disposing it a second time.
                GetToksk = 15
                WkDs.Dispose()
                WkDs = Nothing
                Exit Try
            End If

            Dim cnt As Integer
            ' Rows are added in the order the query returns them; if SetToStruct throws partway,
            ' the rows already added stay in the list while the method returns -255.
            For cnt = 0 To WkDs.Tables(0).Rows.Count - 1
                'Struct格納 
                SetToStruct(WkDs.Tables(0).Rows(cnt), WkData)

                ' データリストに追加
                PO_DataList.Add(WkData)
            Next

            WkDs.Dispose()
            WkDs = Nothing

            GetToksk = 0

        Catch ex As Exception
            ' Frame 0 of a stack trace built inside this method is this method, so the message
            ' ends with this class and method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Exit Try
        Finally
            ' The Finally covers the failure and exception paths, where WkDs is still set; the
            ' inner Try swallows errors from Dispose so they cannot replace the return code or
            ' message already decided.
            Try
                If Not WkDs Is Nothing Then
                    WkDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function
    ''' <summary>
    ''' Each call starts by resetting the struct with Initialize(False), so no value from an earlier
    ''' row can survive into this one.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypToksk)
        Const C_METHOD_NAME As String = "SetToStruct"

        '構造体初期化
        PO_Struct.Initialize(False)

        ' Every column named below must be in the result set, because DataRow.Item throws
        ' ArgumentException for an unknown column name, and that exception reaches the caller's
        ' handler, which returns -255.
        With PI_DataRow
            '値を設定する
            PO_Struct.CD = .Item("TOKSK_CD")
            PO_Struct.KM = .Item("TOKSK_KM")
            PO_Struct.NM1 = .Item("TOKSK_NM1")
            PO_Struct.NM2 = .Item("TOKSK_NM2")
            PO_Struct.KEISYO_NM = .Item("KEISYO_NM")
            PO_Struct.RM = .Item("TOKSK_RM")
            PO_Struct.YAYOI_HJO = .Item("YAYOI_HJO")
            PO_Struct.BUGYO_TORISK = .Item("BUGYO_TORISK")
            PO_Struct.DAIJIN_HJO = .Item("DAIJIN_HJO")
            PO_Struct.TIKU_CD = .Item("TIKU_CD")
            PO_Struct.TIKU_NM = .Item("TIKU_NM")
            PO_Struct.POST_NO = .Item("POST_NO")
            PO_Struct.ADR1 = .Item("ADR1")
            PO_Struct.ADR2 = .Item("ADR2")
            PO_Struct.TELNO = .Item("TELNO")
            PO_Struct.FAXNO = .Item("FAXNO")
            PO_Struct.MAIL = .Item("MAIL")
            PO_Struct.URL = .Item("URL")
            PO_Struct.SIME_TYPE = .Item("SIME_TYPE")
            PO_Struct.KAISYU_CD_TUDO = .Item("KAISYU_CD_TUDO")
            PO_Struct.KAISYU_NM_TUDO = .Item("KAISYU_NM_TUDO")
            PO_Struct.SIME_YMD1 = .Item("SIME_YMD1")
            PO_Struct.KAISYU_CD1 = .Item("KAISYU_CD1")
            PO_Struct.KAISYU_NM1 = .Item("KAISYU_NM1")
            PO_Struct.SIME_YMD2 = .Item("SIME_YMD2")
            PO_Struct.KAISYU_CD2 = .Item("KAISYU_CD2")
            PO_Struct.KAISYU_NM2 = .Item("KAISYU_NM2")
            PO_Struct.SIME_YMD3 = .Item("SIME_YMD3")
            PO_Struct.KAISYU_CD3 = .Item("KAISYU_CD3")
            PO_Struct.KAISYU_NM3 = .Item("KAISYU_NM3")
            PO_Struct.CHUKET_MD = .Item("CHUKET_MD")
            PO_Struct.CHUKET_KAISYU_CD = .Item("CHUKET_KAISYU_CD")
            PO_Struct.CHUKET_KAISYU_NM = .Item("CHUKET_KAISYU_NM")
            PO_Struct.HONKET_MD = .Item("HONKET_MD")
            PO_Struct.HONKET_KAISYU_CD = .Item("HONKET_KAISYU_CD")
            PO_Struct.HONKET_KAISYU_NM = .Item("HONKET_KAISYU_NM")
            PO_Struct.GENKAKE_FL = .Item("GENKAKE_FL")
            PO_Struct.TESUURYO_FL = .Item("TESUURYO_FL")
            PO_Struct.TEGATA_SITE = .Item("TEGATA_SITE")
            PO_Struct.NHN_PRN_FL = .Item("NHN_PRN_FL")
            PO_Struct.SOKUDEN_FL = .Item("SOKUDEN_FL")
            PO_Struct.UNSOU_CD = .Item("UNSOU_CD")
            PO_Struct.UNSOU_NM = .Item("UNSOU_NM")
            PO_Struct.SOUFU_CD = .Item("SOUFU_CD")
            PO_Struct.SOUFU_RM = .Item("SOUFU_RM")
            PO_Struct.SEK_PRN_FL = .Item("SEK_PRN_FL")
            PO_Struct.TOKSK_SYUBETU = .Item("TOKSK_SYUBETU")
            PO_Struct.TOKSK_KBN1 = .Item("TOKSK_KBN1")
            PO_Struct.TOKSK_KBN2 = .Item("TOKSK_KBN2")
            PO_Struct.TOKSK_KBN3 = .Item("TOKSK_KBN3")
            PO_Struct.TOKSK_KBN4 = .Item("TOKSK_KBN4")
            PO_Struct.TOKSK_KBN5 = .Item("TOKSK_KBN5")
            PO_Struct.KNG_HSU_FL = .Item("KNG_HSU_FL")
            PO_Struct.JIGYOU_CD = .Item("JIGYOU_CD")
            PO_Struct.JIGYOU_RM = .Item("JIGYOU_RM")
            PO_Struct.EIG_TNT_CD = .Item("EIG_TNT_CD")
            PO_Struct.EIG_TNT_RM = .Item("EIG_TNT_RM")
            PO_Struct.TOKSK_BNR_CD = .Item("TOKSK_BNR_CD")
            PO_Struct.TOKSK_BNR_NM = .Item("TOKSK_BNR_NM")
            PO_Struct.OYA_FL = .Item("OYA_FL")
            PO_Struct.SEQSK_CD = .Item("SEQSK_CD")
            PO_Struct.SEQSK_RM = .Item("SEQSK_RM")
            PO_Struct.NYUKIN_GRP_KBN = .Item("NYUKIN_GRP_KBN")
            PO_Struct.TKA_SYURUI = .Item("TKA_SYURUI")
            PO_Struct.TKA_KAKE_RATE = .Item("TKA_KAKE_RATE")
            PO_Struct.TAX_PROC_FL = .Item("TAX_PROC_FL")
            PO_Struct.TAX_HSU_FL = .Item("TAX_HSU_FL")
            PO_Struct.KOZA_CD = .Item("KOZA_CD")
            PO_Struct.KOZA_NM = .Item("KOZA_NM")
            PO_Struct.KOZA_SYU = .Item("KOZA_SYU")
            PO_Struct.TOKSK_RANK_CD = .Item("TOKSK_RANK_CD")
            PO_Struct.TOKSK_RANK_NM = .Item("TOKSK_RANK_NM")
            PO_Struct.SOUSAI_SIRSK_CD = .Item("SOUSAI_SIRSK_CD")
            PO_Struct.SOUSAI_SIRSK_RM = .Item("SOUSAI_SIRSK_RM")
            PO_Struct.IRAININ_NM = .Item("IRAININ_NM")
            PO_Struct.JIDO_HIKI_YOUHI = .Item("JIDO_HIKI_YOUHI")
            PO_Struct.JIDO_HIKI_KOZA_FL = .Item("JIDO_HIKI_KOZA_FL")
            PO_Struct.JIDO_BANK_CD = .Item("JIDO_BANK_CD")
            PO_Struct.JIDO_BANK_NM = .Item("JIDO_BANK_NM")
            PO_Struct.JIDO_SITEN_CD = .Item("JIDO_SITEN_CD")
            PO_Struct.JIDO_SITEN_NM = .Item("JIDO_SITEN_NM")
            PO_Struct.JIDO_KOZA_SYU = .Item("JIDO_KOZA_SYU")
            PO_Struct.JIDO_KOZA_NO = .Item("JIDO_KOZA_NO")
            PO_Struct.JIDO_MEIGI = .Item("JIDO_MEIGI")
            PO_Struct.YSN_T_DAY = .Item("YSN_T_DAY")
            PO_Struct.YSN_T_GAK = .Item("YSN_T_GAK")
            PO_Struct.YSN_R_DAY = .Item("YSN_R_DAY")
            PO_Struct.YSN_R_GAK = .Item("YSN_R_GAK")
            PO_Struct.BIKOU = .Item("BIKOU")
            PO_Struct.BIKOU2 = .Item("BIKOU2")
            PO_Struct.BIKOU3 = .Item("BIKOU3")
            PO_Struct.WR_USER_NAME = .Item("WR_USER_NAME")
            PO_Struct.SIYO_KBN = .Item("SIYO_KBN")
            PO_Struct.HINDO = .Item("HINDO")
            PO_Struct.SEIQ_SIM_YMD = .Item("SEIQ_SIM_YMD")
            ' The four timestamp columns are converted with CDate and stored as text; SIME_TIME
            ' and KAKUTEI_TIME keep minutes, while TRK_YMD and MNT_YMD keep seconds. The invariant
            ' format info keeps the slash and colon separators fixed whatever the machine's
            ' culture.
            PO_Struct.SIME_TIME = CDate(.Item("SIME_TIME")).ToString("yyyy/MM/dd HH:mm", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.SEIQ_KAKUTEI_YMD = .Item("SEIQ_KAKUTEI_YMD")
            PO_Struct.KAKUTEI_TIME = CDate(.Item("KAKUTEI_TIME")).ToString("yyyy/MM/dd HH:mm", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.SEIQ_FL = .Item("SEIQ_FL")
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN")
            PO_Struct.CNTER = .Item("CNTER")
            PO_Struct.INPMAN_NM = .Item("INPMAN_NM")
        End With
    End Sub
    ''' <summary> データセットに読み込んだ内容をオブジェクトに入れる </summary>
    ''' <param name="PO_Ds">読込み先のデータセット</param>
    ''' <param name="PI_TableNm">SQL が SELECT * FROM Table1 なばあい "Table1" にする</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常 15:データなし -255:異常</returns>
    Public Function GetToksk(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, _
                    ByRef PO_ErrMsg As String) As Integer

        ' Unlike the list overload, this one gives the rows back inside the caller's DataSet under
        ' the table name PI_TableNm. It does not dispose that DataSet, because the caller owns it,
        ' so no Finally block is needed.
        Const C_METHOD_NAME As String = "GetToksk"
        GetToksk = -255 '初期値は異常終了

        Dim WkStr As String

        Try
            PO_ErrMsg = ""

            'パラメータのNULLチェック
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "得意先データを設定するDataSetがNothingです"
                Exit Try
            End If


            '検索SQL文作成
            WkStr = ""
            WkStr = FncMakeSqlRead()

            ' データの読込み
            Dim rc As Com01Def.Com01Err = m_Com01.ExecuteAdapter(WkStr, PO_Ds, PI_TableNm)
            ' As in the list overload, a negative code is a read failure, and the method returns
            ' -255.
            If rc < 0 Then
                PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                Exit Try
            End If

            'データなし
            If rc = Com01Def.Com01Err.Inv Then
                ' Only the return code marks the no-data case; nothing here clears or checks the
                ' DataSet.
                GetToksk = 15
                Exit Try
            End If

            GetToksk = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Exit Try
        End Try

    End Function
#End Region

    ' Merged from 072_MiteRio/src/CLS_M32_Toksk.UpdateDelete.vb: members that callers use and this copy lacks.
    ' FncLockMyRec's "no counter check" value; 072's copy writes it as the default -1.
    Private Const defLockCntrNew As Integer = -1
    ''' <summary>
    ''' Marks the customer rows of one billing code and company as changed after a cutoff date. The
    ''' first statement sets KEIZOKU_GO_HENKO_FL where KEIZOKU_YMD is on or after PI_Ymd, and the
    ''' second sets SIME_GO_HENKO_FL where SEIQ_SIM_YMD is on or after PI_Ymd. Returns 0 only when
    ''' both statements succeed.
    ''' </summary>
    Public Function Update_M32_TOKSK_SimeKeizokuFl(ByVal PI_KaisyaCd As String, ByVal PI_SeqskCd As String,
                                                   ByVal PI_Ymd As String, ByVal PI_MntYmd As String,
                                                   ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        Dim com01Ret As Com01Def.Com01Err          '関数戻り値

        ' Both error branches and the exception handler leave the function with this value.
        Update_M32_TOKSK_SimeKeizokuFl = -255

        Try
            PO_ErrMsg = ""

            'SQL文の作成
            ' 継続更新フラグ
            strSQL = ""
            strSQL = strSQL & "UPDATE M32_TOKSK SET "
            strSQL = strSQL & " KEIZOKU_GO_HENKO_FL = 1 "
            strSQL = strSQL & "WHERE "
            ' Each value is embedded as a quoted literal, with single quotes doubled so they stay
            ' inside the literal; for example A'1 becomes 'A''1'.
            strSQL = strSQL & " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            strSQL = strSQL & " KEIZOKU_YMD >= '" & Replace(PI_Ymd, "'", "''") & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' If this first statement fails, the jump to the exit label means the second UPDATE is
            ' never attempted.
            com01Ret = m_Com01.RunSql(strSQL, 0)
            ' A lock error gets its own message telling the user another process holds the rows;
            ' any other result that is not Ok is reported as a plain update failure.
            If com01Ret = Com01Def.Com01Err.LockErr Then
                'ロックエラー
                PO_ErrMsg = "他で処理中のため、更新処理(継続後更新フラグ)ができませんでした。" & vbCrLf & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                GoTo Update_M32_TOKSK_SimeKeizokuFl_EXT
            ElseIf com01Ret <> Com01Def.Com01Err.Ok Then
                'エラー
                PO_ErrMsg = "得意先マスタの更新(継続後更新フラグ)に失敗しました。" & vbCrLf & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                GoTo Update_M32_TOKSK_SimeKeizokuFl_EXT
            End If


            'SQL文の作成
            ' 締後更新フラグ
            strSQL = ""
            ' Uses the same billing code and company filter as the first statement; only the flag
            ' and the date column differ.
            strSQL = strSQL & "UPDATE M32_TOKSK SET "
            strSQL = strSQL & " SIME_GO_HENKO_FL = 1 "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            strSQL = strSQL & " SEIQ_SIM_YMD >= '" & Replace(PI_Ymd, "'", "''") & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            com01Ret = m_Com01.RunSql(strSQL, 0)
            If com01Ret = Com01Def.Com01Err.LockErr Then
                'ロックエラー
                PO_ErrMsg = "他で処理中のため、更新処理(締切後更新フラグ)ができませんでした。" & vbCrLf & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                GoTo Update_M32_TOKSK_SimeKeizokuFl_EXT
            ElseIf com01Ret <> Com01Def.Com01Err.Ok Then
                'エラー
                PO_ErrMsg = "得意先マスタの更新(締切後更新フラグ)に失敗しました。" & vbCrLf & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                GoTo Update_M32_TOKSK_SimeKeizokuFl_EXT
            End If


            ' Reached only when both RunSql calls returned Ok.
            Update_M32_TOKSK_SimeKeizokuFl = 0

        Catch Exp As Exception
            Dim st As StackFrame = (New StackTrace()).GetFrame(0)

            PO_ErrMsg = Exp.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            Exit Function
        End Try

' The error branches jump here with PO_ErrMsg already naming the billing code and the return still
' at -255.
Update_M32_TOKSK_SimeKeizokuFl_EXT:
        Exit Function

    End Function
End Class
