Option Strict On
Option Explicit On

Imports System.Text
Imports System.Math

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports Microsoft.VisualBasic.FileIO


''' <summary>
''' Handles 入出庫 slips, each a D41_NYUSYU_HD header with D42_NYUSYU_BD body rows. It also keeps the
''' derived R31_SOUKO_HIN and R33_LOT rows and the optional DR41/DR42 log tables in step with those
''' slips. Reads build one joined SELECT from m_Joken and fold the result rows into gtypNskHd
''' structures. Writes go through InsertOneDenpyo, UpdateOneDenpyo and DeleteOneDenpyo, and
''' WriteFromList can run these under one shared transaction. The public methods return 0 on success
''' and report failures through a ByRef message string; the constructor throws instead.
''' </summary>
Public Class CLS_D41_Nsk

    ''' <summary>
    ''' Used only as the prefix of the constructor's exception messages.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_D41_Nsk"

    ''' <summary>
    ''' Database helper supplied by the caller. Every query, statement, BeginTrans, Commit and
    ''' RollBack in this class goes through it. Methods called with PI_CanCommit False therefore run
    ''' inside whatever transaction the caller opened on this same instance.
    ''' </summary>
    Private m_Com01 As Com01

    '検索条件
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' Pair of sign multipliers read from C06_DENKU (SUR_FUGO and ZAIK_FUGO) for one slip class.
    ''' </summary>
    Private Structure typDenkuFugo
        Public Sur As Integer
        Public Zaik As Integer
    End Structure

    ''' <summary>
    ''' Receives the results of FK01_GetSaiban in InsertOneDenpyo: the new DATA_NO, the numbering
    ''' method, the slip number, and the MIN_NO/MAX_NO range used for the remaining-numbers warning.
    ''' </summary>
    Private Structure typSaiban
        Public DATA_NO As Integer
        Public SAIBANHOU As genmSaibanHou
        Public DEN_NO As Integer
        Public MIN_NO As Integer
        Public MAX_NO As Integer
    End Structure

    ''' <summary>
    ''' Signs for classes 711, 712 and 713, each loaded once by the constructor. Construction fails
    ''' if any of the three C06_DENKU rows cannot be read.
    ''' </summary>
    Private m_NyuukoFugo As typDenkuFugo
    Private m_SyukkoFugo As typDenkuFugo
    Private m_TanaFugo As typDenkuFugo

    '============================================================================
    '　機能：コンストラクタ
    '　引数：PI_Com01     ：Com01のインスタンス
    '　備考：
    '============================================================================
    Public Sub New(ByRef PI_Com01 As Com01)

        Dim strErrMsg As String = ""

        ' A missing Com01 is rejected at once, because every later method dereferences m_Com01
        ' without checking it.
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  " & _
                                "PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01

        '検索条件構造体初期化
        m_Joken.Initialize()

        '入庫伝区の符号を取得
        If GetDenkuFugo("711", m_NyuukoFugo, strErrMsg) <> 0 Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー" & vbCrLf & _
                                strErrMsg)
        End If
        '出庫伝区の符号を取得
        If GetDenkuFugo("712", m_SyukkoFugo, strErrMsg) <> 0 Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー" & vbCrLf & _
                                strErrMsg)
        End If
        '移庫伝区の符号を取得
        If GetDenkuFugo("713", m_TanaFugo, strErrMsg) <> 0 Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー" & vbCrLf & _
                                strErrMsg)
        End If

    End Sub

    '============================================================================
    '　機能：伝区の符号を取得
    '　引数：PI_DenkuCd      ：取得する伝区CD
    '　　　：PO_DenkuFugo    ：取得した符号類
    '　　　：PO_ErrMsg       ：エラーメッセージ
    '　備考：
    '============================================================================
    Private Function GetDenkuFugo(ByVal PI_DenkuCd As String, _
                                 ByRef PO_DenkuFugo As typDenkuFugo, _
                                 ByRef PO_ErrMsg As String) As Integer

        ' Preset failure code: any Exit Function below leaves -255 unless a case sets another
        ' value. 15 marks a missing C06_DENKU row, and 0 is returned only after both signs have
        ' been stored.
        GetDenkuFugo = -255

        Dim rtn As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim ds As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            '------------------------------------------------------------------------
            '   伝区マスタから符号を取得
            '------------------------------------------------------------------------
            sql.Length = 0
            ' Reads the two signs for one class code, restricted to the company code held in
            ' FK01.gstrKaiCd.
            sql.AppendLine("SELECT ")
            sql.AppendLine(" DK.SUR_FUGO, DK.ZAIK_FUGO ")
            sql.AppendLine("FROM ")
            sql.AppendLine(" C06_DENKU AS DK ")
            sql.AppendLine("WHERE ")
            sql.AppendLine(" DK.DENKU_CD = '" & PI_DenkuCd & "' AND ")
            sql.AppendLine(" DK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ds = New DataSet
            rtn = m_Com01.ExecuteAdapter(sql.ToString, ds)
            ' Com01Err.Inv is reported as "no such record" and returns 15. The constructor then
            ' throws with that text; any other non-Ok result keeps -255 with a generic
            ' read-failure message.
            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.Inv
                    GetDenkuFugo = 15
                    PO_ErrMsg = "伝区マスタに伝区コード＝'" & PI_DenkuCd & "'のレコードがありません。"
                    Exit Function
                Case Else
                    PO_ErrMsg = "伝区マスタの読み込みに失敗しました。"
                    Exit Function
            End Select
            ' Only the first row is used. CInt throws on a NULL sign, and the Catch below turns
            ' that into a -255 result with the exception text.
            PO_DenkuFugo.Sur = CInt(ds.Tables(0).Rows(0)("SUR_FUGO"))
            PO_DenkuFugo.Zaik = CInt(ds.Tables(0).Rows(0)("ZAIK_FUGO"))

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            ' GetFrame(0) is the frame of this method itself, so the message gets the exception
            ' text followed by this class's type name and the method name. The same pattern closes
            ' every method in the class.
            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

            ' Disposal errors are swallowed so they cannot replace the result already chosen in
            ' the Try or Catch block.
            Try

                '------------------
                'データセット
                '------------------
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception
            End Try

        End Try

    End Function

    '============================================================================
    '　機能：1伝票データを取得
    '　引数：PI_DataNo       ：取得する入出庫データ番号
    '　　　：PO_Struct       ：取得した入出庫データのヘッダ＆ボディを持つ構造体
    '　　　：PO_ErrMsg       ：エラーメッセージ
    '　　　：PI_GetHdOnly    ：ヘッダのみ取得するか省略可能、省略時False
    '　備考：　PI_GetHdOnlyがTrueの場合は、入出庫ボディの件数をPO_Struct.Bd.Countで
    '　　　：　確認する事。0件である
    '============================================================================
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, _
                                 ByRef PO_Struct As gtypNskHd, _
                                 ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        ' Same convention as the other methods: -255 for any failure, 15 when the read reports no
        ' rows, 0 once PO_Struct has been filled.
        GetOneDenpyo = -255

        Dim rtn As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' Overwrites whatever filter the caller left in m_Joken with an exact DATA_NO match
            ' (From = To = PI_DataNo), so a later GetDenpyoLst no longer sees the caller's
            ' conditions. A PI_DataNo of 0 adds no DATA_NO condition at all, because MakeSqlRead
            ' skips zero bounds.
            m_Joken.Initialize()         '検索条件初期化
            m_Joken.DataNo_Fr = PI_DataNo
            m_Joken.DataNo_To = PI_DataNo

            ' With PI_GetHdOnly True the query has no body join, so it returns a single header row
            ' and the body loop below is skipped, leaving PO_Struct.Bd empty.
            strSQL = MakeSqlRead(PI_GetHdOnly)

            ds = New DataSet
            rtn = m_Com01.ExecuteAdapter(strSQL, ds)
            ' On Inv the result is 15 with PO_ErrMsg left empty and PO_Struct untouched. Callers
            ' must therefore branch on the return code, not on the message.
            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "入出庫データの読み込みに失敗しました。"
                    Exit Function
            End Select

            ' Every row of the joined result repeats the header columns. The header is taken from
            ' row 0, and each row then contributes one body entry. SetToStructHd must run first
            ' because it resets Bd to a new empty list. Example: a slip with three body rows
            ' yields three result rows, one header and Bd.Count = 3.
            With ds.Tables(0)
                SetToStructHd(.Rows(0), PO_Struct)
                If Not PI_GetHdOnly Then
                    For i As Integer = 0 To .Rows.Count - 1
                        SetToStructBd(.Rows(i), PO_Struct)
                    Next
                End If
            End With

            Return 0

        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

            Try

                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception
            End Try

        End Try

    End Function

    '============================================================================
    '　機能：検索条件により取得した入出庫データをリスト形式で取得
    '　引数：PO_DataList     ：取得した入出庫データのリスト
    '　　　：PO_ErrMsg       ：エラーメッセージ
    '　　　：PI_GetHdOnly    ：ヘッダのみ取得するか省略可能、省略時False
    '　備考：　PI_GetHdOnlyがTrueの場合は、入出庫ボディの件数をPO_Struct.Bd.Countで
    '　　　：　確認する事。0件である
    '============================================================================
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypNskHd), _
                                 ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        ' Returns -255 on failure (including a Nothing list), 15 when nothing matches, and 0 when
        ' PO_DataList holds one entry per slip.
        GetDenpyoLst = -255

        Dim rtn As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        ' Working header reused across slips. Because it is a structure, each Add below stores a
        ' copy. SetToStructHd's Initialize gives the next slip a new Bd list, so the bodies of
        ' slips already stored are not touched.
        Dim WK_HdStruct As New gtypNskHd

        Try

            PO_ErrMsg = ""

            ' The caller must supply the list. It is cleared before the read, so its old content
            ' is gone even when the read then fails or finds nothing.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "入出庫データを設定するリストがNothingです"
                Exit Function
            End If
            PO_DataList.Clear()

            ' Uses m_Joken exactly as the caller set it. After the constructor or GetOneDenpyo it
            ' has been reset (or narrowed to one DATA_NO), so set the search fields immediately
            ' before this call.
            strSQL = MakeSqlRead(PI_GetHdOnly)

            ds = New DataSet
            rtn = m_Com01.ExecuteAdapter(strSQL, ds)
            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "入出庫データの読み込みに失敗しました。"
                    Exit Function
            End Select

            ' Rows arrive grouped by DATA_NO because the default ORDER BY sorts on it first. The
            ' working header starts from row 0, and a new entry begins whenever DATA_NO changes.
            With ds.Tables(0)
                SetToStructHd(.Rows(0), WK_HdStruct)
                For i As Integer = 0 To .Rows.Count - 1
                    ' A changed DATA_NO closes the current slip. Example: rows with DATA_NO 5, 5,
                    ' 8 give two entries, 5 with two bodies and 8 with one. A custom OrderBy that
                    ' does not keep one DATA_NO together makes the same slip appear as several
                    ' entries.
                    If CInt(.Rows(i)("DATA_NO")) <> WK_HdStruct.DATA_NO Then
                        PO_DataList.Add(WK_HdStruct)
                        SetToStructHd(.Rows(i), WK_HdStruct)
                    End If
                    If Not PI_GetHdOnly Then
                        SetToStructBd(.Rows(i), WK_HdStruct)
                    End If
                Next
                ' Stores the last slip, which no DATA_NO change ever closes. When only one slip
                ' matched, this is the only Add.
                PO_DataList.Add(WK_HdStruct)
            End With

            Return 0

        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

            Try

                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception
            End Try

        End Try

    End Function

    '============================================================================
    '　機能：SELECT用SQL文作成
    '　引数：PI_GetHdOnly ：ヘッダのみ取得するか省略可能、省略時False
    '　戻値：SQL文
    '　備考：
    '============================================================================
    Private Function MakeSqlRead(Optional ByVal PI_GetHdOnly As Boolean = False) _
                     As String

        Dim sql As New StringBuilder
        Dim sqlWhere As String

        '-------------------------------------------------------------------------
        '   WHERE文
        '-------------------------------------------------------------------------
        sql.Length = 0
        ' The WHERE text is built once and reused in the outer query and in all five lot-count
        ' subqueries. Each condition ends in AND and the closing company condition completes the
        ' clause, so any mix of empty and filled fields still forms valid SQL.
        With m_Joken
            ' Zero means "no bound" for both DATA_NO limits, so DATA_NO 0 itself can never be used
            ' as a filter value.
            If .DataNo_Fr <> 0 Then
                sql.AppendLine(" NSH.DATA_NO >= " & CStr(.DataNo_Fr) & " AND ")
            End If
            If .DataNo_To <> 0 Then
                sql.AppendLine(" NSH.DATA_NO <= " & CStr(.DataNo_To) & " AND ")
            End If
            If .DenNo_Fr <> "" Then
                ' Numeric slip numbers are compared as numbers, with CInt dropping leading zeros
                ' ('0012' becomes 12), so numeric ordering applies. Anything that is not numeric
                ' is compared as quoted text.
                If IsNumeric(.DenNo_Fr) Then
                    sql.AppendLine(" NSH.DEN_NO >= " & CStr(CInt(.DenNo_Fr)) & " AND ")
                Else
                    sql.AppendLine(" NSH.DEN_NO >= '" & SqlEsc(.DenNo_Fr) & "' AND ")
                End If
            End If
            If .DenNo_To <> "" Then
                If IsNumeric(.DenNo_To) Then
                    sql.AppendLine(" NSH.DEN_NO <= " & CStr(CInt(.DenNo_To)) & " AND ")
                Else
                    sql.AppendLine(" NSH.DEN_NO <= '" & SqlEsc(.DenNo_To) & "' AND ")
                End If
            End If
            If .DenkuCd <> "" Then
                sql.AppendLine(" NSH.DENKU_CD = '" & SqlEsc(.DenkuCd) & "' AND ")
            End If
            If .NyuSoukoCd <> "" Then
                sql.AppendLine(" NSH.NYUSOUKO_CD = '" & SqlEsc(.NyuSoukoCd) & "' AND ")
            End If
            If .SyuSoukoCd <> "" Then
                sql.AppendLine(" NSH.SYUSOUKO_CD = '" & SqlEsc(.SyuSoukoCd) & "' AND ")
            End If
            If .TanCd <> "" Then
                sql.AppendLine(" NSH.TAN_CD = '" & SqlEsc(.TanCd) & "' AND ")
            End If
            ' Dates are compared as text. DenYmd_Fr and DenYmd_To must use the same fixed-width
            ' form as the DEN_YMD column for the range to follow calendar order.
            If .DenYmd_Fr <> "" Then
                sql.AppendLine(" NSH.DEN_YMD >= '" & SqlEsc(.DenYmd_Fr) & "' AND ")
            End If
            If .DenYmd_To <> "" Then
                sql.AppendLine(" NSH.DEN_YMD <= '" & SqlEsc(.DenYmd_To) & "' AND ")
            End If
            If .Inpman <> "" Then
                sql.AppendLine(" NSH.INPMAN = '" & SqlEsc(.Inpman) & "' AND ")
            End If
            ' The company condition always comes last and absorbs the trailing AND of whatever
            ' conditions were added before it. With every field empty it is the whole clause.
            sql.AppendLine(" NSH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sqlWhere = sql.ToString
        End With

        '-------------------------------------------------------------------------
        '   SELECT文
        '-------------------------------------------------------------------------
        sql.Length = 0
        sql.AppendLine("SELECT ")
        '----ヘッダ部
        sql.AppendLine(" NSH.KAISYA_CD, ")
        sql.AppendLine(" NSH.DATA_NO, ")
        sql.AppendLine(" NSH.SETL_YMD, ")
        sql.AppendLine(" NSH.MON_SIMYMD, ")
        sql.AppendLine(" NSH.DEN_YMD, ")
        sql.AppendLine(" NSH.DEN_NO, ")
        sql.AppendLine(" NSH.DENKU_CD, ")
        sql.AppendLine(" NSH.NYUSOUKO_CD, ")
        sql.AppendLine(" NSH.SYUSOUKO_CD, ")
        sql.AppendLine(" NSH.TAN_CD, ")
        sql.AppendLine(" NSH.BUKA_CD, ")
        sql.AppendLine(" NSH.JIGYOU_CD, ")
        sql.AppendLine(" NSH.TEKI_CD, ")
        sql.AppendLine(" NSH.TEKI_NM1, ")
        sql.AppendLine(" NSH.TEKI_NM2, ")
        sql.AppendLine(" NSH.CHECK_FL, ")
        sql.AppendLine(" NSH.IMPORT_FL, ")
        sql.AppendLine(" NSH.DENH_FL, ")
        sql.AppendLine(" NSH.TRK_YMD, ")
        sql.AppendLine(" NSH.MNT_YMD, ")
        sql.AppendLine(" NSH.CHG_YMD, ")
        sql.AppendLine(" NSH.INPMAN, ")
        sql.AppendLine(" NSH.CNTER, ")
        '----ボディ部
        If Not PI_GetHdOnly Then
            sql.AppendLine(" NSB.MEI_SEQ, ")
            sql.AppendLine(" NSB.LINE_NO, ")
            sql.AppendLine(" NSB.DENKU_CD AS Bd_DENKU_CD, ")
            sql.AppendLine(" NSB.JDATA_NO AS Bd_JDATA_NO, ")
            sql.AppendLine(" NSB.JYU_NO AS Bd_JYU_NO, ")
            sql.AppendLine(" NSB.JMEI_SEQ, ")
            sql.AppendLine(" NSB.HIN_CD, ")
            sql.AppendLine(" NSB.SUNPOU_1, ")
            sql.AppendLine(" NSB.SUNPOU_2, ")
            sql.AppendLine(" NSB.SUNPOU_3, ")
            sql.AppendLine(" NSB.SUNPOU_4, ")
            sql.AppendLine(" NSB.SOUKO_CD, ")
            sql.AppendLine(" NSB.LOT_NO, ")
            sql.AppendLine(" NSB.LOT_RENBAN, ")
            sql.AppendLine(" NSB.HIN_NM1, ")
            sql.AppendLine(" NSB.KIKAKU, ")
            sql.AppendLine(" NSB.HIN_SYU_CD, ")
            sql.AppendLine(" NSB.BIKOU, ")
            sql.AppendLine(" NSB.MILL_NO, ")
            sql.AppendLine(" NSB.KAZEI_CD, ")
            sql.AppendLine(" NSB.G_TANKA_KBN, ")
            sql.AppendLine(" NSB.TANI_NAGASA, ")
            sql.AppendLine(" NSB.TANI_JUR, ")
            sql.AppendLine(" NSB.SUR, ")
            sql.AppendLine(" NSB.NAGASA, ")
            sql.AppendLine(" NSB.INSU, ")
            sql.AppendLine(" NSB.SUR_TANI_NM, ")
            sql.AppendLine(" NSB.JUR, ")
            sql.AppendLine(" NSB.TANKA, ")
            sql.AppendLine(" NSB.KIN, ")
            sql.AppendLine(" NSB.ZEIOFF, ")
            sql.AppendLine(" NSB.ZEIOFF_NOT_ROUND, ")
            sql.AppendLine(" NSB.SUR_TANKA_ZEIOFF, ")
            sql.AppendLine(" NSB.JUR_TANKA_ZEIOFF, ")
            sql.AppendLine(" NSB.ZEI, ")
            sql.AppendLine(" NSB.CHECK_MK, ")
            sql.AppendLine(" NSB.TRK_YMD AS Bd_TRK_YMD, ")
            sql.AppendLine(" NSB.MNT_YMD AS Bd_MNT_YMD, ")
            sql.AppendLine(" NSB.CHG_YMD AS Bd_CHG_YMD, ")
            sql.AppendLine(" NSB.INPMAN AS Bd_INPMAN, ")
            sql.AppendLine(" NSB.CNTER AS Bd_CNTER, ")
            ' Every column from a LEFT JOINed table is wrapped in ISNULL. That lets the CStr, CInt
            ' and CDec conversions in SetToStructHd and SetToStructBd run without DBNull checks
            ' when a master row is missing.
            sql.AppendLine(" ISNULL(DK2.DENKU_RM, '') AS Bd_DENKU_RM, ")                    '伝票区分名
            sql.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")                    '品種名
            ' Lot usage counts from the five subqueries joined below. ISNULL turns "no subquery
            ' row for this body" into 0.
            sql.AppendLine(" ISNULL(D12_G.LotUriCnt, 0) AS LotUriCnt, ")
            sql.AppendLine(" ISNULL(D42_G.LotNskCnt, 0) AS LotNskCnt, ")
            sql.AppendLine(" ISNULL(D63_G.LotCutCnt, 0) AS LotCutCnt, ")
            sql.AppendLine(" ISNULL(D62_G.LotPrdCnt, 0) AS LotPrdCnt, ")
            sql.AppendLine(" ISNULL(D65_G.LotMacCnt, 0) AS LotMacCnt, ")
            sql.AppendLine(" ISNULL(HS.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")       '品種分類
            sql.AppendLine(" ISNULL(HN.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            sql.AppendLine(" ISNULL(HN.JUR_HSU_FL, " & CStr(0) & ") AS Hin_JUR_HSU_FL, ")       '重量小数点以下処理区分
            sql.AppendLine(" ISNULL(HN.LOT_FL, " & CStr(0) & ") AS Hin_LOT_FL, ")               'Lot品区分
            sql.AppendLine(" ISNULL(HN.SUR_HGEN_TNK_NUKI, 0) AS Hin_SUR_HGEN_TNK_NUKI, ")       '数量平減単価抜
            sql.AppendLine(" ISNULL(HN.JUR_HGEN_TNK_NUKI, 0) AS Hin_JUR_HGEN_TNK_NUKI, ")       '重量平減単価抜
            sql.AppendLine(" ISNULL(HN.SUR_ZAI_TNK, 0) AS Hin_SUR_ZAI_TNK, ")
            sql.AppendLine(" ISNULL(HN.JUR_ZAI_TNK, 0) AS Hin_JUR_ZAI_TNK, ")
            sql.AppendLine(" ISNULL(HN.ZAIKO_YOUHI, " & CStr(0) & ") AS Hin_ZAIKO_YOUHI, ")     '在庫要否区分 
            sql.AppendLine(" ISNULL(HN.GENKA_HOU, " & CStr(0) & ") AS Hin_GENKA_HOU, ")         '原価方法区分
            sql.AppendLine(" ISNULL(HN.SUR_KANRI_KBN, " & CStr(0) & ") AS Hin_SUR_KANRI_KBN, ") '数量管理区分
            sql.AppendLine(" ISNULL(HN.KNG_HSU_FL, " & CStr(0) & ") AS Hin_KNG_HSU_FL, ")       '金額端数処理区分
            sql.AppendLine(" ISNULL(KS.HIJYU, 0) AS Kou_HIJYU, ")                               '比重を表示
            sql.AppendLine(" ISNULL(HY.METUKE, 0) AS Hyo_METUKE, ")                             '目付を表示
            sql.AppendLine(" ISNULL(KJ.JUR_KEI_FL, " & CStr(0) & ") AS Kei_JUR_KEI_FL, ")
            sql.AppendLine(" ISNULL(JB.LINE_NO, 0) AS JLINE_NO, ")
            sql.AppendLine(" ISNULL(SK3.SOUKO_RM, '') AS Bd_SOUKO_RM, ")
        End If
        ' Header-side names, present in both read modes and read by SetToStructHd. INPMAN_RM
        ' carries no trailing comma because it is the last select item either way.
        sql.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")                            '伝票区分名
        sql.AppendLine(" ISNULL(SK1.SOUKO_RM, '') AS NYUSOUKO_RM, ")                        '入庫倉庫名
        sql.AppendLine(" ISNULL(SK1.JIGYOU_CD, '') AS NYUSOUKO_JIGYOU_CD, ")                '入庫倉庫事業所CD
        sql.AppendLine(" ISNULL(SK2.SOUKO_RM, '') AS SYUSOUKO_RM, ")                        '出庫倉庫名
        sql.AppendLine(" ISNULL(SK2.JIGYOU_CD, '') AS SYUSOUKO_JIGYOU_CD, ")                '出庫倉庫事業所CD
        sql.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")                                '担当名
        sql.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")                          '事業所名
        sql.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")                         '入力者名

        sql.AppendLine("FROM ")
        sql.AppendLine(" D41_NYUSYU_HD AS NSH ")
        ' When PI_GetHdOnly is True none of these joins are added, so the result holds one row per
        ' header.
        If Not PI_GetHdOnly Then
            '----ボディ部
            sql.AppendLine(" INNER JOIN D42_NYUSYU_BD AS NSB ON ")
            sql.AppendLine("   NSB.DATA_NO = NSH.DATA_NO AND ")
            sql.AppendLine("   NSB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine(" LEFT JOIN C06_DENKU AS DK2 ON ")
            sql.AppendLine("   DK2.DENKU_CD = NSB.DENKU_CD AND ")
            sql.AppendLine("   DK2.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            sql.AppendLine(" LEFT JOIN M62_HIN_SYU AS HS ON ")
            sql.AppendLine("   HS.HIN_SYU_CD = NSB.HIN_SYU_CD AND ")
            sql.AppendLine("   HS.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
            sql.AppendLine("   HN.HIN_CD = NSB.HIN_CD AND ")
            sql.AppendLine("   HN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine(" LEFT JOIN M11_KOUSYU AS KS ON ")
            sql.AppendLine("   KS.KOUSYU_CD = HN.KOUSYU_CD AND ")
            sql.AppendLine("   KS.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine(" LEFT JOIN M67_HYOMEN AS HY ON ")
            sql.AppendLine("   HY.HYOMEN_CD = HN.HYOMEN_CD AND ")
            sql.AppendLine("   HY.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine(" LEFT JOIN M12_KEIJOU AS KJ ON ")
            sql.AppendLine("   KJ.KEIJOU_CD = HN.KEIJOU_CD AND ")
            sql.AppendLine("   KJ.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ' The order line is matched on JDATA_NO and JMEI_SEQ together. JLINE_NO comes out 0
            ' when the body has no order link or the order line no longer exists.
            sql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            sql.AppendLine("   JB.JDATA_NO = NSB.JDATA_NO AND ")
            sql.AppendLine("   JB.JMEI_SEQ = NSB.JMEI_SEQ AND ")
            sql.AppendLine("   JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            sql.AppendLine(" LEFT JOIN M50_SOUKO AS SK3 ON ")
            sql.AppendLine("   SK3.SOUKO_CD = NSB.SOUKO_CD AND ")
            sql.AppendLine("   SK3.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            '----売上ボディ
            sql.AppendLine(" LEFT JOIN ")
            ' Each subquery redeclares the aliases NSH and NSB, so the shared sqlWhere text binds
            ' to the subquery's own tables. The outer body row is then matched on DATA_NO and
            ' MEI_SEQ.
            sql.AppendLine("  (")
            sql.AppendLine()
            sql.AppendLine("--- 売上ボディ_集計 ")
            ' For each class-711 body row within the same filters, counts the D12_URI_BD rows that
            ' share its nonzero LOT_RENBAN. Example: lot 42 referenced by three D12 rows gives
            ' LotUriCnt 3. Body rows of other classes have no subquery row and read 0.
            sql.AppendLine("SELECT ")
            sql.AppendLine(" NSB.KAISYA_CD, NSB.DATA_NO, NSB.MEI_SEQ, ")
            sql.AppendLine(" COUNT(D12.MEI_SEQ) AS LotUriCnt ")
            sql.AppendLine("FROM ")
            sql.AppendLine(" D41_NYUSYU_HD AS NSH ")
            sql.AppendLine(" INNER JOIN D42_NYUSYU_BD AS NSB ON ")
            sql.AppendLine("   NSB.DATA_NO = NSH.DATA_NO AND ")
            sql.AppendLine("   NSB.DENKU_CD = '711' AND ")
            sql.AppendLine("   NSB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine(" INNER JOIN D12_URI_BD AS D12 ON ")
            sql.AppendLine("   D12.LOT_RENBAN = NSB.LOT_RENBAN AND ")
            sql.AppendLine("   D12.LOT_RENBAN <> 0 AND ")
            sql.AppendLine("   D12.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine("WHERE ")
            sql.AppendLine(sqlWhere)
            sql.AppendLine("GROUP BY ")
            sql.AppendLine(" NSB.KAISYA_CD, NSB.DATA_NO, NSB.MEI_SEQ ")
            sql.AppendLine()
            sql.AppendLine("  ) AS D12_G ON ")
            sql.AppendLine("   NSB.DATA_NO = D12_G.DATA_NO AND ")
            sql.AppendLine("   NSB.MEI_SEQ = D12_G.MEI_SEQ ")

            '----出庫ボディ
            sql.AppendLine(" LEFT JOIN ")
            ' Counts D42_NYUSYU_BD rows of any class other than 711 that carry the same nonzero
            ' lot number as a 711 body row.
            sql.AppendLine("  (")
            sql.AppendLine()
            sql.AppendLine("--- 出庫ボディ_集計 ")
            sql.AppendLine("SELECT ")
            sql.AppendLine(" NSB.KAISYA_CD, NSB.DATA_NO, NSB.MEI_SEQ, ")
            sql.AppendLine(" COUNT(D42.MEI_SEQ) AS LotNskCnt ")
            sql.AppendLine("FROM ")
            sql.AppendLine(" D41_NYUSYU_HD AS NSH ")
            sql.AppendLine(" INNER JOIN D42_NYUSYU_BD AS NSB ON ")
            sql.AppendLine("   NSB.DATA_NO = NSH.DATA_NO AND ")
            sql.AppendLine("   NSB.DENKU_CD = '711' AND ")
            sql.AppendLine("   NSB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine(" INNER JOIN D42_NYUSYU_BD AS D42 ON ")
            sql.AppendLine("   D42.LOT_RENBAN = NSB.LOT_RENBAN AND ")
            sql.AppendLine("   D42.DENKU_CD <> '711' AND ")
            sql.AppendLine("   D42.LOT_RENBAN <> 0 AND ")
            sql.AppendLine("   D42.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine("WHERE ")
            sql.AppendLine(sqlWhere)
            sql.AppendLine("GROUP BY ")
            sql.AppendLine(" NSB.KAISYA_CD, NSB.DATA_NO, NSB.MEI_SEQ ")
            sql.AppendLine()
            sql.AppendLine("  ) AS D42_G ON ")
            sql.AppendLine("   NSB.DATA_NO = D42_G.DATA_NO AND ")
            sql.AppendLine("   NSB.MEI_SEQ = D42_G.MEI_SEQ ")

            '----切断
            sql.AppendLine(" LEFT JOIN ")
            ' Counts D63_CUT rows carrying the lot number of each 711 body row.
            sql.AppendLine("  (")
            sql.AppendLine()
            sql.AppendLine("--- 切断_集計 ")
            sql.AppendLine("SELECT ")
            sql.AppendLine(" NSB.KAISYA_CD, NSB.DATA_NO, NSB.MEI_SEQ, ")
            sql.AppendLine(" COUNT(D63.MEI_SEQ) AS LotCutCnt ")
            sql.AppendLine("FROM ")
            sql.AppendLine(" D41_NYUSYU_HD AS NSH ")
            sql.AppendLine(" INNER JOIN D42_NYUSYU_BD AS NSB ON ")
            sql.AppendLine("   NSB.DATA_NO = NSH.DATA_NO AND ")
            sql.AppendLine("   NSB.DENKU_CD = '711' AND ")
            sql.AppendLine("   NSB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine(" INNER JOIN D63_CUT AS D63 ON ")
            sql.AppendLine("   D63.LOT_RENBAN = NSB.LOT_RENBAN AND ")
            sql.AppendLine("   D63.LOT_RENBAN <> 0 AND ")
            sql.AppendLine("   D63.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine("WHERE ")
            sql.AppendLine(sqlWhere)
            sql.AppendLine("GROUP BY ")
            sql.AppendLine(" NSB.KAISYA_CD, NSB.DATA_NO, NSB.MEI_SEQ ")
            sql.AppendLine()
            sql.AppendLine("  ) AS D63_G ON ")
            sql.AppendLine("   NSB.DATA_NO = D63_G.DATA_NO AND ")
            sql.AppendLine("   NSB.MEI_SEQ = D63_G.MEI_SEQ ")

            '生産ボディ
            sql.AppendLine(" LEFT JOIN ")
            ' Counts D62_PRD_BD rows carrying the lot number of each 711 body row.
            sql.AppendLine("  (")
            sql.AppendLine()
            sql.AppendLine("--- 生産ボディ_集計 ")
            sql.AppendLine("SELECT ")
            sql.AppendLine(" NSB.KAISYA_CD, NSB.DATA_NO, NSB.MEI_SEQ, ")
            sql.AppendLine(" COUNT(D62.MEI_SEQ) AS LotPrdCnt ")
            sql.AppendLine("FROM ")
            sql.AppendLine(" D41_NYUSYU_HD AS NSH ")
            sql.AppendLine(" INNER JOIN D42_NYUSYU_BD AS NSB ON ")
            sql.AppendLine("   NSB.DATA_NO = NSH.DATA_NO AND ")
            sql.AppendLine("   NSB.DENKU_CD = '711' AND ")
            sql.AppendLine("   NSB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine(" INNER JOIN D62_PRD_BD AS D62 ON ")
            sql.AppendLine("   D62.LOT_RENBAN = NSB.LOT_RENBAN AND ")
            sql.AppendLine("   D62.LOT_RENBAN <> 0 AND ")
            sql.AppendLine("   D62.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine("WHERE ")
            sql.AppendLine(sqlWhere)
            sql.AppendLine("GROUP BY ")
            sql.AppendLine(" NSB.KAISYA_CD, NSB.DATA_NO, NSB.MEI_SEQ ")
            sql.AppendLine()
            sql.AppendLine("  ) AS D62_G ON ")
            sql.AppendLine("   NSB.DATA_NO = D62_G.DATA_NO AND ")
            sql.AppendLine("   NSB.MEI_SEQ = D62_G.MEI_SEQ ")

            '加工
            sql.AppendLine(" LEFT JOIN ")
            ' Counts R31_SOUKO_HIN rows with DEN_BNR_CD 'K' for the lot. The alias is D65_G, but
            ' the result feeds LotMacCnt.
            sql.AppendLine("  (")
            sql.AppendLine()
            sql.AppendLine("--- 加工_集計 ")
            sql.AppendLine("SELECT  ")
            sql.AppendLine(" NSB.KAISYA_CD, NSB.DATA_NO, NSB.MEI_SEQ,  ")
            sql.AppendLine(" COUNT(R31.MEI_SEQ) AS LotMacCnt  ")
            sql.AppendLine("FROM  ")
            sql.AppendLine(" D41_NYUSYU_HD AS NSH  ")
            sql.AppendLine(" INNER JOIN D42_NYUSYU_BD AS NSB ON  ")
            sql.AppendLine("   NSB.DATA_NO = NSH.DATA_NO AND  ")
            sql.AppendLine("   NSB.DENKU_CD = '711' AND  ")
            sql.AppendLine("   NSB.KAISYA_CD = '" & FK01.gstrKaiCd & "'  ")
            sql.AppendLine(" INNER JOIN R31_SOUKO_HIN AS R31 ON  ")
            sql.AppendLine("   R31.DEN_BNR_CD ='K' AND  ")
            sql.AppendLine("   R31.LOT_RENBAN = NSB.LOT_RENBAN AND  ")
            sql.AppendLine("   R31.LOT_RENBAN <> 0 AND  ")
            sql.AppendLine("   R31.KAISYA_CD = '" & FK01.gstrKaiCd & "'  ")
            sql.AppendLine("WHERE  ")
            sql.AppendLine(sqlWhere)
            sql.AppendLine("GROUP BY  ")
            sql.AppendLine(" NSB.KAISYA_CD, NSB.DATA_NO, NSB.MEI_SEQ  ")
            sql.AppendLine()
            sql.AppendLine("  ) AS D65_G ON  ")
            sql.AppendLine("   NSB.DATA_NO = D65_G.DATA_NO AND  ")
            sql.AppendLine("   NSB.MEI_SEQ = D65_G.MEI_SEQ  ")
        End If
        ' Header-level master lookups, joined in both read modes.
        sql.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
        sql.AppendLine("   DK.DENKU_CD = NSH.DENKU_CD AND ")
        sql.AppendLine("   DK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        sql.AppendLine(" LEFT JOIN M50_SOUKO AS SK1 ON ")
        sql.AppendLine("   SK1.SOUKO_CD = NSH.NYUSOUKO_CD AND ")
        sql.AppendLine("   SK1.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        sql.AppendLine(" LEFT JOIN M50_SOUKO AS SK2 ON ")
        sql.AppendLine("   SK2.SOUKO_CD = NSH.SYUSOUKO_CD AND ")
        sql.AppendLine("   SK2.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        sql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        sql.AppendLine("   TN.TAN_CD = NSH.TAN_CD AND ")
        sql.AppendLine("   TN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        sql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        sql.AppendLine("   JG.JIGYOU_CD = NSH.JIGYOU_CD AND ")
        sql.AppendLine("   JG.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        sql.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        sql.AppendLine("   M29_INP.TAN_CD = NSH.INPMAN AND ")
        sql.AppendLine("   M29_INP.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        ' The outer filter uses the same sqlWhere as the subqueries, so the counts are only
        ' computed for body rows the outer query also returns.
        sql.AppendLine("WHERE ")
        sql.AppendLine(sqlWhere)

        '-------------------------------------------------------------------------
        '   ORDER BY文
        '-------------------------------------------------------------------------
        sql.AppendLine("ORDER BY ")
        With m_Joken
            ' The default order sorts by slip and then by line, which GetDenpyoLst's grouping and
            ' the order of Bd rely on. A caller's OrderBy is inserted verbatim: it must use the
            ' NSH/NSB aliases, and must not name NSB when PI_GetHdOnly is True, because that table
            ' is not joined then.
            If .OrderBy = "" Then
                sql.AppendLine(" NSH.DATA_NO ASC ")
                If Not PI_GetHdOnly Then
                    sql.AppendLine(" , NSB.LINE_NO ASC ")
                End If
            Else
                sql.AppendLine(" " & .OrderBy & " ")
            End If
        End With

        Return sql.ToString

    End Function

    '============================================================================
    '　機能：SELECT文の結果行の値を構造体にセット(ヘッダ部)
    '　引数：DataRowの参照
    '　　　：構造体１レコード
    '　備考：
    '============================================================================
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, _
                              ByRef PO_Struct As gtypNskHd)

        ' Initialize also replaces Bd with a new empty list and resets Max_MEI_SEQ to 0, so this
        ' must run before any SetToStructBd for the same header.
        PO_Struct.Initialize()
        ' Header columns are converted directly, which assumes none of them is NULL in
        ' D41_NYUSYU_HD. A NULL makes CStr or CInt throw, and the calling method reports that
        ' through its Catch.
        PO_Struct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
        PO_Struct.DATA_NO = CInt(PI_dr("DATA_NO"))
        PO_Struct.SETL_YMD = CStr(PI_dr("SETL_YMD")).Trim
        PO_Struct.MON_SIMYMD = CStr(PI_dr("MON_SIMYMD")).Trim
        PO_Struct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
        PO_Struct.DEN_NO = CInt(PI_dr("DEN_NO"))
        PO_Struct.DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim
        PO_Struct.NYUSOUKO_CD = CStr(PI_dr("NYUSOUKO_CD")).Trim
        PO_Struct.SYUSOUKO_CD = CStr(PI_dr("SYUSOUKO_CD")).Trim
        PO_Struct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim
        PO_Struct.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim
        PO_Struct.JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim
        PO_Struct.TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim
        PO_Struct.TEKI_NM1 = CStr(PI_dr("TEKI_NM1")).Trim
        PO_Struct.TEKI_NM2 = CStr(PI_dr("TEKI_NM2")).Trim
        PO_Struct.CHECK_FL = CInt(PI_dr("CHECK_FL"))
        PO_Struct.IMPORT_FL = CInt(PI_dr("IMPORT_FL"))
        PO_Struct.DENH_FL = CInt(PI_dr("DENH_FL"))
        ' Timestamps become text in the fixed form yyyy/MM/dd HH:mm:ss using the invariant
        ' culture, so the result does not depend on the machine's regional settings.
        PO_Struct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim
        PO_Struct.CNTER = CInt(PI_dr("CNTER"))

        '01/09/19　ヘッダに伝区名、入庫倉庫名、出庫倉庫名、担当名、事業所名を追加
        PO_Struct.DENKU_RM = CStr(PI_dr("DENKU_RM")).Trim
        ' These names come from the ISNULL-wrapped joins, so a missing master row yields an empty
        ' string here rather than an exception.
        PO_Struct.NYUSOUKO_RM = CStr(PI_dr("NYUSOUKO_RM")).Trim
        PO_Struct.NYUSOUKO_JIGYOU_CD = CStr(PI_dr("NYUSOUKO_JIGYOU_CD")).Trim
        PO_Struct.SYUSOUKO_RM = CStr(PI_dr("SYUSOUKO_RM")).Trim
        PO_Struct.SYUSOUKO_JIGYOU_CD = CStr(PI_dr("SYUSOUKO_JIGYOU_CD")).Trim
        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim
        PO_Struct.JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim

        '入力者名セット
        PO_Struct.INPMAN_RM = CStr(PI_dr("INPMAN_RM")).Trim

    End Sub

    '============================================================================
    '　機能：SELECT文の結果行の値を構造体にセット(ボディ部)
    '　引数：DataRowの参照
    '　　　：構造体１レコード
    '　備考：
    '============================================================================
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, _
                              ByRef PO_Struct As gtypNskHd)

        ' Each call builds one body entry from the Bd_-aliased and joined columns and appends it
        ' to PO_Struct.Bd. Bd is a list reference, so the caller's header sees the new row.
        Dim WK_BdStruct As New gtypNskBd
        WK_BdStruct.Initialize()
        WK_BdStruct.MEI_SEQ = CInt(PI_dr("MEI_SEQ"))
        WK_BdStruct.LINE_NO = CInt(PI_dr("LINE_NO"))
        WK_BdStruct.DENKU_CD = CStr(PI_dr("Bd_DENKU_CD")).Trim
        WK_BdStruct.JDATA_NO = CInt(PI_dr("Bd_JDATA_NO"))
        WK_BdStruct.JYU_NO = CStr(PI_dr("Bd_JYU_NO")).Trim
        WK_BdStruct.JMEI_SEQ = CInt(PI_dr("JMEI_SEQ"))
        ' JLINE_NO is the joined order line number, not a column of D42_NYUSYU_BD, and is 0 when
        ' no order line matched.
        WK_BdStruct.JLINE_NO = CInt(PI_dr("JLINE_NO"))
        WK_BdStruct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        WK_BdStruct.SUNPOU_1 = CDec(PI_dr("SUNPOU_1"))
        WK_BdStruct.SUNPOU_2 = CDec(PI_dr("SUNPOU_2"))
        WK_BdStruct.SUNPOU_3 = CDec(PI_dr("SUNPOU_3"))
        WK_BdStruct.SUNPOU_4 = CDec(PI_dr("SUNPOU_4"))
        WK_BdStruct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        WK_BdStruct.SOUKO_RM = CStr(PI_dr("Bd_SOUKO_RM")).Trim
        WK_BdStruct.LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))
        WK_BdStruct.LOT_NO = CStr(PI_dr("LOT_NO")).Trim
        WK_BdStruct.HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
        WK_BdStruct.KIKAKU = CStr(PI_dr("KIKAKU")).Trim
        WK_BdStruct.HIN_SYU_CD = CStr(PI_dr("HIN_SYU_CD")).Trim
        WK_BdStruct.BIKOU = CStr(PI_dr("BIKOU")).Trim
        WK_BdStruct.MILL_NO = CStr(PI_dr("MILL_NO")).Trim
        WK_BdStruct.KAZEI_CD = CStr(PI_dr("KAZEI_CD")).Trim
        WK_BdStruct.G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN")).Trim
        WK_BdStruct.TANI_NAGASA = CDec(PI_dr("TANI_NAGASA"))
        WK_BdStruct.TANI_JUR = CDec(PI_dr("TANI_JUR"))
        WK_BdStruct.SUR = CDec(PI_dr("SUR"))
        WK_BdStruct.NAGASA = CDec(PI_dr("NAGASA"))
        WK_BdStruct.INSU = CDec(PI_dr("INSU"))
        WK_BdStruct.SUR_TANI_NM = CStr(PI_dr("SUR_TANI_NM")).Trim
        WK_BdStruct.JUR = CDec(PI_dr("JUR"))
        WK_BdStruct.TANKA = CDec(PI_dr("TANKA"))
        WK_BdStruct.KIN = CDec(PI_dr("KIN"))
        WK_BdStruct.ZEIOFF = CDec(PI_dr("ZEIOFF"))
        WK_BdStruct.ZEIOFF_NOT_ROUND = CDec(PI_dr("ZEIOFF_NOT_ROUND"))
        WK_BdStruct.SUR_TANKA_ZEIOFF = CDec(PI_dr("SUR_TANKA_ZEIOFF"))
        WK_BdStruct.JUR_TANKA_ZEIOFF = CDec(PI_dr("JUR_TANKA_ZEIOFF"))
        WK_BdStruct.ZEI = CDec(PI_dr("ZEI"))
        WK_BdStruct.CHECK_MK = CInt(PI_dr("CHECK_MK"))
        WK_BdStruct.TRK_YMD = CDate(PI_dr("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        WK_BdStruct.MNT_YMD = CDate(PI_dr("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        WK_BdStruct.CHG_YMD = CDate(PI_dr("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        WK_BdStruct.INPMAN = CStr(PI_dr("Bd_INPMAN")).Trim
        WK_BdStruct.CNTER = CInt(PI_dr("Bd_CNTER"))

        ' Lot counts are only ever nonzero for class-711 rows with a nonzero LOT_RENBAN, since
        ' only those rows have subquery rows.
        WK_BdStruct.LotUriCnt = CInt(PI_dr("LotUriCnt"))
        WK_BdStruct.LotNskCnt = CInt(PI_dr("LotNskCnt"))
        WK_BdStruct.LotCutCnt = CInt(PI_dr("LotCutCnt"))
        WK_BdStruct.LotPrdCnt = CInt(PI_dr("LotPrdCnt"))
        WK_BdStruct.LotMacCnt = CInt(PI_dr("LotMacCnt"))

        '01/09/19　ボディに伝区名、倉庫名、品種名、品種分類を追加
        WK_BdStruct.DENKU_RM = CStr(PI_dr("Bd_DENKU_RM")).Trim
        WK_BdStruct.HIN_SYU_RM = CStr(PI_dr("HIN_SYU_RM")).Trim
        WK_BdStruct.HIN_SYU_BNR = CType(PI_dr("HIN_SYU_BNR"), genmHinSyuBnr)

        '02/02/28
        WK_BdStruct.Hin_JIGYOU_CD = CStr(PI_dr("Hin_JIGYOU_CD")).Trim
        WK_BdStruct.Hin_JUR_HSU_FL = CType(PI_dr("Hin_JUR_HSU_FL"), genmJurHsuFl)
        WK_BdStruct.Hin_LOT_FL = CType(PI_dr("Hin_LOT_FL"), genmLotFl)
        WK_BdStruct.Hin_SUR_HGEN_TNK_NUKI = CDec(PI_dr("Hin_SUR_HGEN_TNK_NUKI"))
        WK_BdStruct.Hin_JUR_HGEN_TNK_NUKI = CDec(PI_dr("Hin_JUR_HGEN_TNK_NUKI"))
        WK_BdStruct.Hin_SUR_ZAI_TNK = CDec(PI_dr("Hin_SUR_ZAI_TNK"))
        WK_BdStruct.Hin_JUR_ZAI_TNK = CDec(PI_dr("Hin_JUR_ZAI_TNK"))
        WK_BdStruct.Hin_ZAIKO_YOUHI = CType(PI_dr("Hin_ZAIKO_YOUHI"), genmZaikoYouhi)
        WK_BdStruct.Hin_GENKA_HOU = CType(PI_dr("Hin_GENKA_HOU"), genmGenkaHou)
        WK_BdStruct.Hin_SUR_KANRI_KBN = CType(PI_dr("Hin_SUR_KANRI_KBN"), genmSurKanriKbn)
        WK_BdStruct.Hin_KNG_HSU_FL = CType(PI_dr("Hin_KNG_HSU_FL"), genmKngHsuFl)

        WK_BdStruct.Kou_HIJYU = CDec(PI_dr("Kou_HIJYU"))
        WK_BdStruct.Hyo_METUKE = CDec(PI_dr("Hyo_METUKE"))
        WK_BdStruct.Kei_JUR_KEI_FL = CType(PI_dr("Kei_JUR_KEI_FL"), genmJurKeiFl)

        ' Tracks the largest MEI_SEQ, not the row count. Rows with MEI_SEQ 1, 4, 2 leave
        ' Max_MEI_SEQ at 4 regardless of order.
        If PO_Struct.Max_MEI_SEQ < WK_BdStruct.MEI_SEQ Then
            PO_Struct.Max_MEI_SEQ = WK_BdStruct.MEI_SEQ
        End If

        ' Appended in result order, which by default is LINE_NO order.
        PO_Struct.Bd.Add(WK_BdStruct)


    End Sub

    '============================================================================
    '　機能：リスト形式の入出庫データをテーブルにUPDATE
    '　引数：PI_HdList   　：更新したい入出庫のリスト
    '　　　：PI_MntYmd     ：メンテナンス日時（空白の場合、MAX日付とする）
    '　　　：PI_CanCommit  ：Commit・RollBack（ロールバック）の可否
    '　　　：PO_ErrMsg     ：エラーメッセージ
    '            PO_SaiWrnMsg   ：採番警告メッセージ
    '　備考：
    '============================================================================
    Public Function WriteFromList(ByRef PI_HdList As List(Of gtypNskHd), _
                                  ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean, _
                                  ByRef PO_ErrMsg As String, _
                                  ByRef PO_SaiWrnMsg As String _
                                  ) As Integer

        ' Returns 0 on success or for an empty list, -100 or -150 for a concurrency conflict on an
        ' updated or deleted slip, and -255 for any other failure.
        WriteFromList = -255

        Dim i As Integer
        Dim errRtn As Integer
        Dim tran As Boolean = False

        Try

            PO_ErrMsg = ""

            ' 終了条件
            If PI_HdList Is Nothing Then
                ' Nothing or an empty list counts as success, and no transaction is opened.
                Return 0
            End If
            If PI_HdList.Count = 0 Then
                Return 0
            End If

            '-------------------------------
            'トランザクション開始
            '-------------------------------
            If PI_CanCommit Then
                ' When PI_CanCommit is True this method owns one transaction for the whole list.
                ' Each per-slip call below gets False, so it neither begins nor commits, and a
                ' failure on any slip also undoes the slips already written in this call.
                If m_Com01.BeginTrans <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                ' tran turns True only after BeginTrans succeeded. The Finally block rolls back
                ' while it is still True, which covers every early exit and every exception before
                ' Commit.
                tran = True
            End If

            With PI_HdList
                For i = 0 To .Count - 1

                    ' Headers marked Skip, the Initialize default, are passed over; Del and Upd
                    ' headers carry the CNTER read earlier into the lock check.
                    Select Case .Item(i).KousinSiji

                        Case enmKouSiji.Add

                            ' InsertOneDenpyo clears PO_SaiWrnMsg on every call, so after the loop
                            ' it holds only what the last inserted slip reported.
                            errRtn = InsertOneDenpyo(.Item(i), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg)

                            If errRtn <> 0 Then
                                Exit Function
                            End If

                        Case enmKouSiji.Upd

                            errRtn = UpdateOneDenpyo(.Item(i), PI_MntYmd, False, PO_ErrMsg)

                            ' -150 (slip deleted meanwhile) and -100 (slip changed meanwhile) come
                            ' from the lock check and are passed through, so the caller can tell a
                            ' concurrency conflict from other failures. Any other non-zero code
                            ' becomes -255.
                            Select Case errRtn
                                Case -150, -100
                                    Return errRtn
                                Case Is <> 0
                                    Exit Function
                            End Select

                        Case enmKouSiji.Del

                            errRtn = DeleteOneDenpyo(.Item(i), PI_MntYmd, False, PO_ErrMsg)

                            Select Case errRtn
                                Case -150, -100
                                    Return errRtn
                                Case Is <> 0
                                    Exit Function
                            End Select

                    End Select

                Next
            End With

            '-------------------------------
            'トランザクション終了
            '-------------------------------
            If PI_CanCommit Then
                ' Clearing tran after Commit keeps the Finally block from rolling back a committed
                ' transaction.
                m_Com01.Commit()
                tran = False
            End If

            Return 0

        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

            ' With PI_CanCommit False nothing is rolled back here. The caller must undo the
            ' partial work in its own transaction.
            If PI_CanCommit Then
                If tran Then
                    m_Com01.RollBack()
                    tran = False
                End If
            End If

        End Try

    End Function

    '============================================================================
    '　機能：構造体データをテーブルにINSERT
    '　引数：PI_HdStruct   ：追加したい入出庫データのヘッダ＆ボディを持つ構造体
    '　　　：PI_MntYmd     ：メンテナンス日時（空白の場合、MAX日付とする）
    '　　　：PI_CanCommit  ：Commit・RollBack（ロールバック）の可否
    '　　　：PO_ErrMsg     ：エラーメッセージ
    '            PO_SaiWrnMsg   ：採番警告メッセージ
    '　備考：
    '============================================================================
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypNskHd, _
                                    ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String, _
                                    ByRef PO_SaiWrnMsg As String) As Integer

        ' Filled by FK01_GetSaiban and later read for the remaining-numbers warning.
        Dim saiban As typSaiban

        ' Only -255 or 0 are returned. PI_HdStruct comes back with DATA_NO, possibly DEN_NO, and
        ' any assigned lot numbers filled in.
        InsertOneDenpyo = -255

        Dim i As Integer
        Dim tran As Boolean = False

        Dim WK_BdStruct As New gtypNskBd

        Try

            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            '---------------------------------------------------------------------------
            '   ボディの受注データNo・受注NO・受注明細SEQの設定に矛盾がある場合、エラー
            '   ※　この処理を行う理由
            '       他の処理から呼ばれることがある関数なので、
            '       呼び出し元で反映するようにしてお任せにしていると不具合が生じる。
            '       このプログラムの担当者には無くとも、他の担当者がこのクラスを
            '       使用する可能性があることを鑑みると、ぬか喜びを誘発するような
            '       動作を防ぐ意味で、このような安全策を採る事とする。
            '---------------------------------------------------------------------------
            For i = 0 To PI_HdStruct.Bd.Count - 1
                WK_BdStruct = PI_HdStruct.Bd.Item(i)

                ' Only Add rows are checked. JDATA_NO and JYU_NO must be both set or both empty,
                ' and when both are empty JMEI_SEQ must be 0. Example: JDATA_NO 12 with JYU_NO
                ' blank fails; JDATA_NO 0, JYU_NO blank and JMEI_SEQ 3 fails; both blank with
                ' JMEI_SEQ 0 passes.
                Select Case WK_BdStruct.KousinSiji
                    Case enmKouSiji.Add

                        Dim errFl As Boolean = False
                        ' JYU_NO is compared after Trim, so a value made only of spaces counts as
                        ' empty.
                        If (WK_BdStruct.JDATA_NO <> 0 And WK_BdStruct.JYU_NO.Trim <> "") Then
                            '(処理なし)
                        Else
                            If (WK_BdStruct.JDATA_NO = 0 And WK_BdStruct.JYU_NO.Trim = "") Then
                                If WK_BdStruct.JMEI_SEQ <> 0 Then
                                    errFl = True
                                End If
                            Else
                                errFl = True
                            End If
                        End If

                        ' This check runs before any transaction or numbering, so a bad row stops
                        ' the insert without touching the database. The message names the index of
                        ' the offending row.
                        If errFl Then
                            PO_ErrMsg = "入出庫ボディ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                                        "（PI_HdStruct.Bd(" & CStr(i) & ").JDATA_NO = " & CStr(WK_BdStruct.JDATA_NO) & _
                                        "、PI_HdStruct.Bd(" & CStr(i) & ").JYU_NO = '" & WK_BdStruct.JYU_NO & "'" & vbCrLf & _
                                        "　PI_HdStruct.Bd(" & CStr(i) & ").JMEI_SEQ = " & CStr(WK_BdStruct.JMEI_SEQ) & "）" & vbCrLf & _
                                        vbCrLf & "<CLS_D41_Nsk.InsertOneDenpyo関数>"
                            Exit Function
                        End If

                End Select
                WK_BdStruct = New gtypNskBd
            Next

            '入力可能年月日に該当する事
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' DEN_YMD must lie within FK01.gunyINP_MIN_YMD and FK01.gunyINP_MAX_YMD; an empty
                ' bound is not checked. Both sides are strings, so they must share DEN_YMD's
                ' fixed-width form for text order to equal date order.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Exit Function
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Exit Function
                End If
            End If

            '-------------------------------
            'トランザクション開始
            '-------------------------------
            If PI_CanCommit Then
                ' When PI_CanCommit is True, the numbering, header, bodies, R31, R33 and log
                ' writes below all commit or roll back together.
                If m_Com01.BeginTrans <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                tran = True
            End If

            '-------------------------------
            '採番処理
            '-------------------------------
            If FK01_GetSaiban _
                (True, "7", _
                PI_HdStruct.DEN_YMD, _
                saiban.SAIBANHOU, saiban.DATA_NO, _
                saiban.DEN_NO, _
                PO_ErrMsg, _
                saiban.MIN_NO, saiban.MAX_NO) _
                <> 0 Then
                Exit Function
            End If
            '採番されたデータNoを構造体にセット
            PI_HdStruct.DATA_NO = saiban.DATA_NO
            ' DATA_NO is always taken from the numbering for slip kind "7", the same DEN_BNR_CD
            ' this class writes into R31 and R33. DEN_NO is overwritten only when the method is
            ' not Nyuryoku; otherwise the caller's DEN_NO stays.
            If saiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then
                PI_HdStruct.DEN_NO = saiban.DEN_NO
            End If

            '-------------------------------
            'ヘッダー部登録
            '-------------------------------
            If Insert_D41_NYUSYU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg) <> 0 Then
                ' TOTAL_KIN and LINE_CNT are computed from PI_HdStruct.Bd inside
                ' Insert_D41_NYUSYU_HD, so the header is written before any body. A failure here
                ' leaves -255, and the Finally block rolls back when this method opened the
                ' transaction.
                Exit Function
            End If

            '-------------------------------
            'ボディー部登録
            '-------------------------------

            For i = 0 To PI_HdStruct.Bd.Count - 1

                WK_BdStruct = PI_HdStruct.Bd.Item(i)

                Select Case WK_BdStruct.KousinSiji

                    Case enmKouSiji.Add

                        'Lot品の入庫なら親Lot採番する
                        If WK_BdStruct.Hin_LOT_FL = genmLotFl.LOT AndAlso _
                           WK_BdStruct.DENKU_CD = "711" AndAlso _
                           WK_BdStruct.LOT_RENBAN = 0 Then

                            ' A lot-managed item received under 711 that has no lot yet gets a new
                            ' LOT_RENBAN from FK01_GetSaiban_Oya (kind "B"), written into this
                            ' working copy. Rows already carrying a nonzero LOT_RENBAN keep it.
                            If FK01_GetSaiban_Oya _
                                (True, _
                                 "B", _
                                 CType(0, genmSaibanHou), _
                                 WK_BdStruct.LOT_RENBAN, _
                                 PO_ErrMsg, _
                                 0, 0) <> 0 Then
                                Exit Function
                            End If

                            ' A blank LOT_NO is built from DEN_YMD without its first two
                            ' characters, followed by LOT_RENBAN padded to at least three digits.
                            ' With an 8-character DEN_YMD, LOT_RENBAN 7 appends "007" and 1234
                            ' appends "1234", giving 9 or 10 characters. A DEN_YMD shorter than
                            ' two characters makes Substring throw.
                            If Trim(WK_BdStruct.LOT_NO) = "" Then
                                WK_BdStruct.LOT_NO = PI_HdStruct.DEN_YMD.Substring(2) & CStr(WK_BdStruct.LOT_RENBAN).PadLeft(3, "0"c)
                            End If

                        End If

                        ' Only Add rows are inserted, and the header's KAISYA_CD and new DATA_NO
                        ' are used for every row. Rows marked Skip or Upd in a new slip are not
                        ' written, yet still count in the header's TOTAL_KIN and LINE_CNT.
                        If Insert_D42_NYUSYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, WK_BdStruct, PI_MntYmd, PO_ErrMsg) _
                            <> 0 Then
                            Exit Function
                        End If

                End Select

                ' Bd items are structure copies, so this write-back is what returns the assigned
                ' LOT_RENBAN and LOT_NO to the caller's list.
                PI_HdStruct.Bd.Item(i) = WK_BdStruct

            Next

            '-------------------------------
            '倉庫商品累計登録
            '-------------------------------
            Select Case Trim(PI_HdStruct.DENKU_CD)

                ' R31_SOUKO_HIN rows are built from the bodies just stored, per header class. 711
                ' books into NYUSOUKO_CD, 712 and 713 book out of SYUSOUKO_CD, and 714 takes
                ' warehouse and class from each body row. Any class not listed writes no R31 rows.
                Case "711"
                    If Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                            PI_HdStruct.NYUSOUKO_CD, PI_HdStruct.DEN_YMD, _
                                            "711", PI_MntYmd, PO_ErrMsg) <> 0 Then
                        Exit Function
                    End If

                Case "712"
                    If Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                            PI_HdStruct.SYUSOUKO_CD, PI_HdStruct.DEN_YMD, _
                                            "712", PI_MntYmd, PO_ErrMsg) <> 0 Then
                        Exit Function
                    End If

                ' 710 writes two sets of rows for the same bodies: one signed as 712 against
                ' SYUSOUKO_CD and one signed as 711 against NYUSOUKO_CD.
                Case "710"
                    If Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                            PI_HdStruct.SYUSOUKO_CD, PI_HdStruct.DEN_YMD, _
                                            "712", PI_MntYmd, PO_ErrMsg) <> 0 Then
                        Exit Function
                    End If
                    If Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                            PI_HdStruct.NYUSOUKO_CD, PI_HdStruct.DEN_YMD, _
                                            "711", PI_MntYmd, PO_ErrMsg) <> 0 Then
                        Exit Function
                    End If

                Case "713"
                    If Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                            PI_HdStruct.SYUSOUKO_CD, PI_HdStruct.DEN_YMD, _
                                            "713", PI_MntYmd, PO_ErrMsg) <> 0 Then
                        Exit Function
                    End If

                ' 714 passes an empty warehouse because Insert_R31_SOUKO_HIN then reads SOUKO_CD
                ' and DENKU_CD from each body row instead.
                Case "714"
                    If Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                            "", PI_HdStruct.DEN_YMD, _
                                            "714", PI_MntYmd, PO_ErrMsg) <> 0 Then
                        Exit Function
                    End If

            End Select

            ' R33_LOT gets one row per class-711 body with a nonzero LOT_RENBAN. It must therefore
            ' follow the body inserts and the lot numbering above.
            If Insert_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' Log rows are copied from the rows just written, so they must come after the header
            ' and body inserts. Logging is switched by the global gunyRIREKI_KBN.
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                '-------------------------------
                '履歴テーブルにINSERT
                '-------------------------------
                If Insert_DR41_NYUSYU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg) _
                    <> 0 Then
                    Exit Function
                End If
                If Insert_DR42_NYUSYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg) _
                    <> 0 Then
                    Exit Function
                End If

            End If

            '-------------------------------
            'トランザクション終了
            '-------------------------------
            If PI_CanCommit Then
                ' The commit result is not checked; tran is cleared so the Finally block does not
                ' roll back.
                m_Com01.Commit()
                tran = False
            End If

            '-------------------------------------------------------------------------
            '   採番関係メッセージ出力
            '-------------------------------------------------------------------------
            '残り50000件で警告
            If saiban.MAX_NO <> 0 Then
                ' Warns without failing when fewer than 50000 numbers remain. MAX_NO 999999 with
                ' DATA_NO 960000 leaves 39999, shown as "39,999". MAX_NO 0 skips the check. The
                ' warning is built after Commit, so the slip is saved either way.
                If (saiban.MAX_NO - saiban.DATA_NO) < 50000 Then
                    PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & _
                                   "伝票分類＝入出庫のデータNoが、" & vbCrLf & _
                                   "あと " & Format(saiban.MAX_NO - saiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf & _
                                   vbCrLf & _
                                   "システム担当者に連絡して下さい。"
                End If
            End If


            Return 0

        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

            ' Rolls back only a transaction this method opened and did not commit. With
            ' PI_CanCommit False the caller decides.
            If PI_CanCommit Then
                If tran Then
                    m_Com01.RollBack()
                    tran = False
                End If
            End If

        End Try

    End Function

    '============================================================================
    '　機能：構造体データをテーブルにUPDATE
    '　　　　直接トランザクションをはり、ヘッダーデータをUPDATE後、
    '　　　　ボディーデータを更新指示に従って追加・更新・削除する
    '　引数：PI_HdStruct       ：更新したい入出庫データのヘッダ＆ボディを持つ構造体
    '　　　：PI_MntYmd         ：メンテナンス日時（空白の場合、MAX日付とする）
    '　　　：PI_CanCommit      ：Commit・RollBack（ロールバック）の可否
    '　　　：PO_ErrMsg         ：エラーメッセージ
    '　　　：PI_RirekiKousinFl ：履歴を更新するか否か
    '　備考：
    '============================================================================
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypNskHd, _
                                    ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String, _
                                    Optional ByVal PI_RirekiKousinFl As Boolean = True) As Integer

        ' Returns -100 or -150 straight from the lock check, otherwise -255 on failure and 0 on
        ' success.
        UpdateOneDenpyo = -255

        Dim i As Integer
        Dim errRtn As Integer
        Dim tran As Boolean = False

        Dim WK_BdStruct As New gtypNskBd

        Try

            PO_ErrMsg = ""

            '---------------------------------------------------------------------------
            '   ボディの受注データNo・受注NO・受注明細SEQの設定に矛盾がある場合、エラー
            '   ※　この処理を行う理由
            '       他の処理から呼ばれることがある関数なので、
            '       呼び出し元で反映するようにしてお任せにしていると不具合が生じる。
            '       このプログラムの担当者には無くとも、他の担当者がこのクラスを
            '       使用する可能性があることを鑑みると、ぬか喜びを誘発するような
            '       動作を防ぐ意味で、このような安全策を採る事とする。
            '---------------------------------------------------------------------------
            For i = 0 To PI_HdStruct.Bd.Count - 1
                WK_BdStruct = PI_HdStruct.Bd.Item(i)

                ' Unlike InsertOneDenpyo, Upd rows are checked as well as Add rows, with the same
                ' JDATA_NO/JYU_NO/JMEI_SEQ rule. Del and Skip rows are not checked.
                Select Case WK_BdStruct.KousinSiji
                    Case enmKouSiji.Add, enmKouSiji.Upd

                        Dim errFl As Boolean = False
                        If (WK_BdStruct.JDATA_NO <> 0 And WK_BdStruct.JYU_NO.Trim <> "") Then
                            '(処理なし)
                        Else
                            If (WK_BdStruct.JDATA_NO = 0 And WK_BdStruct.JYU_NO.Trim = "") Then
                                If WK_BdStruct.JMEI_SEQ <> 0 Then
                                    errFl = True
                                End If
                            Else
                                errFl = True
                            End If
                        End If

                        If errFl Then
                            PO_ErrMsg = "入出庫ボディ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                                        "（PI_HdStruct.Bd(" & CStr(i) & ").JDATA_NO = " & CStr(WK_BdStruct.JDATA_NO) & _
                                        "、PI_HdStruct.Bd(" & CStr(i) & ").JYU_NO = '" & WK_BdStruct.JYU_NO & "'" & vbCrLf & _
                                        "　PI_HdStruct.Bd(" & CStr(i) & ").JMEI_SEQ = " & CStr(WK_BdStruct.JMEI_SEQ) & "）" & vbCrLf & _
                                        vbCrLf & "<CLS_D41_Nsk.UpdateOneDenpyo関数>"
                            Exit Function
                        End If

                End Select
                WK_BdStruct = New gtypNskBd
            Next

            '入力可能年月日に該当する事
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' Same input-window check as in InsertOneDenpyo, applied to the DEN_YMD in the
                ' structure, that is the new value.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Exit Function
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Exit Function
                End If
            End If

            '-------------------------------
            'トランザクション開始
            '-------------------------------
            If PI_CanCommit Then
                ' The lock taken next is only held across the following steps when a transaction
                ' is open, whether opened here or by the caller.
                If m_Com01.BeginTrans <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                tran = True
            End If

            '-------------------------------
            '最新データかチェックしヘッダーを更新
            '-------------------------------
            errRtn = Lock_D41_NYUSYU_HD _
                        (PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                         PO_ErrMsg, PI_HdStruct.CNTER)
            ' Locks the header row and compares its CNTER with the value read earlier. Example:
            ' the slip was read with CNTER 3 and another session then saved it (CNTER now 4), so
            ' this update stops with -100 before changing anything. A header whose CNTER is -1
            ' skips the comparison.
            Select Case errRtn
                Case -150, -100
                    Return errRtn
                Case Is <> 0
                    Exit Function
            End Select
            ' Rewrites the header and raises CNTER by one. TOTAL_KIN and LINE_CNT are recomputed
            ' from the whole Bd list, including unchanged Skip rows.
            errRtn = Update_D41_NYUSYU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If errRtn <> 0 Then
                Exit Function
            End If

            '-------------------------------
            '倉庫商品累計消す
            '-------------------------------
            errRtn = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            ' All R31 and R33 rows of this DATA_NO are removed before the body changes and rebuilt
            ' after them. The derived rows then reflect the final body rows, including rows this
            ' call did not touch.
            If errRtn <> 0 Then
                Exit Function
            End If

            ' R33 rows are cleared here too and rebuilt by Insert_R33_LOT after the body changes.
            errRtn = Delete_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If errRtn <> 0 Then
                Exit Function
            End If

            'ボディー部
            For i = 0 To PI_HdStruct.Bd.Count - 1

                ' WK_BdStruct is a copy of the list item; values assigned to it are written to the
                ' database from this copy.
                WK_BdStruct = PI_HdStruct.Bd.Item(i)

                Select Case WK_BdStruct.KousinSiji

                    Case enmKouSiji.Add

                        'Lot品の入庫なら親Lot採番する
                        If WK_BdStruct.Hin_LOT_FL = genmLotFl.LOT AndAlso _
                           WK_BdStruct.DENKU_CD = "711" AndAlso _
                           WK_BdStruct.LOT_RENBAN = 0 Then

                            ' Same lot numbering as in InsertOneDenpyo for a new lot-managed 711
                            ' row still at LOT_RENBAN 0.
                            errRtn = FK01_GetSaiban_Oya _
                                        (True, _
                                         "B", _
                                         CType(0, genmSaibanHou), _
                                         WK_BdStruct.LOT_RENBAN, _
                                         PO_ErrMsg, _
                                         0, 0)
                            If errRtn <> 0 Then
                                Exit Function
                            End If

                            If Trim(WK_BdStruct.LOT_NO) = "" Then
                                WK_BdStruct.LOT_NO = PI_HdStruct.DEN_YMD.Substring(2) & CStr(WK_BdStruct.LOT_RENBAN).PadLeft(3, "0"c)
                            End If
                        End If

                        ' Inserted with the MEI_SEQ the caller set. A MEI_SEQ already stored for
                        ' this DATA_NO fails with a primary-key message.
                        errRtn = Insert_D42_NYUSYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, WK_BdStruct, PI_MntYmd, PO_ErrMsg)
                        If errRtn <> 0 Then
                            Exit Function
                        End If

                    ' Upd rows also receive a lot number when they are lot-managed 711 rows still
                    ' at LOT_RENBAN 0.
                    Case enmKouSiji.Upd

                        '親Lot採番
                        'Lot品の入庫なら採番する
                        If WK_BdStruct.Hin_LOT_FL = genmLotFl.LOT AndAlso _
                           WK_BdStruct.DENKU_CD = "711" AndAlso _
                           WK_BdStruct.LOT_RENBAN = 0 Then

                            errRtn = FK01_GetSaiban_Oya _
                                        (True, _
                                         "B", _
                                         CType(0, genmSaibanHou), _
                                         WK_BdStruct.LOT_RENBAN, _
                                         PO_ErrMsg, _
                                         0, 0)
                            If errRtn <> 0 Then
                                Exit Function
                            End If

                            If Trim(WK_BdStruct.LOT_NO) = "" Then
                                WK_BdStruct.LOT_NO = PI_HdStruct.DEN_YMD.Substring(2) & CStr(WK_BdStruct.LOT_RENBAN).PadLeft(3, "0"c)
                            End If
                        End If

                        ' Matches the stored row by DATA_NO and MEI_SEQ. A row that no longer
                        ' exists makes the whole update fail.
                        errRtn = Update_D42_NYUSYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, WK_BdStruct, PI_MntYmd, PO_ErrMsg)
                        If errRtn <> 0 Then
                            Exit Function
                        End If

                    ' Del removes just this MEI_SEQ; Skip rows stay as stored and are neither
                    ' rewritten nor removed.
                    Case enmKouSiji.Del

                        errRtn = Delete_D42_NYUSYU_BD _
                                (PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                 PO_ErrMsg, WK_BdStruct.MEI_SEQ)
                        If errRtn <> 0 Then
                            Exit Function
                        End If

                End Select

            Next

            '-------------------------------
            '倉庫商品累計登録
            '-------------------------------
            Select Case Trim(PI_HdStruct.DENKU_CD)

                ' Same per-class mapping to R31 as in InsertOneDenpyo, now over the body rows as
                ' they stand after the changes above.
                Case "711"
                    errRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                                  PI_HdStruct.NYUSOUKO_CD, PI_HdStruct.DEN_YMD, _
                                                  "711", PI_MntYmd, PO_ErrMsg)
                    If errRtn <> 0 Then
                        Exit Function
                    End If

                Case "712"
                    errRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                                  PI_HdStruct.SYUSOUKO_CD, PI_HdStruct.DEN_YMD, _
                                                  "712", PI_MntYmd, PO_ErrMsg)
                    If errRtn <> 0 Then
                        Exit Function
                    End If

                Case "710"
                    errRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                                  PI_HdStruct.SYUSOUKO_CD, PI_HdStruct.DEN_YMD, _
                                                  "712", PI_MntYmd, PO_ErrMsg)
                    If errRtn <> 0 Then
                        Exit Function
                    End If
                    errRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                                  PI_HdStruct.NYUSOUKO_CD, PI_HdStruct.DEN_YMD, _
                                                  "711", PI_MntYmd, PO_ErrMsg)
                    If errRtn <> 0 Then
                        Exit Function
                    End If

                Case "713"

                    errRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                                  PI_HdStruct.SYUSOUKO_CD, PI_HdStruct.DEN_YMD, _
                                                  "713", PI_MntYmd, PO_ErrMsg)
                    If errRtn <> 0 Then
                        Exit Function
                    End If

                Case "714"
                    errRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                                  "", PI_HdStruct.DEN_YMD, _
                                                  "714", PI_MntYmd, PO_ErrMsg)
                    If errRtn <> 0 Then
                        Exit Function
                    End If

            End Select

            ' Rebuilds R33 from the current 711 bodies with nonzero lot numbers.
            errRtn = Insert_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If errRtn <> 0 Then
                Exit Function
            End If


            ' Logging needs both the caller's PI_RirekiKousinFl (default True) and the global
            ' gunyRIREKI_KBN. The logs copy the rows as they stand after the update.
            If PI_RirekiKousinFl Then
                If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                    '-------------------------------
                    '履歴ヘッダテーブルにINSERT
                    '-------------------------------
                    errRtn = Insert_DR41_NYUSYU_HD_LOG _
                                (PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                 genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)

                    If errRtn <> 0 Then
                        Exit Function
                    End If

                    '-------------------------------
                    '履歴ボディテーブルにINSERT
                    '-------------------------------
                    errRtn = Insert_DR42_NYUSYU_BD_LOG_All _
                            (PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                             genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                    If errRtn <> 0 Then
                        Exit Function
                    End If

                End If
            End If

            '-------------------------------
            'トランザクション終了
            '-------------------------------
            If PI_CanCommit Then
                ' Commit only when this method opened the transaction; otherwise the caller's
                ' transaction still holds all changes made above.
                m_Com01.Commit()
                tran = False
            End If

            Return 0

        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

            If PI_CanCommit Then
                If tran Then
                    m_Com01.RollBack()
                    tran = False
                End If
            End If

        End Try

    End Function

    '============================================================================
    '　機能：１伝票をテーブルからDELETE
    '　　　　直接トランザクションをはり、１つのデータNoに紐づく
    '　　　　ヘッダーデータ及びこのデータNoに紐づくボディーデータを削除し、
    '　引数：PI_HdStruct   ：削除したい入出庫データのヘッダ＆ボディを持つ構造体
    '　　　：PI_MntYmd     ：メンテナンス日時（空白の場合、MAX日付とする）
    '　　　：PI_CanCommit  ：Commit・RollBack（ロールバック）の可否
    '　　　：PO_ErrMsg     ：エラーメッセージ
    '　備考：
    '============================================================================
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypNskHd, _
                                    ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' Returns -100 or -150 from the lock check, -255 for other failures, 0 once header,
        ' bodies, R31 and R33 rows are gone.
        DeleteOneDenpyo = -255

        Dim errRtn As Integer
        Dim tran As Boolean = False

        Try

            PO_ErrMsg = ""

            '入力可能年月日に該当する事
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' The window check uses the DEN_YMD held in the structure, which should be the
                ' stored slip date.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Exit Function
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Exit Function
                End If
            End If

            '-------------------------------
            'トランザクション開始
            '-------------------------------
            If PI_CanCommit Then
                ' Lock, logging and the four deletes run in this transaction when PI_CanCommit is
                ' True.
                If m_Com01.BeginTrans <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                tran = True
            End If

            '-------------------------------
            '最新データかチェックしヘッダーを削除
            '-------------------------------
            errRtn = Lock_D41_NYUSYU_HD _
                        (PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                         PO_ErrMsg, PI_HdStruct.CNTER)
            ' Same CNTER check as in UpdateOneDenpyo, so a slip changed or deleted since it was
            ' read is not deleted.
            Select Case errRtn
                Case -150, -100
                    Return errRtn
                Case Is <> 0
                    Exit Function
            End Select

            '-------------------------------
            '履歴テーブルにINSERT
            '-------------------------------
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                ' Logs are copied from D41 and D42 with the Delete flag before those rows are
                ' removed; afterwards the INSERT ... SELECT would find nothing to copy. For this
                ' kind the log's INPMAN is FK01.gstrInpMan instead of the stored value.
                errRtn = Insert_DR41_NYUSYU_HD_LOG _
                            (PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                             genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If errRtn <> 0 Then
                    Exit Function
                End If

                errRtn = Insert_DR42_NYUSYU_BD_LOG_All _
                            (PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                             genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If errRtn <> 0 Then
                    Exit Function
                End If
            End If

            ' Deleting zero rows is not an error in Delete_D41_NYUSYU_HD, but the lock check above
            ' has already shown the header existed.
            errRtn = Delete_D41_NYUSYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If errRtn <> 0 Then
                Exit Function
            End If

            '----------------------------------------------
            '該当データNoの入出庫ボディーデータを全て削除
            '----------------------------------------------

            errRtn = Delete_D42_NYUSYU_BD _
                                (PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                 PO_ErrMsg)
            ' Delete_D42_NYUSYU_BD was called without MEI_SEQ, so its default of -1 removes every
            ' body row of the slip.
            If errRtn <> 0 Then
                Exit Function
            End If

            '-------------------------------
            '倉庫商品累計消す
            '-------------------------------
            errRtn = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            ' Removes the R31 rows stamped DEN_BNR_CD '7' for this DATA_NO.
            If errRtn <> 0 Then
                Exit Function
            End If

            '-------------------------------
            'ロット
            '-------------------------------
            errRtn = Delete_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            ' Removes the R33 rows stamped DEN_BNR_CD '7' for this DATA_NO.
            If errRtn <> 0 Then
                Exit Function
            End If

            '-------------------------------
            'トランザクション終了
            '-------------------------------
            If PI_CanCommit Then
                m_Com01.Commit()
                tran = False
            End If

            Return 0

        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

            If PI_CanCommit Then
                If tran Then
                    m_Com01.RollBack()
                    tran = False
                End If
            End If

        End Try

    End Function

    '============================================================================
    '　機能：D41_NYUSYU_HDテーブルからロックを掛ける
    '　引数：PI_KaisyaCd ：会社CD
    '　　　：PI_DataNo   ：データNo
    '　　　：PO_ErrMsg   ：エラーメッセージ
    '　　　：PI_OldCnter ：更新前のCNTER
    '　備考：
    '============================================================================
    Public Function Lock_D41_NYUSYU_HD _
        (ByVal PI_KaisyaCd As String, _
         ByVal PI_DataNo As Integer, _
         ByRef PO_ErrMsg As String, _
         Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim ds As DataSet = Nothing

        ' Return codes: 0 when locked (and CNTER matched if one was given), -100 when CNTER
        ' differs, -150 when the row is gone, -255 on LockErr or any other failure.
        Lock_D41_NYUSYU_HD = -255

        Try

            PO_ErrMsg = ""

            sql.Length = 0
            ' UPDLOCK keeps an update lock on the header row for the rest of the current
            ' transaction, so a second session running this check on the same slip waits or fails
            ' with LockErr. Without an open transaction the lock ends with the statement.
            sql.AppendLine("SELECT CNTER FROM D41_NYUSYU_HD WITH (UPDLOCK) ")
            sql.AppendLine("WHERE ")
            sql.AppendLine(" DATA_NO = " & CStr(PI_DataNo) & " AND ")
            sql.AppendLine(" KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            '-------------------------------
            'ロック実行
            '-------------------------------
            ds = New DataSet
            rtn = m_Com01.ExecuteAdapter(sql.ToString, ds)
            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '更新前のCNTERが設定されて、なおかつ不一致なら、確認メッセージを出す
                    If PI_OldCnter <> -1 Then
                        ' PI_OldCnter -1, the default, skips the comparison and only takes the
                        ' lock. Headers read by this class carry the stored CNTER, which starts at
                        ' 0 on insert and grows by one per header update.
                        If CInt(ds.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            Lock_D41_NYUSYU_HD = -100
                            PO_ErrMsg = "対象の入出庫データに対して他端末もしくは自端末から更新処理が" & _
                                        "行われています。" & vbCrLf & _
                                        "(入出庫データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                            Exit Function
                        End If
                    End If
                ' LockErr keeps the preset -255, so callers cannot tell it from other failures
                ' except by the message.
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(入出庫データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function
                ' Inv is read as "the row no longer exists" and gets its own code, -150, so
                ' callers can report a deletion by someone else.
                Case Is = Com01Def.Com01Err.Inv
                    Lock_D41_NYUSYU_HD = -150
                    PO_ErrMsg = "対象の入出庫データは他端末もしくは自端末により削除されています。" & vbCrLf & _
                                "(入出庫データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "対象の入出庫データのロックに失敗しました。" & vbCrLf & _
                                "(入出庫データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

            Try

                '------------------
                'データセット
                '------------------
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception
            End Try

        End Try

    End Function

    '============================================================================
    '　機能：D41_NYUSYU_HDテーブルにINSERT
    '　引数：PI_HdStruct       ：追加したい入出庫データのヘッダ＆ボディを持つ構造体
    '　　　：PI_MntYmd         ：メンテナンス日時
    '　　　：PO_ErrMsg         ：エラーメッセージ
    '　備考：
    '============================================================================
    Public Function Insert_D41_NYUSYU_HD(ByRef PI_HdStruct As gtypNskHd, _
                                         ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim intCnt As Integer

        ' Builds one INSERT from the structure; the new row's DATA_NO must already be set, which
        ' InsertOneDenpyo does through numbering.
        Insert_D41_NYUSYU_HD = -255

        Try

            PO_ErrMsg = ""

            sql.Length = 0
            sql.AppendLine("INSERT INTO D41_NYUSYU_HD (")
            sql.AppendLine(" KAISYA_CD, ")
            sql.AppendLine(" DATA_NO, ")
            sql.AppendLine(" SETL_YMD, ")
            sql.AppendLine(" MON_SIMYMD, ")
            sql.AppendLine(" DEN_YMD, ")
            sql.AppendLine(" DEN_NO, ")
            sql.AppendLine(" DENKU_CD, ")
            sql.AppendLine(" NYUSOUKO_CD, ")
            sql.AppendLine(" SYUSOUKO_CD, ")
            sql.AppendLine(" TAN_CD, ")
            sql.AppendLine(" BUKA_CD, ")
            sql.AppendLine(" JIGYOU_CD, ")
            sql.AppendLine(" TEKI_CD, ")
            sql.AppendLine(" TEKI_NM1, ")
            sql.AppendLine(" TEKI_NM2, ")
            sql.AppendLine(" CHECK_FL, ")
            sql.AppendLine(" IMPORT_FL, ")
            sql.AppendLine(" DENH_FL, ")
            sql.AppendLine(" TOTAL_KIN, ")
            sql.AppendLine(" LINE_CNT, ")
            sql.AppendLine(" MNT_PG_ID, ")
            sql.AppendLine(" MNT_PC_NM, ")
            sql.AppendLine(" TRK_YMD, ")
            sql.AppendLine(" MNT_YMD, ")
            sql.AppendLine(" CHG_YMD, ")
            sql.AppendLine(" INPMAN, ")
            sql.AppendLine(" CNTER ")
            sql.AppendLine(") VALUES (")
            sql.AppendLine(" '" & SqlEsc(PI_HdStruct.KAISYA_CD) & "', ")
            sql.AppendLine(" " & CStr(PI_HdStruct.DATA_NO) & ", ")
            sql.AppendLine(" '" & SqlEsc(PI_HdStruct.SETL_YMD) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_HdStruct.MON_SIMYMD) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_HdStruct.DEN_YMD) & "', ")
            sql.AppendLine(" " & CStr(PI_HdStruct.DEN_NO) & ", ")
            sql.AppendLine(" '" & SqlEsc(PI_HdStruct.DENKU_CD) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_HdStruct.NYUSOUKO_CD) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_HdStruct.SYUSOUKO_CD) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_HdStruct.TAN_CD) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_HdStruct.BUKA_CD) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_HdStruct.JIGYOU_CD) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_HdStruct.TEKI_CD) & "', ")
            ' Free-text name columns use N'' literals so Unicode text is kept; code columns use
            ' plain literals.
            sql.AppendLine(" N'" & SqlEsc(PI_HdStruct.TEKI_NM1) & "', ")
            sql.AppendLine(" N'" & SqlEsc(PI_HdStruct.TEKI_NM2) & "', ")
            sql.AppendLine(" " & CStr(PI_HdStruct.CHECK_FL) & ", ")
            sql.AppendLine(" " & CStr(PI_HdStruct.IMPORT_FL) & ", ")
            sql.AppendLine(" " & CStr(PI_HdStruct.DENH_FL) & ", ")

            ' TOTAL_KIN and LINE_CNT are summed over body rows that are neither marked Del nor
            ' DelChk; rows with any other KousinSiji, Skip included, count. Example: ZEIOFF 100
            ' (Skip), 200 (Upd), 50 (Del) and 30 (Add with DelChk) give TOTAL_KIN 300 and LINE_CNT
            ' 2.
            Dim intLineCnt As Integer = 0
            Dim ZeiOff_Total As Decimal = 0
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(i).KousinSiji <> enmKouSiji.Del Then
                    If Not PI_HdStruct.Bd(i).DelChk Then
                        ZeiOff_Total += PI_HdStruct.Bd(i).ZEIOFF
                    End If
                    If Not PI_HdStruct.Bd(i).DelChk Then
                        intLineCnt += 1
                    End If
                End If
            Next
            sql.AppendLine(" " & CStr(ZeiOff_Total) & ", ")
            sql.AppendLine(" " & CStr(intLineCnt) & ", ")

            ' MNT_PG_ID is fixed to 'D51' and MNT_PC_NM comes from FK01.gstrTanmatuName. TRK_YMD,
            ' MNT_YMD and CHG_YMD all take PI_MntYmd.
            sql.AppendLine(" 'D51', ")
            sql.AppendLine(" N'" & SqlEsc(FK01.gstrTanmatuName) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_HdStruct.INPMAN) & "', ")
            ' A new header starts at CNTER 0. Update_D41_NYUSYU_HD adds one per save, and
            ' Lock_D41_NYUSYU_HD compares against that value.
            sql.AppendLine(" " & CStr(0) & " ")
            sql.AppendLine(") ")
            rtn = m_Com01.RunSql _
                        (sql.ToString, intCnt)

            ' PrKeyErr means a header with this DATA_NO already exists; LockErr and other errors
            ' get separate messages, but every failure returns -255.
            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため" & _
                                "登録できませんでした。" & vbCrLf & _
                                "(入出庫データヘッダ　データNo[" & CStr(PI_HdStruct.DATA_NO) & "])"

                    Exit Function
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(入出庫データヘッダ　データNo[" & CStr(PI_HdStruct.DATA_NO) & "])"

                    Exit Function
                Case Else
                    PO_ErrMsg = "入出庫データヘッダの追加に失敗しました。" & vbCrLf & _
                                "(入出庫データヘッダ　データNo[" & CStr(PI_HdStruct.DATA_NO) & "])"

                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

        End Try

    End Function

    '============================================================================
    '　機能：D41_NYUSYU_HDテーブルのUPDATE
    '　引数：PI_HdStruct       ：更新したい入出庫ヘッダ
    '　　　：PI_MntYmd         ：メンテナンス日時
    '　　　：PO_ErrMsg         ：エラーメッセージ
    '　備考：
    '============================================================================
    Public Function Update_D41_NYUSYU_HD(ByRef PI_HdStruct As gtypNskHd, _
                                         ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim intCnt As Integer

        Update_D41_NYUSYU_HD = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------
            'UPDATE文作成
            '-------------------------------
            sql.Length = 0
            ' All columns are rewritten from the structure except KAISYA_CD, DATA_NO and TRK_YMD,
            ' which stay as first stored.
            sql.AppendLine("UPDATE D41_NYUSYU_HD SET ")
            sql.AppendLine(" SETL_YMD = '" & SqlEsc(PI_HdStruct.SETL_YMD) & "', ")
            sql.AppendLine(" MON_SIMYMD = '" & SqlEsc(PI_HdStruct.MON_SIMYMD) & "', ")
            sql.AppendLine(" DEN_YMD = '" & SqlEsc(PI_HdStruct.DEN_YMD) & "', ")
            sql.AppendLine(" DEN_NO = " & CStr(PI_HdStruct.DEN_NO) & ", ")
            sql.AppendLine(" DENKU_CD = '" & SqlEsc(PI_HdStruct.DENKU_CD) & "', ")
            sql.AppendLine(" NYUSOUKO_CD = '" & SqlEsc(PI_HdStruct.NYUSOUKO_CD) & "', ")
            sql.AppendLine(" SYUSOUKO_CD = '" & SqlEsc(PI_HdStruct.SYUSOUKO_CD) & "', ")
            sql.AppendLine(" TAN_CD = '" & SqlEsc(PI_HdStruct.TAN_CD) & "', ")
            sql.AppendLine(" BUKA_CD = '" & SqlEsc(PI_HdStruct.BUKA_CD) & "', ")
            sql.AppendLine(" JIGYOU_CD = '" & SqlEsc(PI_HdStruct.JIGYOU_CD) & "', ")
            sql.AppendLine(" TEKI_CD = '" & SqlEsc(PI_HdStruct.TEKI_CD) & "', ")
            sql.AppendLine(" TEKI_NM1 = N'" & SqlEsc(PI_HdStruct.TEKI_NM1) & "', ")
            sql.AppendLine(" TEKI_NM2 = N'" & SqlEsc(PI_HdStruct.TEKI_NM2) & "', ")
            sql.AppendLine(" CHECK_FL = " & CStr(PI_HdStruct.CHECK_FL) & ", ")
            sql.AppendLine(" IMPORT_FL = " & CStr(PI_HdStruct.IMPORT_FL) & ", ")
            sql.AppendLine(" DENH_FL = " & CStr(PI_HdStruct.DENH_FL) & ", ")

            ' Same TOTAL_KIN and LINE_CNT rule as on insert, over the structure's whole Bd list,
            ' not over the stored body rows.
            Dim intLineCnt As Integer = 0
            Dim ZeiOff_Total As Decimal = 0
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(i).KousinSiji <> enmKouSiji.Del Then
                    If Not PI_HdStruct.Bd(i).DelChk Then
                        ZeiOff_Total += PI_HdStruct.Bd(i).ZEIOFF
                    End If
                    If Not PI_HdStruct.Bd(i).DelChk Then
                        intLineCnt += 1
                    End If
                End If
            Next
            sql.AppendLine(" TOTAL_KIN = " & CStr(ZeiOff_Total) & ", ")
            sql.AppendLine(" LINE_CNT = " & CStr(intLineCnt) & ", ")

            sql.AppendLine(" MNT_PG_ID = 'D51', ")
            sql.AppendLine(" MNT_PC_NM = N'" & SqlEsc(FK01.gstrTanmatuName) & "', ")
            sql.AppendLine(" MNT_YMD = '" & SqlEsc(PI_MntYmd) & "', ")
            sql.AppendLine(" CHG_YMD = '" & SqlEsc(PI_MntYmd) & "', ")
            sql.AppendLine(" INPMAN = '" & SqlEsc(PI_HdStruct.INPMAN) & "', ")
            ' Incrementing CNTER in the same statement makes any session still holding the old
            ' value fail the next CNTER check.
            sql.AppendLine(" CNTER = (CNTER + 1) ")
            sql.AppendLine("WHERE ")
            sql.AppendLine(" DATA_NO = " & CStr(PI_HdStruct.DATA_NO) & " AND ")
            sql.AppendLine(" KAISYA_CD = '" & SqlEsc(PI_HdStruct.KAISYA_CD) & "' ")
            rtn = m_Com01.RunSql _
                        (sql.ToString, intCnt)

            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    ' Zero affected rows is a failure: the header for this DATA_NO and company
                    ' does not exist at update time.
                    If intCnt = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                                    "(入出庫データヘッダ　データNo[" & CStr(PI_HdStruct.DATA_NO) & "])"

                        Exit Function
                    End If
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(入出庫データヘッダ　データNo[" & CStr(PI_HdStruct.DATA_NO) & "])"

                    Exit Function
                Case Else
                    PO_ErrMsg = "入出庫データヘッダの更新に失敗しました。" & vbCrLf & _
                                "(入出庫データヘッダ　データNo[" & CStr(PI_HdStruct.DATA_NO) & "])"

                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

        End Try

    End Function

    '============================================================================
    '　機能：D41_NYUSYU_HDテーブルのDELETE
    '　引数：PI_KaisyaCd       ：会社CD
    '　　　：PI_DataNo         ：データNo
    '　　　：PO_ErrMsg         ：エラーメッセージ
    '　備考：
    '============================================================================
    Public Function Delete_D41_NYUSYU_HD _
                        (ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                         ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim intCnt As Integer

        Delete_D41_NYUSYU_HD = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------
            'DELETE文作成
            '-------------------------------
            sql.Length = 0
            ' Removes the header only; the body rows are deleted separately by
            ' Delete_D42_NYUSYU_BD.
            sql.AppendLine("DELETE FROM D41_NYUSYU_HD ")
            sql.AppendLine("WHERE ")
            sql.AppendLine(" DATA_NO = " & CStr(PI_DataNo) & " AND ")
            sql.AppendLine(" KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")
            rtn = m_Com01.RunSql _
                        (sql.ToString, intCnt)

            ' Zero deleted rows counts as success. Callers that need the row to exist check it
            ' first, as DeleteOneDenpyo does with Lock_D41_NYUSYU_HD.
            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(入出庫データヘッダ　データNo[" & CStr(PI_DataNo) & "])"

                    Exit Function
                Case Else
                    PO_ErrMsg = "入出庫データヘッダの更新に失敗しました。" & vbCrLf & _
                                "(入出庫データヘッダ　データNo[" & CStr(PI_DataNo) & "])"

                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

        End Try

    End Function

    '============================================================================
    '　機能：D42_NYUSYU_BDテーブルにINSERT
    '　引数：PI_KaisyaCd       ：会社CD
    '　　　：PI_DataNo         ：データNo
    '　　　：PI_BdStruct       ：入出庫ボディの構造体
    '　　　：PI_MntYmd         ：メンテナンス日時
    '　　　：PO_ErrMsg         ：エラーメッセージ
    '　備考：
    '============================================================================
    Public Function Insert_D42_NYUSYU_BD _
                    (ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                     ByRef PI_BdStruct As gtypNskBd, ByVal PI_MntYmd As String, _
                     ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As String
        Dim intCnt As Integer

        Insert_D42_NYUSYU_BD = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------
            'INSERT文作成
            '-------------------------------
            sql = ""
            ' One INSERT per body row; DATA_NO and KAISYA_CD come from the parameters, not from
            ' the structure.
            sql += "INSERT INTO D42_NYUSYU_BD ("
            sql += " KAISYA_CD, "
            sql += " DATA_NO, "
            sql += " MEI_SEQ, "
            sql += " LINE_NO, "
            sql += " DENKU_CD, "
            sql += " JDATA_NO, "
            sql += " JYU_NO, "
            sql += " JMEI_SEQ, "
            sql += " HIN_CD, "
            sql += " SUNPOU_1, "
            sql += " SUNPOU_2, "
            sql += " SUNPOU_3, "
            sql += " SUNPOU_4, "
            sql += " SOUKO_CD, "
            sql += " LOT_NO, "
            sql += " LOT_RENBAN, "
            sql += " HIN_NM1, "
            sql += " KIKAKU, "
            sql += " HIN_SYU_CD, "
            sql += " BIKOU, "
            sql += " MILL_NO, "
            sql += " KAZEI_CD, "
            sql += " G_TANKA_KBN, "
            sql += " TANI_NAGASA, "
            sql += " TANI_JUR, "
            sql += " SUR, "
            sql += " NAGASA, "
            sql += " INSU, "
            sql += " SUR_TANI_NM, "
            sql += " JUR, "
            sql += " TANKA, "
            sql += " KIN, "
            sql += " ZEIOFF, "
            sql += " ZEIOFF_NOT_ROUND, "
            sql += " SUR_TANKA_ZEIOFF, "
            sql += " JUR_TANKA_ZEIOFF, "
            sql += " ZEI, "
            sql += " CHECK_MK, "
            sql += " NOT_RECALC_GENKA_FL, "
            sql += " TRK_YMD, "
            sql += " MNT_YMD, "
            sql += " CHG_YMD, "
            sql += " INPMAN, "
            sql += " CNTER "
            sql += ") VALUES ("
            sql += " '" & SqlEsc(PI_KaisyaCd) & "', "
            sql += " " & CStr(PI_DataNo) & ", "
            sql += " " & CStr(PI_BdStruct.MEI_SEQ) & ", "
            sql += " " & CStr(PI_BdStruct.LINE_NO) & ", "
            sql += " '" & SqlEsc(PI_BdStruct.DENKU_CD) & "', "
            sql += " " & CStr(PI_BdStruct.JDATA_NO) & ", "
            ' JYU_NO is trimmed and right-aligned to 9 characters, so "123" is stored as six
            ' spaces followed by "123" and a blank value as nine spaces. PadLeft never shortens,
            ' so longer values are stored whole.
            sql += " '" & SqlEsc(PI_BdStruct.JYU_NO.Trim.PadLeft(9)) & "', "
            sql += " " & CStr(PI_BdStruct.JMEI_SEQ) & ", "
            sql += " '" & SqlEsc(PI_BdStruct.HIN_CD) & "', "
            sql += " " & CStr(PI_BdStruct.SUNPOU_1) & ", "
            sql += " " & CStr(PI_BdStruct.SUNPOU_2) & ", "
            sql += " " & CStr(PI_BdStruct.SUNPOU_3) & ", "
            sql += " " & CStr(PI_BdStruct.SUNPOU_4) & ", "
            sql += " '" & SqlEsc(PI_BdStruct.SOUKO_CD) & "', "
            sql += " '" & SqlEsc(PI_BdStruct.LOT_NO) & "', "
            sql += " " & CStr(PI_BdStruct.LOT_RENBAN) & ", "
            sql += " N'" & SqlEsc(PI_BdStruct.HIN_NM1) & "', "
            sql += " N'" & SqlEsc(PI_BdStruct.KIKAKU) & "', "
            sql += " '" & SqlEsc(PI_BdStruct.HIN_SYU_CD) & "', "
            sql += " N'" & SqlEsc(PI_BdStruct.BIKOU) & "', "
            sql += " '" & SqlEsc(PI_BdStruct.MILL_NO) & "', "
            sql += " '" & SqlEsc(PI_BdStruct.KAZEI_CD) & "', "
            sql += " '" & SqlEsc(PI_BdStruct.G_TANKA_KBN) & "', "
            sql += " " & CStr(PI_BdStruct.TANI_NAGASA) & ", "
            sql += " " & CStr(PI_BdStruct.TANI_JUR) & ", "
            sql += " " & CStr(PI_BdStruct.SUR) & ", "
            sql += " " & CStr(PI_BdStruct.NAGASA) & ", "
            sql += " " & CStr(PI_BdStruct.INSU) & ", "
            sql += " N'" & SqlEsc(PI_BdStruct.SUR_TANI_NM) & "', "
            ' A weight above 9999999 is written as 0 instead; JUR 12345678 becomes 0 while 9999999
            ' is kept.
            If PI_BdStruct.JUR <= 9999999D Then
                sql += " " & CStr(PI_BdStruct.JUR) & ", "
            Else
                sql += " 0, "
            End If
            sql += " " & CStr(PI_BdStruct.TANKA) & ", "
            sql += " " & CStr(PI_BdStruct.KIN) & ", "
            sql += " " & CStr(PI_BdStruct.ZEIOFF) & ", "
            sql += " " & CStr(PI_BdStruct.ZEIOFF_NOT_ROUND) & ", "
            sql += " " & CStr(PI_BdStruct.SUR_TANKA_ZEIOFF) & ", "
            sql += " " & CStr(PI_BdStruct.JUR_TANKA_ZEIOFF) & ", "
            sql += " " & CStr(PI_BdStruct.ZEI) & ", "
            sql += " " & CStr(PI_BdStruct.CHECK_MK) & ", "
            ' NOT_RECALC_GENKA_FL is written only here; Update_D42_NYUSYU_BD leaves the stored
            ' value unchanged.
            sql += " " & CStr(PI_BdStruct.NOT_RECALC_GENKA_FL) & ", "
            sql += " '" & SqlEsc(PI_MntYmd) & "', "
            sql += " '" & SqlEsc(PI_MntYmd) & "', "
            sql += " '" & SqlEsc(PI_MntYmd) & "', "
            sql += " '" & SqlEsc(PI_BdStruct.INPMAN) & "', "
            ' A new body row starts at CNTER 0, as the header does.
            sql += " " & CStr(0) & " "
            sql += ") "

            rtn = m_Com01.RunSql _
                        (sql, intCnt)

            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.PrKeyErr
                    ' A duplicate key here means this DATA_NO already has a row with the same
                    ' MEI_SEQ.
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため" & _
                                "登録できませんでした。" & vbCrLf & _
                                "(入出庫データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                "明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"

                    Exit Function
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(入出庫データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                "明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"

                    Exit Function
                Case Else
                    PO_ErrMsg = "入出庫データボディの追加に失敗しました。" & vbCrLf & _
                                "(入出庫データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                "明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"

                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

        End Try

    End Function

    '============================================================================
    '　機能：D42_NYUSYU_BDテーブルをUPDATE
    '　引数：PI_KaisyaCd       ：会社CD
    '　　　：PI_DataNo         ：データNo
    '　　　：PI_BdStruct       ：入出庫ボディの構造体
    '　　　：PI_MntYmd         ：メンテナンス日時
    '　　　：PO_ErrMsg         ：エラーメッセージ
    '　備考：
    '============================================================================
    Public Function Update_D42_NYUSYU_BD _
                        (ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                         ByRef PI_BdStruct As gtypNskBd, ByVal PI_MntYmd As String, _
                         ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As String
        Dim intCnt As Integer

        Update_D42_NYUSYU_BD = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------
            'UPDATE文作成
            '-------------------------------
            sql = ""
            ' Updates one body row by DATA_NO and MEI_SEQ, rewriting every business column.
            ' NOT_RECALC_GENKA_FL and TRK_YMD are not touched, and the body CNTER is incremented
            ' but never compared.
            sql += "UPDATE D42_NYUSYU_BD SET "
            sql += " LINE_NO = " & CStr(PI_BdStruct.LINE_NO) & ", "
            sql += " DENKU_CD = '" & SqlEsc(PI_BdStruct.DENKU_CD) & "', "
            sql += " JDATA_NO = " & CStr(PI_BdStruct.JDATA_NO) & ", "
            ' Same 9-character right alignment of JYU_NO as on insert.
            sql += " JYU_NO = '" & SqlEsc(PI_BdStruct.JYU_NO.Trim.PadLeft(9)) & "', "
            sql += " JMEI_SEQ = " & CStr(PI_BdStruct.JMEI_SEQ) & ", "
            sql += " HIN_CD = '" & SqlEsc(PI_BdStruct.HIN_CD) & "', "
            sql += " SUNPOU_1 = " & CStr(PI_BdStruct.SUNPOU_1) & ", "
            sql += " SUNPOU_2 = " & CStr(PI_BdStruct.SUNPOU_2) & ", "
            sql += " SUNPOU_3 = " & CStr(PI_BdStruct.SUNPOU_3) & ", "
            sql += " SUNPOU_4 = " & CStr(PI_BdStruct.SUNPOU_4) & ", "
            sql += " SOUKO_CD = '" & SqlEsc(PI_BdStruct.SOUKO_CD) & "', "
            sql += " LOT_RENBAN = " & CStr(PI_BdStruct.LOT_RENBAN) & ", "
            sql += " LOT_NO = '" & SqlEsc(PI_BdStruct.LOT_NO) & "', "
            sql += " HIN_NM1 = N'" & SqlEsc(PI_BdStruct.HIN_NM1) & "', "
            sql += " KIKAKU = N'" & SqlEsc(PI_BdStruct.KIKAKU) & "', "
            sql += " HIN_SYU_CD = '" & SqlEsc(PI_BdStruct.HIN_SYU_CD) & "', "
            sql += " BIKOU = N'" & SqlEsc(PI_BdStruct.BIKOU) & "', "
            sql += " MILL_NO = '" & SqlEsc(PI_BdStruct.MILL_NO) & "', "
            sql += " KAZEI_CD = '" & SqlEsc(PI_BdStruct.KAZEI_CD) & "', "
            sql += " G_TANKA_KBN = '" & SqlEsc(PI_BdStruct.G_TANKA_KBN) & "', "
            sql += " TANI_NAGASA = " & CStr(PI_BdStruct.TANI_NAGASA) & ", "
            sql += " TANI_JUR = " & CStr(PI_BdStruct.TANI_JUR) & ", "
            sql += " SUR = " & CStr(PI_BdStruct.SUR) & ", "
            sql += " NAGASA = " & CStr(PI_BdStruct.NAGASA) & ", "
            sql += " INSU = " & CStr(PI_BdStruct.INSU) & ", "
            sql += " SUR_TANI_NM = N'" & SqlEsc(PI_BdStruct.SUR_TANI_NM) & "', "
            ' Same cap as on insert: a weight above 9999999 is stored as 0.
            If PI_BdStruct.JUR <= 9999999D Then
                sql += " JUR = " & CStr(PI_BdStruct.JUR) & ", "
            Else
                sql += " JUR = 0, "
            End If
            sql += " TANKA = " & CStr(PI_BdStruct.TANKA) & ", "
            sql += " KIN = " & CStr(PI_BdStruct.KIN) & ", "
            sql += " ZEIOFF = " & CStr(PI_BdStruct.ZEIOFF) & ", "
            sql += " ZEIOFF_NOT_ROUND = " & CStr(PI_BdStruct.ZEIOFF_NOT_ROUND) & ", "
            sql += " SUR_TANKA_ZEIOFF = " & CStr(PI_BdStruct.SUR_TANKA_ZEIOFF) & ", "
            sql += " JUR_TANKA_ZEIOFF = " & CStr(PI_BdStruct.JUR_TANKA_ZEIOFF) & ", "
            sql += " ZEI = " & CStr(PI_BdStruct.ZEI) & ", "
            sql += " CHECK_MK = " & CStr(PI_BdStruct.CHECK_MK) & ", "
            sql += " MNT_YMD = '" & SqlEsc(PI_MntYmd) & "', "
            sql += " CHG_YMD = '" & SqlEsc(PI_MntYmd) & "', "
            sql += " INPMAN = '" & SqlEsc(PI_BdStruct.INPMAN) & "', "
            sql += " CNTER = (CNTER + 1) "
            sql += "WHERE "
            sql += " DATA_NO = " & CStr(PI_DataNo) & " AND "
            sql += " MEI_SEQ = " & CStr(PI_BdStruct.MEI_SEQ) & " AND "
            sql += " KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' "

            rtn = m_Com01.RunSql _
                         (sql, intCnt)

            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    ' Zero affected rows means no body row with this DATA_NO and MEI_SEQ exists,
                    ' which fails the whole update.
                    If intCnt = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                                    "(入出庫データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                    "明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"

                        Exit Function
                    End If
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(入出庫データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                "明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"

                    Exit Function
                Case Else
                    PO_ErrMsg = "入出庫データボディの更新に失敗しました。" & vbCrLf & _
                                "(入出庫データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                "明細SEQ[" & CStr(PI_BdStruct.MEI_SEQ) & "])"

                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

        End Try

    End Function

    '============================================================================
    '　機能：D42_NYUSYU_BDテーブルをDELETE
    '　引数：PI_KaisyaCd       ：会社CD
    '　　　：PI_DataNo         ：データNo
    '　　　：PO_ErrMsg         ：エラーメッセージ
    '　　　：PI_MeiSeq         ：削除したい明細Seq
    '　　　　                  （省略時、全ての明細）
    '　備考：
    '============================================================================
    Public Function Delete_D42_NYUSYU_BD _
                    (ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                     ByRef PO_ErrMsg As String, _
                     Optional ByVal PI_MeiSeq As Integer = -1) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As String
        Dim intCnt As Integer

        Delete_D42_NYUSYU_BD = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------
            'DELETE文作成
            '-------------------------------
            sql = ""
            sql += "DELETE FROM D42_NYUSYU_BD "
            sql += "WHERE "
            sql += " DATA_NO = " & CStr(PI_DataNo) & " AND "
            ' MEI_SEQ -1, the default, removes every body row of the DATA_NO; any other value
            ' removes one row. Deleting nothing is not treated as an error.
            If PI_MeiSeq <> -1 Then
                sql += " MEI_SEQ = " & CStr(PI_MeiSeq) & " AND "
            End If
            sql += " KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' "
            rtn = m_Com01.RunSql _
                        (sql, intCnt)

            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' The message names the single MEI_SEQ, or 全て when every row was targeted.
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg &= vbCrLf & _
                                     "(入出庫データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                     "明細SEQ[" & CStr(PI_MeiSeq) & "])"
                    Else
                        PO_ErrMsg &= vbCrLf & _
                                     "(入出庫データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                     "明細SEQ[全て])"
                    End If

                    Exit Function
                Case Else
                    PO_ErrMsg = "入出庫データボディの更新に失敗しました。"
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg &= vbCrLf & _
                                     "(入出庫データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                     "明細SEQ[" & CStr(PI_MeiSeq) & "])"
                    Else
                        PO_ErrMsg &= vbCrLf & _
                                     "(入出庫データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                     "明細SEQ[全て])"
                    End If

                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

        End Try

    End Function

    '============================================================================
    '　機能：DR41_NYUSYU_HD_LOGテーブルにINSERT
    '　引数：PI_KaisyaCd       ：会社CD
    '　　　：PI_DataNo         ：入出庫データNo
    '　　　：PI_LogKbn         ：ログの元になる処理区分
    '　　　：PI_MntYmd         ：メンテナンス日時
    '　　　：PO_ErrMsg         ：エラーメッセージ
    '　備考：
    '============================================================================
    Public Function Insert_DR41_NYUSYU_HD_LOG _
                    (ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                     ByVal PI_LogKbn As genmLogKbn, ByVal PI_MntYmd As String, _
                     ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim intCnt As Integer

        Insert_DR41_NYUSYU_HD_LOG = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------
            'INSERT文作成
            '-------------------------------
            sql.Length = 0
            ' Copies the current header row into the log in one INSERT ... SELECT, so the log
            ' holds what the database holds now, not what a structure holds. When the header row
            ' is missing nothing is inserted, and the call still returns 0.
            sql.AppendLine("INSERT INTO DR41_NYUSYU_HD_LOG (")
            sql.AppendLine(" KAISYA_CD, ")
            sql.AppendLine(" DATA_NO, ")
            sql.AppendLine(" SETL_YMD, ")
            sql.AppendLine(" MON_SIMYMD, ")
            sql.AppendLine(" DEN_YMD, ")
            sql.AppendLine(" DEN_NO, ")
            sql.AppendLine(" DENKU_CD, ")
            sql.AppendLine(" NYUSOUKO_CD, ")
            sql.AppendLine(" SYUSOUKO_CD, ")
            sql.AppendLine(" TAN_CD, ")
            sql.AppendLine(" BUKA_CD, ")
            sql.AppendLine(" JIGYOU_CD, ")
            sql.AppendLine(" TEKI_CD, ")
            sql.AppendLine(" TEKI_NM1, ")
            sql.AppendLine(" TEKI_NM2, ")
            sql.AppendLine(" CHECK_FL, ")
            sql.AppendLine(" IMPORT_FL, ")
            sql.AppendLine(" DENH_FL, ")
            sql.AppendLine(" LOG_FL, ")
            sql.AppendLine(" TOTAL_KIN, ")
            sql.AppendLine(" LINE_CNT, ")
            sql.AppendLine(" MNT_PG_ID, ")
            sql.AppendLine(" MNT_PC_NM, ")
            sql.AppendLine(" TRK_YMD, ")
            sql.AppendLine(" MNT_YMD, ")
            sql.AppendLine(" CHG_YMD, ")
            sql.AppendLine(" INPMAN, ")
            sql.AppendLine(" CNTER ")
            sql.AppendLine(") ")
            sql.AppendLine("SELECT ")
            sql.AppendLine(" NSH.KAISYA_CD, ")
            sql.AppendLine(" NSH.DATA_NO, ")
            sql.AppendLine(" NSH.SETL_YMD, ")
            sql.AppendLine(" NSH.MON_SIMYMD, ")
            sql.AppendLine(" NSH.DEN_YMD, ")
            sql.AppendLine(" NSH.DEN_NO, ")
            sql.AppendLine(" NSH.DENKU_CD, ")
            sql.AppendLine(" NSH.NYUSOUKO_CD, ")
            sql.AppendLine(" NSH.SYUSOUKO_CD, ")
            sql.AppendLine(" NSH.TAN_CD, ")
            sql.AppendLine(" NSH.BUKA_CD, ")
            sql.AppendLine(" NSH.JIGYOU_CD, ")
            sql.AppendLine(" NSH.TEKI_CD, ")
            sql.AppendLine(" NSH.TEKI_NM1, ")
            sql.AppendLine(" NSH.TEKI_NM2, ")
            sql.AppendLine(" NSH.CHECK_FL, ")
            sql.AppendLine(" NSH.IMPORT_FL, ")
            sql.AppendLine(" NSH.DENH_FL, ")
            ' LOG_FL records the operation kind, PI_LogKbn converted with CStr and quoted.
            sql.AppendLine(" '" & CStr(PI_LogKbn) & "', ")
            sql.AppendLine(" NSH.TOTAL_KIN, ")
            sql.AppendLine(" NSH.LINE_CNT, ")
            ' The log row takes 'D51' and the current terminal name instead of the header's own
            ' MNT_PG_ID and MNT_PC_NM.
            sql.AppendLine(" 'D51', ")
            sql.AppendLine(" '" & SqlEsc(FK01.gstrTanmatuName) & "', ")
            ' TRK_YMD keeps the header's original registration time, while MNT_YMD and CHG_YMD
            ' take PI_MntYmd.
            sql.AppendLine(" NSH.TRK_YMD, ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "', ")
            ' For a Delete log INPMAN records FK01.gstrInpMan; for other kinds it copies the
            ' header's stored INPMAN.
            If PI_LogKbn = genmLogKbn.Delete Then
                sql.AppendLine(" '" & SqlEsc(FK01.gstrInpMan) & "', ")
            Else
                sql.AppendLine(" NSH.INPMAN, ")
            End If
            sql.AppendLine(" NSH.CNTER ")
            sql.AppendLine("FROM ")
            sql.AppendLine(" D41_NYUSYU_HD AS NSH ")
            sql.AppendLine("WHERE ")
            sql.AppendLine(" NSH.DATA_NO = " & CStr(PI_DataNo) & " AND ")
            sql.AppendLine(" NSH.KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            ' Returns -255 on any error status, including PrKeyErr and LockErr, each with its own
            ' message.
            rtn = m_Com01.RunSql _
                        (sql.ToString, intCnt)

            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.PrKeyErr
                    ' The message identifies the entry by DATA_NO and PI_MntYmd.
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため" & _
                                "登録できませんでした。" & vbCrLf & _
                                "(入出庫履歴データヘッダ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                "更新日時[" & PI_MntYmd & "])"

                    Exit Function
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(入出庫履歴データヘッダ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                "更新日時[" & PI_MntYmd & "])"

                    Exit Function
                Case Else
                    PO_ErrMsg = "入出庫履歴データヘッダの追加に失敗しました。" & vbCrLf & _
                                "(入出庫履歴データヘッダ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                "更新日時[" & PI_MntYmd & "])"

                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

        End Try

    End Function

    '============================================================================
    '　機能：DR42_NYUSYU_BD_LOGテーブルの全ての明細SEQのデータをINSERT
    '　引数：PI_KaisyaCd       ：会社CD
    '　　　：PI_DataNo         ：入出庫データNo
    '　　　　                  　この値に合致する入出庫ボディーをINSERTする
    '　　　：PI_LogKbn         ：ログの元になる処理区分
    '　　　：PI_MntYmd         ：メンテナンス日時
    '　　　：PO_ErrMsg         ：エラーメッセージ
    '　備考：
    '============================================================================
    Public Function Insert_DR42_NYUSYU_BD_LOG_All _
                    (ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                     ByVal PI_LogKbn As genmLogKbn, ByVal PI_MntYmd As String, _
                     ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As String
        Dim intCnt As Integer

        Insert_DR42_NYUSYU_BD_LOG_All = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------
            'INSERT文作成
            '-------------------------------
            sql = ""
            ' Copies every current body row of the DATA_NO in one statement. A slip with no body
            ' rows inserts nothing and still succeeds.
            sql += "INSERT INTO DR42_NYUSYU_BD_LOG ("
            sql += " KAISYA_CD, "
            sql += " DATA_NO, "
            sql += " MEI_SEQ, "
            sql += " LINE_NO, "
            sql += " DENKU_CD, "
            sql += " JDATA_NO, "
            sql += " JYU_NO, "
            sql += " JMEI_SEQ, "
            sql += " HIN_CD, "
            sql += " SUNPOU_1, "
            sql += " SUNPOU_2, "
            sql += " SUNPOU_3, "
            sql += " SUNPOU_4, "
            sql += " SOUKO_CD, "
            sql += " LOT_RENBAN, "
            sql += " LOT_NO, "
            sql += " HIN_NM1, "
            sql += " KIKAKU, "
            sql += " HIN_SYU_CD, "
            sql += " BIKOU, "
            sql += " MILL_NO, "
            sql += " KAZEI_CD, "
            sql += " G_TANKA_KBN, "
            sql += " TANI_NAGASA, "
            sql += " TANI_JUR, "
            sql += " SUR, "
            sql += " NAGASA, "
            sql += " INSU, "
            sql += " SUR_TANI_NM, "
            sql += " JUR, "
            sql += " TANKA, "
            sql += " KIN, "
            sql += " ZEIOFF, "
            sql += " ZEIOFF_NOT_ROUND, "
            sql += " SUR_TANKA_ZEIOFF, "
            sql += " JUR_TANKA_ZEIOFF, "
            sql += " ZEI, "
            sql += " CHECK_MK, "
            sql += " NOT_RECALC_GENKA_FL, "
            sql += " TRK_YMD, "
            sql += " MNT_YMD, "
            sql += " CHG_YMD, "
            sql += " INPMAN, "
            sql += " CNTER "
            sql += ") "
            sql += "SELECT "
            sql += " NSB.KAISYA_CD, "
            sql += " NSB.DATA_NO, "
            sql += " NSB.MEI_SEQ, "
            sql += " NSB.LINE_NO, "
            sql += " NSB.DENKU_CD, "
            sql += " NSB.JDATA_NO, "
            sql += " NSB.JYU_NO, "
            sql += " NSB.JMEI_SEQ, "
            sql += " NSB.HIN_CD, "
            sql += " NSB.SUNPOU_1, "
            sql += " NSB.SUNPOU_2, "
            sql += " NSB.SUNPOU_3, "
            sql += " NSB.SUNPOU_4, "
            sql += " NSB.SOUKO_CD, "
            sql += " NSB.LOT_RENBAN, "
            sql += " NSB.LOT_NO, "
            sql += " NSB.HIN_NM1, "
            sql += " NSB.KIKAKU, "
            sql += " NSB.HIN_SYU_CD, "
            sql += " NSB.BIKOU, "
            sql += " NSB.MILL_NO, "
            sql += " NSB.KAZEI_CD, "
            sql += " NSB.G_TANKA_KBN, "
            sql += " NSB.TANI_NAGASA, "
            sql += " NSB.TANI_JUR, "
            sql += " NSB.SUR, "
            sql += " NSB.NAGASA, "
            sql += " NSB.INSU, "
            sql += " NSB.SUR_TANI_NM, "
            sql += " NSB.JUR, "
            sql += " NSB.TANKA, "
            sql += " NSB.KIN, "
            sql += " NSB.ZEIOFF, "
            sql += " NSB.ZEIOFF_NOT_ROUND, "
            sql += " NSB.SUR_TANKA_ZEIOFF, "
            sql += " NSB.JUR_TANKA_ZEIOFF, "
            sql += " NSB.ZEI, "
            sql += " NSB.CHECK_MK, "
            sql += " NSB.NOT_RECALC_GENKA_FL, "
            sql += " NSB.TRK_YMD, "
            ' MNT_YMD and CHG_YMD take PI_MntYmd; TRK_YMD above keeps each row's original value.
            sql += " '" & SqlEsc(PI_MntYmd) & "', "
            sql += " '" & SqlEsc(PI_MntYmd) & "', "
            ' Same INPMAN rule as the header log: FK01.gstrInpMan for Delete, the stored body
            ' INPMAN otherwise.
            If PI_LogKbn = genmLogKbn.Delete Then
                sql += " '" & SqlEsc(FK01.gstrInpMan) & "', "
            Else
                sql += " NSB.INPMAN, "
            End If
            sql += " NSB.CNTER "
            sql += "FROM "
            sql += " D42_NYUSYU_BD AS NSB "
            sql += "WHERE "
            sql += " NSB.DATA_NO = " & CStr(PI_DataNo) & " AND "
            sql += " NSB.KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' "

            ' A duplicate key fails the whole statement, so either all body rows of the slip are
            ' logged or none are.
            rtn = m_Com01.RunSql _
                        (sql, intCnt)

            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため" & _
                                "登録できませんでした。" & vbCrLf & _
                                "(入出庫履歴データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                "明細SEQ[全て]　" & _
                                "更新日時[" & PI_MntYmd & "])"

                    Exit Function
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(入出庫履歴データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                "明細SEQ[全て]　" & _
                                "更新日時[" & PI_MntYmd & "])"

                    Exit Function
                Case Else
                    PO_ErrMsg = "入出庫履歴データボディの追加に失敗しました。" & vbCrLf & _
                                "(入出庫履歴データボディ　データNo[" & CStr(PI_DataNo) & "]　" & _
                                "明細SEQ[全て]　" & _
                                "更新日時[" & PI_MntYmd & "])"

                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

        End Try

    End Function

    '============================================================================
    '　機能：倉庫商品累計に構造体データをINSERT
    '以下通常の商品分
    '　引数：PI_KaisyaCd    ：会社コード
    '　　　：PI_DataNo      ：入出庫データNo
    '　　　：PI_SoukoCd     ：INSERTしたい対象倉庫CD情報で使う方
    '　　　：PI_InOutYmd    ：入出庫年月日（入出庫伝票の伝票日付）
    '　　　：PI_DenkuCd     ：入出庫伝区区分
    '　　　：PI_MntYmd      ：メンテナンス日時
    '　　　：PO_ErrMsg      ：エラーメッセージ
    '　備考：
    '============================================================================
    Private Function Insert_R31_SOUKO_HIN _
                         (ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                          ByVal PI_SoukoCd As String, ByVal PI_InOutYmd As String, ByVal PI_DenkuCd As String, _
                          ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim intCnt As Integer

        Insert_R31_SOUKO_HIN = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------
            'INSERT文作成
            '-------------------------------
            '商品部
            sql.Length = 0
            ' Builds stock rows for one DATA_NO from its header and bodies in one INSERT ...
            ' SELECT, one row per qualifying body. Each row is stamped DEN_BNR_CD '7' so
            ' Delete_R31_SOUKO_HIN can find it again.
            sql.AppendLine(" INSERT INTO R31_SOUKO_HIN ")
            sql.AppendLine(" ( ")
            sql.AppendLine(" KAISYA_CD, ")
            sql.AppendLine(" SOUKO_CD, ")
            sql.AppendLine(" HIN_CD, ")
            sql.AppendLine(" SUNPOU_1, ")
            sql.AppendLine(" SUNPOU_2, ")
            sql.AppendLine(" SUNPOU_3, ")
            sql.AppendLine(" SUNPOU_4, ")
            sql.AppendLine(" LOT_RENBAN, ")
            sql.AppendLine(" LOT_NO, ")
            sql.AppendLine(" DEN_YMD, ")
            sql.AppendLine(" INOUT_YMD, ")
            sql.AppendLine(" DEN_BNR_CD, ")
            sql.AppendLine(" DATA_NO, ")
            sql.AppendLine(" DEN_NO, ")
            sql.AppendLine(" MEI_SEQ, ")
            sql.AppendLine(" DENKU_CD, ")
            sql.AppendLine(" SUR, ")
            sql.AppendLine(" JUR, ")
            sql.AppendLine(" NAGASA, ")
            sql.AppendLine(" ZEIOFF, ")
            sql.AppendLine(" URI_TANKA, ")
            sql.AppendLine(" URI_KIN, ")
            sql.AppendLine(" G_TANKA_KBN, ")
            sql.AppendLine(" CALC_SUR_GENTANKA, ")
            sql.AppendLine(" CALC_JUR_GENTANKA, ")
            sql.AppendLine(" TRK_YMD, ")
            sql.AppendLine(" MNT_YMD, ")
            sql.AppendLine(" INPMAN ")
            sql.AppendLine(" ) ")
            sql.AppendLine(" SELECT  ")
            sql.AppendLine(" B.KAISYA_CD, ")
            '2010.08.18
            If PI_DenkuCd = "714" Then
                sql.AppendLine(" B.SOUKO_CD, ")
            Else
                sql.AppendLine(" '" & SqlEsc(PI_SoukoCd) & "', ")
            End If
            sql.AppendLine(" B.HIN_CD, ")
            sql.AppendLine(" B.SUNPOU_1, ")
            sql.AppendLine(" B.SUNPOU_2, ")
            sql.AppendLine(" B.SUNPOU_3, ")
            sql.AppendLine(" B.SUNPOU_4, ")
            sql.AppendLine(" B.LOT_RENBAN, ")
            sql.AppendLine(" B.LOT_NO, ")
            sql.AppendLine(" H.DEN_YMD AS DEN_YMD, ")
            sql.AppendLine(" H.DEN_YMD AS INOUT_YMD, ")
            ' DEN_YMD and INOUT_YMD both take the header's slip date.
            sql.AppendLine(" '7' AS DEN_BNR_CD, ")
            sql.AppendLine(" B.DATA_NO, ")
            sql.AppendLine(" H.DEN_NO, ")
            sql.AppendLine(" B.MEI_SEQ, ")
            '2010.08.18
            If PI_DenkuCd = "714" Then
                sql.AppendLine(" B.DENKU_CD, ")
            Else
                sql.AppendLine(" '" & SqlEsc(PI_DenkuCd) & "', ")
            End If
            ' Quantities are signed by multiplying with both C06 signs of the chosen class. For
            ' example, INSU 10 with SUR_FUGO 1 and ZAIK_FUGO -1 stores SUR -10. SUR is taken from
            ' INSU, not from the body's SUR column.
            sql.AppendLine(" B.INSU * C06.SUR_FUGO * C06.ZAIK_FUGO AS SUR, ")
            sql.AppendLine(" B.JUR * C06.SUR_FUGO * C06.ZAIK_FUGO AS JUR, ")
            sql.AppendLine(" B.NAGASA * C06.SUR_FUGO * C06.ZAIK_FUGO AS NAGASA, ")
            ' Amount: a body row of class 713 takes ZEIOFF_NOT_ROUND. Otherwise it is weight times
            ' price when G_TANKA_KBN is 'K' and count times price for any other value, falling
            ' back to ZEIOFF when either factor is 0. Example: 'K', JUR 250.5, TANKA 100 gives
            ' 25050 before the signs. The body's own DENKU_CD decides the 713 case.
            sql.AppendLine(" (CASE B.DENKU_CD ")
            sql.AppendLine(" WHEN '713' THEN B.ZEIOFF_NOT_ROUND ")
            sql.AppendLine(" ELSE ")
            sql.AppendLine(" " & vbTab & "CASE B.G_TANKA_KBN WHEN 'K' THEN  ")
            sql.AppendLine(" " & vbTab & vbTab & "CASE WHEN B.JUR =0 OR B.TANKA = 0 THEN B.ZEIOFF ELSE (B.JUR * B.TANKA) END ")
            sql.AppendLine(" " & vbTab & "ELSE ")
            sql.AppendLine(" " & vbTab & vbTab & "CASE WHEN B.INSU =0 OR B.TANKA = 0 THEN B.ZEIOFF ELSE (B.INSU * B.TANKA) END ")
            sql.AppendLine(" " & vbTab & "END ")
            sql.AppendLine(" END) * C06.SUR_FUGO * C06.ZAIK_FUGO AS ZEIOFF, ")
            sql.AppendLine(" 0 AS URI_TANKA, ")
            sql.AppendLine(" 0 AS URI_KIN, ")
            sql.AppendLine(" B.G_TANKA_KBN, ")

            '在庫符号が-1の場合のみ原単価を設定
            sql.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN B.SUR_TANKA_ZEIOFF ELSE 0 END AS CALC_SUR_GENTANKA,  ")
            sql.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN B.JUR_TANKA_ZEIOFF ELSE 0 END AS CALC_JUR_GENTANKA, ")

            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "' AS TRK_YMD, ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "' AS MNT_YMD, ")
            sql.AppendLine(" '" & SqlEsc(FK01.gstrInpMan) & "' AS INPMAN ")
            ' The company is checked on H and B separately, both against PI_KaisyaCd.
            sql.AppendLine(" FROM D41_NYUSYU_HD AS H ")
            sql.AppendLine(" INNER JOIN D42_NYUSYU_BD AS B ON ")
            sql.AppendLine(" B.DATA_NO = H.DATA_NO AND ")
            sql.AppendLine(" B.KAISYA_CD ='" & SqlEsc(PI_KaisyaCd) & "' ")
            ' Although written as a LEFT JOIN, the WHERE conditions on C06 drop body rows without
            ' a matching class row, because NULL <> 0 is not true. Such rows get no R31 entry.
            sql.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            '2010.08.18
            If PI_DenkuCd = "714" Then
                sql.AppendLine(" C06.DENKU_CD = B.DENKU_CD AND ")
            Else
                sql.AppendLine(" C06.DENKU_CD = '" & SqlEsc(PI_DenkuCd) & "' AND ")
            End If
            sql.AppendLine(" C06.KAISYA_CD ='" & SqlEsc(PI_KaisyaCd) & "' ")
            sql.AppendLine(" WHERE  ")
            sql.AppendLine(" H.DATA_NO = " & CStr(PI_DataNo) & " AND ")
            sql.AppendLine(" B.HIN_CD <>'' AND ")           '商品コードが設定されていること
            sql.AppendLine(" C06.SUR_FUGO <> 0 AND ")       '数量符号が設定されていること
            sql.AppendLine(" C06.ZAIK_FUGO <>0 AND ")       '在庫符号が設定されていること
            sql.AppendLine(" H.KAISYA_CD ='" & SqlEsc(PI_KaisyaCd) & "' ")

            rtn = m_Com01.RunSql _
                        (sql.ToString, intCnt)

            ' Zero inserted rows, meaning no qualifying bodies, is treated as success.
            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため" & _
                                "登録できませんでした。" & vbCrLf & _
                                "(倉庫商品累計(通常商品分)　入出庫データNo[" & CStr(PI_DataNo) & "])"

                    Exit Function
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(倉庫商品累計(通常商品分)　入出庫データNo[" & CStr(PI_DataNo) & "])"

                    Exit Function
                Case Else
                    PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbCrLf & _
                                "(倉庫商品累計(通常商品分)　入出庫データNo[" & CStr(PI_DataNo) & "])"

                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

        End Try

    End Function

    '============================================================================
    '　機能：R31_SOUKO_HINテーブルをDELETE
    '　引数：PI_KaisyaCd       ：会社CD
    '　　　：PI_DataNo         ：データNo
    '　　　：PO_ErrMsg         ：エラーメッセージ
    '　備考：
    '============================================================================
    Private Function Delete_R31_SOUKO_HIN _
                             (ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As String
        Dim intCnt As Integer

        Delete_R31_SOUKO_HIN = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------
            'DELETE文作成
            '-------------------------------
            sql = ""
            sql += "DELETE FROM R31_SOUKO_HIN "
            sql += "WHERE "
            ' Restricting to DEN_BNR_CD '7' removes only rows of this slip kind; rows with another
            ' DEN_BNR_CD and the same DATA_NO stay.
            sql += " DEN_BNR_CD = '7' AND "
            sql += " DATA_NO = " & CStr(PI_DataNo) & " AND "
            sql += " KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' "
            rtn = m_Com01.RunSql _
                        (sql, intCnt)

            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= vbCrLf & _
                                 "(倉庫商品累計　入出庫データNo[" & CStr(PI_DataNo) & "])"

                    Exit Function
                Case Else
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                    PO_ErrMsg &= vbCrLf & _
                                 "(倉庫商品累計　入出庫データNo[" & CStr(PI_DataNo) & "])"

                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

        End Try

    End Function

    '============================================================================
    '　機能：Lot管理テーブルに構造体データをINSERT
    '　引数：PI_KaisyaCd    ：会社コード
    '　　　：PI_DataNo      ：入出庫データNo
    '　　　：PI_MntYmd      ：メンテナンス日時
    '　　　：PO_ErrMsg      ：エラーメッセージ
    '　備考：
    '============================================================================
    Private Function Insert_R33_LOT(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                                    ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim intCnt As Integer

        Insert_R33_LOT = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------
            'INSERT文作成
            '-------------------------------
            sql.Length = 0
            ' One lot row per class-711 body with a nonzero LOT_RENBAN; rows of other classes and
            ' rows without a lot number are skipped.
            sql.AppendLine("INSERT INTO R33_LOT ")
            sql.AppendLine("(KAISYA_CD, ")
            sql.AppendLine("LOT_RENBAN, ")
            sql.AppendLine("ORG_LOT_RENBAN, ")
            sql.AppendLine("DEN_BNR_CD, ")
            sql.AppendLine("DATA_NO, ")
            sql.AppendLine("MEI_SEQ, ")
            sql.AppendLine("LOT_NO, ")
            sql.AppendLine("LOT_IN_YMD, ")
            sql.AppendLine("G_TANKA_KBN, ")
            sql.AppendLine("KIKAKU, ")
            sql.AppendLine("BIKOU, ")
            sql.AppendLine("MILL_NO, ")
            sql.AppendLine("LOT_SUR_GENTANKA, ")
            sql.AppendLine("LOT_JUR_GENTANKA, ")
            sql.AppendLine("LOT_SUNPOU_1, ")
            sql.AppendLine("LOT_SUNPOU_2, ")
            sql.AppendLine("LOT_SUNPOU_4, ")
            sql.AppendLine("LOT_INSU, ")
            sql.AppendLine("LOT_JUR, ")
            sql.AppendLine("TRK_YMD, ")
            sql.AppendLine("MNT_YMD, ")
            sql.AppendLine("INPMAN) ")
            sql.AppendLine("SELECT  ")
            sql.AppendLine("B.KAISYA_CD, ")
            sql.AppendLine("B.LOT_RENBAN, ")
            ' ORG_LOT_RENBAN wraps the number in S and E, so LOT_RENBAN 42 gives 'S42E'.
            sql.AppendLine("'S' + CAST(B.LOT_RENBAN AS VARCHAR) + 'E' AS ORG_LOT_RENBAN, ")
            sql.AppendLine("'7' AS DEN_BNR_CD, ")
            sql.AppendLine("B.DATA_NO, ")
            sql.AppendLine("B.MEI_SEQ, ")
            sql.AppendLine("B.LOT_NO, ")
            ' The lot's entry date is the header's slip date.
            sql.AppendLine("H.DEN_YMD AS LOT_IN_YMD, ")
            sql.AppendLine("B.G_TANKA_KBN, ")
            sql.AppendLine("B.KIKAKU, ")
            sql.AppendLine("B.BIKOU, ")
            sql.AppendLine("B.MILL_NO, ")
            sql.AppendLine("B.SUR_TANKA_ZEIOFF, ")
            sql.AppendLine("B.JUR_TANKA_ZEIOFF, ")
            sql.AppendLine("B.SUNPOU_1, ")
            sql.AppendLine("B.SUNPOU_2, ")
            sql.AppendLine("B.SUNPOU_4, ")
            sql.AppendLine("B.INSU, ")
            sql.AppendLine("B.JUR, ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "' AS TRK_YMD, ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "' AS MNT_YMD, ")
            ' INPMAN comes from each body row here, whereas the R31 rows record FK01.gstrInpMan.
            sql.AppendLine(" B.INPMAN ")
            sql.AppendLine("FROM D41_NYUSYU_HD AS H  ")
            sql.AppendLine("INNER JOIN D42_NYUSYU_BD AS B ON ")
            sql.AppendLine("B.DATA_NO = H.DATA_NO AND  ")
            sql.AppendLine("B.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sql.AppendLine("WHERE  ")
            sql.AppendLine("B.DATA_NO = " & CStr(PI_DataNo) & " AND  ")
            ' Zero qualifying rows inserts nothing and returns 0.
            sql.AppendLine("B.DENKU_CD = '711' AND ")
            sql.AppendLine("B.LOT_RENBAN <> 0 AND ")

            sql.AppendLine("H.KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            rtn = m_Com01.RunSql _
                        (sql.ToString, intCnt)

            ' PrKeyErr means a lot row with the same key already exists, which can happen when a
            ' LOT_RENBAN supplied by the caller is already in R33_LOT.
            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため" & _
                                "登録できませんでした。" & vbCrLf & _
                                "(Lot管理ﾃｰﾌﾞﾙ　入出庫データNo[" & CStr(PI_DataNo) & "])"

                    Exit Function
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(Lot管理ﾃｰﾌﾞﾙ　入出庫データNo[" & CStr(PI_DataNo) & "])"

                    Exit Function
                Case Else
                    PO_ErrMsg = "在庫管理テーブルの追加に失敗しました。" & vbCrLf & _
                                "(Lot管理ﾃｰﾌﾞﾙ　入出庫データNo[" & CStr(PI_DataNo) & "])"

                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

        End Try

    End Function

    '============================================================================
    '　機能：R33_LOTテーブルをDELETE
    '　引数：PI_KaisyaCd       ：会社CD
    '　　　：PI_DataNo         ：データNo
    '　　　：PO_ErrMsg         ：エラーメッセージ
    '　備考：
    '============================================================================
    Private Function Delete_R33_LOT _
                             (ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim intCnt As Integer

        Delete_R33_LOT = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------
            'DELETE文作成
            '-------------------------------
            sql.Length = 0
            sql.AppendLine("DELETE FROM R33_LOT ")
            sql.AppendLine("WHERE ")
            ' Only rows stamped DEN_BNR_CD '7' for this DATA_NO are removed, matching what
            ' Insert_R33_LOT writes.
            sql.AppendLine("DEN_BNR_CD = '7' AND ")
            sql.AppendLine("DATA_NO = " & CStr(PI_DataNo) & " AND ")
            sql.AppendLine("KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            rtn = m_Com01.RunSql _
                        (sql.ToString, intCnt)

            Select Case rtn
                Case Is = Com01Def.Com01Err.Ok
                    '(処理なし)
                Case Is = Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= vbCrLf & _
                                 "(Lot管理ﾃｰﾌﾞﾙ　入出庫データNo[" & CStr(PI_DataNo) & "])"

                    Exit Function
                Case Else
                    PO_ErrMsg = "倉(Lot管理ﾃｰﾌﾞﾙの削除に失敗しました。"
                    PO_ErrMsg &= vbCrLf & _
                                 "((Lot管理ﾃｰﾌﾞﾙ　入出庫データNo[" & CStr(PI_DataNo) & "])"

                    Exit Function
            End Select

            '-------------------------------
            '終了処理
            '-------------------------------
            Return 0

            '未処理例外エラー
        Catch ex As Exception

            Dim objStack As New StackTrace
            Dim clsFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        clsFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        clsFrame.GetMethod.Name

            Exit Function

        Finally

        End Try

    End Function

    '============================================================================
    '　機能：SQL文字列リテラル用に単一引用符をエスケープ
    '　引数：PI_Str        ：対象文字列
    '　戻値：エスケープ後の文字列
    '　備考：
    '============================================================================
    Private Function SqlEsc(ByVal PI_Str As String) As String

        ' Doubles every single quote so the text can sit inside a quoted SQL literal: it's becomes
        ' it''s. The surrounding quotes and any N prefix are added by the caller.
        Return Replace(PI_Str, "'", "''")

    End Function

#Region "構造体"

    ''' <summary>
    ''' Filter consumed by MakeSqlRead. A zero or empty field adds no condition, slip-number bounds
    ''' compare numerically when numeric, and OrderBy replaces the default sort. The class keeps one
    ''' instance in m_Joken, shared by both read methods.
    ''' </summary>
    Public Structure gtypSearch
        Public DataNo_Fr As Integer      '入出庫DATA_NO 自
        Public DataNo_To As Integer      '入出庫DATA_NO 至
        Public DenNo_Fr As String        '入出庫DEN_NO 自
        Public DenNo_To As String        '入出庫DEN_NO 至
        Public DenkuCd As String         '伝区CD
        Public NyuSoukoCd As String      '入庫倉庫CD
        Public SyuSoukoCd As String      '出庫倉庫CD
        Public TanCd As String           '担当者CD  
        Public DenYmd_Fr As String       '入出庫DEN_YMD 自
        Public DenYmd_To As String       '入出庫DEN_YMD 至
        Public Inpman As String          '入力者CD  
        ''' <summary>
        ''' Inserted verbatim after ORDER BY; it must use the NSH and NSB aliases and keep each
        ''' DATA_NO together for GetDenpyoLst to group correctly.
        ''' </summary>
        Public OrderBy As String         'ORDER BY文
        ''' <summary>
        ''' Clears every filter, so the next read matches all slips of the company in DATA_NO order.
        ''' </summary>
        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            DenNo_Fr = ""
            DenNo_To = ""
            DenkuCd = ""
            NyuSoukoCd = ""
            SyuSoukoCd = ""
            TanCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            Inpman = ""
            OrderBy = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Per-record write instruction. After Del = -1, Skip, Add and Upd take 0, 1 and 2. Skip is
    ''' what Initialize sets, and the write paths leave Skip records unwritten.
    ''' </summary>
    Public Enum enmKouSiji As Integer
        Del = -1
        Skip
        Add
        Upd
    End Enum

    ''' <summary>
    ''' One body row plus values joined from masters (names, item attributes, lot counts). Those
    ''' joined values are read by this class but never written back by its INSERT or UPDATE
    ''' statements.
    ''' </summary>
    Public Structure gtypNskBd
        ''' <summary>
        ''' Rows with DelChk True are left out of the header's TOTAL_KIN and LINE_CNT. The write
        ''' paths themselves act on KousinSiji only.
        ''' </summary>
        Public DelChk As Boolean                '削除チェック  
        Public MEI_SEQ As Integer               '明細SEQ       
        Public LINE_NO As Integer               '行NO
        Public DENKU_CD As String               '伝区コード    
        ''' <summary>
        ''' Together with JYU_NO and JMEI_SEQ it must pass the consistency rule in InsertOneDenpyo
        ''' and UpdateOneDenpyo: both set, or both empty with JMEI_SEQ 0.
        ''' </summary>
        Public JDATA_NO As Integer              '受注データNO  
        Public JYU_NO As String                 '受注番号
        Public JMEI_SEQ As Integer              '受注明細SEQ   
        Public JLINE_NO As Integer              '受注行NO
        Public HIN_CD As String                 '商品コード    
        Public SUNPOU_1 As Decimal              '寸法-1
        Public SUNPOU_2 As Decimal              '寸法-2
        Public SUNPOU_3 As Decimal              '寸法-3
        Public SUNPOU_4 As Decimal              '寸法-4
        Public SOUKO_CD As String               '倉庫CD
        Public SOUKO_RM As String               '倉庫摘要
        Public LOT_NO As String                 'ロットNO      
        Public LOT_RENBAN As Integer            'ロット連番   
        Public HIN_NM1 As String                '品名          
        Public KIKAKU As String                 '規格
        Public HIN_SYU_CD As String             '品種コード    
        Public BIKOU As String                  '備考
        Public MILL_NO As String                'ミルNO        
        Public KAZEI_CD As String               '課税分類コード
        Public G_TANKA_KBN As String            '原単価区分
        Public TANI_NAGASA As Decimal           '単位長さ      
        Public TANI_JUR As Decimal              '単位重量      
        Public SUR As Decimal                   '数量          
        Public NAGASA As Decimal                '長さ          
        Public INSU As Decimal                  '員数          
        Public SUR_TANI_NM As String            '数量単位名    
        Public JUR As Decimal                   '重量          
        Public TANKA As Decimal                 '単価          
        Public KIN As Decimal                   '金額          
        Public ZEIOFF As Decimal                '税抜金額      
        Public ZEIOFF_NOT_ROUND As Decimal      '端数処理前税抜金額
        Public SUR_TANKA_ZEIOFF As Decimal      '数量_原単価計算税抜金額
        Public JUR_TANKA_ZEIOFF As Decimal      '重量_原単価計算税抜金額
        Public ZEI As Decimal                   '消費税        
        Public CHECK_MK As Integer              'チェック区分  
        Public TRK_YMD As String                '登録日時      
        Public MNT_YMD As String                'メンテナンス日時
        Public CHG_YMD As String                '最終変更日時  
        Public INPMAN As String                 '入力者CD      
        Public CNTER As Integer                 'カウンタ      

        ''' <summary>
        ''' Lot usage counts filled only by a full read; they are 0 for rows not of class 711 or
        ''' without a lot number.
        ''' </summary>
        Public LotUriCnt As Integer
        Public LotNskCnt As Integer
        Public LotCutCnt As Integer
        Public LotPrdCnt As Integer
        Public LotMacCnt As Integer
        ''' <summary>
        ''' Decides what InsertOneDenpyo and UpdateOneDenpyo do with this row: Add inserts, Upd
        ''' updates by MEI_SEQ, Del deletes it, Skip leaves it.
        ''' </summary>
        Public KousinSiji As enmKouSiji

        Public NOT_RECALC_GENKA_FL As Integer   '0:原単価更新時に明細の原単価も更新する 1:原単価更新時に明細の原単価を更新しない

        '01/09/19　伝区名、品種名、品種分類追加
        Public DENKU_RM As String               '伝区名
        Public HIN_SYU_RM As String             '品種名
        Public HIN_SYU_BNR As genmHinSyuBnr     '品種分類

        '02/02/28
        Public Hin_JIGYOU_CD As String
        Public Hin_JUR_HSU_FL As genmJurHsuFl
        Public Hin_LOT_FL As genmLotFl
        Public Hin_SUR_HGEN_TNK_NUKI As Decimal
        Public Hin_JUR_HGEN_TNK_NUKI As Decimal
        Public Hin_SUR_ZAI_TNK As Decimal
        Public Hin_JUR_ZAI_TNK As Decimal
        Public Hin_ZAIKO_YOUHI As genmZaikoYouhi
        Public Hin_GENKA_HOU As genmGenkaHou
        Public Hin_SUR_KANRI_KBN As genmSurKanriKbn
        Public Hin_KNG_HSU_FL As genmKngHsuFl

        Public Kou_HIJYU As Decimal
        Public Hyo_METUKE As Decimal
        Public Kei_JUR_KEI_FL As genmJurKeiFl

        '2002/05/15追加
        Public SurGenTnk_Standard As Decimal    '数量 原単価・標準
        Public JurGenTnk_Standard As Decimal    '重量 原単価・標準

        Public SurZaikoTnk As Decimal          '数量 在庫単価
        Public JurZaikoTnk As Decimal          '重量 在庫単価

        Public Sub Initialize()
            DelChk = False              '削除チェック  
            MEI_SEQ = 0                 '明細SEQ       
            LINE_NO = 0
            DENKU_CD = ""               '伝区コード    
            JDATA_NO = 0                '受注データNO  
            JYU_NO = ""                 '受注NO
            JMEI_SEQ = 0                '受注明細SEQ   
            JLINE_NO = 0
            HIN_CD = ""                 '商品コード    
            SUNPOU_1 = 0                '寸法-1
            SUNPOU_2 = 0                '寸法-2
            SUNPOU_3 = 0                '寸法-3
            SUNPOU_4 = 0                '寸法-4
            LOT_RENBAN = 0              'ロット連番
            LOT_NO = ""                 'ロットNo
            SOUKO_CD = ""               '倉庫CD
            SOUKO_RM = ""
            HIN_NM1 = ""                '品名          
            KIKAKU = ""                 '規格
            HIN_SYU_CD = ""             '品種コード    
            BIKOU = ""                  '備考
            MILL_NO = ""                'ミルNO        
            KAZEI_CD = ""               '課税分類コード
            ' G_TANKA_KBN defaults to 'P'; any value other than 'K' is priced by count when R31
            ' amounts are built.
            G_TANKA_KBN = "P"           '原単価区分
            TANI_NAGASA = 0             '単位長さ      
            TANI_JUR = 0                '単位重量      
            SUR = 0                     '数量          
            NAGASA = 0                  '長さ          
            INSU = 0                    '員数          
            SUR_TANI_NM = ""            '数量単位名    
            JUR = 0                     '重量          
            TANKA = 0                   '単価          
            KIN = 0                     '金額          
            ZEIOFF = 0                  '税抜金額      
            ZEIOFF_NOT_ROUND = 0        '端数処理前税抜金額      
            SUR_TANKA_ZEIOFF = 0        '数量_原単価計算税抜金額
            JUR_TANKA_ZEIOFF = 0        '重量_原単価計算税抜金額
            ZEI = 0                     '消費税        
            CHECK_MK = 0                'チェック区分  
            TRK_YMD = ""                '登録日時      
            MNT_YMD = ""                'メンテナンス日時
            CHG_YMD = ""                '最終変更日時  
            INPMAN = ""                 '入力者CD      
            ' -1 marks a row never read from the database; stored rows start at 0.
            CNTER = -1                  'カウンタ      

            LotUriCnt = 0
            LotNskCnt = 0
            LotCutCnt = 0
            LotPrdCnt = 0
            LotMacCnt = 0
            ' New rows default to Skip, so a caller must set Add explicitly for the row to be
            ' inserted.
            KousinSiji = enmKouSiji.Skip

            '01/09/19　伝区名、品種名、品種分類追加
            DENKU_RM = ""
            HIN_SYU_RM = ""
            HIN_SYU_BNR = CType(0, genmHinSyuBnr)

            '02/02/28
            Hin_JIGYOU_CD = ""
            Hin_JUR_HSU_FL = genmJurHsuFl.MarumeJis
            Hin_LOT_FL = genmLotFl.Normal
            Hin_SUR_HGEN_TNK_NUKI = 0
            Hin_JUR_HGEN_TNK_NUKI = 0
            Hin_SUR_ZAI_TNK = 0
            Hin_JUR_ZAI_TNK = 0
            Hin_ZAIKO_YOUHI = genmZaikoYouhi.NotNeed
            Hin_GENKA_HOU = genmGenkaHou.StandardCost
            Hin_SUR_KANRI_KBN = genmSurKanriKbn.KanriSur
            Hin_KNG_HSU_FL = genmKngHsuFl.Down

            Kou_HIJYU = 0
            Hyo_METUKE = 0
            Kei_JUR_KEI_FL = genmJurKeiFl.NotNeed

            '2002/05/15追加
            SurGenTnk_Standard = 0      '数量 原単価・標準
            JurGenTnk_Standard = 0      '重量 原単価・標準

            SurZaikoTnk = 0      '数量 在庫単価
            JurZaikoTnk = 0      '重量 在庫単価

        End Sub
        '------------------------------------------------------------------------------------------------------
        '　機能：このインスタンスのクローンを取得
        '　戻値：取得したクローン
        '　備考：
        '------------------------------------------------------------------------------------------------------
        Public Function Clone() As gtypNskBd

            ' MemberwiseClone on the boxed structure copies every field. All fields are value
            ' types or strings, so the clone shares nothing that can be changed in place.
            Dim ret As Object = Me.MemberwiseClone
            If ret Is Nothing Then Return Nothing
            Return CType(ret, gtypNskBd)

        End Function
    End Structure

    ''' <summary>
    ''' One slip header with its body list and joined display names. Bd is a reference, so copying
    ''' the structure shares the list unless Clone is used.
    ''' </summary>
    Public Structure gtypNskHd
        Public KAISYA_CD As String          '会社CD        
        Public DATA_NO As Integer           'データNo      
        Public SETL_YMD As String           '精算年月日    
        Public MON_SIMYMD As String         '月締年月日    
        Public DEN_YMD As String            '伝票日付      
        Public DEN_NO As Integer            '伝票NO        
        Public DENKU_CD As String           '伝票区分      
        Public NYUSOUKO_CD As String        '入庫倉庫CD    
        Public SYUSOUKO_CD As String        '出庫倉庫CD    
        Public TAN_CD As String             '担当者CD      
        Public BUKA_CD As String            '部課CD        
        Public JIGYOU_CD As String          '事業所CD      
        Public TEKI_CD As String            '摘要CD        
        Public TEKI_NM1 As String           '摘要名        
        Public TEKI_NM2 As String           '摘要詳細名    
        Public CHECK_FL As Integer          'チェック済フラグ
        Public IMPORT_FL As Integer         '取込済フラグ  
        Public DENH_FL As Integer           '伝票発行フラグ
        Public TRK_YMD As String            '登録日時      
        Public MNT_YMD As String            'メンテナンス日時
        Public CHG_YMD As String            '最終変更日時  
        Public INPMAN As String             '入力者CD      
        Public CNTER As Integer             'カウンタ

        ''' <summary>
        ''' Must not be Nothing when the body loops run; Initialize creates it. Plain copies of the
        ''' structure share this list.
        ''' </summary>
        Public Bd As List(Of gtypNskBd)

        ''' <summary>
        ''' WriteFromList uses this to choose insert, update or delete for the whole slip.
        ''' </summary>
        Public KousinSiji As enmKouSiji

        '01/09/19　ヘッダ部に伝区名、倉庫名、マスターコード名を追加
        Public DENKU_RM As String           '伝区名
        Public NYUSOUKO_RM As String        '入庫倉庫名
        Public NYUSOUKO_JIGYOU_CD As String '入庫倉庫事業所CD
        Public SYUSOUKO_RM As String        '出庫倉庫名
        Public SYUSOUKO_JIGYOU_CD As String '出庫倉庫事業所CD
        Public TAN_RM As String             '担当名
        Public JIGYOU_RM As String          '事業所名

        Public INPMAN_RM As String          '入力者名

        ''' <summary>
        ''' Filled by SetToStructBd with the highest MEI_SEQ read, and 0 after Initialize.
        ''' </summary>
        Public Max_MEI_SEQ As Integer       '明細SEQの最大値

        Public Sub Initialize()
            KAISYA_CD = ""         '会社CD        
            DATA_NO = 0            'データNo      
            SETL_YMD = ""          '精算年月日    
            MON_SIMYMD = ""        '月締年月日    
            DEN_YMD = ""           '伝票日付      
            DEN_NO = 0             '伝票NO        
            DENKU_CD = ""          '伝票区分      
            NYUSOUKO_CD = ""       '入庫倉庫CD    
            SYUSOUKO_CD = ""       '出庫倉庫CD    
            TAN_CD = ""            '担当者CD      
            BUKA_CD = ""           '部課CD        
            JIGYOU_CD = ""         '事業所CD      
            TEKI_CD = ""           '摘要CD        
            TEKI_NM1 = ""          '摘要名        
            TEKI_NM2 = ""          '摘要詳細名    
            CHECK_FL = 0           'チェック済フラグ
            IMPORT_FL = 0          '取込済フラグ  
            DENH_FL = 0            '伝票発行フラグ
            TRK_YMD = ""           '登録日時      
            MNT_YMD = ""           'メンテナンス日時
            CHG_YMD = ""           '最終変更日時  
            INPMAN = ""            '入力者CD      
            ' CNTER -1 makes Lock_D41_NYUSYU_HD skip the CNTER comparison for a header never read
            ' from the database.
            CNTER = -1             'カウンタ      

            ' A new list rather than clearing the old one, so earlier copies of this header keep
            ' their own bodies; GetDenpyoLst depends on that.
            Bd = New List(Of gtypNskBd)
            Bd.Clear()

            KousinSiji = enmKouSiji.Skip

            '01/09/19　ヘッダ部に伝区名、倉庫名、マスターコード名を追加
            DENKU_RM = ""           '伝区名
            NYUSOUKO_RM = ""        '入庫倉庫名
            NYUSOUKO_JIGYOU_CD = "" '入庫倉庫事業所CD
            SYUSOUKO_RM = ""        '出庫倉庫名
            SYUSOUKO_JIGYOU_CD = "" '出庫倉庫事業所CD
            TAN_RM = ""             '担当名
            JIGYOU_RM = ""          '事業所名

            INPMAN_RM = ""           '入力者名
            Max_MEI_SEQ = 0
        End Sub

        ''' <summary>
        ''' Deep-copies the body list into two new lists, one for the copy and one that replaces
        ''' Me.Bd. Afterwards neither shares a list with the other or with any earlier holder of the
        ''' old list. Bd must not be Nothing.
        ''' </summary>
        Public Function Clone() As gtypNskHd
            Dim copy As gtypNskHd = CType(Me.MemberwiseClone, gtypNskHd)
            Dim wk As New List(Of gtypNskBd)
            Dim wk_ As New List(Of gtypNskBd)
            For i = 0 To Me.Bd.Count - 1
                wk.Add(Me.Bd.Item(i).Clone)
                wk_.Add(Me.Bd.Item(i).Clone)
            Next
            ' Me.Bd is replaced too, which changes the instance Clone was called on, not only the
            ' returned copy.
            Me.Bd = wk
            copy.Bd = wk_
            Return copy
        End Function
    End Structure

#End Region

End Class
