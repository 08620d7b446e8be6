Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Text

''' <summary>
''' Reads D13_HENKYAK rows through one shared SELECT built from the m_Joken filters, maps each row
''' into gtypHenkyak, and inserts, locks and deletes D13_HENKYAK rows through the Com01 object
''' passed to the constructor.
''' </summary>
Public Class CLS_D13_Henk

    '-------------------------------------------------------------------------------
    '　定数宣言
    '-------------------------------------------------------------------------------
    Private Const C_CLASS_NAME As String = "CLS_D13_Henk"       'クラス名

    '-------------------------------------------------------------------------------
    '　変数宣言
    '-------------------------------------------------------------------------------
    Private m_Com01 As Com01                        '基底クラスオブジェクト

    ''' <summary>
    ''' Shared filter state read by MakeSqlRead. GetOneDenpyo overwrites it completely, so any
    ''' filters a caller set earlier are lost after that call. GetDenpyoLst uses whatever the caller
    ''' left here.
    ''' </summary>
    Public m_Joken As gtypSearch

    Private m_denkuUriAll() As FK07.gtypFK07Denku
    Private m_hinsyuAll() As FK07.gtypFK07Hinsyu

#Region "構造体"

    '---------------------------------------------------------
    '　検索条件
    '---------------------------------------------------------
    Public Structure gtypSearch
        ''' <summary>
        ''' Numeric range bounds. MakeSqlRead treats 0 as "no bound", so a range can never start or
        ''' end at 0. Either end may be set alone, e.g. DataNo_Fr = 10 with DataNo_To = 0 gives only
        ''' "HENK_DATA_NO &gt;= 10".
        ''' </summary>
        Dim DataNo_Fr As Integer
        Dim DataNo_To As Integer

        Dim SyukkaDataNo_Fr As Integer
        Dim SyukkaDataNo_To As Integer

        Dim KensyuDataNo_Fr As Integer
        Dim KensyuDataNo_To As Integer
        ''' <summary>
        ''' Exact-match filter, not a range. It is skipped when 0.
        ''' </summary>
        Dim KensyuMeiSeq As Integer

        Dim JDataNo_Fr As Integer
        Dim JDataNo_To As Integer

        ''' <summary>
        ''' Compared as text after trimming and left-padding to 9 characters, the same format
        ''' Insert_D13_HENKYAK writes into JYU_NO.
        ''' </summary>
        Dim JyuNo_Fr As String
        Dim JyuNo_To As String

        Dim JMeiSeq_Fr As Integer
        Dim JMeiSeq_To As Integer

        ''' <summary>
        ''' Date bounds are compared as strings. They only order correctly if they use the same
        ''' fixed-width format as the stored column.
        ''' </summary>
        Dim HenkYmd_Fr As String
        Dim HenkYmd_To As String

        Dim EndYmd_Fr As String
        Dim EndYmd_To As String

        ''' <summary>
        ''' Initialize clears this, but MakeSqlRead never reads it, so it does not filter the query.
        ''' </summary>
        Dim SoukoCd As String

        Dim Inpman As String
        Dim OrderBy As String

        ''' <summary>
        ''' Comma-separated KENSYU_MEI_SEQ values to exclude. The text is pasted unquoted into NOT
        ''' IN (...), so it must already be a valid SQL list.
        ''' </summary>
        Dim Jogai_KensyuMeiCsv As String
        ''' <summary>
        ''' Initialize clears this, but MakeSqlRead never reads it.
        ''' </summary>
        Dim SimeYmd As String
        ''' <summary>
        ''' Comma-separated values pasted verbatim into IN (...) against the M32S row reached
        ''' through M32T.SEQSK_CD, so each entry must already be quoted as SQL requires.
        ''' </summary>
        Dim SeqskCdCsv As String

        '---------------------------------------------------------
        '　初期化
        '---------------------------------------------------------
        Public Sub Initialize()
            ' Puts every filter back to its "unused" value: 0 for numbers and "" for text.
            ' MakeSqlRead then emits only the company condition and the default ORDER BY.
            DataNo_Fr = 0
            DataNo_To = 0

            SyukkaDataNo_Fr = 0
            SyukkaDataNo_To = 0

            KensyuDataNo_Fr = 0
            KensyuDataNo_To = 0
            KensyuMeiSeq = 0

            JDataNo_Fr = 0
            JDataNo_To = 0

            JyuNo_Fr = ""
            JyuNo_To = ""

            JMeiSeq_Fr = 0
            JMeiSeq_To = 0

            HenkYmd_Fr = ""
            HenkYmd_To = ""

            EndYmd_Fr = ""
            EndYmd_To = ""

            SoukoCd = ""

            Inpman = ""
            OrderBy = ""

            Jogai_KensyuMeiCsv = ""
            SimeYmd = ""
            SeqskCdCsv = ""
        End Sub
    End Structure

    '---------------------------------------------------------
    '　データ構造体
    '---------------------------------------------------------
    Structure gtypHenkyak
        ''' <summary>
        ''' One D13_HENKYAK record together with the joined D08, D06, D07, D54 and M62 values that
        ''' SetToStruct copies out of a MakeSqlRead row.
        ''' </summary>
        Dim KAISYA_CD As String

        Dim HENK_DATA_NO As Integer
        Dim SYUKKA_DATA_NO As Integer
        Dim KENSYU_DATA_NO As Integer
        Dim KENSYU_MEI_SEQ As Integer

        Dim HENK_YMD As String

        Dim JDATA_NO As Integer
        Dim JYU_NO As String
        Dim JMEI_SEQ As Integer

        Dim END_YMD As String
        ''' <summary>
        ''' Decimal quantity. Insert_D13_HENKYAK writes it into the SQL as an unquoted literal.
        ''' </summary>
        Dim HENK_SUR As Decimal
        Dim SOUKO_CD As String

        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim CHG_YMD As String
        Dim INPMAN As String
        ''' <summary>
        ''' Row version read from D13. Its -1 default after Initialize equals the value that makes
        ''' Lock_D13_HENKYAKU skip the version comparison.
        ''' </summary>
        Dim CNTER As Integer

        ''' <summary>
        ''' Nested copy of the joined D08 columns and the D06/D07 values stored under it.
        ''' SetToStruct fills it; Insert_D13_HENKYAK ignores it.
        ''' </summary>
        Dim D08_Syukka As CLS_D08_Syukka.gtypSyukka

        '行備考・冷通終了日(赤伝)
        Dim D54_BIKOU As String
        ''' <summary>
        ''' Filled from the joined D54 row. When no D54 row matches, the query's ISNULL supplies the
        ''' default.
        ''' </summary>
        Dim D54_LEASE_END_AKA_FL As Integer
        '出力用
        Dim UniqueKey As Integer

        ''' <summary>
        ''' Resets every field, including the nested D08_Syukka, so that a reused struct carries
        ''' nothing over from a previous row.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""

            HENK_DATA_NO = 0
            SYUKKA_DATA_NO = 0
            KENSYU_DATA_NO = 0
            KENSYU_MEI_SEQ = 0

            HENK_YMD = ""

            JDATA_NO = 0
            JYU_NO = ""
            JMEI_SEQ = 0

            END_YMD = ""
            HENK_SUR = 0
            SOUKO_CD = ""

            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' -1 rather than 0. A struct that was never loaded from the database therefore
            ' requests no version check when passed to Lock_D13_HENKYAKU.
            CNTER = -1

            D08_Syukka.Initialize()

            D54_BIKOU = ""
            D54_LEASE_END_AKA_FL = 0
            UniqueKey = 0
        End Sub
    End Structure

