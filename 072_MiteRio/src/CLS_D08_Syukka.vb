Option Strict On
Imports System.Text
Imports MiteRio.Com01Def
Imports MiteRio.FKDef

''' <summary>
''' Reads, inserts, updates and deletes rows of the D08_SYUKKA table through the Com01 object given
''' to the constructor. It also drives the cancellation of all shipments of one order together with
''' CLS_D06_Jyu and CLS_D11_Uri. Reads are filtered by the public m_Joken, which MakeSqlRead or
''' MakeSqlRead_Reversal turn into SQL text, and SetToStruct maps each result row into a gtypSyukka.
''' Every public function starts its result at -255 and sets 0 only after its last step succeeds, so
''' any early exit reports failure, usually with text in PO_ErrMsg.
''' </summary>
Public Class CLS_D08_Syukka

#Region " 定数定義 "

    '==========================
    ' 定数定義
    '==========================
    Const C_CLASS_NAME As String = "CLS_D08_Syukka"

#End Region

#Region " 変数定義 "
    '==========================
    ' 変数定義
    '==========================
    Dim m_Com01 As Com01

    ''' <summary>
    ''' Search conditions shared by MakeSqlRead and MakeSqlRead_Reversal. Callers fill it before
    ''' calling GetDenpyoLst or GetDenpyoLst_KensyuArai. GetOneDenpyo overwrites it with its own
    ''' key, so conditions set before that call do not survive it.
    ''' </summary>
    Public m_Joken As gtypSearch
    Private m_denkuUriAll() As FK07.gtypFK07Denku
    Private m_hinsyuAll() As FK07.gtypFK07Hinsyu

    Public Enum enmCnterCheck
        CheckAndUpdate
        CheckOnly
        UpdateOnly
        None
    End Enum

    Public Enum enmKouSiji As Integer
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum
#End Region

#Region " 構造体 "

    ''' <summary>
    ''' Filter set for the read queries. A zero number or an empty string switches its condition
    ''' off, so a range can be open at either end. A search for the literal value 0 or for an empty
    ''' code cannot be written this way, except through the two _Blank flags. OrderBy is copied into
    ''' the ORDER BY clause as raw SQL and must refer to the query's table aliases, such as D08.
    ''' </summary>
    Structure gtypSearch
        Dim DataNo_Fr As Integer
        Dim DataNo_To As Integer

        Dim JDataNo_Fr As Integer
        Dim JDataNo_To As Integer

        Dim JyuNo_Fr As String
        Dim JyuNo_To As String

        Dim JMeiSeq_Fr As Integer
        Dim JMeiSeq_To As Integer

        Dim TokskCd As String
        Dim GenbaCd As String
        Dim GenbaCd_Blank As Boolean
        Dim HinCd As String
        Dim HinNm1 As String
        Dim Kikaku As String

        Dim SirskCd As String
        Dim SirskCd_Blank As Boolean

        Dim HenkKbn As String

        Dim HikSyubetu As FKDef.genmHikSyubetu

        Dim StartYmd_Fr As String
        Dim StartYmd_To As String
        Dim HaitYmd_Fr As String
        Dim HaitYmd_To As String

        Dim HenSumiFl As FKDef.genmFindHenSumiFl
        Dim HenSumiYmd_Fr As String
        Dim HenSumiYmd_To As String

        Dim blnRentalOnly As Boolean

        Dim Inpman As String 'eigyou

        Dim OrderBy As String

        ''' <summary>
        ''' Puts every field back to its "no filter" state. The two enum fields are set to All
        ''' explicitly because MakeSqlRead compares them with All, and the enum's default zero value
        ''' need not be All.
        ''' </summary>
        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0

            JDataNo_Fr = 0
            JDataNo_To = 0

            JyuNo_Fr = ""
            JyuNo_To = ""

            JMeiSeq_Fr = 0
            JMeiSeq_To = 0

            TokskCd = ""
            GenbaCd = ""
            GenbaCd_Blank = False
            HinCd = ""
            HinNm1 = ""
            Kikaku = ""

            SirskCd = ""
            SirskCd_Blank = False

            HenkKbn = ""

            HikSyubetu = FKDef.genmHikSyubetu.All

            StartYmd_Fr = ""
            StartYmd_To = ""
            HaitYmd_Fr = ""
            HaitYmd_To = ""

            HenSumiFl = FKDef.genmFindHenSumiFl.All
            HenSumiYmd_Fr = ""
            HenSumiYmd_To = ""

            blnRentalOnly = False

            Inpman = ""

            OrderBy = ""
        End Sub

    End Structure

    ''' <summary>
    ''' One shipment row as returned by the read queries. It holds the D08 columns, the joined order
    ''' header and detail in JyuHd and JyuBd, and the product-class values from M62 and M52.
    ''' HenkZanSur is a quantity computed by the query, not a stored D08 column.
    ''' </summary>
    Structure gtypSyukka
        Dim KAISYA_CD As String
        Dim SYUKKA_DATA_NO As Integer
        Dim JDATA_NO As Integer
        Dim JYU_NO As String
        Dim JMEI_SEQ As Integer
        Dim SYUKKA_SUR As Decimal
        Dim START_YMD As String
        Dim HAIT_YMD As String
        Dim TOKSK_CD As String
        Dim GENBA_CD As String
        Dim DENKU_CD As String
        Dim SOUKO_CD As String
        Dim HIN_CD As String
        Dim HIN_NM1 As String
        Dim KIKAKU As String
        Dim HIN_SYU_CD As String
        Dim SIRSK_CD As String
        Dim HAIT_KBN As String
        Dim HENK_KBN As String
        Dim HOSYO_NISSU As Decimal
        Dim IDLE_VALID_FL As genmIdleValidKbn
        Dim TANKA As Decimal
        Dim GENTANKA As Decimal
        Dim HEN_SUMI_FL As Integer
        Dim HEN_SUMI_SUR As Decimal
        Dim HEN_SUMI_YMD As String
        Dim JyuHd As CLS_D06_Jyu.gtypJyuHd
        Dim JyuBd As CLS_D06_Jyu.gtypJyuBd
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim CHG_YMD As String
        Dim INPMAN As String
        Dim CNTER As Integer

        Dim M62_HIN_SYU_RM As String
        Dim M62_HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Dim M52_JISYA_TASYA_FL As FKDef.genmJisyaTasyaFl

        Dim HenkZanSur As Decimal

        ''' <summary>
        ''' Defaults for a fresh record. SetToStruct calls this before copying a row, so fields it
        ''' does not read keep these values; JyuHd.JDATA_NO, JyuHd.KAISYA_CD and JyuBd.JMEI_SEQ are
        ''' examples. DENKU_CD starts as "B10", one of the two codes matched by
        ''' Delete_R31_SOUKO_HIN_by_JDataNo, and CNTER starts at -1.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            SYUKKA_DATA_NO = 0
            JDATA_NO = 0
            JYU_NO = ""
            JMEI_SEQ = 0
            SYUKKA_SUR = 0
            START_YMD = ""
            HAIT_YMD = ""
            TOKSK_CD = ""
            GENBA_CD = ""
            DENKU_CD = "B10"
            SOUKO_CD = ""
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            HIN_SYU_CD = ""
            SIRSK_CD = ""
            HAIT_KBN = ""
            HENK_KBN = ""
            HOSYO_NISSU = 0
            IDLE_VALID_FL = genmIdleValidKbn.Valid
            TANKA = 0
            GENTANKA = 0
            HEN_SUMI_FL = 0
            HEN_SUMI_SUR = 0
            HEN_SUMI_YMD = ""

            JyuHd.Initialize()
            JyuBd.Initialize()

            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1

            M62_HIN_SYU_RM = ""
            M62_HIN_SYU_BNR = FKDef.genmHinSyuBnr.Hanbai
            M52_JISYA_TASYA_FL = FKDef.genmJisyaTasyaFl.Jisya

            HenkZanSur = 0
        End Sub
    End Structure

#End Region

