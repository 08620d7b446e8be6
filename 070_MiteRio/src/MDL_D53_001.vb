' Supports a lookup dialog for items whose shipped quantity has not yet been fully returned.
' ShowSansyo opens FRM_D53_003 modally and passes back whatever selection is in m_SansyoInfo when
' the dialog closes. EndSansyo lets a caller close that form early. The two SQL builders read the
' search conditions in m_JokenHenkZan and build a query that totals shipped minus returned
' quantity, either per item and supplier or per order detail line. SetToStruct and
' SetToStructBd_NewInp then copy one result row into a selection structure or into a new body
' line. The three module fields are shared state: m_JokenHenkZan must be filled before a builder
' runs, and its JyuMeiHyoji flag must match the builder that produced the rows.
Option Strict On
Option Explicit On

Imports System.Text

Public Module MDL_D53_001

    ''' <summary>
    ''' Used as the caption of every error message box this module shows.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "MDL_D53_001"

    '******************************************************************************
    '*  機能        : 返却残品参照フォームの表示
    '*
    '*  戻り        : 0=正常終了
    '*              : 100=選択なし
    '*              : -255＝エラー
    '*
    '*  作成日      : 2015/03/21
    '******************************************************************************
    ' 自身のインスタンスを設定
    Public m_SansyoForm As FRM_D53_003

    ' 選択されたものの代入先のデータ構造体
    Public m_SansyoInfo As gtypHenkZanHinInfo

    ' 検索条件格納用
    Public m_JokenHenkZan As gtypHenkZanHin_Joken

    ''' <summary>
    ''' Returns 0 when a row was chosen, 100 when the dialog closed without a choice, and -255 when
    ''' the form aborts during construction or an exception occurs. Whatever the outcome, the form
    ''' is disposed and m_SansyoForm is reset to Nothing, so each call normally builds a fresh form.
    ''' </summary>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form, _
                               ByRef PO_SelStruct As gtypHenkZanHin _
                               ) As Integer
        Dim strErrMsg As String = ""
        Dim intRtn As Integer = -255
        Dim frmSansyo As FRM_D53_003 = Nothing
        Try
            strErrMsg = ""
            ' Clearing the output first means that a 100 or -255 result always hands the caller a
            ' blank structure rather than a stale one.
            PO_SelStruct.Initialize()

            '戻り値初期化
            m_SansyoInfo.Initialize()

            If m_SansyoForm Is Nothing Then
                m_SansyoForm = New FRM_D53_003
                ' A DialogResult of Abort straight after construction is treated as a failed
                ' setup. Exit Try skips the dialog and leaves intRtn at -255, and the Finally
                ' block still disposes the half-built form.
                If m_SansyoForm.DialogResult = DialogResult.Abort Then
                    Exit Try
                End If
            End If
            ' The reference is copied before ShowDialog so that cleanup can still reach the form
            ' if m_SansyoForm is cleared while the dialog is open.
            frmSansyo = m_SansyoForm
            ' ShowDialog blocks until the form closes, so IsSelected and SelStruct in m_SansyoInfo
            ' must be set before it returns; they are read immediately afterwards.
            m_SansyoForm.ShowDialog(PI_OwnerForm)

            ' For example, if a row was picked, IsSelected is True, the chosen structure is copied
            ' out and the result is 0. Closing without picking leaves the values from Initialize,
            ' so the result is 100.
            If m_SansyoInfo.IsSelected = True Then
                PO_SelStruct = m_SansyoInfo.SelStruct
                intRtn = 0
            Else
                ' 未選択の場合
                intRtn = 100
            End If

        Catch ex As Exception
            ' Frame 0 of a trace created here is this method itself, so the message names the
            ' module type and ShowSansyo.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name
        Finally
            ' EndSansyo may already have closed the form and set it to Nothing, so the local
            ' reference is disposed. The inner Try keeps cleanup from hiding the return code.
            Try
                ' After the abort exit, frmSansyo was never assigned, so cleanup falls back to the
                ' field. If construction itself threw, both are Nothing and the resulting error is
                ' swallowed by the inner Catch.
                If frmSansyo Is Nothing Then frmSansyo = m_SansyoForm
                frmSansyo.Dispose()
                m_SansyoForm = Nothing
            Catch ex As Exception
            End Try

            ' The message is shown only after cleanup, and the function still returns -255 in that
            ' case.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn

    End Function

    '******************************************************************************
    '*  機能        : 参照フォームの終了関数
    '*
    '*  機能説明    : 参照フォームを終了する関数。遷移元からはこちらを呼び出す事で終了できる。
    '*
    '*  作成日      : 2015/04/14
    '******************************************************************************
    Public Sub EndSansyo()
        ' Any error during closing is swallowed, so callers get no signal that the close failed.
        Try
            If Not m_SansyoForm Is Nothing Then
                ' The flag is set before Close, so it is already True while the form's closing
                ' code runs.
                m_SansyoInfo.LetFormClose = True
                m_SansyoForm.Close()
                ' Clearing the field here is why ShowSansyo's cleanup disposes through its local
                ' reference.
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    '******************************************************************************
    '*  機能        : SQL文字列リテラル用のエスケープ
    '******************************************************************************
    Private Function EscapeSql(ByVal PI_Value As String) As String
        ' Nothing becomes an empty string, so the generated literal is '' rather than causing an
        ' exception.
        If PI_Value Is Nothing Then
            Return ""
        End If
        ' Each single quote is doubled so that it stays inside the quoted literal; for example A'B
        ' becomes A''B.
        Return PI_Value.Replace("'", "''")
    End Function

    '******************************************************************************
    '*  機能        : 検索SQL作成
    '*
    '*  戻り        : 0=正常終了、1以上=警告終了、-1以下=エラー
    '*
    '*  作成日      : 2015/04/14
    '******************************************************************************
    Public Function MakeSqlRead_HenkZanHin(ByRef PO_Sql As String, _
                                         ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 once the text is built and -255 if building throws. No positive code is
        ' produced here, despite the header.
        Dim sbSql As New StringBuilder
        Dim intRetCode As Integer = -255                ' 0=正常、1以上=警告、-1以下=エラー

        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            ' j is a copy of the structure. Because listJogai is a reference, the copy still
            ' shares the same list object with m_JokenHenkZan.
            Dim j As gtypHenkZanHin_Joken = m_JokenHenkZan

            '出庫データで在庫品目を重複排除した形で読み込み
            sbSql.AppendLine(" SELECT ")
            ' RowNo is a sequence number that follows the same key order as the final ORDER BY, so
            ' numbering and display order agree.
            sbSql.AppendLine(" ROW_NUMBER() OVER(ORDER BY A.HIN_CD, A.HIN_NM1, A.KIKAKU, A.SIRSK_CD) AS RowNo, ")
            sbSql.AppendLine(" A.*, ")
            sbSql.AppendLine(" ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM, ")
            sbSql.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, 0) AS Hin_ZAIKO_YOUHI, ")
            sbSql.AppendLine(" ISNULL(M52.MESSON_TNK_NUKI, 0) AS MESSON_TNK_NUKI, ")
            sbSql.AppendLine(" ISNULL(M52.MESSON_GEN_TNK_NUKI, 0) AS MESSON_GEN_TNK_NUKI, ")
            sbSql.AppendLine(" ISNULL(M52.SEIBI_BNR_CD, '') AS Hin_SEIBI_BNR_CD, ")
            sbSql.AppendLine(" ISNULL(M72.SEIBI_BNR_NM, '') AS Hin_SEIBI_BNR_NM ")
            sbSql.AppendLine(" FROM ")
            sbSql.AppendLine(" ( ")
            sbSql.AppendLine(" SELECT ")
            sbSql.AppendLine(" D08.HIN_CD, ")
            sbSql.AppendLine(" D08.HIN_NM1, ")
            sbSql.AppendLine(" D08.KIKAKU, ")
            sbSql.AppendLine(" D08.SIRSK_CD, ")
            ' The remaining quantity is shipped minus already returned within each group. For
            ' example, shipments of 10 and 5 with 4 returned give 11; 15 shipped and 15 returned
            ' give 0.
            sbSql.AppendLine(" SUM(D08.SYUKKA_SUR) - SUM(D08.HEN_SUMI_SUR) AS HenkZanSur ")
            sbSql.AppendLine(" FROM ")
            sbSql.AppendLine(" D08_SYUKKA AS D08 ")
            sbSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            sbSql.AppendLine(" M62.HIN_SYU_CD = D08.HIN_SYU_CD AND ")
            ' Every table in the query is also restricted to the company in gstrKaiCd, both inside
            ' join conditions and in the WHERE clause.
            sbSql.AppendLine(" M62.KAISYA_CD = '" & EscapeSql(gstrKaiCd) & "' ")
            sbSql.AppendLine(" WHERE ")
            ' Only rows whose joined M62 category code is 101 or more are counted. Because this
            ' test sits in WHERE, shipment rows with no M62 match are dropped despite the LEFT
            ' JOIN.
            sbSql.AppendLine(" M62.HIN_SYU_BNR >= " & 101 & " AND ")
            ' Customer and site are always applied, even when empty; an empty value matches only
            ' rows whose stored code is empty.
            sbSql.AppendLine(" D08.TOKSK_CD = '" & EscapeSql(j.TOKSK_CD.Trim) & "' AND ")
            sbSql.AppendLine(" D08.GENBA_CD = '" & EscapeSql(j.GENBA_CD.Trim) & "' AND ")
            ' Each optional condition ends with AND, and a fixed final term closes the clause, so
            ' any subset of conditions still produces valid SQL.
            If j.KijunYmd.Trim <> "" Then
                sbSql.AppendLine(" D08.START_YMD <= '" & EscapeSql(j.KijunYmd.Trim) & "' AND ")
            End If
            ' This company condition is always present, so it is the term that closes the inner
            ' WHERE.
            sbSql.AppendLine(" D08.KAISYA_CD = '" & EscapeSql(gstrKaiCd) & "' ")
            sbSql.AppendLine(" GROUP BY ")
            sbSql.AppendLine(" D08.HIN_CD, D08.HIN_NM1, D08.KIKAKU, D08.SIRSK_CD ")
            sbSql.AppendLine(" ) AS A ")
            sbSql.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
            sbSql.AppendLine(" M42.SIRSK_CD = A.SIRSK_CD AND ")
            sbSql.AppendLine(" M42.KAISYA_CD = '" & EscapeSql(gstrKaiCd) & "' ")
            sbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            sbSql.AppendLine(" M52.HIN_CD = A.HIN_CD AND ")
            sbSql.AppendLine(" M52.KAISYA_CD = '" & EscapeSql(gstrKaiCd) & "' ")
            sbSql.AppendLine(" LEFT JOIN M72_SEIBI_BNR AS M72 ON ")
            sbSql.AppendLine(" M52.SEIBI_BNR_CD = M72.SEIBI_BNR_CD AND ")
            sbSql.AppendLine(" M72.KAISYA_CD = '" & EscapeSql(gstrKaiCd) & "'")

            ' The outer WHERE always has at least the closing A.HenkZanSur > 0 term, so it is
            ' never left empty.
            sbSql.AppendLine(" WHERE ")
            ' In this variant, the supplier, item, name and spec filters apply after grouping,
            ' against the aggregated columns of A.
            If j.SIRSK_CD.Trim <> "" Then
                sbSql.AppendLine(" A.SIRSK_CD = '" & EscapeSql(j.SIRSK_CD.Trim) & "' AND ")
            End If
            If j.HIN_CD.Trim <> "" Then
                sbSql.AppendLine(" A.HIN_CD = '" & EscapeSql(j.HIN_CD.Trim) & "' AND ")
            End If
            If j.HIN_NM1_like.Trim <> "" Then
                ' The partial-match text is wrapped in % on both sides. Any % or _ typed by the
                ' user is passed through and acts as a LIKE wildcard.
                sbSql.AppendLine(" A.HIN_NM1 LIKE '%" & EscapeSql(j.HIN_NM1_like.Trim) & "%' AND ")
            End If
            If j.KIKAKU_like.Trim <> "" Then
                sbSql.AppendLine(" A.KIKAKU LIKE '%" & EscapeSql(j.KIKAKU_like.Trim) & "%' AND ")
            End If
            If j.HIN_BNR_CD1.Trim <> "" Then
                ' Because M52 is LEFT JOINed, setting any class filter also drops items that have
                ' no item-master row.
                sbSql.AppendLine(" M52.HIN_BNR_CD1 = '" & EscapeSql(j.HIN_BNR_CD1.Trim) & "' AND ")
            End If
            If j.HIN_BNR_CD2.Trim <> "" Then
                sbSql.AppendLine(" M52.HIN_BNR_CD2 = '" & EscapeSql(j.HIN_BNR_CD2.Trim) & "' AND ")
            End If
            If j.HIN_BNR_CD3.Trim <> "" Then
                sbSql.AppendLine(" M52.HIN_BNR_CD3 = '" & EscapeSql(j.HIN_BNR_CD3.Trim) & "' AND ")
            End If
            ' Only groups with a positive remainder are returned. Fully returned items (0) and
            ' groups where returns exceed shipments (negative) are excluded.
            sbSql.AppendLine(" A.HenkZanSur > 0 ")
            sbSql.AppendLine(" ORDER BY ")
            sbSql.AppendLine(" A.HIN_CD, A.HIN_NM1, A.KIKAKU, A.SIRSK_CD ")

            ' The SQL is only built here, never executed. Callers run it and pass each row to
            ' SetToStruct or SetToStructBd_NewInp.
            PO_Sql = sbSql.ToString

            intRetCode = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name
        End Try

        Return intRetCode

    End Function

    '******************************************************************************
    '*  機能        : 検索SQL作成(受注伝票単位)
    '*
    '*  戻り        : 0=正常終了、1以上=警告終了、-1以下=エラー
    '*
    '*  作成日      : 2017/09/09
    '******************************************************************************
    Public Function MakeSqlRead_HenkZanHin_JyuNo(ByRef PO_Sql As String, _
                                         ByRef PO_ErrMsg As String) As Integer

        Dim sbSql As New StringBuilder
        Dim intRetCode As Integer = -255                ' 0=正常、1以上=警告、-1以下=エラー

        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            Dim j As gtypHenkZanHin_Joken = m_JokenHenkZan

            '出庫データで在庫品目を重複排除した形で読み込み
            sbSql.AppendLine(" SELECT ")
            ' Rows are keyed per order detail. RowNo comes from the order body's LINE_NO instead
            ' of ROW_NUMBER, so it can repeat across different orders.
            sbSql.AppendLine(" JB.LINE_NO AS RowNo, ")
            sbSql.AppendLine(" A.JDATA_NO, ")
            sbSql.AppendLine(" A.JMEI_SEQ, ")
            sbSql.AppendLine(" JB.JYU_NO, ")
            sbSql.AppendLine(" JB.LINE_NO, ")
            sbSql.AppendLine(" JB.HIN_CD, ")
            sbSql.AppendLine(" JB.HIN_NM1, ")
            sbSql.AppendLine(" JB.KIKAKU, ")
            sbSql.AppendLine(" JB.SIRSK_CD, ")
            sbSql.AppendLine(" JB.TANKA, ")
            sbSql.AppendLine(" A.HenkZanSur, ")
            sbSql.AppendLine(" ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM, ")
            sbSql.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, 0) AS Hin_ZAIKO_YOUHI, ")
            sbSql.AppendLine(" ISNULL(M52.MESSON_TNK_NUKI, 0) AS MESSON_TNK_NUKI, ")
            sbSql.AppendLine(" ISNULL(M52.MESSON_GEN_TNK_NUKI, 0) AS MESSON_GEN_TNK_NUKI, ")
            sbSql.AppendLine(" ISNULL(M52.SEIBI_BNR_CD, '') AS Hin_SEIBI_BNR_CD, ")
            sbSql.AppendLine(" ISNULL(M72.SEIBI_BNR_NM, '') AS Hin_SEIBI_BNR_NM ")
            sbSql.AppendLine(" FROM ")
            sbSql.AppendLine(" ( ")
            sbSql.AppendLine(" SELECT ")
            sbSql.AppendLine(" D08.JDATA_NO, ")
            sbSql.AppendLine(" D08.JMEI_SEQ, ")
            ' Grouping by JDATA_NO and JMEI_SEQ gives one remainder per order detail instead of
            ' one per item and supplier.
            sbSql.AppendLine(" SUM(D08.SYUKKA_SUR) - SUM(D08.HEN_SUMI_SUR) AS HenkZanSur ")
            sbSql.AppendLine(" FROM ")
            sbSql.AppendLine(" D08_SYUKKA AS D08 ")
            sbSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            sbSql.AppendLine(" M62.HIN_SYU_CD = D08.HIN_SYU_CD AND ")
            sbSql.AppendLine(" M62.KAISYA_CD = '" & EscapeSql(gstrKaiCd) & "' ")
            sbSql.AppendLine(" WHERE ")
            sbSql.AppendLine(" M62.HIN_SYU_BNR >= " & 101 & " AND ")
            sbSql.AppendLine(" D08.TOKSK_CD = '" & EscapeSql(j.TOKSK_CD.Trim) & "' AND ")
            sbSql.AppendLine(" D08.GENBA_CD = '" & EscapeSql(j.GENBA_CD.Trim) & "' AND ")
            If j.KijunYmd.Trim <> "" Then
                sbSql.AppendLine(" D08.START_YMD <= '" & EscapeSql(j.KijunYmd.Trim) & "' AND ")
            End If
            ' Leading blanks in the stored order number are ignored by LTRIM. The condition value
            ' itself is used as given, without Trim, unlike the other conditions.
            If j.JYU_NO <> "" Then
                sbSql.AppendLine(" LTRIM(D08.JYU_NO)  = '" & EscapeSql(j.JYU_NO) & "' AND ")
            End If
            ' Here the supplier, item, name and spec filters are tested on shipment rows before
            ' grouping, so they decide which rows are summed.
            If j.SIRSK_CD.Trim <> "" Then
                sbSql.AppendLine(" D08.SIRSK_CD = '" & EscapeSql(j.SIRSK_CD.Trim) & "' AND ")
            End If
            If j.HIN_CD.Trim <> "" Then
                sbSql.AppendLine(" D08.HIN_CD = '" & EscapeSql(j.HIN_CD.Trim) & "' AND ")
            End If
            If j.HIN_NM1_like.Trim <> "" Then
                sbSql.AppendLine(" D08.HIN_NM1 LIKE '%" & EscapeSql(j.HIN_NM1_like.Trim) & "%' AND ")
            End If
            If j.KIKAKU_like.Trim <> "" Then
                sbSql.AppendLine(" D08.KIKAKU LIKE '%" & EscapeSql(j.KIKAKU_like.Trim) & "%' AND ")
            End If
            sbSql.AppendLine(" D08.KAISYA_CD = '" & EscapeSql(gstrKaiCd) & "' ")
            sbSql.AppendLine(" GROUP BY ")
            sbSql.AppendLine(" D08.JDATA_NO, D08.JMEI_SEQ ")
            sbSql.AppendLine(" ) AS A ")
            ' The order body supplies the item, supplier and price columns, restricted to rows
            ' whose GYO_SYU_FL is 0. A detail with no matching body row still appears, with those
            ' columns null.
            sbSql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            sbSql.AppendLine(" JB.JDATA_NO = A.JDATA_NO AND ")
            sbSql.AppendLine(" JB.JMEI_SEQ = A.JMEI_SEQ AND ")
            sbSql.AppendLine(" JB.GYO_SYU_FL = " & 0 & " AND ")
            sbSql.AppendLine(" JB.KAISYA_CD = '" & EscapeSql(gstrKaiCd) & "' ")
            sbSql.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
            sbSql.AppendLine(" M42.SIRSK_CD = JB.SIRSK_CD AND ")
            sbSql.AppendLine(" M42.KAISYA_CD = '" & EscapeSql(gstrKaiCd) & "' ")
            sbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            sbSql.AppendLine(" M52.HIN_CD = JB.HIN_CD AND ")
            sbSql.AppendLine(" M52.KAISYA_CD = '" & EscapeSql(gstrKaiCd) & "' ")
            sbSql.AppendLine(" LEFT JOIN M72_SEIBI_BNR AS M72 ON ")
            sbSql.AppendLine(" M52.SEIBI_BNR_CD = M72.SEIBI_BNR_CD AND ")
            sbSql.AppendLine(" M72.KAISYA_CD = '" & EscapeSql(gstrKaiCd) & "'")
            sbSql.AppendLine(" WHERE ")
            ' Only the item-class filters depend on M52, so they are the only ones left for the
            ' outer WHERE in this variant.
            If j.HIN_BNR_CD1.Trim <> "" Then
                sbSql.AppendLine(" M52.HIN_BNR_CD1 = '" & EscapeSql(j.HIN_BNR_CD1.Trim) & "' AND ")
            End If
            If j.HIN_BNR_CD2.Trim <> "" Then
                sbSql.AppendLine(" M52.HIN_BNR_CD2 = '" & EscapeSql(j.HIN_BNR_CD2.Trim) & "' AND ")
            End If
            If j.HIN_BNR_CD3.Trim <> "" Then
                sbSql.AppendLine(" M52.HIN_BNR_CD3 = '" & EscapeSql(j.HIN_BNR_CD3.Trim) & "' AND ")
            End If
            sbSql.AppendLine(" A.HenkZanSur > 0 ")
            sbSql.AppendLine(" ORDER BY ")
            ' Results are grouped visually by order, then listed by line number within each order.
            sbSql.AppendLine(" A.JDATA_NO, JB.LINE_NO ")

            PO_Sql = sbSql.ToString

            intRetCode = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name
        End Try

        Return intRetCode

    End Function

    '******************************************************************************
    '*  機能        : データ行を返却残データ構造体へセット
    '*
    '*  作成日      : 2015/02/05
    '******************************************************************************
    Public Sub SetToStruct(ByRef PI_dr As DataRow,
                           ByRef PO_Struct As gtypHenkZanHin)
        ' Initializing first leaves the order-related fields blank when they are not read below.
        PO_Struct.Initialize()

        ' CStr and CDec fail on DBNull values. This is why the queries wrap master-table columns
        ' in ISNULL.
        PO_Struct.HIN_CD = CStr(PI_dr.Item("HIN_CD")).Trim '品名コード
        PO_Struct.HIN_NM1 = CStr(PI_dr.Item("HIN_NM1")).Trim '品名
        PO_Struct.KIKAKU = CStr(PI_dr.Item("KIKAKU")).Trim '規格()
        PO_Struct.SIRSK_CD = CStr(PI_dr.Item("SIRSK_CD")).Trim '仕入先コード
        PO_Struct.SIRSK_RM = CStr(PI_dr.Item("SIRSK_RM")).Trim '仕入先名
        PO_Struct.HenkZanSur = CDec(PI_dr.Item("HenkZanSur")) '返却残数量
        ' JDATA_NO, JMEI_SEQ, JYU_NO, LINE_NO and TANKA exist only in rows from
        ' MakeSqlRead_HenkZanHin_JyuNo. Reading them from the per-item query's rows would fail
        ' because the columns are missing.
        If m_JokenHenkZan.JyuMeiHyoji = True Then
            PO_Struct.JDATA_NO = CInt(PI_dr.Item("JDATA_NO")) '受注伝票№
            PO_Struct.JMEI_SEQ = CInt(PI_dr.Item("JMEI_SEQ")) '受注明細№
            PO_Struct.JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim '受注№
            PO_Struct.LINE_NO = CStr(PI_dr.Item("LINE_NO")).Trim '行№
            PO_Struct.TANKA = CDec(PI_dr.Item("TANKA")) '単価
        End If
        ' These master values come back as 0 or empty through ISNULL when the item has no M52 row.
        PO_Struct.Hin_MESSON_TNK_NUKI = CDec(PI_dr.Item("MESSON_TNK_NUKI")) '品名マスタ：見積単価（抜）
        PO_Struct.Hin_MESSON_GEN_TNK_NUKI = CDec(PI_dr.Item("MESSON_GEN_TNK_NUKI")) '品名マスタ：見積原単価（抜）
        PO_Struct.Hin_SEIBI_BNR_CD = CStr(PI_dr.Item("Hin_SEIBI_BNR_CD")).Trim '品名マスタ：整備区分コード
        PO_Struct.Hin_SEIBI_BNR_NM = CStr(PI_dr.Item("Hin_SEIBI_BNR_NM")).Trim '品名マスタ：整備区分名

    End Sub

    '*************************************************************************************************
    '*  機能        : お見積入力画面の明細部へデータセット
    '*
    '*  戻り        : 0=正常終了
    '*              : -255=エラー
    '*
    '*  作成日      : 2017/09/08
    '*************************************************************************************************
    Public Function SetToStructBd_NewInp(ByRef PI_dr As DataRow,
                                         ByRef PO_Struct As CLS_D53_Kensyu.gtypKensyuHd,
                                         ByVal PI_LeaseEndYmd As String,
                                         ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 after one body line has been appended, and -255 with PO_ErrMsg filled if any
        ' column read or conversion fails; in that case nothing is appended.
        Dim intRtn As Integer = -255

        Dim typBd As CLS_D53_Kensyu.gtypKensyuBd = Nothing

        Try
            PO_ErrMsg = ""

            typBd.Initialize()

            typBd.HIN_CD = CStr(PI_dr.Item("HIN_CD")).Trim
            typBd.HIN_NM1 = CStr(PI_dr.Item("HIN_NM1")).Trim
            typBd.KIKAKU = CStr(PI_dr.Item("KIKAKU")).Trim
            typBd.SIRSK_CD = CStr(PI_dr.Item("SIRSK_CD")).Trim
            typBd.HenkZanSur = CDec(PI_dr.Item("HenkZanSur"))
            typBd.Sirsk_SIRSK_RM = CStr(PI_dr.Item("SIRSK_RM")).Trim
            typBd.LEASE_END_YMD = PI_LeaseEndYmd '契約満了日
            ' The stored integer is converted to the FKDef.genmZaikoYouhi enum. A missing master
            ' row yields 0 through ISNULL.
            typBd.Hin_ZAIKO_YOUHI = CType(CInt(PI_dr.Item("Hin_ZAIKO_YOUHI")), FKDef.genmZaikoYouhi)

            '前セッティング品コードへも標準入力
            typBd.MESSON_HIN_CD = typBd.HIN_CD
            ' The name fields are copied from the already trimmed HIN_NM1, so they match the item
            ' name exactly.
            typBd.MESSON_HIN_NM = typBd.HIN_NM1
            typBd.MESSON_TANKA = CDec(PI_dr.Item("MESSON_TNK_NUKI"))
            typBd.MESSON_GENTANKA = CDec(PI_dr.Item("MESSON_GEN_TNK_NUKI"))

            '後セッティング品コードへも標準入力
            typBd.ZENSON_HIN_CD = typBd.HIN_CD
            typBd.ZENSON_HIN_NM = typBd.HIN_NM1
            ' Both the MESSON and ZENSON price pairs are seeded from the same master columns, so
            ' the two start out equal until edited.
            typBd.ZENSON_TANKA = CDec(PI_dr.Item("MESSON_TNK_NUKI"))
            typBd.ZENSON_GENTANKA = CDec(PI_dr.Item("MESSON_GEN_TNK_NUKI"))

            typBd.Hin_MESSON_TNK_NUKI = CDec(PI_dr.Item("MESSON_TNK_NUKI"))
            typBd.Hin_MESSON_GEN_TNK_NUKI = CDec(PI_dr.Item("MESSON_GEN_TNK_NUKI"))
            typBd.Hin_SEIBI_BNR_CD = CStr(PI_dr.Item("Hin_SEIBI_BNR_CD")).Trim
            typBd.Hin_SEIBI_BNR_NM = CStr(PI_dr.Item("Hin_SEIBI_BNR_NM")).Trim

            ' PO_Struct.Bd must already hold a list. Each call adds exactly one line, so calling
            ' once per selected row builds the body in row order.
            PO_Struct.Bd.Add(typBd)

            intRtn = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name
        End Try

        Return intRtn

    End Function


#Region "構造体、列挙体"

    ''' <summary>
    ''' 返却残リストビューの列インデックス列挙型
    ''' </summary>
    Public Enum colIdx_HenkZanHin
        ''' <summary>
        ''' These values are used as list-view column positions, starting at 0 in the order shown.
        ''' </summary>
        JYU_NO = 0
        JYU_LINE_NO
        HIN_CD
        HIN_NM1
        KIKAKU
        SIRSK_RM
        HENK_ZAN_SUR
        TANKA
        ''' <summary>
        ''' ColCnt follows the last real column (TANKA is 7), so it equals 8, the number of columns.
        ''' ListEnd is 9.
        ''' </summary>
        ColCnt
        ListEnd
    End Enum

    '******************************************************************************
    '*　構造体　　　　　: 返却残品検索条件　格納用
    '******************************************************************************
    Public Structure gtypHenkZanHin_Joken
        ''' <summary>
        ''' These are the search conditions read by both SQL builders through m_JokenHenkZan. Every
        ''' string field must be non-Nothing, because the builders call Trim on them.
        ''' </summary>
        Public TOKSK_CD As String       '得意先コード
        Public GENBA_CD As String       '現場コード
        Public KijunYmd As String       '基準年月日

        '除外データ用
        Public listJogai As List(Of gtypJogai)

        '以下項目は必要により後から絞込みとして使用
        Public JDATA_NO As Integer          '受注伝票№
        Public JMEI_SEQ As Integer          '受注明細№
        Public JYU_NO As String             '受注№
        Public HIN_CD As String             '品名コード
        Public SIRSK_CD As String       '仕入先コード
        Public HIN_NM1_like As String       '品名(部分一致)
        Public KIKAKU_like As String      '規格(部分一致)
        Public HIN_BNR_CD1 As String ' 品名分類コード１
        Public HIN_BNR_CD2 As String ' 品名分類コード２
        Public HIN_BNR_CD3 As String ' 品名分類コード３

        ''' <summary>
        ''' Selects the per-order-line mode. SetToStruct reads the order columns only when this is
        ''' True.
        ''' </summary>
        Public JyuMeiHyoji As Boolean

        '******************************************************************************
        '*　機能　　　　　　: 返却残品検索条件　格納用　初期化
        '******************************************************************************
        Public Sub Initialize()
            TOKSK_CD = ""
            GENBA_CD = ""
            KijunYmd = ""
            ' Initialize creates a new list, so it detaches from any list shared with earlier
            ' copies of this structure.
            listJogai = New List(Of gtypJogai)
            listJogai.Clear()
            JDATA_NO = 0
            JMEI_SEQ = 0
            JYU_NO = ""
            HIN_CD = ""
            SIRSK_CD = ""
            HIN_NM1_like = ""
            KIKAKU_like = ""
            HIN_BNR_CD1 = ""
            HIN_BNR_CD2 = ""
            HIN_BNR_CD3 = ""
            JyuMeiHyoji = False
        End Sub
    End Structure

    '******************************************************************************
    '*　構造体　　　　　: 除外データ
    '******************************************************************************
    Public Structure gtypJogai
        ''' <summary>
        ''' Identifies a row by item fields and by order detail numbers.
        ''' </summary>
        Public HIN_CD As String             '品名コード
        Public KIKAKU As String             '規格
        Public HIN_NM1 As String            '品名1
        Public SIRSK_CD As String           '仕入先コード

        Public JDATA_NO As Integer          '受注伝票№
        Public JMEI_SEQ As Integer          '受注明細№
        Public JU_LINE_NO As Integer        '受注行No（除外の判定では読むだけ）

        '******************************************************************************
        '*　機能　　　　　　: 除外データ　初期化
        '******************************************************************************
        Public Sub Initialize()
            HIN_CD = ""
            KIKAKU = ""
            HIN_NM1 = ""
            SIRSK_CD = ""
            ' Only the six fields above are reset; JU_LINE_NO keeps its previous value.
            JDATA_NO = 0
            JMEI_SEQ = 0
        End Sub
    End Structure

    '******************************************************************************
    '*　構造体　　　　　: 返却残データ選択用　格納用
    '******************************************************************************
    Public Structure gtypHenkZanHin
        ''' <summary>
        ''' Holds one selected result row. SetToStruct fills it from either query's columns.
        ''' </summary>
        Public HIN_CD As String '品名コード
        Public KIKAKU As String '規格
        Public HIN_NM1 As String '品名1
        Public SIRSK_CD As String '仕入先コード
        Public SIRSK_RM As String '仕入先名
        Public HenkZanSur As Decimal '返却残数量
        ''' <summary>
        ''' These five order fields are filled only when JyuMeiHyoji is True; otherwise they keep
        ''' their Initialize values.
        ''' </summary>
        Public JDATA_NO As Integer          '受注伝票№
        Public JMEI_SEQ As Integer          '受注明細№
        Public JYU_NO As String             '受注№
        Public LINE_NO As String             '行№
        Public TANKA As Decimal             '単価

        Public Hin_MESSON_TNK_NUKI As Decimal           '品名マスタ：見積単価（抜）
        Public Hin_MESSON_GEN_TNK_NUKI As Decimal       '品名マスタ：見積原単価（抜）
        Public Hin_SEIBI_BNR_CD As String ' 品名マスタ：整備分類コード
        Public Hin_SEIBI_BNR_NM As String ' 品名マスタ：整備分類名

        '******************************************************************************
        '*　機能　　　　　　: 返却残データ選択用　格納用　初期化
        '******************************************************************************
        Public Sub Initialize()
            HIN_CD = ""
            KIKAKU = ""
            HIN_NM1 = ""
            SIRSK_CD = ""
            SIRSK_RM = ""
            HenkZanSur = 0
            JDATA_NO = 0
            JMEI_SEQ = 0
            JYU_NO = ""
            LINE_NO = ""
            TANKA = 0
            Hin_MESSON_TNK_NUKI = 0
            Hin_MESSON_GEN_TNK_NUKI = 0
            Hin_SEIBI_BNR_CD = ""
            Hin_SEIBI_BNR_NM = ""
        End Sub
    End Structure

    '******************************************************************************
    '*　構造体　　　　　: 返却残選択情報
    '******************************************************************************
    Public Structure gtypHenkZanHinInfo
        ''' <summary>
        ''' Carries the result from the lookup form back to ShowSansyo. IsSelected decides between
        ''' return codes 0 and 100.
        ''' </summary>
        Public SelStruct As gtypHenkZanHin      '選択データ
        Public IsSelected As Boolean            '選択されたか
        ''' <summary>
        ''' EndSansyo sets this to True immediately before it closes the form.
        ''' </summary>
        Public LetFormClose As Boolean          '参照フォーム側でフォームをクローズするか

        '******************************************************************************
        '*　機能　　　　　　: 構造体初期化
        '******************************************************************************
        Public Sub Initialize()
            ' New resets every field to its default, and Initialize then turns the string fields
            ' into empty strings rather than Nothing.
            SelStruct = New gtypHenkZanHin

            SelStruct.Initialize()
            IsSelected = False
            LetFormClose = False
        End Sub
    End Structure
#End Region

End Module