#End Region

#Region "列挙体"
    '---------------------------------------------------------
    '　返却更新・削除時の行頭修飾(更新修飾用)
    '---------------------------------------------------------
    Public Enum enmKouSiji
        ''' <summary>
        ''' Add and Upd take the implicit values 1 and 2 after Skip = 0. Del is explicitly negative.
        ''' </summary>
        Del = -1
        Skip = 0
        Add
        Upd
    End Enum

    '---------------------------------------------------------
    '　CNTER列チェック区分
    '---------------------------------------------------------
    Enum enmCnterCheck
        ''' <summary>
        ''' Members take the implicit values 0 to 3 in declaration order.
        ''' </summary>
        CheckAndUpdate
        CheckOnly
        UpdateOnly
        None
    End Enum

#End Region

    '/// <summary>
    '/// コンストラクタ
    '/// </summary>
    Public Sub New(ByRef PI_Com01 As Com01)


        ' Only the Nothing-argument check fills this. The Finally block shows it as a warning box,
        ' so construction never throws to the caller.
        Dim strErrMsg As String = ""

        Try

            ' With a Nothing argument, m_Com01 stays unset and m_Joken is left uninitialised, so
            ' this instance cannot run any query method.
            If PI_Com01 Is Nothing Then
                strErrMsg = "初期化エラー  PI_Com01がNothingです"
                Exit Try
            End If

            ' Kept by reference and used for every query and update in this class.
            m_Com01 = PI_Com01

            '検索条件クリア
            m_Joken.Initialize()

        Catch ex As Exception
            ' Exceptions are swallowed here with no message. Only the Nothing-argument case
            ' reaches the warning below.
            Exit Try
        Finally
            ' Runs whether or not an exception occurred, so the warning appears even after Exit
            ' Try.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_CLASS_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '---------------------------------------------------------
    '返却データ１件取得
    '---------------------------------------------------------
    '（引数）PI_DataNo　　　　：取得データNo　（rtyp0Sea.DataNo)
    '　　　　PO_Struct　　　　：取得データの返却先
    '　　　　PO_ErrMsg　　　　：メッセージ返却先
    '（戻値）0  :正常
    '　      0外:異常
    '---------------------------------------------------------
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypHenkyak, ByRef PO_ErrMsg As String) As Integer
        ' -255 is the default failure code. It stays the result for read errors and exceptions;
        ' Inv is passed back as its own code; only the full success path sets 0.
        GetOneDenpyo = -255

        Dim strErrMsg As String = ""
        Dim cls_ret As Com01Def.Com01Err

        Dim strSQL As String
        Dim ds As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            '検索条件を設定
            With m_Joken
                ' Clears every other filter first, so the query is keyed only on HENK_DATA_NO
                ' equal to PI_DataNo plus the company condition.
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            'SQL設定
            strSQL = MakeSqlRead()

            ds = New DataSet
            ' Fills ds with the MakeSqlRead result. Only an Ok result goes on to read rows.
            cls_ret = m_Com01.ExecuteAdapter(strSQL, ds, "")

            ' Inv is returned as a distinct code without a message. Any other non-Ok result leaves
            ' -255 and sets a message.
            If cls_ret <> Com01Def.Com01Err.Ok Then
                If cls_ret = Com01Def.Com01Err.Inv Then
                    '無効データ
                    '----------
                    GetOneDenpyo = Com01Def.Com01Err.Inv
                    Exit Try
                Else
                    'その他はここでエラー終了
                    '-------------------------
                    PO_ErrMsg = "返却データの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            ' Joins can return several rows for the same D13 record. Only the first row is mapped.
            With ds.Tables(0)
                Dim dr As DataRow
                '主キーはunique制約でお互いに同じデータはありえないのでforの必要なし
                dr = .Rows(0)

                ' Overwrites every field of PO_Struct, because SetToStruct initialises the struct
                ' first.
                SetToStruct(dr, PO_Struct)
            End With

            'クリア
            GetOneDenpyo = 0

        Catch ex As Exception
            ' Builds the message from the exception text and the class and name of this method.
            ' Frame 0 of a new StackTrace is the current method.
            Dim strMsg As String = ex.Message
            Dim trace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = strMsg + vbCrLf + vbCrLf + trace.GetMethod.ReflectedType.ToString + vbCrLf + trace.GetMethod.Name
            Exit Try
        Finally
            Try
                ' Disposes the DataSet on every exit path. Errors during disposal are ignored so
                ' they cannot replace the result.
                If Not IsNothing(ds) Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function
    '---------------------------------------------------------
    '返却データ一覧取得
    '---------------------------------------------------------
    '（引数）PO_DataList()　　：取得データの配列返却先
    '　　　　PO_ErrMsg　　　　：メッセージ返却先
    '（戻値）0  :正常
    '　      0外:異常
    '---------------------------------------------------------
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypHenkyak), _
                                   ByRef PO_ErrMsg As String) As Integer
        ' Same return codes as GetOneDenpyo: -255 on failure, Inv passed through, 0 on success.
        ' Unlike GetOneDenpyo, the filters come from whatever the caller placed in m_Joken.
        GetDenpyoLst = -255

        Dim strErrMsg As String = ""
        Dim cls_ret As Com01Def.Com01Err

        Dim strSQL As String
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' The list must be created by the caller. It is cleared rather than replaced, so the
            ' caller's reference stays valid.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "返却データを設定するリストがNothingです"
                Exit Try
            End If
            ' Clearing happens before the query, so on any later failure the caller gets an empty
            ' list.
            PO_DataList.Clear()

            'SQL設定
            strSQL = MakeSqlRead()

            ds = New DataSet
            cls_ret = m_Com01.ExecuteAdapter(strSQL, ds, "")

            If cls_ret <> Com01Def.Com01Err.Ok Then
                If cls_ret = Com01Def.Com01Err.Inv Then
                    '無効データ
                    '----------
                    GetDenpyoLst = Com01Def.Com01Err.Inv
                    Exit Try
                Else
                    'その他はここでエラー終了
                    '-------------------------
                    PO_ErrMsg = "返却データの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            With ds.Tables(0)
                '１データ返却データ構造体
                Dim henkyak As gtypHenkyak
                Dim dr As DataRow

                ' Seeds the accumulator with row 0. The loop then starts at index 0 again, and
                ' that first comparison always matches, so nothing is added twice.
                henkyak = New gtypHenkyak
                '最初のデータを設定
                dr = .Rows(0)
                SetToStruct(dr, henkyak)

                ' Collapses each run of adjacent rows with the same HENK_DATA_NO into one entry,
                ' taken from the run's first row. Example: HENK_DATA_NO 5, 5, 7 gives [5 from the
                ' first row, 7]. Equal numbers are merged only when adjacent, so a custom OrderBy
                ' that splits them produces duplicate entries.
                For ix As Integer = 0 To .Rows.Count - 1
                    dr = .Rows(ix)
                    ' A change of number means the previous record is complete. Add stores a copy
                    ' of the value-type struct, so reloading henkyak afterwards does not alter the
                    ' entry already in the list.
                    If CInt(dr.Item("HENK_DATA_NO")) <> henkyak.HENK_DATA_NO Then
                        PO_DataList.Add(henkyak)
                        SetToStruct(dr, henkyak)
                    End If
                Next
                ' The last run never meets a following change, so it is added after the loop.
                PO_DataList.Add(henkyak)
            End With

            'クリア
            GetDenpyoLst = 0

        Catch ex As Exception
            Dim strMsg As String = ex.Message
            Dim trace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = strMsg + vbCrLf + vbCrLf + trace.GetMethod.ReflectedType.ToString + vbCrLf + trace.GetMethod.Name
            Exit Try
        Finally
            Try
                If Not IsNothing(ds) Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    '---------------------------------------------------------
    '　SELECT文生成
    '    ※【注意】主キーの項目が取得されないとデータ特定できない
    '---------------------------------------------------------
    '（引数）
    '（戻値）SQL文
    '---------------------------------------------------------
    Private Function MakeSqlRead() As String
        ' Builds the WHERE conditions first into strJyouken, then reuses the same builder for the
        ' full statement.
        Dim sbSql As New StringBuilder
        Dim strJyouken As String

        ' Each optional condition ends with "AND". The mandatory company condition below is always
        ' appended last, so the chain always closes correctly, even when no filter is set.
        sbSql.Length = 0

        '検索条件を反映
        With m_Joken

            ' Integer bounds are concatenated directly as numbers. A value of 0 leaves the range
            ' open on that side.
            If .DataNo_Fr <> 0 Then
                sbSql.AppendLine(" D13.HENK_DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                sbSql.AppendLine(" D13.HENK_DATA_NO <= " & .DataNo_To & " AND ")
            End If

            If .SyukkaDataNo_Fr <> 0 Then
                sbSql.AppendLine(" D13.SYUKKA_DATA_NO >= " & .SyukkaDataNo_Fr & " AND ")
            End If
            If .SyukkaDataNo_To <> 0 Then
                sbSql.AppendLine(" D13.SYUKKA_DATA_NO <= " & .SyukkaDataNo_To & " AND ")
            End If

            If .KensyuDataNo_Fr <> 0 Then
                sbSql.AppendLine(" D13.KENSYU_DATA_NO >= " & .KensyuDataNo_Fr & " AND ")
            End If
            If .KensyuDataNo_To <> 0 Then
                sbSql.AppendLine(" D13.KENSYU_DATA_NO <= " & .KensyuDataNo_To & " AND ")
            End If
            If .KensyuMeiSeq <> 0 Then
                sbSql.AppendLine(" D13.KENSYU_MEI_SEQ = " & .KensyuMeiSeq & " AND ")
            End If

            If .JDataNo_Fr <> 0 Then
                sbSql.AppendLine(" D13.JDATA_NO >= " & .JDataNo_Fr & " AND ")
            End If
            If .JDataNo_To <> 0 Then
                sbSql.AppendLine(" D13.JDATA_NO <= " & .JDataNo_To & " AND ")
            End If

            ' Padding keeps the text comparison in line with the stored 9-character right-aligned
            ' value. Example: "123" becomes six spaces then "123", so it sorts against other
            ' padded numbers by value.
            If .JyuNo_Fr <> "" Then
                sbSql.AppendLine(" D13.JYU_NO >= '" & Replace(.JyuNo_Fr.Trim.PadLeft(9), "'", "''") & "' AND ")
            End If
            ' Blank JYU_NO values sort below any padded number and would otherwise pass the
            ' upper-bound test. This excludes them whenever an upper bound is given.
            If .JyuNo_To <> "" Then
                '空白は未設定データ
                sbSql.AppendLine(" RTRIM(D13.JYU_NO) <> '' AND ")
                sbSql.AppendLine(" D13.JYU_NO <= '" & Replace(.JyuNo_To.Trim.PadLeft(9), "'", "''") & "' AND ")
            End If

            ' Doubling single quotes keeps user text from ending the SQL string literal early.
            If .HenkYmd_Fr <> "" Then
                sbSql.AppendLine(" D13.HENK_YMD >= '" & Replace(.HenkYmd_Fr, "'", "''") & "' AND ")
            End If
            If .HenkYmd_To <> "" Then
                sbSql.AppendLine(" D13.HENK_YMD <= '" & Replace(.HenkYmd_To, "'", "''") & "' AND ")
            End If

            If .EndYmd_Fr <> "" Then
                sbSql.AppendLine(" D13.END_YMD >= '" & Replace(.EndYmd_Fr, "'", "''") & "' AND ")
            End If
            If .EndYmd_To <> "" Then
                sbSql.AppendLine(" D13.END_YMD <= '" & Replace(.EndYmd_To, "'", "''") & "' AND ")
            End If

            ' Exact match on INPMAN. The same quote doubling as the other text filters applies.
            If Not .Inpman = "" Then
                sbSql.AppendLine(" D13.INPMAN = '" & Replace(.Inpman, "'", "''") & "' AND ")
            End If

            '除外検収明細
            If .Jogai_KensyuMeiCsv <> "" Then
                ' Unlike the text filters above, the CSV is inserted without quote handling, so
                ' the caller is responsible for its content.
                sbSql.AppendLine(" D13.KENSYU_MEI_SEQ NOT IN (" & .Jogai_KensyuMeiCsv & ") AND ")
            End If
            '請求先コード（整理番号）
            If .SeqskCdCsv <> "" Then
                ' Filtering on the LEFT JOINed M32S alias drops any row that has no M32S match
                ' whenever this filter is set.
                sbSql.AppendLine(" M32S.SEQSK_CD IN (" & .SeqskCdCsv & ") AND ")
            End If


            ' Always present. gstrKaiCd is inserted without quote doubling, unlike PI_KaisyaCd in
            ' the update methods.
            sbSql.AppendLine(" D13.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Captures the finished conditions. The builder is then emptied so the SELECT can be
            ' built in the same object.
            strJyouken = sbSql.ToString
            sbSql.Length = 0


            '================================================================================
            sbSql.AppendLine("SELECT ")
            ' D13.* supplies the base columns SetToStruct reads by name. The other columns carry
            ' table-prefixed aliases so they cannot clash with D13 names.
            sbSql.AppendLine(" D13.*, ")
            ' Every joined column is wrapped in ISNULL. When a LEFT JOIN finds no partner,
            ' SetToStruct gets a default value instead of DBNull, which would fail its
            ' conversions.
            sbSql.AppendLine(" ISNULL(D08.SYUKKA_SUR, 0) AS D08_SYUKKA_SUR, ")
            sbSql.AppendLine(" ISNULL(D08.START_YMD, '') AS D08_START_YMD, ")
            sbSql.AppendLine(" ISNULL(D08.HAIT_YMD, '') AS D08_HAIT_YMD, ")
            sbSql.AppendLine(" ISNULL(D08.TOKSK_CD, '') AS D08_TOKSK_CD, ")
            sbSql.AppendLine(" ISNULL(D08.GENBA_CD, '') AS D08_GENBA_CD, ")
            sbSql.AppendLine(" ISNULL(D08.SOUKO_CD, '') AS D08_SOUKO_CD, ")
            sbSql.AppendLine(" ISNULL(D08.HIN_CD, '') AS D08_HIN_CD, ")
            sbSql.AppendLine(" ISNULL(D08.HIN_NM1, '') AS D08_HIN_NM1, ")
            sbSql.AppendLine(" ISNULL(D08.KIKAKU, '') AS D08_KIKAKU, ")
            sbSql.AppendLine(" ISNULL(D08.TANKA, 0) AS D08_TANKA, ")
            sbSql.AppendLine(" ISNULL(D08.GENTANKA, 0) AS D08_GENTANKA, ")
            sbSql.AppendLine(" ISNULL(D08.HIN_SYU_CD, '') AS D08_HIN_SYU_CD, ")
            sbSql.AppendLine(" ISNULL(D08.SIRSK_CD, '') AS D08_SIRSK_CD, ")
            sbSql.AppendLine(" ISNULL(D08.HAIT_KBN, '') AS D08_HAIT_KBN, ")
            sbSql.AppendLine(" ISNULL(D08.HENK_KBN, '') AS D08_HENK_KBN, ")
            sbSql.AppendLine(" ISNULL(D08.HOSYO_NISSU, 0) AS D08_HOSYO_NISSU, ")
            ' The default is built by concatenating the integer 0 into the text, which yields the
            ' same SQL as writing 0 directly.
            sbSql.AppendLine(" ISNULL(D08.HEN_SUMI_FL, " & 0 & ") AS D08_HEN_SUMI_FL, ")
            sbSql.AppendLine(" ISNULL(D08.HEN_SUMI_SUR, 0) AS D08_HEN_SUMI_SUR, ")
            ''D06
            sbSql.AppendLine(" ISNULL(D06.TOKSK_NM1, '') AS D06_TOKSK_NM1, ")
            sbSql.AppendLine(" ISNULL(D06.TOKSK_NM2, '') AS D06_TOKSK_NM2, ")
            sbSql.AppendLine(" ISNULL(D06.GENBA_NM1, '') AS D06_GENBA_NM1, ")
            sbSql.AppendLine(" ISNULL(D06.GENBA_NM2, '') AS D06_GENBA_NM2, ")
            sbSql.AppendLine(" ISNULL(D06.POST_NO, '') AS D06_POST_NO, ")
            sbSql.AppendLine(" ISNULL(D06.ADR1, '') AS D06_ADR1, ")
            sbSql.AppendLine(" ISNULL(D06.ADR2, '') AS D06_ADR2, ")
            sbSql.AppendLine(" ISNULL(D06.TELNO, '') AS D06_TELNO, ")
            sbSql.AppendLine(" ISNULL(D06.HAIT_TIME, '') AS D06_HAIT_TIME, ")
            sbSql.AppendLine(" ISNULL(D06.TOKSK_TNO, '') AS D06_TOKSK_TNO, ")
            sbSql.AppendLine(" ISNULL(D06.GOTANTOU, '') AS D06_GOTANTOU, ")
            ' This flag defaults to 1 when no D06 row joins. The other D06 flags default to 0.
            sbSql.AppendLine(" ISNULL(D06.GENKAKE_FL, " & 1 & ") AS D06_GENKAKE_FL, ")
            sbSql.AppendLine(" ISNULL(D06.TAX_PROC_FL, " & 0 & ") AS D06_TAX_PROC_FL, ")
            sbSql.AppendLine(" ISNULL(D06.TAN_CD, '') AS D06_TAN_CD, ")
            sbSql.AppendLine(" ISNULL(D06.BUKA_CD, '') AS D06_BUKA_CD, ")
            sbSql.AppendLine(" ISNULL(D06.JIGYOU_CD, '') AS D06_JIGYOU_CD, ")
            sbSql.AppendLine(" ISNULL(D06.KENMEI, '') AS D06_KENMEI, ")
            sbSql.AppendLine(" ISNULL(D06.TEKI_CD, '') AS D06_TEKI_CD, ")
            sbSql.AppendLine(" ISNULL(D06.TEKI_NM, '') AS D06_TEKI_NM, ")
            sbSql.AppendLine(" ISNULL(D06.MEMO, '') AS D06_MEMO, ")
            sbSql.AppendLine(" ISNULL(D06.CNTER, 0) AS D06_CNTER, ")
            ''D07
            sbSql.AppendLine(" ISNULL(D07.LINE_NO, 0) AS D07_LINE_NO, ")
            sbSql.AppendLine(" ISNULL(D07.DENKU_CD, '') AS D07_DENKU_CD, ")
            sbSql.AppendLine(" ISNULL(D07.SYUKKA_FL, " & 0 & ") AS D07_SYUKKA_FL, ")
            sbSql.AppendLine(" ISNULL(D07.KAZEI_CD, '') AS D07_KAZEI_CD, ")
            sbSql.AppendLine(" ISNULL(D07.ZEIRIT, 0) AS D07_ZEIRIT, ")
            sbSql.AppendLine(" ISNULL(D07.TANI_NM, '') AS D07_TANI_NM, ")
            sbSql.AppendLine(" ISNULL(D07.HENK_YMD, '') AS D07_HENK_YMD, ")
            sbSql.AppendLine(" ISNULL(D07.TUKISU, 0) AS D07_TUKISU, ")
            sbSql.AppendLine(" ISNULL(D07.NISSU, 0) AS D07_NISSU, ")
            sbSql.AppendLine(" ISNULL(D07.BIKOU, '') AS D07_BIKOU, ")
            sbSql.AppendLine(" ISNULL(D07.CHECK_MK, 0) AS D07_CHECK_MK, ")
            ''検収
            sbSql.AppendLine(" ISNULL(D54.BIKOU, '') AS D54_BIKOU, ")
            ' SetToStruct assigns this to an Integer field.
            sbSql.AppendLine(" ISNULL(D54.LEASE_END_AKA_FL, '') AS D54_LEASE_END_AKA_FL, ")
            '品種
            sbSql.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS M62_HIN_SYU_RM, ")
            sbSql.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & 0 & ") AS M62_HIN_SYU_BNR, ")
            ''品
            sbSql.AppendLine(" ISNULL(M52.JISYA_TASYA_FL, " & 0 & ") AS M52_JISYA_TASYA_FL, ")

            ''担当者
            sbSql.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")


            ' All joins are LEFT JOINs, so every D13 row that passes the filters appears even when
            ' its related rows are missing. Joins that match several rows can repeat a D13 row,
            ' which GetDenpyoLst later collapses.
            sbSql.AppendLine("FROM ")
            sbSql.AppendLine(" D13_HENKYAK AS D13 ")
            ''出荷
            sbSql.AppendLine(" LEFT JOIN D08_SYUKKA AS D08 ON ")
            ''D13.KAISYA_CDは呼び元のSQLに記載済
            sbSql.AppendLine("   D08.SYUKKA_DATA_NO = D13.SYUKKA_DATA_NO AND ")
            ' Each joined table also repeats the company condition, so rows from other companies
            ' never match.
            sbSql.AppendLine("   D08.KAISYA_CD = '" & gstrKaiCd & "' ")
            ''受注
            sbSql.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
            '受注が紐づくのはD08なので、結合もD08のキーから実施する
            sbSql.AppendLine("  (D06.JDATA_NO = D08.JDATA_NO AND ")
            ' D06 and D07 are reached through D08.JDATA_NO, not D13.JDATA_NO, so the order data
            ' follows the linked D08 row.
            sbSql.AppendLine("   D06.KAISYA_CD = '" & gstrKaiCd & "') ")

            ''受注明細
            sbSql.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            '受注が紐づくのはD08なので、結合もD08のキーから実施する
            sbSql.AppendLine("  (D07.JDATA_NO = D08.JDATA_NO AND ")
            ' Limits the D07 match to the order line named by D08.
            sbSql.AppendLine("   D07.JMEI_SEQ = D08.JMEI_SEQ AND ")
            ' GYO_SYU_FL = 0 limits D07 to rows of that type, which helps keep one D07 match per
            ' D08 row.
            sbSql.AppendLine("   D07.GYO_SYU_FL = " & 0 & " AND ")
            sbSql.AppendLine("   D07.KAISYA_CD = '" & gstrKaiCd & "') ")

            ''検収
            sbSql.AppendLine(" LEFT JOIN D54_KENSYU_BD AS D54 ON ")
            ' D54 is matched on both the number and the sequence stored in the D13 row.
            sbSql.AppendLine("   D54.KENSYU_DATA_NO = D13.KENSYU_DATA_NO AND ")
            sbSql.AppendLine("   D54.KENSYU_MEI_SEQ = D13.KENSYU_MEI_SEQ AND ")
            sbSql.AppendLine("   D54.KAISYA_CD = '" & gstrKaiCd & "' ")

            '品
            sbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            sbSql.AppendLine("  (D08.HIN_CD = M52.HIN_CD AND ")
            sbSql.AppendLine("   M52.KAISYA_CD = '" & gstrKaiCd & "') ")

            '得意先
            sbSql.AppendLine(" LEFT JOIN M32_TOKSK AS M32T ON ")
            sbSql.AppendLine("   M32T.TOKSK_CD = D08.TOKSK_CD AND ")
            sbSql.AppendLine("   M32T.KAISYA_CD = '" & gstrKaiCd & "' ")

            '請求先
            sbSql.AppendLine(" LEFT JOIN M32_TOKSK AS M32S ON ")
            ' Two aliases of M32_TOKSK: M32T is matched on D08.TOKSK_CD, and M32S on
            ' M32T.SEQSK_CD. Only M32S is read, by the SeqskCdCsv filter.
            sbSql.AppendLine("   M32S.TOKSK_CD = M32T.SEQSK_CD AND ")
            sbSql.AppendLine("   M32S.KAISYA_CD = '" & gstrKaiCd & "'")

            '現場
            sbSql.AppendLine(" LEFT JOIN M33_GENBA AS M33 ON ")
            ' None of M33's columns are selected. Like M32T and M32S, it is joined but not read by
            ' SetToStruct.
            sbSql.AppendLine("   M33.TOKSK_CD = D08.TOKSK_CD AND ")
            sbSql.AppendLine("   M33.GENBA_CD = D08.GENBA_CD AND ")
            sbSql.AppendLine("   M33.KAISYA_CD = '" & gstrKaiCd & "' ")

            '品種
            sbSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            sbSql.AppendLine("  (D08.HIN_SYU_CD = M62.HIN_SYU_CD AND ")
            sbSql.AppendLine("   M62.KAISYA_CD = '" & gstrKaiCd & "') ")

            ''作成者、更新者
            sbSql.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
            ' Supplies INPMAN_RM from the D13.INPMAN code. SetToStruct does not read that alias.
            sbSql.AppendLine("   M29_INP.TAN_CD = D13.INPMAN AND ")
            sbSql.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' strJyouken always holds at least the company condition, so WHERE is never empty.
            sbSql.AppendLine("WHERE ")
            sbSql.AppendLine(strJyouken)
            sbSql.AppendLine("ORDER BY ")
            With m_Joken
                ' With no OrderBy set, rows are sorted by order number, order line, date, then
                ' HENK_DATA_NO. The last key keeps join-repeated rows of one record next to each
                ' other for GetDenpyoLst.
                If .OrderBy = "" Then
                    sbSql.AppendLine(" D13.JDATA_NO ASC, D13.JMEI_SEQ ASC, D13.HENK_YMD ASC, D13.HENK_DATA_NO ASC ")
                Else
                    ' OrderBy is inserted verbatim. It must be valid ORDER BY text that uses the
                    ' aliases defined in this query.
                    sbSql.AppendLine(" " & .OrderBy & " ")
                End If

            End With
        End With

        ' Returns the full statement. The caller executes it against m_Com01.
        Return sbSql.ToString

    End Function

    '/// <summary>
    '/// データをハンデン構造体に設定
    '/// </summary>
    Private Shadows Sub SetToStruct(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypHenkyak)

        '一旦構造体初期化
        PO_Struct.Initialize()

        ' D13 columns are read by their own names from D13.*. They have no ISNULL wrapping, so a
        ' NULL in a numeric or date column makes the conversion throw, and the calling method
        ' catches it.
        With PI_dr
            ' Text values are trimmed because fixed-width columns come back padded, e.g. JYU_NO
            ' loses the leading spaces that Insert_D13_HENKYAK added.
            PO_Struct.KAISYA_CD = .Item("KAISYA_CD").ToString.Trim
            ' The boxed value is converted implicitly to the Integer field on assignment.
            PO_Struct.HENK_DATA_NO = .Item("HENK_DATA_NO")
            PO_Struct.SYUKKA_DATA_NO = .Item("SYUKKA_DATA_NO")

            PO_Struct.KENSYU_DATA_NO = .Item("KENSYU_DATA_NO")
            PO_Struct.KENSYU_MEI_SEQ = .Item("KENSYU_MEI_SEQ")

            PO_Struct.JDATA_NO = .Item("JDATA_NO")
            PO_Struct.JYU_NO = .Item("JYU_NO").ToString.Trim
            PO_Struct.JMEI_SEQ = .Item("JMEI_SEQ")

            PO_Struct.HENK_YMD = .Item("HENK_YMD").ToString.Trim
            PO_Struct.END_YMD = .Item("END_YMD").ToString.Trim
            PO_Struct.HENK_SUR = .Item("HENK_SUR")

            PO_Struct.SOUKO_CD = .Item("SOUKO_CD").ToString.Trim

            PO_Struct.D54_BIKOU = .Item("D54_BIKOU").ToString.Trim 'CLS_Henk_SQL側に行備考・冷通終了日(赤伝)フィールドあり
            PO_Struct.D54_LEASE_END_AKA_FL = .Item("D54_LEASE_END_AKA_FL") 'CLS_Henk_SQL側に行備考・冷通終了日(赤伝)フィールドあり
            ' The invariant format info keeps "/" and ":" literal, so the timestamp text does not
            ' change with the machine's regional settings.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.CHG_YMD = CDate(.Item("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN").ToString.Trim
            ' Overwrites the -1 from Initialize with the stored version. This is the value callers
            ' later pass to Lock_D13_HENKYAKU as PI_OldCnter.
            PO_Struct.CNTER = .Item("CNTER")
        End With

        '戻り値用の出荷データ
        With PO_Struct.D08_Syukka
            ' These aliases come from the D08 join. ISNULL guarantees a value even when no D08 row
            ' exists, e.g. SYUKKA_SUR then reads as 0.
            .SYUKKA_SUR = PI_dr.Item("D08_SYUKKA_SUR")
            .START_YMD = PI_dr.Item("D08_START_YMD").ToString.Trim
            .HAIT_YMD = PI_dr.Item("D08_HAIT_YMD").ToString.Trim
            .TOKSK_CD = PI_dr.Item("D08_TOKSK_CD").ToString.Trim
            .GENBA_CD = PI_dr.Item("D08_GENBA_CD").ToString.Trim
            .SOUKO_CD = PI_dr.Item("D08_SOUKO_CD").ToString.Trim

            .HIN_CD = PI_dr.Item("D08_HIN_CD").ToString.Trim
            .HIN_NM1 = PI_dr.Item("D08_HIN_NM1").ToString.Trim
            .KIKAKU = PI_dr.Item("D08_KIKAKU").ToString.Trim
            .TANKA = PI_dr.Item("D08_TANKA")
            .GENTANKA = PI_dr.Item("D08_GENTANKA")
            .HIN_SYU_CD = PI_dr.Item("D08_HIN_SYU_CD").ToString.Trim
            .SIRSK_CD = PI_dr.Item("D08_SIRSK_CD").ToString.Trim
            .HAIT_KBN = PI_dr.Item("D08_HAIT_KBN").ToString.Trim
            .HENK_KBN = PI_dr.Item("D08_HENK_KBN").ToString.Trim
            ' CInt is explicit here. The neighbouring numeric fields rely on implicit conversion
            ' from the boxed column value.
            .HOSYO_NISSU = CInt(PI_dr.Item("D08_HOSYO_NISSU"))
            .HEN_SUMI_FL = PI_dr.Item("D08_HEN_SUMI_FL")
            .HEN_SUMI_SUR = PI_dr.Item("D08_HEN_SUMI_SUR")
            .M62_HIN_SYU_RM = PI_dr.Item("M62_HIN_SYU_RM").ToString.Trim

            .M62_HIN_SYU_BNR = PI_dr.Item("M62_HIN_SYU_BNR")

            ''受注マスタ
            With .JyuHd
                .TOKSK_NM1 = PI_dr.Item("D06_TOKSK_NM1").ToString.Trim
                .TOKSK_NM2 = PI_dr.Item("D06_TOKSK_NM2").ToString.Trim
                .GENBA_NM1 = PI_dr.Item("D06_GENBA_NM1").ToString.Trim
                .GENBA_NM2 = PI_dr.Item("D06_GENBA_NM2").ToString.Trim
                .POST_NO = PI_dr.Item("D06_POST_NO").ToString.Trim
                .ADR1 = PI_dr.Item("D06_ADR1").ToString.Trim
                .ADR2 = PI_dr.Item("D06_ADR2").ToString.Trim
                .TELNO = PI_dr.Item("D06_TELNO").ToString.Trim
                .HAIT_TIME = PI_dr.Item("D06_HAIT_TIME").ToString.Trim
                .TOKSK_TNO = PI_dr.Item("D06_TOKSK_TNO").ToString.Trim
                .GOTANTOU = PI_dr.Item("D06_GOTANTOU").ToString.Trim
                ' Gets 1 when D06 did not join, because of the ISNULL default in MakeSqlRead.
                .GENKAKE_FL = PI_dr.Item("D06_GENKAKE_FL")
                .TAX_PROC_FL = PI_dr.Item("D06_TAX_PROC_FL")
                .TAN_CD = PI_dr.Item("D06_TAN_CD").ToString.Trim
                .BUKA_CD = PI_dr.Item("D06_BUKA_CD").ToString.Trim
                .JIGYOU_CD = PI_dr.Item("D06_JIGYOU_CD").ToString.Trim
                .KENMEI = PI_dr.Item("D06_KENMEI").ToString.Trim
                .TEKI_CD = PI_dr.Item("D06_TEKI_CD").ToString.Trim
                .TEKI_NM = PI_dr.Item("D06_TEKI_NM").ToString.Trim
                .MEMO = PI_dr.Item("D06_MEMO").ToString.Trim
                ' This is the D06 row's own counter, separate from the D13 CNTER stored on the
                ' outer struct.
                .CNTER = PI_dr.Item("D06_CNTER")
            End With

            ' LINE_NO through CHECK_MK are copied here. JDATA_NO and JMEI_SEQ of JyuBd are not set
            ' in this method.
            With .JyuBd
                'JDATA_NOとJMEI_SEQはD08.syukkaから取得
                .LINE_NO = PI_dr.Item("D07_LINE_NO")
                .DENKU_CD = PI_dr.Item("D07_DENKU_CD").ToString.Trim
                .SYUKKA_FL = PI_dr.Item("D07_SYUKKA_FL")

                .KAZEI_CD = PI_dr.Item("D07_KAZEI_CD").ToString.Trim
                .ZEIRIT = PI_dr.Item("D07_ZEIRIT")
                .TANI_NM = PI_dr.Item("D07_TANI_NM").ToString.Trim
                .HENK_YMD = PI_dr.Item("D07_HENK_YMD").ToString.Trim
                .TUKISU = PI_dr.Item("D07_TUKISU")
                .NISSU = PI_dr.Item("D07_NISSU")
                .BIKOU = PI_dr.Item("D07_BIKOU").ToString.Trim
                .CHECK_MK = PI_dr.Item("D07_CHECK_MK")
            End With

        End With
    End Sub


#Region "DB更新処理"

    ''' <summary>
    ''' Reads CNTER with an update lock so that a following update or delete of the same record
    ''' cannot run alongside another session. The lock holds only until the surrounding transaction
    ''' ends. Returns 0 on success, -100 on a version mismatch, -150 when no row matches, and -255
    ''' otherwise.
    ''' </summary>
    Public Function Lock_D13_HENKYAKU(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1, Optional ByVal PI_MeiSeq As Integer = 0) As Integer
        ' Both LockErr and other errors leave this -255 default. Only their messages differ.
        Lock_D13_HENKYAKU = -255

        Dim strErrMsg As String = ""
        Dim cls_ret As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        ' Stays empty, so the messages below contain no extra mode text where it is inserted.
        Dim strMode As String = ""      '％ｼﾞｮ中

        Try
            PO_ErrMsg = ""

            strSQL = ""
            ' UPDLOCK makes a concurrent session that locks the same row with UPDLOCK wait or
            ' fail. That outcome is mapped to LockErr by the Select Case below.
            strSQL = strSQL & "SELECT CNTER FROM D13_HENKYAK WITH (UPDLOCK) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HENK_DATA_NO = " & PI_DataNo & " AND "

            '明細有りの場合
            If PI_MeiSeq <> 0 Then
                ' A non-zero PI_MeiSeq narrows the lock to one JMEI_SEQ. With 0, every row with
                ' that HENK_DATA_NO is locked.
                strSQL = strSQL & " JMEI_SEQ = " & PI_MeiSeq & " AND "
            End If

            ' Unlike the company condition in MakeSqlRead, this caller-supplied code is
            ' quote-escaped.
            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ds = New DataSet
            ' A successful read returns at least one row. Only row 0's CNTER is checked, even if
            ' several rows were locked.
            cls_ret = m_Com01.ExecuteAdapter(strSQL, ds, "")

            ' PI_OldCnter = -1 skips the version check. Otherwise a difference counts as a
            ' concurrent change. Example: read with CNTER 3, now stored as 4, so the method
            ' returns -100.
            Select Case cls_ret

                Case Com01Def.Com01Err.Ok
                    '正常
                    If PI_OldCnter = -1 OrElse CInt(ds.Tables(0).Rows(0).Item("CNTER")) = PI_OldCnter Then
                        '読込時のCNTERと等しい
                    Else
                        '異常
                        '-----
                        '2：ロック失敗
                        Lock_D13_HENKYAKU = -100
                        '他処理から更新が行われています
                        PO_ErrMsg = "対象の" & strMode & "返却データに対して、他処理から更新が行われています。" & vbCrLf & "(返却データ　返却データNo[" & PI_DataNo & "])"
                        Exit Try
                    End If

                ' Inv here means the row is gone since it was read. It gets its own -150 code so
                ' callers can tell it apart from a version conflict.
                Case Com01Def.Com01Err.Inv
                    '既に削除されています
                    '-----
                    '2：ロック失敗
                    Lock_D13_HENKYAKU = -150
                    PO_ErrMsg = "対象の" & strMode & "返却データは既に削除されています。" & vbCrLf & "(返却データ　返却データNo[" & PI_DataNo & "])"
                    Exit Try

                ' The record is busy in another process. No special code is set, so the result
                ' stays -255.
                Case Com01Def.Com01Err.LockErr
                    '他で処理中
                    '-----
                    '2：ロック失敗
                    PO_ErrMsg = "他の処理で処理中のため更新できません。" & vbCrLf & "(返却データ　返却データNo[" & PI_DataNo & "])"
                    Exit Try

                ' Any other result from ExecuteAdapter ends with a generic lock-failure message
                ' and -255.
                Case Else

                    'その他はここでエラー終了
                    '-------------------------
                    '2：ロック失敗
                    PO_ErrMsg = "対象の" & strMode & "返却データのロックに失敗しました。" & vbCrLf & "(返却データ　返却データNo[" & PI_DataNo & "])"
                    Exit Try

            End Select

            '正常
            '----
            Lock_D13_HENKYAKU = 0

        Catch ex As Exception
            Dim strMsg As String = ex.Message
            Dim trace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = strMsg + vbCrLf + vbCrLf + trace.GetMethod.ReflectedType.ToString + vbCrLf + trace.GetMethod.Name
            Exit Try
        Finally
            Try
                If Not IsNothing(ds) Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function


    ''' <summary>
    ''' Builds and runs one INSERT from the struct. It returns 0 on success and -255 on failure,
    ''' with a message in PO_ErrMsg. The nested D08_Syukka, the D54 fields and CNTER are not
    ''' written.
    ''' </summary>
    Public Function Insert_D13_HENKYAK(ByRef PI_UriHenkyak As gtypHenkyak, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' Every non-Ok path below leaves this value. The messages tell duplicate key, busy and
        ' other failures apart.
        Insert_D13_HENKYAK = -255

        Dim strErrMsg As String = ""
        Dim cls_ret As Com01Def.Com01Err

        Dim sbSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            '------------------------------
            ' D13_HENKYAK INSERT
            '------------------------------
            sbSql.Length = 0
            ' The column list and the VALUES list must stay in the same order. Both hold 18
            ' entries, so adding a column means adding a value at the same position.
            sbSql.AppendLine("INSERT INTO D13_HENKYAK (")
            sbSql.AppendLine(" KAISYA_CD, ")

            sbSql.AppendLine(" HENK_DATA_NO, ")
            sbSql.AppendLine(" SYUKKA_DATA_NO, ")

            sbSql.AppendLine(" KENSYU_DATA_NO, ")
            sbSql.AppendLine(" KENSYU_MEI_SEQ, ")

            ' 一覧表示用返却日は主キーに入ってる
            sbSql.AppendLine(" HENK_YMD, ")

            sbSql.AppendLine(" JDATA_NO, ")
            sbSql.AppendLine(" JYU_NO, ")
            sbSql.AppendLine(" JMEI_SEQ, ")
            sbSql.AppendLine(" END_YMD, ")
            sbSql.AppendLine(" HENK_SUR, ")

            sbSql.AppendLine(" SOUKO_CD, ")

            sbSql.AppendLine(" MNT_PG_ID, ")
            sbSql.AppendLine(" MNT_PC_NM, ")
            sbSql.AppendLine(" TRK_YMD, ")
            sbSql.AppendLine(" MNT_YMD, ")
            sbSql.AppendLine(" CHG_YMD, ")
            sbSql.AppendLine(" INPMAN ")

            sbSql.AppendLine(") VALUES (")
            ' The company comes from gstrKaiCd, not from PI_UriHenkyak.KAISYA_CD.
            sbSql.AppendLine(" '" & gstrKaiCd & "', ")

            sbSql.AppendLine(" " & PI_UriHenkyak.HENK_DATA_NO & ", ")
            sbSql.AppendLine(" " & PI_UriHenkyak.SYUKKA_DATA_NO & ", ")

            sbSql.AppendLine(" " & PI_UriHenkyak.KENSYU_DATA_NO & ", ")
            sbSql.AppendLine(" " & PI_UriHenkyak.KENSYU_MEI_SEQ & ", ")

            ' 一覧表示用返却日は主キーに入ってる
            sbSql.AppendLine(" '" & Replace(PI_UriHenkyak.HENK_YMD, "'", "''") & "', ")

            sbSql.AppendLine(" " & PI_UriHenkyak.JDATA_NO & ", ")
            ' Trimmed and left-padded to 9 characters, matching the padding MakeSqlRead applies to
            ' its JYU_NO bounds. Example: "45" is stored as seven spaces then "45".
            sbSql.AppendLine(" '" & Replace(PI_UriHenkyak.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")
            sbSql.AppendLine(" " & PI_UriHenkyak.JMEI_SEQ & ", ")
            sbSql.AppendLine(" '" & Replace(PI_UriHenkyak.END_YMD, "'", "''") & "', ")
            ' The Decimal is converted to text by string concatenation and written as an unquoted
            ' numeric literal.
            sbSql.AppendLine(" " & PI_UriHenkyak.HENK_SUR & ", ")

            sbSql.AppendLine(" '" & Replace(PI_UriHenkyak.SOUKO_CD, "'", "''") & "', ")

            ' MNT_PG_ID is always written as the fixed text 'D57'.
            sbSql.AppendLine(" 'D57', ")
            sbSql.AppendLine(" '" & gstrTanmatuName & "', ")
            ' The same PI_MntYmd text fills TRK_YMD, MNT_YMD and CHG_YMD, so a new row has all
            ' three timestamps equal. SetToStruct later reads them back through CDate, so the text
            ' must convert to a date.
            sbSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            sbSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            sbSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' gstrInpMan and gstrTanmatuName are inserted without quote doubling.
            sbSql.AppendLine(" '" & gstrInpMan & "' ")
            sbSql.AppendLine(")")

            ' RunSql reports failures through its return code. Those are mapped to messages below,
            ' while exceptions go to the Catch block.
            cls_ret = m_Com01.RunSql(sbSql.ToString, 0)
            ' A duplicate primary key gets a message listing every key-related value, so the user
            ' can identify the conflicting record.
            If cls_ret = Com01Def.Com01Err.PrKeyErr Then
                '２重登録
                '---------
                '2:ロック失敗
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf _
                        & "(返却データ　返却データNo[" & PI_UriHenkyak.HENK_DATA_NO & "]" & _
                              "  出荷データNo[" & PI_UriHenkyak.SYUKKA_DATA_NO & "]　検収データNo[" & PI_UriHenkyak.KENSYU_DATA_NO & "]" & _
                              " 検収明細SEQ[" & PI_UriHenkyak.KENSYU_MEI_SEQ & "]" & _
                              " 返却日[" & PI_UriHenkyak.HENK_YMD & "]　受注データNo[" & PI_UriHenkyak.JDATA_NO & "]　受注明細SEQ[" & PI_UriHenkyak.JMEI_SEQ & "])"

                Exit Try

            ElseIf cls_ret = Com01Def.Com01Err.LockErr Then
                '他で処理中
                '-----
                '2：ロック失敗
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf _
                    & "(返却データ　返却データNo[" & PI_UriHenkyak.HENK_DATA_NO & "]" & _
                          "  出荷データNo[" & PI_UriHenkyak.SYUKKA_DATA_NO & "]　検収データNo[" & PI_UriHenkyak.KENSYU_DATA_NO & "]" & _
                          " 検収明細SEQ[" & PI_UriHenkyak.KENSYU_MEI_SEQ & "]" & _
                          " 返却日[" & PI_UriHenkyak.HENK_YMD & "]　受注データNo[" & PI_UriHenkyak.JDATA_NO & "]　受注明細SEQ[" & PI_UriHenkyak.JMEI_SEQ & "])"
                Exit Try

            ElseIf cls_ret <> Com01Def.Com01Err.Ok Then

                '異常
                '-----
                '2：ロック失敗
                PO_ErrMsg = "返却データの追加に失敗しました。" & vbCrLf _
                & "(返却データ　返却データNo[" & PI_UriHenkyak.HENK_DATA_NO & "]" & _
                      "  出荷データNo[" & PI_UriHenkyak.SYUKKA_DATA_NO & "]　検収データNo[" & PI_UriHenkyak.KENSYU_DATA_NO & "]" & _
                      " 検収明細SEQ[" & PI_UriHenkyak.KENSYU_MEI_SEQ & "]" & _
                      " 返却日[" & PI_UriHenkyak.HENK_YMD & "]　受注データNo[" & PI_UriHenkyak.JDATA_NO & "]　受注明細SEQ[" & PI_UriHenkyak.JMEI_SEQ & "])"
                Exit Try

            End If

            '正常
            '----
            Insert_D13_HENKYAK = 0

        Catch ex As Exception
            Dim strMsg As String = ex.Message
            Dim trace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = strMsg + vbCrLf + vbCrLf + trace.GetMethod.ReflectedType.ToString + vbCrLf + trace.GetMethod.Name
            Exit Try
        End Try

    End Function

    '----------------------------------------------------------------------/
    'D13_HENKYAKデータ削除(検収データからの呼出し)                        /
    '----------------------------------------------------------------------/
    '（引数）PI_KaisyaCd        ：会社コード
    '        PI_HenkDataNo      ：返却データNo
    '        PO_ErrMsg          ：エラーメッセージ
    '（戻値）0:正常 外:異常
    '----------------------------------------------------------------------/
    Public Function Delete_D13_HENKYAK_Kensyu(ByVal PI_KaisyaCd As String, _
                                   ByVal PI_HenkDataNo As Integer, _
                                   ByRef PO_ErrMsg As String) As Integer
        ' Deletes every D13_HENKYAK row with the given HENK_DATA_NO for the company, whatever its
        ' JMEI_SEQ. Returns 0, or -255 with a message.
        Delete_D13_HENKYAK_Kensyu = -255

        Dim strErrMsg As String = ""
        Dim cls_ret As Com01Def.Com01Err
        Dim strSQL As String
        Dim sbSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            sbSql.Length = 0
            ' No CNTER check is made here. A version check must come from calling
            ' Lock_D13_HENKYAKU first.
            sbSql.AppendLine("DELETE FROM D13_HENKYAK ")
            sbSql.AppendLine("WHERE ")
            ' Only this number and the company limit the delete, so all rows sharing the number
            ' are removed together.
            sbSql.AppendLine(" HENK_DATA_NO = " & PI_HenkDataNo & " AND ")
            sbSql.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' RunSql's result decides the outcome. Only LockErr gets its own message.
            cls_ret = m_Com01.RunSql(sbSql.ToString, 0)

            ' A busy row yields a message and leaves the -255 default.
            If cls_ret = Com01Def.Com01Err.LockErr Then
                '他で処理中
                '2：ロック失敗
                PO_ErrMsg = "他で処理中のため、削除処理ができませんでした。" & vbCrLf _
                            & "(返却データ　返却データNo[" & PI_HenkDataNo & "])"
                Exit Try

            ElseIf cls_ret <> Com01Def.Com01Err.Ok Then

                '異常
                '-----
                '2：ロック失敗

                PO_ErrMsg = "返却データの削除に失敗しました。" & vbCrLf _
                & "(返却データ　返却データNo[" & PI_HenkDataNo & "]"

                ' Closes the bracket opened in the message above, so the number appears as "[n])".
                PO_ErrMsg = PO_ErrMsg & ")"

                Exit Try

            End If

            '正常
            '----
            Delete_D13_HENKYAK_Kensyu = 0

        Catch ex As Exception
            Dim strMsg As String = ex.Message
            Dim trace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = strMsg + vbCrLf + vbCrLf + trace.GetMethod.ReflectedType.ToString + vbCrLf + trace.GetMethod.Name
            Exit Try
        End Try

    End Function

    '----------------------------------------------------------------------/
    'D13_HENKYAKデータ一括削除(検収データからの呼出し)                        /
    '----------------------------------------------------------------------/
    '（引数）PI_KaisyaCd        ：会社コード
    '        PI_KensyuDataNo    ：検収データNo
    '        PO_ErrMsg          ：エラーメッセージ
    '（戻値）0:正常 外:異常
    '----------------------------------------------------------------------/
    Public Function Delete_D13_HENKYAK_Ikkatsu_Kensyu(ByVal PI_KaisyaCd As String, _
                                   ByVal PI_KensyuDataNo As Integer, _
                                   ByRef PO_ErrMsg As String) As Integer
        ' Deletes every D13_HENKYAK row tied to one KENSYU_DATA_NO for the company, which may
        ' cover many HENK_DATA_NO values at once. Returns 0, or -255 with a message.
        Delete_D13_HENKYAK_Ikkatsu_Kensyu = -255

        Dim strErrMsg As String = ""
        Dim cls_ret As Com01Def.Com01Err
        Dim strSQL As String
        Dim sbSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine("DELETE FROM D13_HENKYAK ")
            sbSql.AppendLine("WHERE ")
            ' Unlike Delete_D13_HENKYAK_Kensyu, this keys on KENSYU_DATA_NO, so every sequence and
            ' record under that number is removed.
            sbSql.AppendLine(" KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            sbSql.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' Handled the same way as the single delete. LockErr and other errors both return -255
            ' with different messages.
            cls_ret = m_Com01.RunSql(sbSql.ToString, 0)

            If cls_ret = Com01Def.Com01Err.LockErr Then
                '他で処理中
                '2：ロック失敗
                PO_ErrMsg = "他で処理中のため、削除処理ができませんでした。" & vbCrLf _
                            & "(返却データ　検収データNo[" & PI_KensyuDataNo & "])"
                Exit Try

            ElseIf cls_ret <> Com01Def.Com01Err.Ok Then

                '異常
                '-----
                '2：ロック失敗

                PO_ErrMsg = "返却データの削除に失敗しました。" & vbCrLf _
                & "(返却データ　検収データNo[" & PI_KensyuDataNo & "]"

                PO_ErrMsg = PO_ErrMsg & ")"

                Exit Try

            End If

            '正常
            '----
            Delete_D13_HENKYAK_Ikkatsu_Kensyu = 0

        Catch ex As Exception
            Dim strMsg As String = ex.Message
            Dim trace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = strMsg + vbCrLf + vbCrLf + trace.GetMethod.ReflectedType.ToString + vbCrLf + trace.GetMethod.Name
            Exit Try
        End Try

    End Function

#End Region


End Class