#Region " 初期処理 "
    ''' <summary>
    ''' The connection wrapper must be supplied. On Nothing, Exit Sub still runs Finally, which
    ''' shows the message box. The object is still created, but m_Com01 stays Nothing and m_Joken is
    ''' never initialised, so later data calls fail inside their own Catch blocks. An exception here
    ''' is absorbed without any message, because strErrMsg is still empty at that point.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        Dim strErrMsg As String = ""

        Try
            If PI_Com01 Is Nothing Then
                strErrMsg = "初期化エラー  PI_Com01がNothingです"
                Exit Sub
            End If
            m_Com01 = PI_Com01

            '検索条件の初期化
            m_Joken.Initialize()

        Catch ex As Exception
            Exit Sub
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_CLASS_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region " 出荷データの取得 "
    ''' <summary>
    ''' Chooses which product classes the _Araigae deletions leave in place. Both deletions always
    ''' keep the three day- and month-based rental classes. HanbaiOnly also keeps Rent_Ikkatu and
    ''' class 102, RentalOnly also keeps Hanbai, Seibi and Messon, and All adds no further
    ''' exclusion.
    ''' </summary>
    Public Enum enmAraikaeTaisyoFl As Integer
        All
        HanbaiOnly
        RentalOnly
    End Enum
    ''' <summary>単伝表の受注データ取得</summary>
    ''' <param name="PI_DataNo"></param>
    ''' <param name="PO_Struct"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypSyukka, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 with PO_Struct filled, 15 when ExecuteAdapter reports Com01Err.Inv, and -255
        ' with a message in PO_ErrMsg on any other failure or exception.
        GetOneDenpyo = -255

        Dim Err As Com01Err
        Dim strSql As String
        Dim DS As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            '-----.初期化
            With m_Joken
                ' Clearing first drops any filters and OrderBy a caller had left in the shared
                ' m_Joken. After the call, m_Joken stays narrowed to this single number, so a
                ' following GetDenpyoLst without new conditions returns the same shipment.
                .Initialize()

                ' Setting both bounds to the same number turns the range into an exact match; for
                ' example, 1234 yields SYUKKA_DATA_NO >= 1234 AND SYUKKA_DATA_NO <= 1234. A value
                ' of 0 switches both bounds off, so the query then returns every shipment of the
                ' company and the first one in SYUKKA_DATA_NO order is taken.
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            strSql = MakeSqlRead()

            DS = New DataSet
            Err = m_Com01.ExecuteAdapter(strSql, DS)
            If Err <> Com01Err.Ok Then
                ' On Inv, 15 is returned with PO_ErrMsg left empty. Callers can therefore tell a
                ' missing shipment from a read failure by the return code alone.
                If Err = Com01Err.Inv Then
                    '-----.該当キーなし
                    GetOneDenpyo = 15
                    Exit Try
                End If
                '-----.読込みエラー
                PO_ErrMsg = "出荷データの読み込みに失敗しました。"
                Exit Try
            End If

            With DS.Tables(0)
                ' Only the first row is used. If the table holds no rows, Rows(0) throws, and the
                ' Catch turns that into a -255 result with the exception text.
                Dim dr As DataRow = .Rows(0)

                Call SetToStruct(dr, PO_Struct)
            End With

            GetOneDenpyo = 0

        Catch ex As Exception
            ' GetFrame(0) of a newly created StackTrace is the current method, so the message
            ' gives the exception text followed by this class and method name.
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            ' Exit Function inside the Catch still runs Finally, so the DataSet is disposed on
            ' every path out.
            Exit Function
        Finally
            '-----.開放処理
            Try
                ' Errors raised while disposing are swallowed, so they cannot replace the result
                ' code already decided.
                If DS IsNot Nothing Then
                    DS.Dispose()
                    DS = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>出荷データの受注データを取得</summary>
    ''' <param name="PO_DataList"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypSyukka), ByRef PO_ErrMsg As String) As Integer
        ' Returns one gtypSyukka for each SYUKKA_DATA_NO matching the current m_Joken. The result
        ' codes are the same as in GetOneDenpyo: 0, 15 for Inv, and -255 otherwise.
        GetDenpyoLst = -255

        Dim Err As Com01Err
        Dim strSql As String
        Dim DS As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' A Nothing list is reported through PO_ErrMsg with -255 instead of throwing.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "出荷データを設定するリストがNothingです"
                Exit Try
            End If
            ' The list is cleared before the query, so on any failure the caller gets an empty
            ' list rather than entries from an earlier call.
            PO_DataList.Clear()

            strSql = MakeSqlRead()

            DS = New DataSet
            Err = m_Com01.ExecuteAdapter(strSql, DS)
            If Err <> Com01Err.Ok Then
                If Err = Com01Err.Inv Then
                    '-----.該当キーなし
                    GetDenpyoLst = 15
                    Exit Try
                End If
                '-----.読込みエラー
                PO_ErrMsg = "出荷データの読み込みに失敗しました。"
                Exit Try
            End If

            With DS.Tables(0)
                ' Merges consecutive rows that share a SYUKKA_DATA_NO into the first of them. The
                ' record is seeded from row 0, and row 0 then matches itself in the loop. Each
                ' change of number pushes the finished record and loads the new row, and the last
                ' record is added after the loop. For numbers 5, 5, 7 the list becomes the first 5
                ' row and the 7 row. Only adjacent repeats merge, so an OrderBy that does not sort
                ' by SYUKKA_DATA_NO can list the same shipment more than once.
                Dim gtypSyukka As New gtypSyukka
                Dim dr As DataRow = .Rows(0)

                Call SetToStruct(dr, gtypSyukka)

                For i As Integer = 0 To .Rows.Count - 1
                    dr = .Rows(i)
                    If CInt(dr("SYUKKA_DATA_NO")) <> gtypSyukka.SYUKKA_DATA_NO Then
                        ' gtypSyukka is a structure, so Add stores a copy, and the following
                        ' SetToStruct does not change entries already in the list.
                        PO_DataList.Add(gtypSyukka)
                        Call SetToStruct(dr, gtypSyukka)
                    End If
                Next
                PO_DataList.Add(gtypSyukka)
            End With

            GetDenpyoLst = 0

        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        Finally
            '-----.開放処理
            Try
                If DS IsNot Nothing Then
                    DS.Dispose()
                    DS = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>出荷データの受注データを取得</summary>
    ''' <param name="PO_DataList"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function GetDenpyoLst_KensyuArai(ByVal PI_JogaiKensyuDataNo As Integer, ByRef PO_DataList As List(Of gtypSyukka), ByRef PO_ErrMsg As String) As Integer
        ' Uses the same grouping and result codes as GetDenpyoLst, but takes its query from
        ' MakeSqlRead_Reversal. That query keeps only shipments with quantity still out once the
        ' returns booked under PI_JogaiKensyuDataNo are counted back. It ignores the HenSumiFl and
        ' HenSumiYmd filters of m_Joken.
        GetDenpyoLst_KensyuArai = -255
        Dim Err As Com01Err
        Dim strSql As String
        Dim DS As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "出荷データを設定するリストがNothingです"
                Exit Try
            End If
            PO_DataList.Clear()
            strSql = MakeSqlRead_Reversal(PI_JogaiKensyuDataNo)

            DS = New DataSet
            Err = m_Com01.ExecuteAdapter(strSql, DS)
            If Err <> Com01Err.Ok Then
                If Err = Com01Err.Inv Then
                    '-----.該当キーなし
                    GetDenpyoLst_KensyuArai = 15
                    Exit Try
                End If
                '-----.読込みエラー
                PO_ErrMsg = "出荷データの読み込み(洗替用)に失敗しました。"
                Exit Try
            End If

            With DS.Tables(0)
                Dim gtypSyukka As New gtypSyukka
                Dim dr As DataRow = .Rows(0)

                Call SetToStruct(dr, gtypSyukka)

                For i As Integer = 0 To .Rows.Count - 1
                    dr = .Rows(i)
                    If CInt(dr("SYUKKA_DATA_NO")) <> gtypSyukka.SYUKKA_DATA_NO Then
                        PO_DataList.Add(gtypSyukka)
                        Call SetToStruct(dr, gtypSyukka)
                    End If
                Next
                PO_DataList.Add(gtypSyukka)
            End With

            GetDenpyoLst_KensyuArai = 0

        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        Finally
            '-----.開放処理
            Try
                If DS IsNot Nothing Then
                    DS.Dispose()
                    DS = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>受注データ取得用SQL文作成</summary>
    ''' <returns></returns>
    Private Function MakeSqlRead() As String
        ' Builds the complete SELECT for the current m_Joken. The WHERE conditions are built first
        ' in the same StringBuilder and saved to strWhere. The builder is then cleared and reused
        ' for the statement that wraps them.
        Dim sbWhere As New StringBuilder
        Dim strWhere As String
        Dim strOrder As String

        sbWhere.Length = 0
        With m_Joken

            ' Each active condition ends in AND. The company condition appended last has none, so
            ' the clause stays valid whatever subset of filters is set.
            If .DataNo_Fr <> 0 Then
                sbWhere.AppendLine(" D08.SYUKKA_DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                sbWhere.AppendLine(" D08.SYUKKA_DATA_NO <= " & .DataNo_To & " AND ")
            End If

            If .JDataNo_Fr <> 0 Then
                sbWhere.AppendLine(" D08.JDATA_NO >= " & .JDataNo_Fr & " AND ")
            End If
            If .JDataNo_To <> 0 Then
                sbWhere.AppendLine(" D08.JDATA_NO <= " & .JDataNo_To & " AND ")
            End If

            If .JMeiSeq_Fr <> 0 Then
                sbWhere.AppendLine(" D08.JMEI_SEQ >= " & .JMeiSeq_Fr & " AND ")
            End If
            If .JMeiSeq_To <> 0 Then
                sbWhere.AppendLine(" D08.JMEI_SEQ <= " & .JMeiSeq_To & " AND ")
            End If

            If .JyuNo_Fr <> "" Then
                ' The value is trimmed and left-padded to nine characters, so the text comparison
                ' orders right-aligned order numbers as numbers. For example, "99" becomes seven
                ' spaces plus "99" and sorts below six spaces plus "100", while the unpadded "99"
                ' would sort above "100". Insert_D08_SYUKKA stores JYU_NO with the same padding.
                sbWhere.AppendLine(" D08.JYU_NO >= '" & SqlText(.JyuNo_Fr.Trim.PadLeft(9)) & "' AND ")
            End If
            If .JyuNo_To <> "" Then
                ' A blank order number sorts below any padded value and would pass the upper bound
                ' alone. This extra clause keeps blank numbers out. With only a non-blank lower
                ' limit, blank numbers already fail the >= test.
                sbWhere.AppendLine(" RTRIM(D08.JYU_NO) <> '' AND ")
                sbWhere.AppendLine(" D08.JYU_NO <= '" & SqlText(.JyuNo_To.Trim.PadLeft(9)) & "' AND ")
            End If

            If .TokskCd <> "" Then
                sbWhere.AppendLine(" D08.TOKSK_CD = '" & SqlText(.TokskCd) & "' AND ")
            End If
            If .GenbaCd <> "" Then
                sbWhere.AppendLine(" D08.GENBA_CD = '" & SqlText(.GenbaCd) & "' AND ")
            End If
            ' This flag is independent of GenbaCd. Setting it together with a non-blank GenbaCd
            ' adds two equalities that no row meets at once, so the result is empty. SQL Server
            ' ignores trailing spaces in = comparisons, so = '' also matches a code made only of
            ' spaces.
            If .GenbaCd_Blank = True Then
                sbWhere.AppendLine(" D08.GENBA_CD = '' AND ")
            End If
            If .HinCd <> "" Then
                sbWhere.AppendLine(" D08.HIN_CD = '" & SqlText(.HinCd) & "' AND ")
            End If
            If .HinNm1 <> "" Then
                sbWhere.AppendLine(" D08.HIN_NM1 = '" & SqlText(.HinNm1) & "' AND ")
            End If
            If .Kikaku <> "" Then
                sbWhere.AppendLine(" D08.KIKAKU = '" & SqlText(.Kikaku) & "' AND ")
            End If

            If .SirskCd <> "" Then
                sbWhere.AppendLine(" D08.SIRSK_CD = '" & SqlText(.SirskCd) & "' AND ")
            End If
            ' Works like GenbaCd_Blank: it is added next to any SirskCd condition and also matches
            ' a supplier code made only of spaces.
            If .SirskCd_Blank = True Then
                sbWhere.AppendLine(" D08.SIRSK_CD = '' AND ")
            End If

            If .HenkKbn <> "" Then
                sbWhere.AppendLine(" D08.HENK_KBN = '" & SqlText(.HenkKbn) & "' AND ")
            End If

            ' Dates are compared as text. The bounds must use the same fixed-width format as the
            ' stored columns for the ranges to order correctly.
            If .StartYmd_Fr <> "" Then
                sbWhere.AppendLine(" D08.START_YMD >= '" & SqlText(.StartYmd_Fr) & "' AND ")
            End If
            If .StartYmd_To <> "" Then
                sbWhere.AppendLine(" D08.START_YMD <= '" & SqlText(.StartYmd_To) & "' AND ")
            End If
            If .HaitYmd_Fr <> "" Then
                sbWhere.AppendLine(" D08.HAIT_YMD >= '" & SqlText(.HaitYmd_Fr) & "' AND ")
            End If
            If .HaitYmd_To <> "" Then
                sbWhere.AppendLine(" D08.HAIT_YMD <= '" & SqlText(.HaitYmd_To) & "' AND ")
            End If

            ' The enum's numeric value is written straight into the SQL. All is the only value
            ' that adds no condition.
            If .HenSumiFl <> genmFindHenSumiFl.All Then
                sbWhere.AppendLine(" D08.HEN_SUMI_FL = " & .HenSumiFl & " AND ")
            End If

            If .HenSumiYmd_Fr <> "" Then
                sbWhere.AppendLine(" D08.HEN_SUMI_YMD >= '" & SqlText(.HenSumiYmd_Fr) & "' AND ")
            End If
            If .HenSumiYmd_To <> "" Then
                sbWhere.AppendLine(" D08.HEN_SUMI_YMD <= '" & SqlText(.HenSumiYmd_To) & "' AND ")
            End If

            ' A shipment whose HIN_SYU_CD has no M62 row is treated as Hanbai for this comparison.
            ' It passes only if Hanbai is at or above Rent_Ikkatu.
            If .blnRentalOnly = True Then
                sbWhere.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & genmHinSyuBnr.Hanbai & ") >= " & genmHinSyuBnr.Rent_Ikkatu & " AND ")
            End If

            If .Inpman <> "" Then
                sbWhere.AppendLine(" D08.INPMAN = '" & SqlText(.Inpman) & "' AND ")
            End If

            ' M52 is left-joined, so a shipment whose product has no M52 row has a NULL flag. That
            ' row is dropped whenever this filter is active.
            If .HikSyubetu <> FKDef.genmHikSyubetu.All Then
                sbWhere.AppendLine(" M52.JISYA_TASYA_FL = " & .HikSyubetu & " AND ")
            End If

            ' The company filter always comes from the global gstrKaiCd. Every join below also
            ' limits its table to the same company.
            sbWhere.AppendLine(" D08.KAISYA_CD = '" & gstrKaiCd & "' ")

            strWhere = sbWhere.ToString
            sbWhere.Length = 0
            sbWhere.AppendLine("SELECT ")
            sbWhere.AppendLine(" D08.*, ")
            ' Quantity still out; for example, 10 shipped with 4 already returned gives 6.
            sbWhere.AppendLine(" (D08.SYUKKA_SUR - D08.HEN_SUMI_SUR) AS HenkZanSur, ")

            ' Each joined column is wrapped in ISNULL with a default and given a prefixed alias.
            ' SetToStruct reads these aliases by name, and its CStr and CInt conversions would
            ' throw on DBNull when a left join finds no match. Renaming an alias here needs the
            ' same change in SetToStruct and in MakeSqlRead_Reversal.
            sbWhere.AppendLine(" ISNULL(D06.TOKSK_NM1, '') AS D06_TOKSK_NM1, ")
            sbWhere.AppendLine(" ISNULL(D06.TOKSK_NM2, '') AS D06_TOKSK_NM2, ")
            sbWhere.AppendLine(" ISNULL(D06.GENBA_NM1, '') AS D06_GENBA_NM1, ")
            sbWhere.AppendLine(" ISNULL(D06.GENBA_NM2, '') AS D06_GENBA_NM2, ")
            sbWhere.AppendLine(" ISNULL(D06.POST_NO, '') AS D06_POST_NO, ")
            sbWhere.AppendLine(" ISNULL(D06.ADR1, '') AS D06_ADR1, ")
            sbWhere.AppendLine(" ISNULL(D06.ADR2, '') AS D06_ADR2, ")
            sbWhere.AppendLine(" ISNULL(D06.TELNO, '') AS D06_TELNO, ")
            sbWhere.AppendLine(" ISNULL(D06.HAIT_TIME, '') AS D06_HAIT_TIME, ")
            sbWhere.AppendLine(" ISNULL(D06.TOKSK_TNO, '') AS D06_TOKSK_TNO, ")
            sbWhere.AppendLine(" ISNULL(D06.GOTANTOU, '') AS D06_GOTANTOU, ")
            sbWhere.AppendLine(" ISNULL(D06.GENKAKE_FL, " & FKDef.genmGenKakeFl.Kake & ") AS D06_GENKAKE_FL, ")
            sbWhere.AppendLine(" ISNULL(D06.TAX_PROC_FL, " & FKDef.genmTaxProcFl.SeiqSoto & ") AS D06_TAX_PROC_FL, ")
            sbWhere.AppendLine(" ISNULL(D06.TAN_CD, '') AS D06_TAN_CD, ")
            sbWhere.AppendLine(" ISNULL(D06.BUKA_CD, '') AS D06_BUKA_CD, ")
            sbWhere.AppendLine(" ISNULL(D06.JIGYOU_CD, '') AS D06_JIGYOU_CD, ")
            sbWhere.AppendLine(" ISNULL(D06.KENMEI, '') AS D06_KENMEI, ")
            sbWhere.AppendLine(" ISNULL(D06.TEKI_CD, '') AS D06_TEKI_CD, ")
            sbWhere.AppendLine(" ISNULL(D06.TEKI_NM, '') AS D06_TEKI_NM, ")
            sbWhere.AppendLine(" ISNULL(D06.MEMO, '') AS D06_MEMO, ")
            sbWhere.AppendLine(" ISNULL(D06.CNTER, 0) AS D06_CNTER, ")

            sbWhere.AppendLine(" ISNULL(D07.LINE_NO, 0) AS D07_LINE_NO, ")
            sbWhere.AppendLine(" ISNULL(D07.DENKU_CD, '') AS D07_DENKU_CD, ")
            sbWhere.AppendLine(" ISNULL(D07.SYUKKA_FL, " & FKDef.genmSyukkaFl.Mi & ") AS D07_SYUKKA_FL, ")
            sbWhere.AppendLine(" ISNULL(D07.KAZEI_CD, '') AS D07_KAZEI_CD, ")
            sbWhere.AppendLine(" ISNULL(D07.ZEIRIT, 0) AS D07_ZEIRIT, ")
            sbWhere.AppendLine(" ISNULL(D07.TANI_NM, '') AS D07_TANI_NM, ")
            sbWhere.AppendLine(" ISNULL(D07.HENK_YMD, '') AS D07_HENK_YMD, ")
            sbWhere.AppendLine(" ISNULL(D07.TUKISU, 0) AS D07_TUKISU, ")
            sbWhere.AppendLine(" ISNULL(D07.NISSU, 0) AS D07_NISSU, ")
            sbWhere.AppendLine(" ISNULL(D07.BIKOU, '') AS D07_BIKOU, ")
            sbWhere.AppendLine(" ISNULL(D07.CHECK_MK, 0) AS D07_CHECK_MK, ")
            sbWhere.AppendLine(" ISNULL(D07.CNTER, 0) AS D07_CNTER, ")

            sbWhere.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS M62_HIN_SYU_RM, ")
            sbWhere.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & FKDef.genmHinSyuBnr.Hanbai & ") AS M62_HIN_SYU_BNR, ")
            sbWhere.AppendLine(" ISNULL(M52.JISYA_TASYA_FL, '') AS M52_JISYA_TASYA_FL, ")
            sbWhere.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

            sbWhere.AppendLine("FROM ")
            sbWhere.AppendLine(" D08_SYUKKA AS D08 ")
            sbWhere.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
            sbWhere.AppendLine("  (D06.JDATA_NO = D08.JDATA_NO AND ")
            sbWhere.AppendLine("   D06.KAISYA_CD = '" & gstrKaiCd & "') ")
            sbWhere.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            sbWhere.AppendLine("  (D07.JDATA_NO = D08.JDATA_NO AND ")
            sbWhere.AppendLine("   D07.JMEI_SEQ = D08.JMEI_SEQ AND ")
            ' Only normal detail lines are joined. A shipment whose detail line has another
            ' GYO_SYU_FL therefore gets the ISNULL defaults for every D07 column.
            sbWhere.AppendLine("   D07.GYO_SYU_FL = " & FKDef.genmGyoSyuFl.NrmLine & " AND ")
            sbWhere.AppendLine("   D07.KAISYA_CD = '" & gstrKaiCd & "') ")
            sbWhere.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            sbWhere.AppendLine("  (D08.HIN_CD = M52.HIN_CD AND ")
            sbWhere.AppendLine("   M52.KAISYA_CD = '" & gstrKaiCd & "') ")
            sbWhere.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
            sbWhere.AppendLine("   M32.TOKSK_CD = D08.TOKSK_CD AND ")
            sbWhere.AppendLine("   M32.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbWhere.AppendLine(" LEFT JOIN M33_GENBA AS M33 ON ")
            sbWhere.AppendLine("   M33.TOKSK_CD = D08.TOKSK_CD AND ")
            sbWhere.AppendLine("   M33.GENBA_CD = D08.GENBA_CD AND ")
            sbWhere.AppendLine("   M33.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbWhere.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            sbWhere.AppendLine("  (D08.HIN_SYU_CD = M62.HIN_SYU_CD AND ")
            sbWhere.AppendLine("   M62.KAISYA_CD = '" & gstrKaiCd & "') ")
            sbWhere.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
            sbWhere.AppendLine("   M29_INP.TAN_CD = D08.INPMAN AND ")
            sbWhere.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

            sbWhere.AppendLine("WHERE ")
            sbWhere.AppendLine(strWhere)

            sbWhere.AppendLine("ORDER BY ")
            ' Without an OrderBy the rows come in SYUKKA_DATA_NO order, which the grouping loops
            ' in GetDenpyoLst and GetDenpyoLst_KensyuArai depend on. A supplied OrderBy replaces
            ' this order entirely and is inserted verbatim.
            If .OrderBy = "" Then
                sbWhere.AppendLine(" D08.SYUKKA_DATA_NO ASC ")
            Else
                sbWhere.AppendLine(" " & .OrderBy & " ")
            End If
            strOrder = sbWhere.ToString
        End With

        Return strOrder
    End Function
    ''' <summary>受注データ取得用SQL文作成</summary>
    ''' <returns></returns>
    Private Function MakeSqlRead_Reversal(ByVal PI_JogaiKensyuDataNo As Integer) As String
        ' Builds the same statement as MakeSqlRead, with three differences. The HenSumiFl and
        ' HenSumiYmd filters are not applied. The HENK subquery joins the returns recorded under
        ' PI_JogaiKensyuDataNo. The remaining quantity is computed as if those returns had not
        ' been booked.
        Dim sbWhere As New StringBuilder
        Dim strWhere As String
        Dim strOrder As String

        sbWhere.Length = 0
        With m_Joken

            If .DataNo_Fr <> 0 Then
                sbWhere.AppendLine(" D08.SYUKKA_DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                sbWhere.AppendLine(" D08.SYUKKA_DATA_NO <= " & .DataNo_To & " AND ")
            End If

            If .JDataNo_Fr <> 0 Then
                sbWhere.AppendLine(" D08.JDATA_NO >= " & .JDataNo_Fr & " AND ")
            End If
            If .JDataNo_To <> 0 Then
                sbWhere.AppendLine(" D08.JDATA_NO <= " & .JDataNo_To & " AND ")
            End If

            If .JMeiSeq_Fr <> 0 Then
                sbWhere.AppendLine(" D08.JMEI_SEQ >= " & .JMeiSeq_Fr & " AND ")
            End If
            If .JMeiSeq_To <> 0 Then
                sbWhere.AppendLine(" D08.JMEI_SEQ <= " & .JMeiSeq_To & " AND ")
            End If

            If .JyuNo_Fr <> "" Then
                sbWhere.AppendLine(" D08.JYU_NO >= '" & SqlText(.JyuNo_Fr.Trim.PadLeft(9)) & "' AND ")
            End If
            If .JyuNo_To <> "" Then
                sbWhere.AppendLine(" RTRIM(D08.JYU_NO) <> '' AND ")
                sbWhere.AppendLine(" D08.JYU_NO <= '" & SqlText(.JyuNo_To.Trim.PadLeft(9)) & "' AND ")
            End If

            If .TokskCd <> "" Then
                sbWhere.AppendLine(" D08.TOKSK_CD = '" & SqlText(.TokskCd) & "' AND ")
            End If
            If .GenbaCd <> "" Then
                sbWhere.AppendLine(" D08.GENBA_CD = '" & SqlText(.GenbaCd) & "' AND ")
            End If
            If .GenbaCd_Blank = True Then
                sbWhere.AppendLine(" D08.GENBA_CD = '' AND ")
            End If
            If .HinCd <> "" Then
                sbWhere.AppendLine(" D08.HIN_CD = '" & SqlText(.HinCd) & "' AND ")
            End If
            If .HinNm1 <> "" Then
                sbWhere.AppendLine(" D08.HIN_NM1 = '" & SqlText(.HinNm1) & "' AND ")
            End If
            If .Kikaku <> "" Then
                sbWhere.AppendLine(" D08.KIKAKU = '" & SqlText(.Kikaku) & "' AND ")
            End If

            If .SirskCd <> "" Then
                sbWhere.AppendLine(" D08.SIRSK_CD = '" & SqlText(.SirskCd) & "' AND ")
            End If
            If .SirskCd_Blank = True Then
                sbWhere.AppendLine(" D08.SIRSK_CD = '' AND ")
            End If

            If .HenkKbn <> "" Then
                sbWhere.AppendLine(" D08.HENK_KBN = '" & SqlText(.HenkKbn) & "' AND ")
            End If

            If .StartYmd_Fr <> "" Then
                sbWhere.AppendLine(" D08.START_YMD >= '" & SqlText(.StartYmd_Fr) & "' AND ")
            End If
            If .StartYmd_To <> "" Then
                sbWhere.AppendLine(" D08.START_YMD <= '" & SqlText(.StartYmd_To) & "' AND ")
            End If
            If .HaitYmd_Fr <> "" Then
                sbWhere.AppendLine(" D08.HAIT_YMD >= '" & SqlText(.HaitYmd_Fr) & "' AND ")
            End If
            If .HaitYmd_To <> "" Then
                sbWhere.AppendLine(" D08.HAIT_YMD <= '" & SqlText(.HaitYmd_To) & "' AND ")
            End If

            If .blnRentalOnly = True Then
                sbWhere.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & genmHinSyuBnr.Hanbai & ") >= " & genmHinSyuBnr.Rent_Ikkatu & " AND ")
            End If

            If .Inpman <> "" Then
                sbWhere.AppendLine(" D08.INPMAN = '" & SqlText(.Inpman) & "' AND ")
            End If

            If .HikSyubetu <> FKDef.genmHikSyubetu.All Then
                sbWhere.AppendLine(" M52.JISYA_TASYA_FL = " & .HikSyubetu & " AND ")
            End If

            ' Keeps only shipments that still have quantity out after this acceptance's returns
            ' are added back. Example: shipped 10 and HEN_SUMI_SUR 10, of which 3 came from this
            ' acceptance, gives 10 > 7, so the row stays. With no returns under it, HENK is NULL,
            ' ISNULL gives 0, and 10 > 10 fails, so the row is dropped.
            sbWhere.AppendLine(" (D08.SYUKKA_SUR > (D08.HEN_SUMI_SUR - ISNULL(HENK.HENK_SUR, 0))) AND ")

            sbWhere.AppendLine(" D08.KAISYA_CD = '" & gstrKaiCd & "' ")

            strWhere = sbWhere.ToString
            sbWhere.Length = 0
            sbWhere.AppendLine("SELECT ")
            sbWhere.AppendLine(" D08.*, ")
            ' Repeats the same arithmetic in the select list, so the kept row in the example above
            ' gets HenkZanSur 3.
            sbWhere.AppendLine(" (D08.SYUKKA_SUR - (D08.HEN_SUMI_SUR - ISNULL(HENK.HENK_SUR,0))) AS HenkZanSur, ")

            sbWhere.AppendLine(" ISNULL(D06.TOKSK_NM1, '') AS D06_TOKSK_NM1, ")
            sbWhere.AppendLine(" ISNULL(D06.TOKSK_NM2, '') AS D06_TOKSK_NM2, ")
            sbWhere.AppendLine(" ISNULL(D06.GENBA_NM1, '') AS D06_GENBA_NM1, ")
            sbWhere.AppendLine(" ISNULL(D06.GENBA_NM2, '') AS D06_GENBA_NM2, ")
            sbWhere.AppendLine(" ISNULL(D06.POST_NO, '') AS D06_POST_NO, ")
            sbWhere.AppendLine(" ISNULL(D06.ADR1, '') AS D06_ADR1, ")
            sbWhere.AppendLine(" ISNULL(D06.ADR2, '') AS D06_ADR2, ")
            sbWhere.AppendLine(" ISNULL(D06.TELNO, '') AS D06_TELNO, ")
            sbWhere.AppendLine(" ISNULL(D06.HAIT_TIME, '') AS D06_HAIT_TIME, ")
            sbWhere.AppendLine(" ISNULL(D06.TOKSK_TNO, '') AS D06_TOKSK_TNO, ")
            sbWhere.AppendLine(" ISNULL(D06.GOTANTOU, '') AS D06_GOTANTOU, ")
            sbWhere.AppendLine(" ISNULL(D06.GENKAKE_FL, " & FKDef.genmGenKakeFl.Kake & ") AS D06_GENKAKE_FL, ")
            sbWhere.AppendLine(" ISNULL(D06.TAX_PROC_FL, " & FKDef.genmTaxProcFl.SeiqSoto & ") AS D06_TAX_PROC_FL, ")
            sbWhere.AppendLine(" ISNULL(D06.TAN_CD, '') AS D06_TAN_CD, ")
            sbWhere.AppendLine(" ISNULL(D06.BUKA_CD, '') AS D06_BUKA_CD, ")
            sbWhere.AppendLine(" ISNULL(D06.JIGYOU_CD, '') AS D06_JIGYOU_CD, ")
            sbWhere.AppendLine(" ISNULL(D06.KENMEI, '') AS D06_KENMEI, ")
            sbWhere.AppendLine(" ISNULL(D06.TEKI_CD, '') AS D06_TEKI_CD, ")
            sbWhere.AppendLine(" ISNULL(D06.TEKI_NM, '') AS D06_TEKI_NM, ")
            sbWhere.AppendLine(" ISNULL(D06.MEMO, '') AS D06_MEMO, ")
            sbWhere.AppendLine(" ISNULL(D06.CNTER, 0) AS D06_CNTER, ")

            sbWhere.AppendLine(" ISNULL(D07.LINE_NO, 0) AS D07_LINE_NO, ")
            sbWhere.AppendLine(" ISNULL(D07.DENKU_CD, '') AS D07_DENKU_CD, ")
            sbWhere.AppendLine(" ISNULL(D07.SYUKKA_FL, " & FKDef.genmSyukkaFl.Mi & ") AS D07_SYUKKA_FL, ")
            sbWhere.AppendLine(" ISNULL(D07.KAZEI_CD, '') AS D07_KAZEI_CD, ")
            sbWhere.AppendLine(" ISNULL(D07.ZEIRIT, 0) AS D07_ZEIRIT, ")
            sbWhere.AppendLine(" ISNULL(D07.TANI_NM, '') AS D07_TANI_NM, ")
            sbWhere.AppendLine(" ISNULL(D07.HENK_YMD, '') AS D07_HENK_YMD, ")
            sbWhere.AppendLine(" ISNULL(D07.TUKISU, 0) AS D07_TUKISU, ")
            sbWhere.AppendLine(" ISNULL(D07.NISSU, 0) AS D07_NISSU, ")
            sbWhere.AppendLine(" ISNULL(D07.BIKOU, '') AS D07_BIKOU, ")
            sbWhere.AppendLine(" ISNULL(D07.CHECK_MK, 0) AS D07_CHECK_MK, ")
            sbWhere.AppendLine(" ISNULL(D07.CNTER, 0) AS D07_CNTER, ")

            sbWhere.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS M62_HIN_SYU_RM, ")
            sbWhere.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & FKDef.genmHinSyuBnr.Hanbai & ") AS M62_HIN_SYU_BNR, ")
            sbWhere.AppendLine(" ISNULL(M52.JISYA_TASYA_FL, '') AS M52_JISYA_TASYA_FL, ")
            sbWhere.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

            sbWhere.AppendLine("FROM ")
            sbWhere.AppendLine(" D08_SYUKKA AS D08 ")
            sbWhere.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
            sbWhere.AppendLine("  (D06.JDATA_NO = D08.JDATA_NO AND ")
            sbWhere.AppendLine("   D06.KAISYA_CD = '" & gstrKaiCd & "') ")
            sbWhere.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            sbWhere.AppendLine("  (D07.JDATA_NO = D08.JDATA_NO AND ")
            sbWhere.AppendLine("   D07.JMEI_SEQ = D08.JMEI_SEQ AND ")
            sbWhere.AppendLine("   D07.GYO_SYU_FL = " & FKDef.genmGyoSyuFl.NrmLine & " AND ")
            sbWhere.AppendLine("   D07.KAISYA_CD = '" & gstrKaiCd & "') ")


            '会社コード + 検収データNo で検索
            sbWhere.AppendLine(" LEFT JOIN ")
            ' Grouping by SYUKKA_DATA_NO leaves at most one HENK row per shipment, so this join
            ' cannot multiply D08 rows.
            sbWhere.AppendLine("  (SELECT ")
            sbWhere.AppendLine("   SYUKKA_DATA_NO, ")
            sbWhere.AppendLine("   SUM(HENK_SUR) AS HENK_SUR ")
            sbWhere.AppendLine("   FROM ")
            sbWhere.AppendLine("   D13_HENKYAK ")
            sbWhere.AppendLine("   WHERE ")
            ' The acceptance number is concatenated as an integer. A number with no D13 rows
            ' leaves HENK empty, and the query then behaves like MakeSqlRead with a
            ' remaining-quantity filter.
            sbWhere.AppendLine("   KENSYU_DATA_NO = " & PI_JogaiKensyuDataNo & " AND ")
            sbWhere.AppendLine("   KAISYA_CD = '" & gstrKaiCd & "' ")
            sbWhere.AppendLine("   GROUP BY ")
            sbWhere.AppendLine("   SYUKKA_DATA_NO ")
            sbWhere.AppendLine("   ) AS HENK ON ")
            sbWhere.AppendLine("   HENK.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO ")

            sbWhere.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            sbWhere.AppendLine("  (D08.HIN_CD = M52.HIN_CD AND ")
            sbWhere.AppendLine("   M52.KAISYA_CD = '" & gstrKaiCd & "') ")
            sbWhere.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
            sbWhere.AppendLine("   M32.TOKSK_CD = D08.TOKSK_CD AND ")
            sbWhere.AppendLine("   M32.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbWhere.AppendLine(" LEFT JOIN M33_GENBA AS M33 ON ")
            sbWhere.AppendLine("   M33.TOKSK_CD = D08.TOKSK_CD AND ")
            sbWhere.AppendLine("   M33.GENBA_CD = D08.GENBA_CD AND ")
            sbWhere.AppendLine("   M33.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbWhere.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            sbWhere.AppendLine("  (D08.HIN_SYU_CD = M62.HIN_SYU_CD AND ")
            sbWhere.AppendLine("   M62.KAISYA_CD = '" & gstrKaiCd & "') ")
            sbWhere.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
            sbWhere.AppendLine("   M29_INP.TAN_CD = D08.INPMAN AND ")
            sbWhere.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

            sbWhere.AppendLine("WHERE ")
            sbWhere.AppendLine(strWhere)
            sbWhere.AppendLine("ORDER BY ")

            If .OrderBy = "" Then
                sbWhere.AppendLine(" D08.SYUKKA_DATA_NO ASC ")
            Else
                sbWhere.AppendLine(" " & .OrderBy & " ")
            End If
            strOrder = sbWhere.ToString
        End With

        Return strOrder
    End Function

    ''' <summary>SQL文字列リテラル用に単一引用符を二重化</summary>
    ''' <param name="PI_Value"></param>
    ''' <returns></returns>
    Private Shared Function SqlText(ByVal PI_Value As String) As String
        ' Doubles single quotes so a value can sit inside a '...' literal; for example, a'b
        ' becomes a''b. Nothing becomes an empty string, so unset structure string fields can be
        ' passed without a check.
        If PI_Value Is Nothing Then Return ""
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>出荷データの受注データを構造体にセット</summary>
    ''' <param name="PI_dr"></param>
    ''' <param name="PO_Struct"></param>
    ''' <remarks></remarks>
    Private Sub SetToStruct(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypSyukka)
        ' Resets the record first, so nothing from the previous row survives when the grouping
        ' loops reuse the same variable. Every column named below must exist in the result. A
        ' DBNull in any plain D08 column makes its CStr, CInt, CDec or CDate throw, and the
        ' calling read method turns that into -255.
        PO_Struct.Initialize()
        PO_Struct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
        PO_Struct.SYUKKA_DATA_NO = CInt(PI_dr("SYUKKA_DATA_NO"))
        PO_Struct.JDATA_NO = CInt(PI_dr("JDATA_NO"))
        PO_Struct.JMEI_SEQ = CInt(PI_dr("JMEI_SEQ"))
        PO_Struct.JYU_NO = CStr(PI_dr("JYU_NO")).Trim
        PO_Struct.SYUKKA_SUR = CDec(PI_dr("SYUKKA_SUR"))
        PO_Struct.START_YMD = CStr(PI_dr("START_YMD")).Trim
        PO_Struct.HAIT_YMD = CStr(PI_dr("HAIT_YMD")).Trim
        PO_Struct.TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim
        PO_Struct.GENBA_CD = CStr(PI_dr("GENBA_CD")).Trim
        PO_Struct.DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim
        PO_Struct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        PO_Struct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        PO_Struct.HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
        PO_Struct.KIKAKU = CStr(PI_dr("KIKAKU")).Trim
        PO_Struct.TANKA = CDec(PI_dr("TANKA"))
        PO_Struct.GENTANKA = CDec(PI_dr("GENTANKA"))
        PO_Struct.HIN_SYU_CD = CStr(PI_dr("HIN_SYU_CD")).Trim
        PO_Struct.SIRSK_CD = CStr(PI_dr("SIRSK_CD")).Trim
        PO_Struct.HAIT_KBN = CStr(PI_dr("HAIT_KBN")).Trim
        PO_Struct.HENK_KBN = CStr(PI_dr("HENK_KBN")).Trim
        ' CInt rounds a fractional value to the nearest integer, with halves going to the even
        ' neighbour, before the result is widened back to Decimal; for example, 2.5 becomes 2.
        PO_Struct.HOSYO_NISSU = CInt(PI_dr("HOSYO_NISSU"))
        ' Enum fields are read as integers and cast. CType to an enum does not check the value, so
        ' a number with no matching member is kept as is.
        PO_Struct.IDLE_VALID_FL = CType(CInt(PI_dr("IDLE_VALID_FL")), genmIdleValidKbn)
        PO_Struct.HEN_SUMI_FL = CInt(PI_dr("HEN_SUMI_FL"))
        PO_Struct.HEN_SUMI_SUR = CDec(PI_dr("HEN_SUMI_SUR"))
        PO_Struct.HEN_SUMI_YMD = CStr(PI_dr("HEN_SUMI_YMD")).Trim
        PO_Struct.M62_HIN_SYU_RM = CStr(PI_dr("M62_HIN_SYU_RM")).Trim
        PO_Struct.M62_HIN_SYU_BNR = CType(CInt(PI_dr("M62_HIN_SYU_BNR")), FKDef.genmHinSyuBnr)
        PO_Struct.M52_JISYA_TASYA_FL = CType(CInt(PI_dr("M52_JISYA_TASYA_FL")), FKDef.genmJisyaTasyaFl)
        ' The meaning depends on which query produced the row. From MakeSqlRead it is the plain
        ' remaining quantity. From MakeSqlRead_Reversal it is the remaining quantity with one
        ' acceptance's returns added back.
        PO_Struct.HenkZanSur = CDec(PI_dr("HenkZanSur"))

        ' The invariant format keeps "/" and ":" literal whatever the machine's culture is. The
        ' result is fixed-width text in year, month, day, hour, minute, second order, and CDate
        ' throws if the column is DBNull.
        PO_Struct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)

        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim
        PO_Struct.CNTER = CInt(PI_dr("CNTER"))

        ' Only the header and detail fields selected with the D06_ and D07_ prefixes are filled
        ' here. All other members keep their Initialize values.
        With PO_Struct.JyuHd
            .TOKSK_NM1 = CStr(PI_dr("D06_TOKSK_NM1")).Trim
            .TOKSK_NM2 = CStr(PI_dr("D06_TOKSK_NM2")).Trim
            .GENBA_NM1 = CStr(PI_dr("D06_GENBA_NM1")).Trim
            .GENBA_NM2 = CStr(PI_dr("D06_GENBA_NM2")).Trim
            .POST_NO = CStr(PI_dr("D06_POST_NO")).Trim
            .ADR1 = CStr(PI_dr("D06_ADR1")).Trim
            .ADR2 = CStr(PI_dr("D06_ADR2")).Trim
            .TELNO = CStr(PI_dr("D06_TELNO")).Trim
            .HAIT_TIME = CStr(PI_dr("D06_HAIT_TIME")).Trim
            .TOKSK_TNO = CStr(PI_dr("D06_TOKSK_TNO")).Trim
            .GOTANTOU = CStr(PI_dr("D06_GOTANTOU")).Trim
            .GENKAKE_FL = CType(CInt(PI_dr("D06_GENKAKE_FL")), FKDef.genmGenKakeFl)
            .TAX_PROC_FL = CType(CInt(PI_dr("D06_TAX_PROC_FL")), FKDef.genmTaxProcFl)
            .TAN_CD = CStr(PI_dr("D06_TAN_CD")).Trim
            .BUKA_CD = CStr(PI_dr("D06_BUKA_CD")).Trim
            .JIGYOU_CD = CStr(PI_dr("D06_JIGYOU_CD")).Trim
            .KENMEI = CStr(PI_dr("D06_KENMEI")).Trim
            .TEKI_CD = CStr(PI_dr("D06_TEKI_CD")).Trim
            .TEKI_NM = CStr(PI_dr("D06_TEKI_NM")).Trim
            .MEMO = CStr(PI_dr("D06_MEMO")).Trim
            .CNTER = CInt(PI_dr("D06_CNTER"))
        End With
        With PO_Struct.JyuBd
            .LINE_NO = CInt(PI_dr("D07_LINE_NO"))
            .DENKU_CD = CStr(PI_dr("D07_DENKU_CD")).Trim
            .SYUKKA_FL = CType(CInt(PI_dr("D07_SYUKKA_FL")), FKDef.genmSyukkaFl)
            .KAZEI_CD = CStr(PI_dr("D07_KAZEI_CD")).Trim
            .ZEIRIT = CInt(PI_dr("D07_ZEIRIT"))
            .TANI_NM = CStr(PI_dr("D07_TANI_NM")).Trim
            .HENK_YMD = CStr(PI_dr("D07_HENK_YMD")).Trim
            .TUKISU = CDec(PI_dr("D07_TUKISU"))
            .NISSU = CDec(PI_dr("D07_NISSU"))
            .BIKOU = CStr(PI_dr("D07_BIKOU")).Trim
            .CHECK_MK = CInt(PI_dr("D07_CHECK_MK"))
            .CNTER = CInt(PI_dr("D07_CNTER"))
        End With

    End Sub
#End Region

#Region " 出荷データの更新 "

    ''' <summary>出荷取消処理</summary>
    ''' <param name="PI_HdStruct"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function SyukkaTorikesiProc(ByRef PI_HdStruct As CLS_D06_Jyu.gtypJyuHd, _
                                       ByVal PI_JyuHdCnter As Integer, _
                                       ByRef PI_DeleteUriDenLst As List(Of CLS_D11_Uri.gtypUriHd), _
                                       ByVal PI_SyukkaKbnUpd As Boolean, _
                                       ByVal PI_MntYmd As String, _
                                       ByVal PI_CanCommit As Boolean, _
                                       ByRef PO_ErrMsg As String) As Integer
        ' Cancels the shipments of one order, PI_HdStruct.JDATA_NO, in a fixed sequence. It checks
        ' the delivery date against the input window, optionally opens a transaction, and locks
        ' and bumps the order header. It then removes the stock rows tied to the shipments,
        ' deletes the given sales slips, deletes the D08 rows, optionally resets the order's
        ' shipping flags, and finally calls FK01_Update_M57_TANPIN_SoukoNow. It returns 0, the
        ' lock result -150 or -100 unchanged, or -255.
        SyukkaTorikesiProc = -255
        Dim iRtn As Integer
        Dim blnTran As Boolean = False

        Dim gtypUriHd As New CLS_D11_Uri.gtypUriHd

        Try
            PO_ErrMsg = ""

            'クラス宣言
            Dim clsD06_Jyu As New CLS_D06_Jyu(gcnnMain)
            Dim clsD11_Uri As New CLS_D11_Uri(gcnnMain)

            ' HAIT_YMD is compared as text with the global limits. An empty or blank limit
            ' switches its side of the check off.
            If Trim(gunyINP_MIN_YMD) <> "" Then
                If gunyINP_MIN_YMD > PI_HdStruct.HAIT_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、出荷取消できません。"
                    Exit Try
                End If
            End If
            If Trim(gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.HAIT_YMD > gunyINP_MAX_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、出荷取消できません。"
                    Exit Try
                End If
            End If

            ' When PI_CanCommit is False, the caller owns the transaction. This method then never
            ' begins, commits or rolls back, so after a nonzero result the caller must roll back
            ' the work already done.
            If PI_CanCommit = True Then
                If m_Com01.BeginTrans <> Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            'D06 ロック中の場合、以下の処理は行わず終了する
            If PI_JyuHdCnter <> -1 Then
                ' The whole block is skipped when PI_JyuHdCnter is -1. The D08 delete and the flag
                ' reset further down are skipped as well, leaving only the stock delete, the sales
                ' deletes and the closing M57 call.
                iRtn = clsD06_Jyu.Lock_D06_JYU_HD(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_JyuHdCnter)
                Select Case iRtn
                    ' These two lock results are returned to the caller unchanged. Any other
                    ' nonzero result leaves -255, with PO_ErrMsg as set by Lock_D06_JYU_HD.
                    Case -150, -100
                        SyukkaTorikesiProc = iRtn
                        Exit Try
                    Case 0
                        '処理なし
                    Case Else
                        Exit Try
                End Select
                ' The header counter is incremented only after the lock succeeds. A failure here
                ' stops the cancellation before any row is removed.
                iRtn = clsD06_Jyu.Update_D06_JYU_HD_Cnter(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg)
                If iRtn <> 0 Then Exit Try
            End If

            '出荷データに登録されている倉庫商品の累計を戻す
            iRtn = Delete_R31_SOUKO_HIN_by_JDataNo(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg)
            ' The stock delete just called must run before the D08 delete below. It finds the
            ' stock rows by joining D08 on JDATA_NO and would match nothing once those rows are
            ' gone.
            If iRtn <> 0 Then Exit Try

            '売上取消区分を「取消」にする
            For i As Integer = 0 To PI_DeleteUriDenLst.Count - 1
                ' Each slip is copied, its three counters are set to -1, and its update
                ' instruction is set to Del before it is passed on. A Nothing list throws and ends
                ' in the Catch.
                gtypUriHd = PI_DeleteUriDenLst(i)
                gtypUriHd.CNTER = -1
                gtypUriHd.CNTER_Jyu = -1
                gtypUriHd.M32_CNTER = -1

                gtypUriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Del

                ' The first failing slip stops the loop. Slips already deleted are undone only by
                ' a rollback, made here when this method owns the transaction and otherwise by the
                ' caller.
                iRtn = clsD11_Uri.DeleteOneDenpyo(gtypUriHd, PI_MntYmd, False, PO_ErrMsg, False, False)
                If iRtn <> 0 Then
                    'エラーのため終了
                    Exit Try
                End If

            Next

            'D08  PI_HdStruct.JDATA_NO の受注データ全てを削除
            If PI_JyuHdCnter <> -1 Then
                ' Removes every shipment of the order regardless of product class, unlike
                ' Delete_D08_SYUKKA_All_KeizokuJogai used by the _Araigae variant.
                iRtn = Delete_D08_SYUKKA_All(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg)
                If iRtn <> 0 Then Exit Try

                'D06 出荷区分の更新
                If PI_SyukkaKbnUpd = True Then
                    ' When history is enabled, both log inserts must run before the D07 and D06
                    ' updates below. Otherwise the log would hold the already reset flags instead
                    ' of the rows as they were.
                    If gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                        '操作前のヘッダをLOG
                        iRtn = clsD06_Jyu.Insert_DR06_JYU_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                                                 PI_HdStruct.JDATA_NO, _
                                                                 FKDef.genmLogKbn.Update, _
                                                                 PI_MntYmd, _
                                                                 PO_ErrMsg)
                        ' A failed header log stops the method before the detail log and before
                        ' any flag changes.
                        If iRtn <> 0 Then Exit Try
                        '操作前の明細をLOG
                        iRtn = clsD06_Jyu.Insert_DR07_JYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                                     PI_HdStruct.JDATA_NO, _
                                                                     FKDef.genmLogKbn.Update, _
                                                                     PI_MntYmd, _
                                                                     PO_ErrMsg)
                        If iRtn <> 0 Then Exit Try
                    End If
                    ' Detail lines are reset before the header flag, and both updates are stamped
                    ' with PI_MntYmd.
                    iRtn = clsD06_Jyu.Update_D07_JYU_BD_AllMinou(gstrKaiCd, PI_HdStruct.JDATA_NO, PI_MntYmd, PO_ErrMsg)
                    If iRtn <> 0 Then Exit Try

                    ' Runs only when PI_SyukkaKbnUpd is True. Otherwise the D08 rows are gone but
                    ' the order keeps its current shipping flags.
                    iRtn = clsD06_Jyu.Update_D06_JYU_HD_SyukkaAllFl_Mi(gstrKaiCd, PI_HdStruct.JDATA_NO, PI_MntYmd, PO_ErrMsg)
                    If iRtn <> 0 Then Exit Try
                End If
            End If

            ' Runs whatever the header counter was, with the first two arguments empty and the
            ' order number as the key. A nonzero result blocks the commit.
            iRtn = FK01_Update_M57_TANPIN_SoukoNow("", "", PO_ErrMsg, "受注", PI_HdStruct.JDATA_NO)
            If iRtn <> 0 Then Exit Try


            'ここでコミット
            If PI_CanCommit = True Then
                ' Clearing blnTran after Commit keeps the Finally block from rolling back work
                ' that is already committed.
                m_Com01.Commit()
                blnTran = False
            End If

            SyukkaTorikesiProc = 0


        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        Finally
            ' Any path out after BeginTrans that did not reach the commit, whether through Exit
            ' Try or an exception, is rolled back here when this method owns the transaction.
            If PI_CanCommit = True Then
                If blnTran = True Then m_Com01.RollBack() : blnTran = False
            End If
        End Try

    End Function

    ''' <summary>出荷取消処理</summary>
    ''' <param name="PI_HdStruct"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function SyukkaTorikesiProc_Araigae(ByRef PI_HdStruct As CLS_D06_Jyu.gtypJyuHd, _
                                       ByVal PI_JyuHdCnter As Integer, _
                                       ByRef PI_DeleteUriDenLst As List(Of CLS_D11_Uri.gtypUriHd), _
                                       ByVal PI_MntYmd As String, _
                                       ByVal PI_CanCommit As Boolean, _
                                       ByRef PO_ErrMsg As String, _
                                       Optional ByVal PI_InpYmdCheck As Boolean = True, _
                                       Optional ByVal PI_AraikaeTaisyoFl As CLS_D08_Syukka.enmAraikaeTaisyoFl = CLS_D08_Syukka.enmAraikaeTaisyoFl.All) As Integer
        ' Cancellation for reprocessing. It follows SyukkaTorikesiProc, but the input-date check
        ' can be switched off, and the stock and shipment deletes keep the rental classes plus the
        ' classes excluded by PI_AraikaeTaisyoFl. The order's shipping flags and the M57 update
        ' are left untouched.
        SyukkaTorikesiProc_Araigae = -255
        Dim iRtn As Integer
        Dim blnTran As Boolean = False

        Dim gtypUriHd As New CLS_D11_Uri.gtypUriHd

        Try
            PO_ErrMsg = ""

            'クラス宣言
            Dim clsD06_Jyu As New CLS_D06_Jyu(gcnnMain)
            Dim clsD11_Uri As New CLS_D11_Uri(gcnnMain)

            'リース～納品での使用のため
            If PI_InpYmdCheck = True Then
                ' When PI_InpYmdCheck is False, this check is skipped, so shipments whose HAIT_YMD
                ' lies outside the global input window can still be cancelled.
                If Trim(gunyINP_MIN_YMD) <> "" Then
                    If gunyINP_MIN_YMD > PI_HdStruct.HAIT_YMD Then
                        PO_ErrMsg = "指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、出荷取消できません。"
                        Exit Try
                    End If
                End If
                If Trim(gunyINP_MAX_YMD) <> "" Then
                    If PI_HdStruct.HAIT_YMD > gunyINP_MAX_YMD Then
                        PO_ErrMsg = "指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、出荷取消できません。"
                        Exit Try
                    End If
                End If
            End If

            If PI_CanCommit = True Then
                If m_Com01.BeginTrans <> Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            'D06 ロック中の場合、以下の処理は行わず終了する
            If PI_JyuHdCnter <> -1 Then
                ' As in SyukkaTorikesiProc, a counter of -1 skips the lock, the counter bump and
                ' the D08 delete. The filtered stock delete and the sales deletes still run.
                iRtn = clsD06_Jyu.Lock_D06_JYU_HD(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_JyuHdCnter)
                Select Case iRtn
                    Case -150, -100
                        SyukkaTorikesiProc_Araigae = iRtn
                        Exit Try
                    Case 0
                        '処理なし
                    Case Else
                        Exit Try
                End Select
                iRtn = clsD06_Jyu.Update_D06_JYU_HD_Cnter(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg)
                If iRtn <> 0 Then Exit Try
            End If

            '出荷データに登録されている倉庫商品の累計を戻す
            iRtn = Delete_R31_SOUKO_HIN_by_JDataNo_Araigae(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_AraikaeTaisyoFl)
            ' The same PI_AraikaeTaisyoFl goes to this delete and to
            ' Delete_D08_SYUKKA_All_KeizokuJogai, so stock rows are removed for exactly the
            ' shipments deleted afterwards. Passing different values would leave stock rows whose
            ' shipment is gone, or the reverse. This delete must also come before the D08 delete,
            ' which it joins.
            If iRtn <> 0 Then Exit Try

            '売上取消区分を「取消」にする
            For i As Integer = 0 To PI_DeleteUriDenLst.Count - 1
                ' Each slip copy gets the same -1 counters and Del instruction as in
                ' SyukkaTorikesiProc before being deleted.
                gtypUriHd = PI_DeleteUriDenLst(i)
                gtypUriHd.CNTER = -1
                gtypUriHd.CNTER_Jyu = -1
                gtypUriHd.M32_CNTER = -1

                gtypUriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Del

                ' A failing slip ends the method before the D08 delete. The rollback in Finally
                ' applies only when PI_CanCommit is True.
                iRtn = clsD11_Uri.DeleteOneDenpyo(gtypUriHd, PI_MntYmd, False, PO_ErrMsg, False, False)
                If iRtn <> 0 Then
                    'エラーのため終了
                    Exit Try
                End If

            Next

            'D08  PI_HdStruct.JDATA_NO の受注データ全てを削除
            If PI_JyuHdCnter <> -1 Then
                ' Only shipments whose product class the filter allows are deleted. The rest stay
                ' in D08 under the same order number.
                iRtn = Delete_D08_SYUKKA_All_KeizokuJogai(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_AraikaeTaisyoFl)
                If iRtn <> 0 Then Exit Try
            End If
            'ここでコミット
            If PI_CanCommit = True Then
                ' Committing here makes the filtered deletions final. blnTran is cleared so
                ' Finally does not roll them back.
                m_Com01.Commit()
                blnTran = False
            End If

            SyukkaTorikesiProc_Araigae = 0


        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        Finally
            ' Rolls back on every exit that missed the commit, but only for a transaction this
            ' method began.
            If PI_CanCommit = True Then
                If blnTran = True Then m_Com01.RollBack() : blnTran = False
            End If
        End Try

    End Function

    ''' <summary>出荷データの更新[検収データNoによる検収新規処理時に使用]</summary>
    ''' <param name="PI_SyukkaDataNoCsv"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function Update_D08_SYUKKA_Kensyu(ByVal PI_SyukkaDataNoCsv As String, _
                                             ByVal PI_MntYmd As String, _
                                             ByRef PO_ErrMsg As String) As Integer
        ' Recomputes the return totals of the listed shipments from D13_HENKYAK in three
        ' statements that depend on each other's results: quantity first, then flag, then date.
        ' They run without a transaction of their own, so if a later statement fails, the earlier
        ' ones stay applied unless the caller rolls back.
        Update_D08_SYUKKA_Kensyu = -255

        Dim intRows As Integer
        Dim Err As Com01Err
        Dim sbSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine("UPDATE D08_SYUKKA ")
            sbSql.AppendLine("SET ")
            ' HEN_SUMI_SUR becomes the sum of all returns for the shipment; for example, D13 rows
            ' of 3 and 2 give 5. A shipment with no D13 rows gets 0 through IsNull.
            sbSql.AppendLine(" HEN_SUMI_SUR = IsNull(")
            sbSql.AppendLine("   (SELECT SUM(D13.HENK_SUR) FROM D13_HENKYAK AS D13 ")
            sbSql.AppendLine("    WHERE ")
            ' PI_SyukkaDataNoCsv is inserted as raw SQL and must be a comma-separated list of
            ' numbers, such as 101,102. An empty string makes the IN list invalid, and RunSql then
            ' reports a failure.
            sbSql.AppendLine("     D13.SYUKKA_DATA_NO IN (" & PI_SyukkaDataNoCsv & ") AND ")
            sbSql.AppendLine("     D08_SYUKKA.SYUKKA_DATA_NO = D13.SYUKKA_DATA_NO ")
            sbSql.AppendLine("     AND D08_SYUKKA.KAISYA_CD = D13.KAISYA_CD ")
            sbSql.AppendLine("     AND D13.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbSql.AppendLine("    GROUP BY D13.SYUKKA_DATA_NO) ")
            sbSql.AppendLine("   , 0), ")
            sbSql.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            sbSql.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
            ' Only this first statement stamps MNT_YMD and INPMAN and increments CNTER.
            sbSql.AppendLine(" CNTER = CNTER + 1 ")
            sbSql.AppendLine("WHERE  ")
            sbSql.AppendLine(" SYUKKA_DATA_NO IN (" & PI_SyukkaDataNoCsv & ") AND ")
            sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ' A lock conflict gets its own message. Any other non-Ok result gets the general
            ' update-failure text.
            Err = m_Com01.RunSql(sbSql.ToString, intRows)
            If Err = Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。(出荷データ　返却済み数更新)"
                Exit Try
            Else
                If Err <> Com01Err.Ok Then
                    PO_ErrMsg = "出荷データの更新に失敗しました。(出荷データ　返却済み数更新)"
                    Exit Try
                End If
            End If
            ' Zero affected rows means none of the listed shipments exists for the company. Exit
            ' Function then returns -255 with this message.
            If intRows = 0 Then
                PO_ErrMsg = "更新データがありませんでした。(出荷データ　返却済み数更新)"
                Exit Function
            End If

            sbSql.Length = 0
            sbSql.AppendLine("UPDATE D08_SYUKKA ")
            sbSql.AppendLine("SET ")
            ' Uses the HEN_SUMI_SUR just written: 10 shipped with 10 returned gives All, and 10
            ' shipped with 5 returned gives Mi.
            sbSql.AppendLine(" HEN_SUMI_FL = (CASE WHEN (SYUKKA_SUR = HEN_SUMI_SUR) THEN " & FKDef.genmSyukkaFl.All & " ELSE " & FKDef.genmSyukkaFl.Mi & " END)")
            sbSql.AppendLine("WHERE  ")
            sbSql.AppendLine(" SYUKKA_DATA_NO IN (" & PI_SyukkaDataNoCsv & ") AND ")
            sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Touches the same rows as the first statement, so a zero count here can only happen
            ' if they changed in between.
            Err = m_Com01.RunSql(sbSql.ToString, intRows)
            If Err = Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。(出荷データ　返却済みフラグ更新)"
                Exit Try
            Else
                If Err <> Com01Err.Ok Then
                    PO_ErrMsg = "出荷データの更新に失敗しました。(出荷データ　返却済みフラグ更新)"
                    Exit Try
                End If
            End If
            If intRows = 0 Then
                PO_ErrMsg = "更新データがありませんでした。(出荷データ　返却済みフラグ更新)"
                Exit Function
            End If

            sbSql.Length = 0
            sbSql.AppendLine("UPDATE D08 ")
            sbSql.AppendLine("SET ")
            ' The date is the latest HENK_YMD of the shipment's returns, kept only when the flag
            ' just set is All. Partly returned shipments get an empty date, clearing any earlier
            ' one.
            sbSql.AppendLine(" HEN_SUMI_YMD = (CASE WHEN (HEN_SUMI_FL = " & FKDef.genmSyukkaFl.All & ") THEN ISNULL(D13.HENK_YMD,'') ELSE '' END) ")
            sbSql.AppendLine("FROM  ")
            sbSql.AppendLine(" D08_SYUKKA AS D08  ")
            sbSql.AppendLine("LEFT JOIN (  ")
            sbSql.AppendLine(" SELECT  ")
            sbSql.AppendLine("  KAISYA_CD,  ")
            sbSql.AppendLine("  SYUKKA_DATA_NO,  ")
            sbSql.AppendLine("  MAX(HENK_YMD) AS HENK_YMD  ")
            sbSql.AppendLine(" FROM  ")
            sbSql.AppendLine("  D13_HENKYAK  ")
            sbSql.AppendLine(" WHERE  ")
            sbSql.AppendLine("  KAISYA_CD = '" & gstrKaiCd & "'  ")
            sbSql.AppendLine(" GROUP BY  ")
            sbSql.AppendLine("  KAISYA_CD, SYUKKA_DATA_NO  ")
            sbSql.AppendLine(") AS D13 ON  ")
            sbSql.AppendLine(" D08.SYUKKA_DATA_NO = D13.SYUKKA_DATA_NO AND ")
            sbSql.AppendLine(" D08.KAISYA_CD = D13.KAISYA_CD ")
            sbSql.AppendLine("WHERE  ")
            sbSql.AppendLine(" D08.SYUKKA_DATA_NO IN (" & PI_SyukkaDataNoCsv & ") AND ")
            sbSql.AppendLine(" D08.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' The subquery groups every return of the company, but the outer WHERE limits the
            ' update to the listed shipments.
            Err = m_Com01.RunSql(sbSql.ToString, intRows)
            If Err = Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。(出荷データ　返却済日更新)"
                Exit Try
            Else
                If Err <> Com01Err.Ok Then
                    PO_ErrMsg = "出荷データの更新に失敗しました。(出荷データ　返却済日更新)"
                    Exit Try
                End If
            End If
            If intRows = 0 Then
                PO_ErrMsg = "更新データがありませんでした。(出荷データ　返却済日更新)"
                Exit Try
            End If

            Update_D08_SYUKKA_Kensyu = 0

        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>出荷データの更新(原価決定反映用)</summary>
    ''' <param name="PI_JyuHd"></param>
    ''' <param name="PI_JyuBd"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function Update_D08_SYUKKA(ByVal PI_JyuHd As CLS_D06_Jyu.gtypJyuHd, _
                                      ByVal PI_JyuBd As CLS_D06_Jyu.gtypJyuBd, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer
        ' Copies the order header and one detail line onto every D08 row with that JDATA_NO and
        ' JMEI_SEQ, so several shipments of the same line all receive SYUKKA_SUR = PI_JyuBd.SUR.
        ' Returned quantities, flags and DENKU_CD are not touched, and MNT_PG_ID is stamped 'D57'.
        ' If no row matches, it returns -255 with a message.
        Update_D08_SYUKKA = -255

        Dim intRows As Integer

        Dim Err As Com01Err
        Dim sbSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine("UPDATE D08_SYUKKA ")
            sbSql.AppendLine("SET ")
            ' The quantity and prices are concatenated as numbers without quotes. Text fields go
            ' through SqlText inside quotes.
            sbSql.AppendLine(" SYUKKA_SUR = " & PI_JyuBd.SUR & ", ")
            sbSql.AppendLine(" START_YMD = '" & SqlText(PI_JyuHd.START_YMD) & "', ")
            sbSql.AppendLine(" HAIT_YMD = '" & SqlText(PI_JyuHd.HAIT_YMD) & "', ")
            sbSql.AppendLine(" TOKSK_CD = '" & SqlText(PI_JyuHd.TOKSK_CD) & "', ")
            sbSql.AppendLine(" GENBA_CD = '" & SqlText(PI_JyuHd.GENBA_CD) & "', ")
            sbSql.AppendLine(" SOUKO_CD = '" & SqlText(PI_JyuBd.SOUKO_CD) & "', ")
            sbSql.AppendLine(" HIN_CD = '" & SqlText(PI_JyuBd.HIN_CD) & "', ")
            sbSql.AppendLine(" HIN_NM1 = '" & SqlText(PI_JyuBd.HIN_NM1) & "', ")
            sbSql.AppendLine(" KIKAKU = '" & SqlText(PI_JyuBd.KIKAKU) & "', ")
            sbSql.AppendLine(" HIN_SYU_CD = '" & SqlText(PI_JyuBd.HIN_SYU_CD) & "', ")
            sbSql.AppendLine(" TANKA = " & PI_JyuBd.TANKA & ", ")
            sbSql.AppendLine(" GENTANKA = " & PI_JyuBd.GENTANKA & ", ")
            sbSql.AppendLine(" SIRSK_CD = '" & SqlText(PI_JyuBd.SIRSK_CD) & "', ")
            sbSql.AppendLine(" HAIT_KBN = '" & SqlText(PI_JyuBd.HAIT_KBN) & "', ")
            sbSql.AppendLine(" HENK_KBN = '" & SqlText(PI_JyuBd.HENK_KBN) & "', ")
            sbSql.AppendLine(" HOSYO_NISSU = " & PI_JyuBd.HOSYO_NISSU & ", ")
            ' CStr of an enum gives its numeric value as text, which is written here inside
            ' quotes.
            sbSql.AppendLine(" IDLE_VALID_FL = '" & CStr(PI_JyuBd.IDLE_VALID_FL) & "', ")

            sbSql.AppendLine(" MNT_PG_ID = 'D57', ")
            sbSql.AppendLine(" MNT_PC_NM = '" & gstrTanmatuName & "', ")
            sbSql.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            sbSql.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")

            sbSql.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
            sbSql.AppendLine(" CNTER = CNTER + 1 ")
            sbSql.AppendLine("WHERE ")
            ' The match uses the company code from PI_JyuHd, not the global gstrKaiCd.
            sbSql.AppendLine(" JDATA_NO = " & PI_JyuHd.JDATA_NO & " AND ")
            sbSql.AppendLine(" JMEI_SEQ = " & PI_JyuBd.JMEI_SEQ & " AND ")
            sbSql.AppendLine(" KAISYA_CD = '" & PI_JyuHd.KAISYA_CD & "' ")

            ' RunSql returns the affected row count in intRows, which the check below depends on.
            Err = m_Com01.RunSql(sbSql.ToString, intRows)
            If Err = Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(出荷データ　受注データNo[" & PI_JyuHd.JDATA_NO & "]　受注明細SEQ[" & PI_JyuBd.JMEI_SEQ & "])"
                Exit Try
            Else
                If Err <> Com01Err.Ok Then
                    PO_ErrMsg = "出荷データの更新に失敗しました。" & vbCrLf & _
                                "(出荷データ　受注データNo[" & PI_JyuHd.JDATA_NO & "]　受注明細SEQ[" & PI_JyuBd.JMEI_SEQ & "])"
                    Exit Try
                End If
            End If
            ' Zero rows means no shipment exists for that order line. This is treated as a failure
            ' with -255.
            If intRows = 0 Then
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                            "(出荷データ　受注データNo[" & PI_JyuHd.JDATA_NO & "]　受注明細SEQ[" & PI_JyuBd.JMEI_SEQ & "])"
                Exit Try
            End If

            Update_D08_SYUKKA = 0

        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>出荷データの削除(受注データNo単位)</summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function Delete_D08_SYUKKA_All(ByVal PI_KaisyaCd As String, _
                                          ByVal PI_JDataNo As Integer, _
                                          ByRef PO_ErrMsg As String) As Integer
        ' Deletes every D08 row of the order for the given company. Zero deleted rows still
        ' returns 0, unlike the update methods.
        Delete_D08_SYUKKA_All = -255
        Try
            PO_ErrMsg = ""

            Dim Err As Com01Err
            Dim strSql As String = ""

            strSql += "DELETE FROM D08_SYUKKA "
            strSql += "WHERE "
            strSql += " JDATA_NO = " & PI_JDataNo & " AND "
            strSql += " KAISYA_CD = '" & PI_KaisyaCd & "' "

            ' This RunSql overload does not return a row count, so only lock errors and other
            ' errors are told apart.
            Err = m_Com01.RunSql(strSql)
            If Err = Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(出荷データ　データNo[" & PI_JDataNo & "])"
                Exit Try
            Else
                If Err <> Com01Err.Ok Then
                    PO_ErrMsg = "出荷データの更新に失敗しました。" & vbCrLf & _
                                "(出荷データ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                End If
            End If

            Delete_D08_SYUKKA_All = 0

        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>出荷データの削除(受注対象区分により継続するデータを除外)</summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function Delete_D08_SYUKKA_All_KeizokuJogai(ByVal PI_KaisyaCd As String, _
                                                 ByVal PI_JDataNo As Integer, _
                                                 ByRef PO_ErrMsg As String, _
                                                 Optional ByVal PI_SyukkaDeleteFl As CLS_D08_Syukka.enmAraikaeTaisyoFl = CLS_D08_Syukka.enmAraikaeTaisyoFl.All) As Integer
        ' Deletes the order's D08 rows except those in the three rental classes Rent_Higime,
        ' Rent_TukigimeOnly and Rent_TukigimeHiwariNew, which are always kept, and except the
        ' classes named by PI_SyukkaDeleteFl.
        Delete_D08_SYUKKA_All_KeizokuJogai = -255
        Try
            PO_ErrMsg = ""
            Dim Err As Com01Err
            Dim strSql As String = ""

            strSql += "DELETE D08 "
            strSql += "FROM D08_SYUKKA D08 "
            strSql += "LEFT JOIN M62_HIN_SYU AS M62 ON "
            strSql += "M62.HIN_SYU_CD = D08.HIN_SYU_CD AND "
            strSql += "M62.KAISYA_CD = D08.KAISYA_CD "
            strSql += "WHERE "
            ' The NOT IN test is on the left-joined M62 column. A shipment whose HIN_SYU_CD has no
            ' M62 row has NULL here, the test is not true, and the row is kept.
            strSql += " M62.HIN_SYU_BNR NOT IN (" & genmHinSyuBnr.Rent_Higime & "," & genmHinSyuBnr.Rent_TukigimeOnly & "," & genmHinSyuBnr.Rent_TukigimeHiwariNew & ") AND "
            ' Each case adds one more NOT IN clause ending in AND, and All adds none, so the
            ' JDATA_NO condition below always follows a complete AND.
            Select Case PI_SyukkaDeleteFl
                Case enmAraikaeTaisyoFl.HanbaiOnly
                    strSql += " M62.HIN_SYU_BNR NOT IN (" & genmHinSyuBnr.Rent_Ikkatu & "," & 102 & ") AND "
                Case enmAraikaeTaisyoFl.RentalOnly
                    strSql += " M62.HIN_SYU_BNR NOT IN (" & genmHinSyuBnr.Hanbai & "," & genmHinSyuBnr.Seibi & "," & genmHinSyuBnr.Messon & ") AND "
                Case enmAraikaeTaisyoFl.All
            End Select

            strSql += " D08.JDATA_NO = " & PI_JDataNo & " AND "
            strSql += " D08.KAISYA_CD = '" & PI_KaisyaCd & "' "

            Err = m_Com01.RunSql(strSql)
            If Err = Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(出荷データ　データNo[" & PI_JDataNo & "])"
                Exit Try
            Else
                If Err <> Com01Err.Ok Then
                    PO_ErrMsg = "出荷データの更新に失敗しました。" & vbCrLf & _
                                "(出荷データ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                End If
            End If

            Delete_D08_SYUKKA_All_KeizokuJogai = 0

        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>出荷データの登録</summary>
    ''' <param name="PI_Syukka"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function Insert_D08_SYUKKA(ByVal PI_Syukka As gtypSyukka, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer
        ' Inserts one new D08 row. SYUKKA_DATA_NO comes from the caller and is not generated here.
        ' A duplicate key, a lock conflict and any other error each get their own message naming
        ' the shipment, order and line numbers. CNTER is not in the column list.
        Insert_D08_SYUKKA = -255

        Dim Err As Com01Err
        Dim sbSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine("INSERT INTO D08_SYUKKA ( ")
            sbSql.AppendLine(" KAISYA_CD, ")
            sbSql.AppendLine(" SYUKKA_DATA_NO, ")
            sbSql.AppendLine(" JDATA_NO, ")
            sbSql.AppendLine(" JYU_NO, ")
            sbSql.AppendLine(" JMEI_SEQ, ")
            sbSql.AppendLine(" SYUKKA_SUR, ")
            sbSql.AppendLine(" START_YMD, ")
            sbSql.AppendLine(" HAIT_YMD, ")
            sbSql.AppendLine(" TOKSK_CD, ")
            sbSql.AppendLine(" GENBA_CD, ")
            sbSql.AppendLine(" DENKU_CD, ")
            sbSql.AppendLine(" SOUKO_CD, ")
            sbSql.AppendLine(" HIN_CD, ")
            sbSql.AppendLine(" HIN_NM1, ")
            sbSql.AppendLine(" KIKAKU, ")
            sbSql.AppendLine(" HIN_SYU_CD, ")
            sbSql.AppendLine(" SIRSK_CD, ")
            sbSql.AppendLine(" HAIT_KBN, ")
            sbSql.AppendLine(" HENK_KBN, ")
            sbSql.AppendLine(" HOSYO_NISSU, ")
            sbSql.AppendLine(" IDLE_VALID_FL, ")
            sbSql.AppendLine(" TANKA, ")
            sbSql.AppendLine(" GENTANKA, ")
            sbSql.AppendLine(" HEN_SUMI_FL, ")
            sbSql.AppendLine(" HEN_SUMI_SUR, ")
            sbSql.AppendLine(" HEN_SUMI_YMD, ")
            sbSql.AppendLine(" MNT_PG_ID, ")
            sbSql.AppendLine(" MNT_PC_NM, ")
            sbSql.AppendLine(" TRK_YMD, ")
            sbSql.AppendLine(" MNT_YMD, ")
            sbSql.AppendLine(" CHG_YMD, ")
            sbSql.AppendLine(" INPMAN ")
            sbSql.AppendLine(") VALUES ( ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.KAISYA_CD) & "', ")
            sbSql.AppendLine(" " & PI_Syukka.SYUKKA_DATA_NO & ", ")
            sbSql.AppendLine(" " & PI_Syukka.JDATA_NO & ", ")
            ' Trimmed and left-padded to nine characters, like the order-number bounds in
            ' MakeSqlRead, so range searches order this row correctly.
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.JYU_NO.Trim.PadLeft(9)) & "', ")
            sbSql.AppendLine(" " & PI_Syukka.JMEI_SEQ & ", ")
            sbSql.AppendLine(" " & PI_Syukka.SYUKKA_SUR & ", ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.START_YMD) & "', ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.HAIT_YMD) & "', ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.TOKSK_CD) & "', ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.GENBA_CD) & "', ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.DENKU_CD) & "', ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.SOUKO_CD) & "', ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.HIN_CD) & "', ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.HIN_NM1) & "', ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.KIKAKU) & "', ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.HIN_SYU_CD) & "', ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.SIRSK_CD) & "', ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.HAIT_KBN) & "', ")
            sbSql.AppendLine(" '" & SqlText(PI_Syukka.HENK_KBN) & "', ")
            sbSql.AppendLine(" " & PI_Syukka.HOSYO_NISSU & ", ")
            sbSql.AppendLine(" " & CStr(PI_Syukka.IDLE_VALID_FL) & ", ")
            sbSql.AppendLine(" '" & CStr(PI_Syukka.TANKA) & "', ")
            sbSql.AppendLine(" '" & CStr(PI_Syukka.GENTANKA) & "', ")

            ' A zero quantity starts with return flag 1, and any other quantity with 0. The
            ' returned quantity starts at 0 and the return date empty, and
            ' Update_D08_SYUKKA_Kensyu later recomputes all three from D13.
            If PI_Syukka.SYUKKA_SUR = 0 Then
                sbSql.AppendLine(" 1, ")
            Else
                sbSql.AppendLine(" 0, ")
            End If
            sbSql.AppendLine(" 0, ")
            sbSql.AppendLine(" '', ")
            sbSql.AppendLine(" 'D57', ")
            sbSql.AppendLine(" '" & gstrTanmatuName & "', ")
            ' Registration, maintenance and change dates all take PI_MntYmd, and MNT_PG_ID is
            ' fixed to 'D57' as in the order-line update.
            sbSql.AppendLine(" '" & PI_MntYmd & "', ")
            sbSql.AppendLine(" '" & PI_MntYmd & "', ")
            sbSql.AppendLine(" '" & PI_MntYmd & "', ")
            sbSql.AppendLine(" '" & gstrInpMan & "' ")
            sbSql.AppendLine(") ")

            Err = m_Com01.RunSql(sbSql.ToString)
            If Err = Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                            "(出荷データ　出荷データNo[" & PI_Syukka.SYUKKA_DATA_NO & "]　受注データNo[" & PI_Syukka.JDATA_NO & "]　受注明細SEQ[" & PI_Syukka.JMEI_SEQ & "])"
                Exit Try
            ElseIf Err = Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                            "(出荷データ　出荷データNo[" & PI_Syukka.SYUKKA_DATA_NO & "]　受注データNo[" & PI_Syukka.JDATA_NO & "]　受注明細SEQ[" & PI_Syukka.JMEI_SEQ & "])"
                Exit Try
            ElseIf Err <> Com01Err.Ok Then
                PO_ErrMsg = "出荷データの追加に失敗しました。" & vbCrLf & _
                            "(出荷データ　出荷データNo[" & PI_Syukka.SYUKKA_DATA_NO & "]　受注データNo[" & PI_Syukka.JDATA_NO & "]　受注明細SEQ[" & PI_Syukka.JMEI_SEQ & "])"
                Exit Try
            End If

            Insert_D08_SYUKKA = 0

        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        End Try

    End Function

    ''' <summary>出荷データの更新</summary>
    ''' <param name="PI_Syukka"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function Update_D08_SYUKKA(ByVal PI_Syukka As gtypSyukka, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer
        ' Overwrites the editable columns of one shipment, found by SYUKKA_DATA_NO and KAISYA_CD
        ' from the record. JDATA_NO, JMEI_SEQ, JYU_NO and the return fields are not written, and
        ' the record's CNTER value is not used; the column is only incremented. If no row matches,
        ' it returns -255 with a message.
        Update_D08_SYUKKA = -255

        Dim intRows As Integer
        Dim Err As Com01Err
        Dim sbSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine("UPDATE D08_SYUKKA ")
            sbSql.AppendLine("SET ")
            sbSql.AppendLine(" SYUKKA_SUR = " & PI_Syukka.SYUKKA_SUR & ", ")
            sbSql.AppendLine(" START_YMD = '" & SqlText(PI_Syukka.START_YMD) & "', ")
            sbSql.AppendLine(" HAIT_YMD = '" & SqlText(PI_Syukka.HAIT_YMD) & "', ")
            sbSql.AppendLine(" TOKSK_CD = '" & SqlText(PI_Syukka.TOKSK_CD) & "', ")
            sbSql.AppendLine(" GENBA_CD = '" & SqlText(PI_Syukka.GENBA_CD) & "', ")
            sbSql.AppendLine(" DENKU_CD = '" & SqlText(PI_Syukka.DENKU_CD) & "', ")
            sbSql.AppendLine(" SOUKO_CD = '" & SqlText(PI_Syukka.SOUKO_CD) & "', ")
            sbSql.AppendLine(" HIN_CD = '" & SqlText(PI_Syukka.HIN_CD) & "', ")
            sbSql.AppendLine(" HIN_NM1 = '" & SqlText(PI_Syukka.HIN_NM1) & "', ")
            sbSql.AppendLine(" KIKAKU = '" & SqlText(PI_Syukka.KIKAKU) & "', ")
            sbSql.AppendLine(" HIN_SYU_CD = '" & SqlText(PI_Syukka.HIN_SYU_CD) & "', ")
            sbSql.AppendLine(" SIRSK_CD = '" & SqlText(PI_Syukka.SIRSK_CD) & "', ")
            sbSql.AppendLine(" HAIT_KBN = '" & SqlText(PI_Syukka.HAIT_KBN) & "', ")
            sbSql.AppendLine(" HENK_KBN = '" & SqlText(PI_Syukka.HENK_KBN) & "', ")
            sbSql.AppendLine(" HOSYO_NISSU = " & PI_Syukka.HOSYO_NISSU & ", ")
            sbSql.AppendLine(" IDLE_VALID_FL = " & CStr(PI_Syukka.IDLE_VALID_FL) & ", ")
            sbSql.AppendLine(" TANKA = " & CStr(PI_Syukka.TANKA) & ", ")
            sbSql.AppendLine(" GENTANKA = " & CStr(PI_Syukka.GENTANKA) & ", ")

            sbSql.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            sbSql.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")

            sbSql.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
            sbSql.AppendLine(" CNTER = CNTER + 1 ")
            sbSql.AppendLine("WHERE ")
            ' The key comes entirely from PI_Syukka, including its company code, rather than from
            ' gstrKaiCd.
            sbSql.AppendLine(" SYUKKA_DATA_NO = " & PI_Syukka.SYUKKA_DATA_NO & " AND ")
            sbSql.AppendLine(" KAISYA_CD = '" & PI_Syukka.KAISYA_CD & "' ")

            Err = m_Com01.RunSql(sbSql.ToString, intRows)
            If Err = Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(出荷データ　出荷データNo[" & PI_Syukka.SYUKKA_DATA_NO & "]　受注データNo[" & PI_Syukka.JDATA_NO & "]　受注明細SEQ[" & PI_Syukka.JMEI_SEQ & "])"
                Exit Try
            Else
                If Err <> Com01Err.Ok Then
                    PO_ErrMsg = "出荷データの更新に失敗しました。" & vbCrLf & _
                                "(出荷データ　出荷データNo[" & PI_Syukka.SYUKKA_DATA_NO & "]　受注データNo[" & PI_Syukka.JDATA_NO & "]　受注明細SEQ[" & PI_Syukka.JMEI_SEQ & "])"
                    Exit Try
                End If
            End If
            ' Zero affected rows means the shipment number does not exist for that company. This
            ' is treated as a failure.
            If intRows = 0 Then
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                            "(出荷データ　出荷データNo[" & PI_Syukka.SYUKKA_DATA_NO & "]　受注データNo[" & PI_Syukka.JDATA_NO & "]　受注明細SEQ[" & PI_Syukka.JMEI_SEQ & "])"
                Exit Try
            End If

            Update_D08_SYUKKA = 0

        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>出荷データの削除</summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_SyukkaDataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function Delete_D08_SYUKKA_by_SyukkaDataNo(ByVal PI_KaisyaCd As String, _
                                                      ByVal PI_SyukkaDataNo As Integer, _
                                                      ByRef PO_ErrMsg As String) As Integer
        ' Deletes a single shipment by number. As with Delete_D08_SYUKKA_All, a missing row still
        ' counts as success.
        Delete_D08_SYUKKA_by_SyukkaDataNo = -255

        Dim Err As Com01Err
        Dim sbSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine("DELETE FROM D08_SYUKKA ")
            sbSql.AppendLine("WHERE ")
            sbSql.AppendLine(" SYUKKA_DATA_NO = " & PI_SyukkaDataNo & " AND ")
            sbSql.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            ' Only lock errors and other errors are distinguished; no row count is read.
            Err = m_Com01.RunSql(sbSql.ToString)
            If Err = Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(出荷データ　出荷データNo[" & PI_SyukkaDataNo & "])"
                Exit Try
            Else
                If Err <> Com01Err.Ok Then
                    PO_ErrMsg = "出荷データの更新に失敗しました。" & vbCrLf & _
                                "(出荷データ　出荷データNo[" & PI_SyukkaDataNo & "])"
                    Exit Try
                End If
            End If

            Delete_D08_SYUKKA_by_SyukkaDataNo = 0

        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>倉庫商品の累計を戻す(レンタル分＆返却分)</summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function Delete_R31_SOUKO_HIN_by_JDataNo(ByVal PI_KaisyaCd As String, _
                                                    ByVal PI_JDataNo As Integer, _
                                                    ByRef PO_ErrMsg As String) As Integer
        ' Removes the R31 rows tied to the order's shipments, found through D08 on SYUKKA_DATA_NO
        ' and company. Because it finds them through D08, callers must run it before deleting
        ' those D08 rows.
        Delete_R31_SOUKO_HIN_by_JDataNo = -255

        Dim Err As Com01Err
        Dim sbSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine("DELETE R31_SOUKO_HIN ")
            sbSql.AppendLine("FROM ")
            sbSql.AppendLine(" R31_SOUKO_HIN AS R31 ")
            sbSql.AppendLine(" INNER JOIN D08_SYUKKA AS D08 ON ")
            sbSql.AppendLine("  (D08.KAISYA_CD = R31.KAISYA_CD AND ")
            ' Only R31 rows with DENKU_CD 'B10' or '810' are removed. Rows with other codes for
            ' the same shipments stay.
            sbSql.AppendLine("   R31.DENKU_CD IN ('B10', '810') AND ")
            sbSql.AppendLine("   D08.SYUKKA_DATA_NO = R31.SYUKKA_DATA_NO) ")
            sbSql.AppendLine("WHERE ")
            ' The order and company filter apply to D08. R31 rows are matched by the D08 company
            ' through the join.
            sbSql.AppendLine(" D08.JDATA_NO = " & PI_JDataNo & " AND ")
            sbSql.AppendLine(" D08.KAISYA_CD = '" & PI_KaisyaCd & "' ")

            Err = m_Com01.RunSql(sbSql.ToString)
            If Err = Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(倉庫商品累計(レンタル分＆返却分)　受注データNo[" & PI_JDataNo & "])"
                Exit Try
            Else
                If Err <> Com01Err.Ok Then
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。" & vbCrLf & _
                                "(倉庫商品累計(レンタル分＆返却分)　受注データNo[" & PI_JDataNo & "])"
                    Exit Try
                End If
            End If

            Delete_R31_SOUKO_HIN_by_JDataNo = 0

        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>倉庫商品の累計を戻す(レンタル分＆返却分)</summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function Delete_R31_SOUKO_HIN_by_JDataNo_Araigae(ByVal PI_KaisyaCd As String, _
                                                    ByVal PI_JDataNo As Integer, _
                                                    ByRef PO_ErrMsg As String, _
                                                    Optional ByVal PI_SyukkaDeleteFl As CLS_D08_Syukka.enmAraikaeTaisyoFl = CLS_D08_Syukka.enmAraikaeTaisyoFl.All) As Integer
        ' Performs the same delete as Delete_R31_SOUKO_HIN_by_JDataNo, plus the product-class
        ' exclusions of Delete_D08_SYUKKA_All_KeizokuJogai. A shipment whose D08 row survives that
        ' delete therefore also keeps its R31 rows.
        Delete_R31_SOUKO_HIN_by_JDataNo_Araigae = -255
        Dim Err As Com01Err
        Dim sbSql As New StringBuilder

        Try
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine("DELETE R31_SOUKO_HIN ")
            sbSql.AppendLine("FROM ")
            sbSql.AppendLine(" R31_SOUKO_HIN AS R31 ")
            sbSql.AppendLine(" INNER JOIN D08_SYUKKA AS D08 ON ")
            sbSql.AppendLine("  (D08.KAISYA_CD = R31.KAISYA_CD AND ")
            sbSql.AppendLine("   R31.DENKU_CD IN ('B10', '810') AND ")
            sbSql.AppendLine("   D08.SYUKKA_DATA_NO = R31.SYUKKA_DATA_NO) ")
            ' M62 is joined only to read HIN_SYU_BNR for the exclusions below. It does not change
            ' which R31 rows the D08 join finds.
            sbSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            sbSql.AppendLine("  M62.HIN_SYU_CD = D08.HIN_SYU_CD AND ")
            sbSql.AppendLine("  M62.KAISYA_CD = D08.KAISYA_CD ")
            sbSql.AppendLine("WHERE ")
            ' As in the D08 variant, a shipment with no M62 row has NULL here, fails the NOT IN
            ' test, and keeps its R31 rows.
            sbSql.AppendLine(" M62.HIN_SYU_BNR NOT IN (" & genmHinSyuBnr.Rent_Higime & "," & genmHinSyuBnr.Rent_TukigimeOnly & "," & genmHinSyuBnr.Rent_TukigimeHiwariNew & ") AND ")
            Select Case PI_SyukkaDeleteFl
                Case enmAraikaeTaisyoFl.HanbaiOnly
                    sbSql.AppendLine(" M62.HIN_SYU_BNR NOT IN (" & genmHinSyuBnr.Rent_Ikkatu & "," & 102 & ") AND ")
                Case enmAraikaeTaisyoFl.RentalOnly
                    sbSql.AppendLine(" M62.HIN_SYU_BNR NOT IN (" & genmHinSyuBnr.Hanbai & "," & genmHinSyuBnr.Seibi & "," & genmHinSyuBnr.Messon & ") AND ")
                Case enmAraikaeTaisyoFl.All

            End Select

            sbSql.AppendLine(" D08.JDATA_NO = " & PI_JDataNo & " AND ")
            sbSql.AppendLine(" D08.KAISYA_CD = '" & PI_KaisyaCd & "' ")

            Err = m_Com01.RunSql(sbSql.ToString)
            If Err = Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(倉庫商品累計(レンタル分＆返却分)　受注データNo[" & PI_JDataNo & "])"
                Exit Try
            Else
                If Err <> Com01Err.Ok Then
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。" & vbCrLf & _
                                "(倉庫商品累計(レンタル分＆返却分)　受注データNo[" & PI_JDataNo & "])"
                    Exit Try
                End If
            End If

            Delete_R31_SOUKO_HIN_by_JDataNo_Araigae = 0

        Catch ex As Exception
            Dim stack As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
            Exit Function
        End Try
    End Function

#End Region

End Class
