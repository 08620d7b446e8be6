' Reads single product records from the product master and inserts new ones into M52_HIN,
' reporting results through integer codes and a ByRef error message. Both read methods fill the
' class-level m_Joken conditions, then build the query with FncMakeSqlRead(False), run it through
' m_Com01.ExecuteAdapter and take their data from the first row. FncInsert validates the record,
' optionally opens its own transaction, runs a hand-built INSERT, writes a history entry with
' FncInsertRireki, and then commits or rolls back. Text values pass through EscapeSqlText before
' they are embedded as SQL literals.
Option Explicit On

Imports System.Text

Partial Public Class CLS_M52_Hin

    ''' <summary>
    ''' Returns 0 when a row was read into PO_Data, 15 when ExecuteAdapter reports Com01Err.Inv, and
    ''' -255 for a negative result or an exception, with PO_ErrMsg set in those last cases;
    ''' PI_SiyoKbn defaults to All when the caller omits it.
    ''' </summary>
    Public Function GetOneHin(ByVal PI_Cd As String, _
                              ByRef PO_Data As gtypHin, _
                              ByRef PO_ErrMsg As String, _
                              Optional ByRef PI_SiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.All _
                              ) As Integer

        Dim ComRet As Com01Def.Com01Err
        Dim SqlStr As String
        Dim ds As DataSet = Nothing
        ' Starts at the failure code, so every Exit Try path that does not assign a value returns
        ' -255.
        Dim ExitFunctionRet As Integer = -255

        Try

            PO_ErrMsg = ""

            ' m_Joken is shared class state, so it is reinitialized on every call before both code
            ' bounds are set to the same PI_Cd; leftover conditions from an earlier call cannot
            ' leak into this query.
            m_Joken.Initialize()
            m_Joken.Cd1 = PI_Cd
            m_Joken.Cd2 = PI_Cd
            m_Joken.SiyoKbn = PI_SiyoKbn

            ' PO_Data is reset before the query runs, so on any failure the caller gets the state
            ' Initialize(False) leaves rather than data from a previous lookup.
            PO_Data.Initialize(False)

            '-----------------------
            'マスタ読込　SQL
            '-----------------------

            SqlStr = ""
            ' The SQL is built only after m_Joken is filled, so this call must stay below the
            ' condition assignments.
            SqlStr = FncMakeSqlRead(False)

            ds = New DataSet
            ComRet = m_Com01.ExecuteAdapter(SqlStr, ds, "")

            ' Negative results are checked first and return -255 with a message; Com01Err.Inv is
            ' tested only when the result is not negative.
            If CInt(ComRet) < 0 Then

                PO_ErrMsg = "商品マスタの読み込みに失敗しました。"
                Exit Try

            ElseIf ComRet = Com01Def.Com01Err.Inv Then

                ' The DataSet is disposed and cleared here so the Finally block does not dispose
                ' it a second time.
                ExitFunctionRet = 15
                ds.Dispose()
                ds = Nothing
                Exit Try

            End If
            ' Only the first row of the first table is copied; SetToStruct does the
            ' column-to-field mapping.
            SetToStruct(ds.Tables(0).Rows(0), PO_Data)  'データ取得

            ds.Dispose()
            ds = Nothing

            ExitFunctionRet = 0

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is the method running this Catch, so the message names
            ' this class and method under the exception text, and the return value stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & st.GetMethod.ReflectedType.ToString _
                        & vbCrLf & st.GetMethod.Name

        Finally

            ' On the success and Inv paths ds is already Nothing, so disposal here only happens
            ' after the negative-result exit or an exception; any disposal error is swallowed so
            ' it cannot replace the return value or message.
            Try
                If ds Is Nothing = False Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try

        End Try

        Return ExitFunctionRet

    End Function

    ''' <summary>
    ''' Same lookup as GetOneHin but returns only HIN_NM, HIN_NM2 and HIN_RM, with the same codes:
    ''' 0, 15 for Com01Err.Inv, -255 otherwise. Each output doubles as a request flag: pass Nothing
    ''' to skip that column, or any string to have it cleared and then filled.
    ''' </summary>
    Public Function GetOneHinNm(ByVal PI_Cd As String _
                         , ByVal PI_SiyoKbn As MstDef.defFindSiyoKbn _
                         , ByRef PO_Nm1 As String _
                         , ByRef PO_Nm2 As String _
                         , ByRef PO_Rm As String _
                         , ByRef PO_ErrMsg As String _
                         ) As Integer

        Dim ComRet As Com01Def.Com01Err
        Dim SqlStr As String
        Dim ds As DataSet = Nothing
        Dim ExitFunctionRet As Integer = -255

        Try

            PO_ErrMsg = ""

            ' The conditions are rebuilt on the shared m_Joken exactly as in GetOneHin, including
            ' the per-call reset.
            m_Joken.Initialize()
            m_Joken.Cd1 = PI_Cd
            m_Joken.Cd2 = PI_Cd
            m_Joken.SiyoKbn = PI_SiyoKbn


            ' A caller that passes PO_Nm2 as Nothing gets it back as Nothing, and HIN_NM2 is never
            ' read from the row; outputs that are not Nothing become "" so a failed read returns
            ' empty names.
            If PO_Nm1 IsNot Nothing Then PO_Nm1 = ""
            If PO_Nm2 IsNot Nothing Then PO_Nm2 = ""
            If PO_Rm IsNot Nothing Then PO_Rm = ""

            '-----------------------
            'マスタ読込　SQL
            '-----------------------

            SqlStr = ""
            SqlStr = FncMakeSqlRead(False)

            ds = New DataSet
            ComRet = m_Com01.ExecuteAdapter(SqlStr, ds, "")

            If CInt(ComRet) < 0 Then

                PO_ErrMsg = "商品マスタの読み込みに失敗しました。"
                Exit Try

            ElseIf ComRet = Com01Def.Com01Err.Inv Then

                ' As in GetOneHin, the outputs stay as cleared above and the DataSet is released
                ' here rather than in Finally.
                ExitFunctionRet = 15
                ds.Dispose()
                ds = Nothing
                Exit Try

            End If

            'データ取得　名称のみ

            If PO_Nm1 IsNot Nothing Then PO_Nm1 = CStr(ds.Tables(0).Rows(0).Item("HIN_NM"))
            ' Each column is converted with CStr straight from the first row, and only for outputs
            ' that were not Nothing on entry.
            If PO_Nm2 IsNot Nothing Then PO_Nm2 = CStr(ds.Tables(0).Rows(0).Item("HIN_NM2"))
            If PO_Rm IsNot Nothing Then PO_Rm = CStr(ds.Tables(0).Rows(0).Item("HIN_RM"))

            ds.Dispose()
            ds = Nothing

            ExitFunctionRet = 0

        Catch ex As Exception

            ' The error text is built the same way as in GetOneHin, naming this method under the
            ' exception message.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & st.GetMethod.ReflectedType.ToString _
                        & vbCrLf & st.GetMethod.Name

        Finally

            ' This is reached with a live DataSet only after the negative-result exit or an
            ' exception.
            Try
                If ds Is Nothing = False Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try

        End Try

        Return ExitFunctionRet

    End Function

    ''' <summary>
    ''' Returns 0 on success, -100 on a primary key collision, -115 on a lock error, and -255 on any
    ''' other failure. When PI_CanCommit is True the method owns the transaction; when it is False
    ''' the insert and history write run in whatever transaction the caller manages.
    ''' </summary>
    Public Function FncInsert(ByRef PI_AddStruct As gtypHin, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim ComRet As Com01Def.Com01Err
        ' True only while a transaction begun by this method is still open; Finally uses it to
        ' decide whether to roll back.
        Dim CommitFl As Boolean = False
        Dim SqlStr As New StringBuilder
        Dim FncRet As Integer
        Dim ExitFunctionRet As Integer = -255

        Try

            '大文字・小文字同一視でチェック
            FncRet = CheckCd_Lower(PI_AddStruct.CD, PO_ErrMsg)
            ' Both checks run before any transaction is opened, so a validation failure needs no
            ' rollback. When CheckCd_Lower returns -100 the message is replaced with the
            ' case-collision text, but the method still returns -255; -100 is returned only for
            ' the primary key error further down.
            If FncRet < 0 Then
                'エラーあり
                If FncRet = -100 Then PO_ErrMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                Exit Try
            End If

            '構造体チェック
            FncRet = StructCheck(PI_AddStruct, PO_ErrMsg)
            If FncRet < 0 Then
                Exit Try
            End If

            ' The transaction is opened only when this method owns the commit; a nonzero
            ' BeginTrans result ends the method before anything is written.
            If PI_CanCommit = True Then

                ComRet = m_Com01.BeginTrans()
                If CInt(ComRet) <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                ' Set only after BeginTrans succeeds, so a failed start never triggers a rollback.
                CommitFl = True

            End If

            '-----------------------------------------------------------
            '追加用SQL文字列の作成　INSERT
            '-----------------------------------------------------------
            SqlStr.Length = 0

            ' The column list and the VALUES list below are positional, so any column added,
            ' removed or reordered here must change at the same position in both lists.
            SqlStr.AppendLine("INSERT INTO M52_HIN (")
            SqlStr.AppendLine(" KAISYA_CD, ")
            SqlStr.AppendLine(" HIN_CD, ")
            SqlStr.AppendLine(" HIN_KM, ")
            SqlStr.AppendLine(" HIN_NM, ")
            SqlStr.AppendLine(" HIN_NM2, ")
            SqlStr.AppendLine(" SUNPOU_INJI_FL, ")
            SqlStr.AppendLine(" KANSEIHIN_FL, ")
            SqlStr.AppendLine(" HIN_RM, ")
            SqlStr.AppendLine(" SUNPOU_1, ")
            SqlStr.AppendLine(" SUNPOU_2, ")
            SqlStr.AppendLine(" SUNPOU_3, ")
            SqlStr.AppendLine(" SUNPOU_4, ")
            SqlStr.AppendLine(" LOT_FL, ")
            SqlStr.AppendLine(" JIGYOU_CD, ")
            SqlStr.AppendLine(" KOUSYU_CD, ")
            SqlStr.AppendLine(" KEIJOU_CD, ")
            SqlStr.AppendLine(" HYOMEN_CD, ")
            SqlStr.AppendLine(" HIN_BNR_CD1, ")
            SqlStr.AppendLine(" HIN_BNR_CD2, ")
            SqlStr.AppendLine(" HIN_BNR_CD3, ")
            SqlStr.AppendLine(" HIN_BNR_CD4, ")
            SqlStr.AppendLine(" HIN_BNR_CD5, ")
            SqlStr.AppendLine(" HIN_BNR_CD6, ")
            SqlStr.AppendLine(" SYOKEIHI_FL, ")
            SqlStr.AppendLine(" BUGYO_KARI_KMK, ")
            SqlStr.AppendLine(" BUGYO_KARI_HJO_FL, ")
            SqlStr.AppendLine(" BUGYO_KARI_HJO, ")
            SqlStr.AppendLine(" DAIJIN_KARI_KMK, ")
            SqlStr.AppendLine(" DAIJIN_KARI_HJO_FL, ")
            SqlStr.AppendLine(" DAIJIN_KARI_HJO, ")
            SqlStr.AppendLine(" YAYOI_KARI_KMK, ")
            SqlStr.AppendLine(" YAYOI_KARI_HJO_FL, ")
            SqlStr.AppendLine(" YAYOI_KARI_HJO, ")
            SqlStr.AppendLine(" ZAIKO_YOUHI, ")
            SqlStr.AppendLine(" KAKERITU_YOUHI, ")
            SqlStr.AppendLine(" HIN_SYU_CD_HTU, ")
            SqlStr.AppendLine(" HIN_SYU_CD_SIR, ")
            SqlStr.AppendLine(" HIN_SYU_CD_JYU, ")
            SqlStr.AppendLine(" HIN_SYU_CD_URI, ")
            SqlStr.AppendLine(" HIN_SYU_CD_NSK, ")
            SqlStr.AppendLine(" HIN_SYU_CD_PRD, ")
            SqlStr.AppendLine(" HIN_KBN1, ")
            SqlStr.AppendLine(" HIN_KBN2, ")
            SqlStr.AppendLine(" HIN_KBN3, ")
            SqlStr.AppendLine(" HIN_KBN4, ")
            SqlStr.AppendLine(" HIN_KBN5, ")
            SqlStr.AppendLine(" KAZEI_URICD, ")
            SqlStr.AppendLine(" KAZEI_SIRCD, ")
            SqlStr.AppendLine(" TANA_HOU, ")
            SqlStr.AppendLine(" GENKA_HOU, ")
            SqlStr.AppendLine(" YOTEI_SUR_YOUHI, ")
            SqlStr.AppendLine(" YOTEI_SUR, ")
            SqlStr.AppendLine(" CHG_TNK_YMD, ")
            SqlStr.AppendLine(" SUR_HGEN_TNK_NUKI, ")
            SqlStr.AppendLine(" JUR_HGEN_TNK_NUKI, ")
            SqlStr.AppendLine(" SUR_HSIR_TNK_NUKI, ")
            SqlStr.AppendLine(" JUR_HSIR_TNK_NUKI, ")
            SqlStr.AppendLine(" SUR_HURI_TNK_NUKI, ")
            SqlStr.AppendLine(" JUR_HURI_TNK_NUKI, ")
            SqlStr.AppendLine(" SUR_URI_TNK1_NUKI, ")
            SqlStr.AppendLine(" SUR_URI_TNK2_NUKI, ")
            SqlStr.AppendLine(" SUR_URI_TNK3_NUKI, ")
            SqlStr.AppendLine(" SUR_URI_TNK4_NUKI, ")
            SqlStr.AppendLine(" JUR_URI_TNK1_NUKI, ")
            SqlStr.AppendLine(" JUR_URI_TNK2_NUKI, ")
            SqlStr.AppendLine(" JUR_URI_TNK3_NUKI, ")
            SqlStr.AppendLine(" JUR_URI_TNK4_NUKI, ")
            SqlStr.AppendLine(" SUR_HURI_TNK_NUKI_BF, ")
            SqlStr.AppendLine(" JUR_HURI_TNK_NUKI_BF, ")
            SqlStr.AppendLine(" SUR_URI_TNK1_NUKI_BF, ")
            SqlStr.AppendLine(" SUR_URI_TNK2_NUKI_BF, ")
            SqlStr.AppendLine(" SUR_URI_TNK3_NUKI_BF, ")
            SqlStr.AppendLine(" SUR_URI_TNK4_NUKI_BF, ")
            SqlStr.AppendLine(" JUR_URI_TNK1_NUKI_BF, ")
            SqlStr.AppendLine(" JUR_URI_TNK2_NUKI_BF, ")
            SqlStr.AppendLine(" JUR_URI_TNK3_NUKI_BF, ")
            SqlStr.AppendLine(" JUR_URI_TNK4_NUKI_BF, ")
            SqlStr.AppendLine(" SUR_ZAI_TNK, ")
            SqlStr.AppendLine(" JUR_ZAI_TNK, ")
            SqlStr.AppendLine(" SUR_TANI_NM, ")
            SqlStr.AppendLine(" TOKSK_CD, ")
            SqlStr.AppendLine(" SIRSK_CD, ")
            SqlStr.AppendLine(" LEAD_TIME, ")
            SqlStr.AppendLine(" TANI_JUR, ")
            SqlStr.AppendLine(" SUR_KANRI_KBN, ")
            SqlStr.AppendLine(" TANKA_KBN, ")
            SqlStr.AppendLine(" G_TANKA_KBN, ")
            SqlStr.AppendLine(" KNG_HSU_FL, ")
            SqlStr.AppendLine(" JUR_HSU_FL, ")
            SqlStr.AppendLine(" BIKOU, ")
            SqlStr.AppendLine(" BIKOU2, ")
            SqlStr.AppendLine(" BIKOU3, ")
            SqlStr.AppendLine(" SUNPOU_1_TANI, ")
            SqlStr.AppendLine(" SUNPOU_2_TANI, ")
            SqlStr.AppendLine(" SUNPOU_3_TANI, ")
            SqlStr.AppendLine(" SUNPOU_4_TANI, ")
            SqlStr.AppendLine(" SIYO_KBN, ")
            SqlStr.AppendLine(" TRK_YMD, ")
            SqlStr.AppendLine(" MNT_YMD, ")
            SqlStr.AppendLine(" INPMAN, ")
            SqlStr.AppendLine(" CNTER ")
            ' KAISYA_CD comes from FK01.gstrKaiCd, not from the record. Text values are quoted and
            ' passed through EscapeSqlText, and columns holding free text use the N prefix so they
            ' are sent as Unicode literals.
            SqlStr.AppendLine(") VALUES (")
            '追加項目
            SqlStr.AppendLine("'" & EscapeSqlText(FK01.gstrKaiCd) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.CD) & "', ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.KM) & "', ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.NM1) & "', ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.NM2) & "', ")
            ' Flags, sizes, prices and other numeric fields are appended unquoted, using the
            ' string form that VB concatenation produces.
            SqlStr.AppendLine(PI_AddStruct.SUNPOU_INJI_FL & ", ")
            SqlStr.AppendLine(PI_AddStruct.KANSEIHIN_FL & ", ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.RM) & "', ")
            SqlStr.AppendLine(PI_AddStruct.SUNPOU_1 & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUNPOU_2 & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUNPOU_3 & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUNPOU_4 & ", ")
            SqlStr.AppendLine(PI_AddStruct.LOT_FL & ", ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.JIGYOU_CD) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.KOUSYU_CD) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.KEIJOU_CD) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HYOMEN_CD) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_BNR_CD1) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_BNR_CD2) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_BNR_CD3) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_BNR_CD4) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_BNR_CD5) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_BNR_CD6) & "', ")
            SqlStr.AppendLine(PI_AddStruct.SYOKEIHI_FL & ", ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.BUGYO_KARI_KMK) & "', ")
            SqlStr.AppendLine(PI_AddStruct.BUGYO_KARI_HJO_FL & ", ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.BUGYO_KARI_HJO) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.DAIJIN_KARI_KMK) & "', ")
            SqlStr.AppendLine(PI_AddStruct.DAIJIN_KARI_HJO_FL & ", ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.DAIJIN_KARI_HJO) & "', ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.YAYOI_KARI_KMK) & "', ")
            SqlStr.AppendLine(PI_AddStruct.YAYOI_KARI_HJO_FL & ", ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.YAYOI_KARI_HJO) & "', ")
            SqlStr.AppendLine(PI_AddStruct.ZAIKO_YOUHI & ", ")
            SqlStr.AppendLine(PI_AddStruct.KAKERITU_YOUHI & ", ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_SYU_CD_HTU) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_SYU_CD_SIR) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_SYU_CD_JYU) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_SYU_CD_URI) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_SYU_CD_NSK) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_SYU_CD_PRD) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_KBN1) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_KBN2) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_KBN3) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_KBN4) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.HIN_KBN5) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.KAZEI_URICD) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.KAZEI_SIRCD) & "', ")
            SqlStr.AppendLine(PI_AddStruct.TANA_HOU & ", ")
            SqlStr.AppendLine(PI_AddStruct.GENKA_HOU & ", ")
            SqlStr.AppendLine(PI_AddStruct.YOTEI_SUR_YOUHI & ", ")
            SqlStr.AppendLine(PI_AddStruct.YOTEI_SUR & ", ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.CHG_TNK_YMD) & "', ")
            SqlStr.AppendLine(PI_AddStruct.SUR_HGEN_TNK_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_HGEN_TNK_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_HSIR_TNK_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_HSIR_TNK_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_HURI_TNK_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_HURI_TNK_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_URI_TNK1_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_URI_TNK2_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_URI_TNK3_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_URI_TNK4_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_URI_TNK1_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_URI_TNK2_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_URI_TNK3_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_URI_TNK4_NUKI & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_HURI_TNK_NUKI_BF & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_HURI_TNK_NUKI_BF & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_URI_TNK1_NUKI_BF & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_URI_TNK2_NUKI_BF & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_URI_TNK3_NUKI_BF & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_URI_TNK4_NUKI_BF & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_URI_TNK1_NUKI_BF & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_URI_TNK2_NUKI_BF & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_URI_TNK3_NUKI_BF & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_URI_TNK4_NUKI_BF & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_ZAI_TNK & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_ZAI_TNK & ", ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.SUR_TANI_NM) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.TOKSK_CD) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.SIRSK_CD) & "', ")
            SqlStr.AppendLine(PI_AddStruct.LEAD_TIME & ", ")
            SqlStr.AppendLine(PI_AddStruct.TANI_JUR & ", ")
            SqlStr.AppendLine(PI_AddStruct.SUR_KANRI_KBN & ", ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.TANKA_KBN) & "', ")
            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.G_TANKA_KBN) & "', ")
            SqlStr.AppendLine(PI_AddStruct.KNG_HSU_FL & ", ")
            SqlStr.AppendLine(PI_AddStruct.JUR_HSU_FL & ", ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.BIKOU) & "', ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.BIKOU2) & "', ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.BIKOU3) & "', ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.SUNPOU_1_TANI) & "', ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.SUNPOU_2_TANI) & "', ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.SUNPOU_3_TANI) & "', ")
            SqlStr.AppendLine("N'" & EscapeSqlText(PI_AddStruct.SUNPOU_4_TANI) & "', ")
            SqlStr.AppendLine(PI_AddStruct.SIYO_KBN & ", ")
            ' Each date falls back to the server time independently, so a record with an empty
            ' TRK_YMD and a filled MNT_YMD gets server time for TRK_YMD only.
            If PI_AddStruct.TRK_YMD <> "" Then
                SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.TRK_YMD) & "', ")
            Else
                ' The server time is written inside quotes without going through EscapeSqlText.
                SqlStr.AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "', ")
            End If
            If PI_AddStruct.MNT_YMD <> "" Then
                SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.MNT_YMD) & "', ")
            Else
                SqlStr.AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "', ")
            End If

            SqlStr.AppendLine("'" & EscapeSqlText(PI_AddStruct.INPMAN) & "', ")
            ' CNTER always starts at 0 for a new row.
            SqlStr.AppendLine("0 ")
            SqlStr.AppendLine(") ")

            ' The result is compared against specific codes first, so a key collision or a lock
            ' error gets its own message and return code, while any other nonzero result falls
            ' into the general failure branch.
            ComRet = m_Com01.RunSql(SqlStr.ToString, 0)
            If ComRet = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_AddStruct.CD & "])"
                ExitFunctionRet = -100
                Exit Try
            ElseIf ComRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_AddStruct.CD & "])"
                ExitFunctionRet = -115
                Exit Try
            ElseIf CInt(ComRet) <> 0 Then
                PO_ErrMsg = "商品マスタの追加に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_AddStruct.CD & "])"
                Exit Try
            End If

            ' The history write runs after the insert and inside the same transaction. If it
            ' fails, ExitFunctionRet stays -255 and Finally rolls back the insert whenever this
            ' method opened the transaction.
            FncRet = FncInsertRireki(PI_AddStruct.CD, MstDef.defLogFl.Add, 0, PO_ErrMsg)
            If FncRet < 0 Then Exit Try

            ' Clearing CommitFl right after the commit keeps Finally from rolling back work that
            ' has already been committed.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                CommitFl = False
            End If

            ExitFunctionRet = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & st.GetMethod.ReflectedType.ToString _
                        & vbCrLf & st.GetMethod.Name
        Finally
            ' All three conditions must hold, so a caller-owned transaction is never rolled back
            ' here. Exceptions also lead here with ExitFunctionRet still -255, so an exception
            ' after BeginTrans undoes the partial insert.
            If ExitFunctionRet <> 0 And PI_CanCommit = True And CommitFl = True Then
                m_Com01.RollBack()
                CommitFl = False
            End If
        End Try
        Return ExitFunctionRet
    End Function

    'SQL文字列リテラル用に単一引用符をエスケープ
    Private Shared Function EscapeSqlText(ByVal value As String) As String
        ' Doubling each single quote keeps the value inside its SQL literal: O'Neil becomes
        ' O''Neil, which the database reads back as O'Neil. Nothing is returned unchanged, and VB
        ' concatenation then turns it into an empty literal.
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function


End Class
