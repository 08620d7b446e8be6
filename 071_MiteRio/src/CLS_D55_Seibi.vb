' Reads and writes maintenance completion slips: a header in D55_SEIBI_HD, its lines in
' D56_SEIBI_BD, a link to a receipt in D53/D54, and stock postings in R31_SOUKO_HIN. The Get
' methods build SELECT text from the public search conditions in m_Joken and run it through the
' Com01 instance given to the constructor. They map the rows into gtypSeibiHd/gtypSeibiBd
' structures and attach remaining quantities from a second per-receipt query. WriteFromList,
' InsertOneDenpyo, UpdateOneDenpyo and DeleteOneDenpyo dispatch on each structure's KousinSiji and
' chain the table-level Lock/Insert/Update/Delete helpers in a fixed order, optionally inside one
' transaction, because the stock and history inserts copy from header and line rows already
' written. The reading and writing methods catch their exceptions and report through an Integer
' result (Com01Def.C_OK on success) plus an error-message output.
Option Explicit On

''' <summary>
''' An instance holds one Com01 object and one set of search conditions. The single-slip readers
''' overwrite m_Joken, so a caller that relies on its own filters must set them again before
''' GetDenpyoLst or GetDenpyDataSet_KenMei.
''' </summary>
Public Class CLS_D55_Seibi

    'クラス名定数
    Private Const C_CLASS_NAME As String = "CLS_D55_Seibi"

    '外部クラス
    Private m_Com01 As Com01

    ''' <summary>検索条件</summary>
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="PI_Com01">ComO1クラスのインスタンス</param>
    Public Sub New(ByRef PI_Com01 As Com01)

        ' The Com01 instance is the only route to the database for every query and command below,
        ' so a Nothing argument is rejected here instead of failing later on the first database
        ' call.
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー" & "  PI_Com01がNothingです")
        End If

        m_Com01 = PI_Com01

        ' Initialize sets every filter to 0 or "", which the SQL builders read as no condition, so
        ' a fresh instance searches with no restriction other than the company code.
        m_Joken.Initialize()

    End Sub

    ''' <summary>
    ''' データを１行取得する
    ''' </summary>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_Struct">木構造の構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer,
                                 ByRef PO_Struct As gtypSeibiHd,
                                 ByRef PO_ErrMsg As String,
                                 Optional PI_GetHdOnly As Boolean = False) As Integer
        ' Reads one slip by its data number. m_Joken is narrowed to PI_DataNo, MakeSqlRead returns
        ' header columns repeated on each line row, the first row fills the header, and a
        ' remainder query for the linked receipt supplies open quantities for each line. The
        ' function value starts as C_ERR_LOGIC, so every Exit Function below reports failure
        ' without setting it again.
        GetOneDenpyo = Com01Def.C_ERR_LOGIC

        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As String
        Dim Reader As DataSet = Nothing
        Dim ReaderZan As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' The caller's search conditions in m_Joken are discarded; afterwards only the DataNo
            ' bounds are set, and that state is what a later GetDenpyoLst on the same instance
            ' would use unless the filters are set again.
            With m_Joken
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            'SQL文作成()
            SqlStr = MakeSqlRead(PI_GetHdOnly)

            Reader = New DataSet
            ' ExecuteAdapter fills the DataSet passed to it and reports through its Com01Err
            ' result; only Ok or the accepted cases lead on to reading Tables(0).
            Com01Err = m_Com01.ExecuteAdapter(SqlStr, Reader, "")
            If Com01Err <> Com01Def.Com01Err.Ok Then
                ' Inv is returned as the bare value 15 with PO_ErrMsg left empty, so the caller
                ' can tell it apart from a read failure, which returns C_ERR_LOGIC together with a
                ' message.
                If Com01Err = Com01Def.Com01Err.Inv Then
                    Return 15
                Else
                    PO_ErrMsg = "整備データの読み込みに失敗しました。"
                    Exit Function
                End If
            End If

            '読み込んだデータでループ--------------------------------------------------
            Dim Dt As DataTable = Reader.Tables(0)
            ' The header columns are identical on every row of one slip, so only the first row is
            ' used for them; the later rows differ only in their line columns.
            SetToStructHd(Dt.Rows(0), PO_Struct)                         'ヘッダ構造体にセット

            ' This slip's own SEIBI_DATA_NO is passed as the slip to exclude, so the remainders
            ' show what is left for this slip to use. Example: a receipt line with 10
            ' unmaintained, 4 on other slips and 3 on this one gives MI_SEIBI_ZAN_SUR = 10 - 4 =
            ' 6, not 3.
            SqlStr = MakeSqlReadZan_Kensyu(CInt(Dt.Rows(0)("KENSYU_DATA_NO")),
                                           CInt(Dt.Rows(0)("SEIBI_DATA_NO")))
            ReaderZan = New DataSet
            Com01Err = m_Com01.ExecuteAdapter(SqlStr, ReaderZan, "")
            ' Unlike the main read, Inv from the remainder query is accepted together with Ok and
            ' the lines are still built; any other result stops with the remainder error message.
            If Com01Err = Com01Def.Com01Err.Inv Or Com01Err = Com01Def.Com01Err.Ok Then
                ' The remainder query also runs in header-only mode, but its result is not read
                ' then, and PO_Struct.Bd stays as the empty list created by Initialize.
                If Not PI_GetHdOnly Then
                    ' Each result row is one line, appended in query order; by default that is
                    ' item code order, because MakeSqlRead sorts by D56.HIN_CD after the slip
                    ' number.
                    For lngIndex As Integer = 0 To Dt.Rows.Count - 1
                        SetToStructBd(Dt.Rows(lngIndex), ReaderZan.Tables(0), PO_Struct)
                    Next
                End If
            Else
                PO_ErrMsg = "整備残数の読み込みに失敗しました。"
                Exit Function
            End If

            Dt = Nothing
            Return Com01Def.C_OK

        Catch ex As Exception

            ' StackTrace(0) frame 0 is this method, so the message appends the declaring class and
            ' the method name after the exception text; the same pattern is used by every Catch in
            ' this class.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Function
        Finally
            Try
                ' Errors during disposal are swallowed so that cleanup never replaces the result
                ' already decided in the Try block.
                If Reader IsNot Nothing Then
                    Reader.Dispose()
                    Reader = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' データリストを取得する
    ''' </summary>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypSeibiHd),
                                 ByRef PO_ErrMsg As String,
                                 Optional PI_GetHdOnly As Boolean = False) As Integer
        ' Reads every slip that matches the conditions the caller placed in m_Joken beforehand.
        ' Consecutive result rows with the same SEIBI_DATA_NO are grouped into one gtypSeibiHd.
        ' Unlike GetOneDenpyo, it does not reset m_Joken, so the filters and OrderBy must be set
        ' before the call.
        GetDenpyoLst = Com01Def.C_ERR_LOGIC

        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As String
        Dim Reader As DataSet = Nothing
        Dim Struct As New gtypSeibiHd
        Dim ReaderZan As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' The ByRef list must already exist. It is cleared rather than replaced, so the
            ' caller's list object keeps its identity and is empty on every failure path that
            ' follows.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "整備データを設定するリストがNothingです"
                Exit Function
            End If

            PO_DataList.Clear()

            'SQL文作成()
            SqlStr = MakeSqlRead(PI_GetHdOnly)

            Reader = New DataSet
            Com01Err = m_Com01.ExecuteAdapter(SqlStr, Reader, "")
            ' Inv on the main read gives 15 with an empty message, as in GetOneDenpyo; the list
            ' has already been cleared at this point, so the caller sees it empty.
            If Com01Err <> Com01Def.Com01Err.Ok Then
                If Com01Err = Com01Def.Com01Err.Inv Then
                    Return 15
                Else
                    PO_ErrMsg = "整備データの読み込みに失敗しました。"
                    Exit Function
                End If
            End If

            '読み込んだデータでループ--------------------------------------------------
            Dim Dt As DataTable = Reader.Tables(0)
            ' Struct is primed from the first row so that the first comparison in the loop finds
            ' the same slip number and does not push an empty header into the list.
            SetToStructHd(Dt.Rows(0), Struct)                         'ヘッダ構造体にセット

            ' Grouping needs the rows of one slip to be adjacent, which the default ORDER BY on
            ' D55.SEIBI_DATA_NO provides; a custom OrderBy that interleaves slips splits one slip
            ' into several entries. Example: slip numbers 5,5,7 give entry 5 with two lines,
            ' pushed when 7 appears, then entry 7, pushed after the loop.
            For lngIndex As Integer = 0 To Dt.Rows.Count - 1

                If CInt(Dt.Rows(lngIndex)("SEIBI_DATA_NO")) <> Struct.SEIBI_DATA_NO Then
                    ' Add stores a copy of the structure whose Bd still refers to the same list.
                    ' SetToStructHd then calls Initialize, which assigns a new list, so the stored
                    ' entry keeps its own lines and the next slip starts with none.
                    PO_DataList.Add(Struct)
                    SetToStructHd(Dt.Rows(lngIndex), Struct)         'ヘッダ構造体にセット
                End If

                ' A remainder query runs once per line row, with that row's own slip excluded, so
                ' n line rows cost 1 + n database reads when lines are requested.
                If Not PI_GetHdOnly Then
                    SqlStr = MakeSqlReadZan_Kensyu(CInt(Dt.Rows(lngIndex)("KENSYU_DATA_NO")),
                                                   CInt(Dt.Rows(lngIndex)("SEIBI_DATA_NO")))

                    ReaderZan = New DataSet
                    Com01Err = m_Com01.ExecuteAdapter(SqlStr, ReaderZan, "")
                    ' Ok and Inv both fall through to SetToStructBd; any other result stops with
                    ' the remainder message, and the list then holds only the slips pushed so far.
                    If Com01Err <> Com01Def.Com01Err.Ok AndAlso Com01Err <> Com01Def.Com01Err.Inv Then
                        If Com01Err = Com01Def.Com01Err.Inv Then
                            Return 15
                        Else
                            PO_ErrMsg = "整備残数の読み込みに失敗しました。"
                            Exit Function
                        End If
                    End If
                    SetToStructBd(Dt.Rows(lngIndex), ReaderZan.Tables(0), Struct)
                End If
            Next
            ' The last slip is never pushed inside the loop, because no later row carries a
            ' different number, so it is added here; in header-only mode each row is its own slip
            ' and is pushed the same way.
            PO_DataList.Add(Struct)

            Dt = Nothing
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Function
        Finally
            Try
                If Reader IsNot Nothing Then
                    Reader.Dispose()
                    Reader = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' 検収データから取り込み：検収データを１行取得する
    ''' </summary>
    ''' <param name="PI_KensyuDataNo">検収データNo</param>
    ''' <param name="PO_Struct">木構造の構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function GetOneDenpyo_NewInp(ByVal PI_KensyuDataNo As Integer,
                                        ByRef PO_Struct As gtypSeibiHd,
                                        ByRef PO_ErrMsg As String) As Integer

        ' Prepares a new slip from a receipt. It reads the receipt header and lines (D53/D54) for
        ' PI_KensyuDataNo, computes what is still unmaintained per receipt line, and keeps only
        ' lines with a positive remainder. SEIBI_DATA_NO stays 0 from Initialize; InsertOneDenpyo
        ' assigns it when the slip is written.
        GetOneDenpyo_NewInp = Com01Def.C_ERR_LOGIC

        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As String
        Dim Reader As DataSet = Nothing
        Dim ReaderZan As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' m_Joken is reset to a receipt data number range of one value.
            ' MakeSqlRead_SeibiKanryo also reads KensyuNo, TanCd, Inpman and OrderBy from it, and
            ' those are now empty, so only this bound and the fixed conditions apply.
            With m_Joken
                .Initialize()
                .Kensyu_DataNo_Fr = PI_KensyuDataNo
                .Kensyu_DataNo_To = PI_KensyuDataNo
            End With

            'SQL文作成()
            SqlStr = MakeSqlRead_SeibiKanryo()

            Reader = New DataSet
            Com01Err = m_Com01.ExecuteAdapter(SqlStr, Reader, "Kensyu")
            If Com01Err <> Com01Def.Com01Err.Ok Then
                ' MakeSqlRead_SeibiKanryo only returns receipts with a non-empty KENSYU_YMD and
                ' lines whose item has ZAIKO_YOUHI 1. Inv from this read is returned as bare 15
                ' without a message.
                If Com01Err = Com01Def.Com01Err.Inv Then
                    Return 15
                Else
                    PO_ErrMsg = "検収データの読み込みに失敗しました。(整備完了)"
                    Exit Function
                End If
            End If

            '読み込んだデータでループ--------------------------------------------------
            Dim Dt As DataTable = Reader.Tables(0)
            ' The query is limited to one receipt, so every row carries the same D53 columns and
            ' the first row is enough for the header.
            SetToStructHd_NewInp(Dt.Rows(0), PO_Struct)                         'ヘッダ構造体にセット

            ' Passing 0 as the excluded slip means the NOT clause drops only D56 rows whose
            ' SEIBI_DATA_NO is 0, so the quantities on all existing slips are subtracted. Example:
            ' 10 unmaintained on the receipt line, with 6 already on slips, leaves 4.
            SqlStr = MakeSqlReadZan_Kensyu(CInt(Dt.Rows(0)("KENSYU_DATA_NO")), 0)
            ReaderZan = New DataSet
            Com01Err = m_Com01.ExecuteAdapter(SqlStr, ReaderZan, "")
            If Com01Err <> Com01Def.Com01Err.Ok Then
                ' Inv on the remainder read returns 15 together with the same message that the
                ' empty-line check below gives.
                If Com01Err = Com01Def.Com01Err.Inv Then
                    GetOneDenpyo_NewInp = 15
                    PO_ErrMsg = "指定した検収Noで整備完了の対象となる明細が存在しません"
                    Exit Function
                Else
                    PO_ErrMsg = "整備残数の読み込みに失敗しました。"
                    Exit Function
                End If
            End If
            ' Every receipt line is added first; the remainder quantities filled in from ReaderZan
            ' decide afterwards which lines survive.
            For lngIndex As Integer = 0 To Dt.Rows.Count - 1
                SetToStructBd_NewInp(Dt.Rows(lngIndex), ReaderZan.Tables(0), PO_Struct)
            Next

            '整備残数がなので検収データ行を削除する
            For lngIndex As Integer = PO_Struct.Bd.Count - 1 To 0 Step -1
                ' The loop runs from the last index down, so removing an element never shifts the
                ' positions of the elements still to be visited.
                Dim bdStruct As New gtypSeibiBd
                bdStruct = PO_Struct.Bd.Item(lngIndex)
                ' A line survives only with MI_SEIBI_SUR above zero. Lines with no matching
                ' remainder row keep the 0 from Initialize and are removed as well. Remove matches
                ' by value, and any equal line it might find first has the same contents.
                If PO_Struct.Bd.Item(lngIndex).MI_SEIBI_SUR <= 0 Then
                    PO_Struct.Bd.Remove(bdStruct)
                End If
            Next
            ' If every line was filtered out, the caller gets 15 and a message instead of a slip
            ' with no lines.
            If PO_Struct.Bd.Count <= 0 Then
                GetOneDenpyo_NewInp = 15
                PO_ErrMsg = "指定した検収Noで整備完了の対象となる明細が存在しません"
                Exit Function
            End If

            Dt = Nothing
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Function
        Finally
            Try
                If Reader IsNot Nothing Then
                    Reader.Dispose()
                    Reader = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' 整備データを取得する(検収明細別)
    ''' </summary>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function GetDenpyDataSet_KenMei(ByRef PO_DataSet As DataSet,
                                           ByRef PO_ErrMsg As String) As Integer

        ' Returns, as a raw DataSet, the totals of quantity and of the three in-house maintenance
        ' quantities per receipt line sequence. The totals cover all slip lines whose
        ' KENSYU_DATA_NO falls in the Kensyu_DataNo range the caller set in m_Joken.
        GetDenpyDataSet_KenMei = Com01Def.C_ERR_LOGIC

        Try

            PO_ErrMsg = ""
            ' The old DataSet is cleared and then replaced with a new one. Any other reference to
            ' the old object sees it emptied, while the ByRef variable receives the new DataSet.
            PO_DataSet.Clear()

            Dim Com01Err As Com01Def.Com01Err
            Dim SqlStr As String

            'SQL文作成()
            SqlStr = MakeSqlRead_KensyuMei()

            PO_DataSet = Nothing
            PO_DataSet = New DataSet
            Com01Err = m_Com01.ExecuteAdapter(SqlStr, PO_DataSet, "")
            If Com01Err <> Com01Def.Com01Err.Ok Then
                If Com01Err = Com01Def.Com01Err.Inv Then
                    Return 15
                Else
                    PO_ErrMsg = "整備データの読み込みに失敗しました。(検収明細別)"
                    Exit Function
                End If
            End If

            '----------------------------------------------------------------------------
            Return Com01Def.C_OK

        Catch ex As Exception

            ' This Catch has no Exit Function, but nothing follows End Try, so the result is still
            ' the C_ERR_LOGIC set at the top.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' SELECT文作成処理
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(Optional PI_GetHdOnly As Boolean = False) As String

        ' Builds the slip query from m_Joken and PI_GetHdOnly. With lines, D56 is inner-joined, so
        ' the header columns repeat on every line row and a slip with no lines is not returned at
        ' all. Header-only mode drops the D56 and item master joins and their columns.
        Const TRN_HD_ALIAS = "D55"                                      'ヘッダテーブルの別名
        Const TRN_BD_ALIAS = "D56"                                      'ボディテーブルの別名
        ' The alias constants are used only in the column list, while the FROM clause writes D55,
        ' D56 and D53 literally, so changing an alias means changing both places.
        Const KEN_HD_ALIAS = "D53"                                      '検収ヘッダテーブルの別名

        Dim SqlStr As New System.Text.StringBuilder
        SqlStr.Length = 0


        SqlStr.AppendLine("SELECT ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".KAISYA_CD, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".SEIBI_DATA_NO, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".SEIBI_NO, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".KENSYU_DATA_NO, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".SOUKO_CD, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".SEIBI_YMD, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".TAN_CD, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".BUKA_CD, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".JIGYOU_CD, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".TEKI_CD, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".TEKI_NM, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".DENHA_FL, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".LINE_CNT, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".MNT_PG_ID, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".MNT_PC_NM, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".TRK_YMD, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".MNT_YMD, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".CHG_YMD, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".INPMAN, ")
        SqlStr.AppendLine(" " & TRN_HD_ALIAS & ".CNTER, ")

        If Not PI_GetHdOnly Then
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".SEIBI_DATA_NO, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".SEIBI_MEI_SEQ, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".KENSYU_DATA_NO, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".KENSYU_MEI_SEQ, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".HIN_CD, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".KIKAKU, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".HIN_NM1, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".SUR, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".BIKOU, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".SEIBI_SUR, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".SEIBI_NM, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".SYANAI_SEIBI_1_SUR, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".SYANAI_SEIBI_2_SUR, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".SYANAI_SEIBI_3_SUR, ")
            ' The line's audit columns share their names with header columns, so they are aliased
            ' with a Bd_ prefix; SetToStructBd reads those while SetToStructHd reads the
            ' unprefixed header ones.
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".TRK_YMD AS Bd_TRK_YMD, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".MNT_YMD AS Bd_MNT_YMD, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".CHG_YMD AS Bd_CHG_YMD, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".INPMAN AS Bd_INPMAN, ")
            SqlStr.AppendLine(" " & TRN_BD_ALIAS & ".CNTER AS Bd_CNTER, ")

            ' The item master M52 is left-joined, so a line whose item code is not in the master
            ' still comes back, with '' for the name and office and 0 for both flags.
            SqlStr.AppendLine(" ISNULL(HN." & "HIN_NM" & ", '') AS Hin_" & "HIN_NM" & ", ")
            SqlStr.AppendLine(" ISNULL(HN.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            SqlStr.AppendLine(" ISNULL(HN.ZAIKO_YOUHI, " & 0 & ") AS Hin_ZAIKO_YOUHI, ")
            SqlStr.AppendLine(" ISNULL(HN.TANPIN_FL, 0) AS Hin_TANPIN_FL, ")
        End If

        ' The receipt header D53 is left-joined as well; these ISNULL defaults apply when the
        ' slip's KENSYU_DATA_NO has no receipt row, and CStr on the result then never meets
        ' DBNull.
        SqlStr.AppendLine(" ISNULL(" & KEN_HD_ALIAS & ".KENSYU_NO, 0) AS D53_KENSYU_NO, ")
        SqlStr.AppendLine(" ISNULL(" & KEN_HD_ALIAS & ".SOUKO_CD, '') AS D53_SOUKO_CD, ")
        SqlStr.AppendLine(" ISNULL(" & KEN_HD_ALIAS & ".HENK_YMD, '') AS D53_HENK_YMD, ")
        SqlStr.AppendLine(" ISNULL(" & KEN_HD_ALIAS & ".LEASE_END_YMD, '') AS D53_LEASE_END_YMD, ")
        SqlStr.AppendLine(" ISNULL(" & KEN_HD_ALIAS & ".KENSYU_YMD, '') AS D53_KENSYU_YMD, ")

        SqlStr.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
        SqlStr.AppendLine(" ISNULL(SK_D53.SOUKO_RM, '') AS D53_SOUKO_RM, ")
        SqlStr.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
        SqlStr.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
        ' The last select item has no trailing comma; a column added after it needs a comma added
        ' here.
        SqlStr.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

        SqlStr.AppendLine("FROM ")
        SqlStr.AppendLine(" D55_SEIBI_HD AS D55 ")
        SqlStr.AppendLine(" LEFT JOIN D53_KENSYU_HD AS D53 ON ")
        SqlStr.AppendLine("  (D55.KAISYA_CD = D53.KAISYA_CD AND ")
        SqlStr.AppendLine("   D55.KENSYU_DATA_NO = D53.KENSYU_DATA_NO) ")
        If Not PI_GetHdOnly Then
            SqlStr.AppendLine(" INNER JOIN D56_SEIBI_BD AS D56 ON ")
            SqlStr.AppendLine("  (D55.KAISYA_CD = D56.KAISYA_CD AND ")
            SqlStr.AppendLine("   D55.SEIBI_DATA_NO = D56.SEIBI_DATA_NO) ")
            SqlStr.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
            SqlStr.AppendLine("  (D56.KAISYA_CD = HN.KAISYA_CD AND ")
            SqlStr.AppendLine("   D56.HIN_CD = HN.HIN_CD) ")
        End If
        SqlStr.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
        SqlStr.AppendLine("  (D55.KAISYA_CD = SK.KAISYA_CD AND ")
        SqlStr.AppendLine("   D55.SOUKO_CD = SK.SOUKO_CD) ")
        ' M50 is joined twice under different aliases: SK names the slip's own warehouse and
        ' SK_D53 names the linked receipt's warehouse, and the two can differ when the slip moves
        ' stock.
        SqlStr.AppendLine(" LEFT JOIN M50_SOUKO AS SK_D53 ON ")
        SqlStr.AppendLine("  (D53.KAISYA_CD = SK_D53.KAISYA_CD AND ")
        SqlStr.AppendLine("   D53.SOUKO_CD = SK_D53.SOUKO_CD) ")
        SqlStr.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        SqlStr.AppendLine("  (D55.KAISYA_CD = TN.KAISYA_CD AND ")
        SqlStr.AppendLine("   D55.TAN_CD = TN.TAN_CD) ")
        SqlStr.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        SqlStr.AppendLine("  (D55.KAISYA_CD = JG.KAISYA_CD AND ")
        SqlStr.AppendLine("   D55.JIGYOU_CD = JG.JIGYOU_CD) ")
        ' This join restricts the company with FK01.gstrKaiCd instead of D55.KAISYA_CD; the WHERE
        ' clause limits D55 to the same value, so both agree.
        SqlStr.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        SqlStr.AppendLine("   M29_INP.TAN_CD = D55.INPMAN AND ")
        SqlStr.AppendLine("   M29_INP.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        ' Every optional condition ends with AND, and the company condition is always appended
        ' last, so the WHERE clause stays valid whichever filters are set, including none.
        SqlStr.AppendLine("WHERE ")
        With m_Joken
            ' Comparing an Integer with Nothing compares it with 0, so a bound of 0 means no
            ' bound, and a range can never be bounded at 0 through this builder.
            If Not .DataNo_Fr = Nothing Then
                SqlStr.AppendLine(" D55.SEIBI_DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If Not .DataNo_To = Nothing Then
                SqlStr.AppendLine(" D55.SEIBI_DATA_NO <= " & .DataNo_To & " AND ")
            End If
            If Not .DenNo_Fr = "" Then
                ' Numeric text is compared as a number and other text as an escaped quoted string.
                ' Example: DenNo_Fr "00120" becomes SEIBI_NO >= 120, while "A12" becomes SEIBI_NO
                ' >= 'A12'.
                If IsNumeric(.DenNo_Fr) Then
                    SqlStr.AppendLine(" D55.SEIBI_NO >= " & CInt(.DenNo_Fr) & " AND ")
                Else
                    SqlStr.AppendLine(" D55.SEIBI_NO >= '" & SqlEsc(.DenNo_Fr) & "' AND ")
                End If
            End If
            If Not .DenNo_To = "" Then
                If IsNumeric(.DenNo_To) Then
                    SqlStr.AppendLine(" D55.SEIBI_NO <= " & CInt(.DenNo_To) & " AND ")
                Else
                    SqlStr.AppendLine(" D55.SEIBI_NO <= '" & SqlEsc(.DenNo_To) & "' AND ")
                End If
            End If

            ' The receipt data number bounds filter on the slip's own KENSYU_DATA_NO. The receipt
            ' number bounds below use D53.KENSYU_NO, so a slip without a receipt row fails them,
            ' because NULL comparisons are never true.
            If Not .Kensyu_DataNo_Fr = Nothing Then
                SqlStr.AppendLine(" D55.KENSYU_DATA_NO >= " & .Kensyu_DataNo_Fr & " AND ")
            End If
            If Not .Kensyu_DataNo_To = Nothing Then
                SqlStr.AppendLine(" D55.KENSYU_DATA_NO <= " & .Kensyu_DataNo_To & " AND ")
            End If
            If Not .KensyuNo_Fr = "" Then
                If IsNumeric(.KensyuNo_Fr) Then
                    SqlStr.AppendLine(" D53.KENSYU_NO >= " & CInt(.KensyuNo_Fr) & " AND ")
                Else
                    SqlStr.AppendLine(" D53.KENSYU_NO >= '" & SqlEsc(.KensyuNo_Fr) & "' AND ")
                End If
            End If
            If Not .KensyuNo_To = "" Then
                If IsNumeric(.KensyuNo_To) Then
                    SqlStr.AppendLine(" D53.KENSYU_NO <= " & CInt(.KensyuNo_To) & " AND ")
                Else
                    SqlStr.AppendLine(" D53.KENSYU_NO <= '" & SqlEsc(.KensyuNo_To) & "' AND ")
                End If
            End If

            If Not .SoukoCd = "" Then
                SqlStr.AppendLine(" D55.SOUKO_CD = '" & SqlEsc(.SoukoCd) & "' AND ")
            End If
            If Not .TanCd = "" Then
                SqlStr.AppendLine(" D55.TAN_CD = '" & SqlEsc(.TanCd) & "' AND ")
            End If
            ' Dates are compared as strings, so the bounds must use the same textual layout as the
            ' stored SEIBI_YMD.
            If Not .DenYmd_Fr = "" Then
                SqlStr.AppendLine(" D55.SEIBI_YMD >= '" & SqlEsc(.DenYmd_Fr) & "' AND ")
            End If
            If Not .DenYmd_To = "" Then
                SqlStr.AppendLine(" D55.SEIBI_YMD <= '" & SqlEsc(.DenYmd_To) & "' AND ")
            End If
            If Not .Inpman = "" Then
                SqlStr.AppendLine(" D55.INPMAN = '" & SqlEsc(.Inpman) & "' AND ")
            End If
            SqlStr.AppendLine(" D55.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SqlStr.AppendLine("ORDER BY ")
            ' The default order is slip number, then item code when lines are included. A
            ' non-empty OrderBy is inserted verbatim after ORDER BY and replaces both keys.
            If .OrderBy = "" Then
                SqlStr.AppendLine(" D55.SEIBI_DATA_NO ASC ")
                If Not PI_GetHdOnly Then
                    SqlStr.AppendLine(" , D56.HIN_CD ASC ")
                End If
            Else
                SqlStr.AppendLine(" " & .OrderBy & " ")
            End If
        End With

        Return SqlStr.ToString

    End Function

    ''' <summary>
    ''' SELECT文作成処理()：検収データを元に作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_SeibiKanryo() As String

        ' Builds the receipt-based query for GetOneDenpyo_NewInp. The WHERE conditions are
        ' collected first into SqlStrSub; the builder is then emptied and reused for the SELECT
        ' and FROM parts, and SqlStrSub is inserted after WHERE as plain condition text.
        Dim SqlStrSub As String
        Dim SqlStr As New System.Text.StringBuilder
        SqlStr.Length = 0

        With m_Joken
            '副問い合わせ生成(共通)
            If Not .Kensyu_DataNo_Fr = Nothing Then
                SqlStr.AppendLine(" D53.KENSYU_DATA_NO >= " & .Kensyu_DataNo_Fr & " AND ")
            End If
            If Not .Kensyu_DataNo_To = Nothing Then
                SqlStr.AppendLine(" D53.KENSYU_DATA_NO <= " & .Kensyu_DataNo_To & " AND ")
            End If
            If Not .KensyuNo_Fr = "" Then
                ' The receipt number is trimmed and left-padded with spaces to nine characters
                ' before the string comparison, so shorter numbers sort before longer ones.
                ' Example: "99" becomes seven spaces plus 99, which compares below "100" padded to
                ' six spaces plus 100, because a space sorts before '1'.
                SqlStr.AppendLine(" D53.KENSYU_NO >= '" & SqlEsc(.KensyuNo_Fr.Trim.PadLeft(9)) & "' AND ")
            End If
            If Not .KensyuNo_To = "" Then
                SqlStr.AppendLine(" D53.KENSYU_NO <= '" & SqlEsc(.KensyuNo_To.Trim.PadLeft(9)) & "' AND ")
            End If
            If Not .TanCd = "" Then
                SqlStr.AppendLine(" D53.TAN_CD = '" & SqlEsc(.TanCd) & "' AND ")
            End If
            If Not .Inpman = "" Then
                SqlStr.AppendLine(" D53.INPMAN = '" & SqlEsc(.Inpman) & "' AND ")
            End If
            ' Only receipts with a non-empty completion date are eligible for a new slip.
            SqlStr.AppendLine(" D53.KENSYU_YMD <> '' AND ")
            ' ISNULL turns an absent item master row into 0, so lines whose item is unknown are
            ' excluded along with items whose ZAIKO_YOUHI is not 1.
            SqlStr.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, 0) = " & 1 & " AND ")
            SqlStr.AppendLine(" D53.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SqlStrSub = SqlStr.ToString
            SqlStr.Length = 0

            '親クエリー生成
            SqlStr.AppendLine("SELECT ")
            SqlStr.AppendLine(" D53.KAISYA_CD, ")
            SqlStr.AppendLine(" D53.KENSYU_DATA_NO, ")
            SqlStr.AppendLine(" D53.KENSYU_NO, ")
            SqlStr.AppendLine(" D53.TOKSK_CD, ")
            SqlStr.AppendLine(" D53.TOKSK_NM1, ")
            SqlStr.AppendLine(" D53.TOKSK_NM2, ")
            SqlStr.AppendLine(" D53.GENBA_CD, ")
            SqlStr.AppendLine(" D53.SOUKO_CD, ")
            SqlStr.AppendLine(" D53.HENK_YMD, ")
            SqlStr.AppendLine(" D53.KENSYU_YMD, ")
            SqlStr.AppendLine(" D53.LEASE_END_YMD, ")
            SqlStr.AppendLine(" D53.TAN_CD, ")
            SqlStr.AppendLine(" D53.BUKA_CD, ")
            SqlStr.AppendLine(" D53.JIGYOU_CD, ")
            SqlStr.AppendLine(" D53.TRK_YMD, ")
            SqlStr.AppendLine(" D53.MNT_YMD, ")
            SqlStr.AppendLine(" D53.CHG_YMD, ")
            SqlStr.AppendLine(" D53.INPMAN, ")
            SqlStr.AppendLine(" D53.CNTER, ")

            ' The join condition makes D54.KENSYU_DATA_NO equal to D53.KENSYU_DATA_NO, so
            ' whichever of the two same-named columns a reader picks, the value is the same.
            SqlStr.AppendLine(" D54.KENSYU_DATA_NO, ")
            SqlStr.AppendLine(" D54.KENSYU_MEI_SEQ, ")
            SqlStr.AppendLine(" D54.JDATA_NO, ")
            SqlStr.AppendLine(" D54.JMEI_SEQ, ")
            SqlStr.AppendLine(" D54.HIN_CD, ")
            SqlStr.AppendLine(" D54.KIKAKU, ")
            SqlStr.AppendLine(" D54.SIRSK_CD, ")
            SqlStr.AppendLine(" D54.HIN_NM1, ")
            SqlStr.AppendLine(" D54.SUR, ")
            SqlStr.AppendLine(" D54.SEIBI_SUMI_SUR, ")
            SqlStr.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, 0) AS Hin_ZAIKO_YOUHI, ")
            SqlStr.AppendLine(" ISNULL(M52.TANPIN_FL, 0) AS Hin_TANPIN_FL, ")
            SqlStr.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS M50_SOUKO_RM ")


            SqlStr.AppendLine("FROM ")
            SqlStr.AppendLine(" D53_KENSYU_HD AS D53 ")
            ' Receipt lines are inner-joined, so a receipt header without lines produces no rows.
            ' The D54 company is fixed to FK01.gstrKaiCd here, and D53's company is restricted in
            ' the WHERE text.
            SqlStr.AppendLine(" INNER JOIN D54_KENSYU_BD AS D54 ON ")
            SqlStr.AppendLine("   D53.KENSYU_DATA_NO = D54.KENSYU_DATA_NO AND ")
            SqlStr.AppendLine("   D54.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
            SqlStr.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            SqlStr.AppendLine("   M52.HIN_CD = D54.HIN_CD AND ")
            SqlStr.AppendLine("   M52.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
            SqlStr.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            SqlStr.AppendLine("   D53.SOUKO_CD = M50.SOUKO_CD AND ")
            SqlStr.AppendLine("   M50.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
            SqlStr.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
            SqlStr.AppendLine("   M29.TAN_CD = D53.TAN_CD AND ")
            SqlStr.AppendLine("   M29.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
            SqlStr.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
            SqlStr.AppendLine("   M20.JIGYOU_CD = D53.JIGYOU_CD AND ")
            SqlStr.AppendLine("   M20.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
            SqlStr.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
            SqlStr.AppendLine("   M29_INP.TAN_CD = D53.INPMAN AND ")
            SqlStr.AppendLine("   M29_INP.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            SqlStr.AppendLine("WHERE ")
            SqlStr.AppendLine(SqlStrSub)        '副問い合わせ展開
            SqlStr.AppendLine("ORDER BY ")
            ' The default order is receipt number, then line sequence, then item, spec and
            ' supplier codes, so the lines of the new slip come out in receipt line order.
            If .OrderBy = "" Then
                SqlStr.AppendLine(" D53.KENSYU_DATA_NO ASC ")
                SqlStr.AppendLine(" , D54.KENSYU_MEI_SEQ ASC , D54.HIN_CD ASC, D54.KIKAKU ASC, D54.SIRSK_CD ASC ")
            Else
                SqlStr.AppendLine(" " & .OrderBy & " ")
            End If
        End With
        Return SqlStr.ToString

    End Function

    ''' <summary>
    ''' SELECT文作成処理()：検収データメイン
    ''' </summary>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_KensyuMei() As String

        ' Sums the line quantities of all slips per receipt line sequence. Only the Kensyu_DataNo
        ' bounds of m_Joken are used. With both bounds at 0, the sums cover every receipt of the
        ' company, and lines of different receipts that share a sequence number are added
        ' together.
        Dim SqlStr As New System.Text.StringBuilder
        SqlStr.Length = 0

        SqlStr.AppendLine("SELECT ")
        SqlStr.AppendLine(" D56.KENSYU_MEI_SEQ, ")
        ' Example: two slips with lines for sequence 3, quantities 2 and 5, give one row with
        ' KENSYU_MEI_SEQ 3 and SUR 7.
        SqlStr.AppendLine(" SUM(D56.SUR) AS SUR, ")
        SqlStr.AppendLine(" SUM(D56.SYANAI_SEIBI_1_SUR) AS SYANAI_SEIBI_1_SUR, ")
        SqlStr.AppendLine(" SUM(D56.SYANAI_SEIBI_2_SUR) AS SYANAI_SEIBI_2_SUR, ")
        SqlStr.AppendLine(" SUM(D56.SYANAI_SEIBI_3_SUR) AS SYANAI_SEIBI_3_SUR ")
        SqlStr.AppendLine("FROM ")
        SqlStr.AppendLine(" D56_SEIBI_BD AS D56 ")

        SqlStr.AppendLine("WHERE ")
        With m_Joken
            If Not .Kensyu_DataNo_Fr = Nothing Then
                SqlStr.AppendLine(" D56.KENSYU_DATA_NO >= " & .Kensyu_DataNo_Fr & " AND ")
            End If
            If Not .Kensyu_DataNo_To = Nothing Then
                SqlStr.AppendLine(" D56.KENSYU_DATA_NO <= " & .Kensyu_DataNo_To & " AND ")
            End If
        End With
        SqlStr.AppendLine(" D56.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        SqlStr.AppendLine("GROUP BY ")
        SqlStr.AppendLine(" D56.KENSYU_MEI_SEQ ")
        SqlStr.AppendLine("ORDER BY ")
        SqlStr.AppendLine(" D56.KENSYU_MEI_SEQ ")

        Return SqlStr.ToString

    End Function

    ''' <summary>
    ''' SELECT：数量の残
    ''' </summary>
    ''' <returns></returns>
    Private Function MakeSqlReadZan(PI_Ymd As String, PI_JogaiDataNo As Integer) As String

        ' Builds per-warehouse, per-item totals of the unmaintained, maintained and in-house
        ' quantities from R31_SOUKO_HIN up to and including PI_Ymd. The class 'F' rows of
        ' PI_JogaiDataNo are left out, so that slip does not count against itself.
        Dim SqlStr As New System.Text.StringBuilder
        SqlStr.Length = 0

        SqlStr.AppendLine("SELECT ")
        SqlStr.AppendLine(" SOUKO_CD, HIN_CD, ")
        SqlStr.AppendLine(" SUM(MI_SEIBI_SUR) AS MI_SEIBI_SUR, ")
        SqlStr.AppendLine(" SUM(SEIBI_SUR) AS SEIBI_SUR, ")
        SqlStr.AppendLine(" SUM(SYANAI_SEIBI_1_SUR) AS SYANAI_SEIBI_1_SUR, ")
        SqlStr.AppendLine(" SUM(SYANAI_SEIBI_2_SUR) AS SYANAI_SEIBI_2_SUR, ")
        SqlStr.AppendLine(" SUM(SYANAI_SEIBI_3_SUR) AS SYANAI_SEIBI_3_SUR ")
        SqlStr.AppendLine("FROM ")
        SqlStr.AppendLine(" R31_SOUKO_HIN ")
        SqlStr.AppendLine("WHERE ")
        SqlStr.AppendLine(" INOUT_YMD <= '" & SqlEsc(PI_Ymd) & "' AND ")
        ' The NOT covers both conditions, so only rows that are class 'F' and carry that data
        ' number are dropped; 'F' rows of other slips, and rows of other classes with the same
        ' number, remain.
        SqlStr.AppendLine(" NOT (DEN_BNR_CD = 'F' AND ")
        SqlStr.AppendLine("      DATA_NO = " & PI_JogaiDataNo & ") AND ")
        SqlStr.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        SqlStr.AppendLine("GROUP BY  SOUKO_CD, HIN_CD ")

        Return SqlStr.ToString

    End Function

    ''' <summary>
    ''' SELECT：数量の残
    ''' </summary>
    ''' <returns></returns>
    Private Function MakeSqlReadZan_Kensyu(PI_KensyuDataNo As Integer, PI_JogaiDataNo As Integer) As String

        ' Computes what is still open on each receipt line. Subquery A totals the class 'E' R31
        ' rows of the receipt, subquery D56_Sum totals the existing slip lines for the same
        ' receipt except slip PI_JogaiDataNo, and the outer query subtracts the two column by
        ' column. The key columns are named DATA_NO and MEI_SEQ, which the SetToStructBd methods
        ' use in their DataTable.Select filter.
        Dim SqlStr As New System.Text.StringBuilder
        SqlStr.Length = 0

        SqlStr.AppendLine("SELECT ")
        SqlStr.AppendLine(" A.DATA_NO, ")
        SqlStr.AppendLine(" A.MEI_SEQ, ")
        ' ISNULL makes a receipt line that no slip has used subtract 0. The unmaintained remainder
        ' subtracts the slips' SUR, while each other column subtracts its own counterpart.
        ' Example: MI_SEIBI_SUR 8 with slip SUR totalling 3 gives MI_SEIBI_ZAN_SUR 5.
        SqlStr.AppendLine(" A.MI_SEIBI_SUR - ISNULL(D56_Sum.SUR,0) AS MI_SEIBI_ZAN_SUR, ")
        SqlStr.AppendLine(" A.SEIBI_SUR - ISNULL(D56_Sum.SEIBI_SUR,0) AS SEIBI_ZAN_SUR, ")
        SqlStr.AppendLine(" A.SYANAI_SEIBI_1_SUR - ISNULL(D56_Sum.SYANAI_SEIBI_1_SUR,0) AS SYANAI_SEIBI_1_ZAN_SUR, ")
        SqlStr.AppendLine(" A.SYANAI_SEIBI_2_SUR - ISNULL(D56_Sum.SYANAI_SEIBI_2_SUR,0) AS SYANAI_SEIBI_2_ZAN_SUR, ")
        SqlStr.AppendLine(" A.SYANAI_SEIBI_3_SUR - ISNULL(D56_Sum.SYANAI_SEIBI_3_SUR,0) AS SYANAI_SEIBI_3_ZAN_SUR ")
        SqlStr.AppendLine("FROM ")
        SqlStr.AppendLine("( ")
        SqlStr.AppendLine(" SELECT ")
        SqlStr.AppendLine("  R31.DATA_NO, ")
        SqlStr.AppendLine("  R31.MEI_SEQ, ")
        SqlStr.AppendLine("  SUM(R31.MI_SEIBI_SUR) AS MI_SEIBI_SUR, ")
        SqlStr.AppendLine("  SUM(R31.SEIBI_SUR) AS SEIBI_SUR, ")
        SqlStr.AppendLine("  SUM(R31.SYANAI_SEIBI_1_SUR) AS SYANAI_SEIBI_1_SUR, ")
        SqlStr.AppendLine("  SUM(R31.SYANAI_SEIBI_2_SUR) AS SYANAI_SEIBI_2_SUR, ")
        SqlStr.AppendLine("  SUM(R31.SYANAI_SEIBI_3_SUR) AS SYANAI_SEIBI_3_SUR ")
        SqlStr.AppendLine(" FROM ")
        SqlStr.AppendLine("  R31_SOUKO_HIN AS R31 ")
        SqlStr.AppendLine(" WHERE ")
        SqlStr.AppendLine("  R31.DATA_NO = " & PI_KensyuDataNo & " AND ")
        SqlStr.AppendLine("  R31.DEN_BNR_CD = 'E' AND ")
        SqlStr.AppendLine("  R31.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        SqlStr.AppendLine(" GROUP BY ")
        SqlStr.AppendLine("  R31.DATA_NO, R31.MEI_SEQ ")
        SqlStr.AppendLine(" ) AS A ")
        SqlStr.AppendLine("LEFT JOIN  ")
        SqlStr.AppendLine("( ")
        SqlStr.AppendLine(" SELECT ")
        SqlStr.AppendLine("  D56.KENSYU_DATA_NO, ")
        SqlStr.AppendLine("  D56.KENSYU_MEI_SEQ, ")
        SqlStr.AppendLine("  SUM(D56.SUR) AS SUR, ")
        SqlStr.AppendLine("  SUM(D56.SEIBI_SUR) AS SEIBI_SUR, ")
        SqlStr.AppendLine("  SUM(D56.SYANAI_SEIBI_1_SUR) AS SYANAI_SEIBI_1_SUR, ")
        SqlStr.AppendLine("  SUM(D56.SYANAI_SEIBI_2_SUR) AS SYANAI_SEIBI_2_SUR, ")
        SqlStr.AppendLine("  SUM(D56.SYANAI_SEIBI_3_SUR) AS SYANAI_SEIBI_3_SUR ")
        SqlStr.AppendLine(" FROM ")
        SqlStr.AppendLine("  D56_SEIBI_BD AS D56 ")
        SqlStr.AppendLine(" WHERE ")
        SqlStr.AppendLine("  D56.KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
        SqlStr.AppendLine("  NOT (D56.SEIBI_DATA_NO = " & PI_JogaiDataNo & ") AND ")
        SqlStr.AppendLine("  D56.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        SqlStr.AppendLine(" GROUP BY ")
        ' Grouping D56 by receipt line gives at most one D56_Sum row per A row, so the left join
        ' never multiplies receipt lines.
        SqlStr.AppendLine("  D56.KENSYU_DATA_NO, D56.KENSYU_MEI_SEQ ")
        SqlStr.AppendLine(") AS D56_Sum ON ")
        SqlStr.AppendLine("D56_Sum.KENSYU_DATA_NO = A.DATA_NO AND ")
        SqlStr.AppendLine("D56_Sum.KENSYU_MEI_SEQ = A.MEI_SEQ ")
        SqlStr.AppendLine("WHERE ")
        ' Only lines with a positive unmaintained remainder are returned, so a fully used line has
        ' no row and its remainders stay 0 in the structure built from it. Example: 8 - 8 = 0 is
        ' excluded, 8 - 5 = 3 is kept.
        SqlStr.AppendLine(" (A.MI_SEIBI_SUR - ISNULL(D56_Sum.SUR,0)) > 0 ")
        SqlStr.AppendLine("ORDER BY  A.DATA_NO, A.MEI_SEQ ")

        Return SqlStr.ToString

    End Function

    ''' <summary>
    ''' ヘッダ項目構造体にセット(検収データから取り込み)
    ''' </summary>
    ''' <param name="PI_dr">読込データ</param>
    ''' <param name="PO_Struct">ヘッダデータ</param>
    ''' <remarks></remarks>
    Private Sub SetToStructHd_NewInp(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypSeibiHd)

        ' Initialize runs first, so every field not taken from the receipt row holds its default,
        ' including SEIBI_DATA_NO 0 and a new empty Bd list for SetToStructBd_NewInp to fill.
        PO_Struct.Initialize()
        ' The company comes from FK01.gstrKaiCd rather than from the row; the query already
        ' restricted the row to that company.
        PO_Struct.KAISYA_CD = FK01.gstrKaiCd
        PO_Struct.KENSYU_DATA_NO = PI_dr("KENSYU_DATA_NO")
        ' SOUKO_CD and D53_SOUKO_CD both start as the receipt warehouse. The write methods post
        ' stock under D53_SOUKO_CD and, when SoukoIdouFl is set, also move it to SOUKO_CD.
        PO_Struct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        PO_Struct.SOUKO_RM = CStr(PI_dr("M50_SOUKO_RM")).Trim
        PO_Struct.D53_KENSYU_NO = PI_dr("KENSYU_NO")
        PO_Struct.D53_SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        PO_Struct.D53_SOUKO_RM = CStr(PI_dr("M50_SOUKO_RM")).Trim
        PO_Struct.D53_HENK_YMD = CStr(PI_dr("HENK_YMD")).Trim
        PO_Struct.D53_LEASE_END_YMD = CStr(PI_dr("LEASE_END_YMD")).Trim
        PO_Struct.D53_KENSYU_YMD = CStr(PI_dr("KENSYU_YMD")).Trim

    End Sub

    ''' <summary>
    ''' 明細項目構造体にセット(検収データから取込み)
    ''' </summary>
    ''' <param name="PI_dr">読込データ</param>
    ''' <param name="PI_zanTable">残数量</param>
    ''' <param name="PO_Struct">ボディーデータ</param>
    ''' <remarks></remarks>
    Private Sub SetToStructBd_NewInp(ByRef PI_dr As DataRow, ByRef PI_zanTable As DataTable, ByRef PO_Struct As gtypSeibiHd)

        ' Builds one line from a receipt line, with no slip number or line sequence yet (both 0
        ' from Initialize), and appends it to PO_Struct.Bd. The quantities to maintain come only
        ' from the remainder table.
        Dim Struct As New gtypSeibiBd
        Struct.Initialize()

        Struct.KENSYU_DATA_NO = PI_dr("KENSYU_DATA_NO")
        Struct.KENSYU_MEI_SEQ = PI_dr("KENSYU_MEI_SEQ")
        Struct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        Struct.KIKAKU = CStr(PI_dr("KIKAKU")).Trim
        Struct.HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
        Struct.Hin_ZAIKO_YOUHI = CType(PI_dr("Hin_ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)
        ' The short-item flag column is an integer: 1 maps to True, and any other value, including
        ' the 0 that ISNULL substitutes when there is no master row, maps to False.
        Struct.Hin_TANPIN_FL = CBool(If(CInt(PI_dr("Hin_TANPIN_FL")) = 1, 1, 0))

        ' The filter selects the remainder row for this receipt line by DATA_NO and MEI_SEQ; only
        ' the first match is read, and with no match the remainder fields stay 0. Example:
        ' KENSYU_DATA_NO 42 with KENSYU_MEI_SEQ 3 builds the filter DATA_NO = 42 AND MEI_SEQ = 3.
        Dim arr_WK As DataRow() = PI_zanTable.Select("DATA_NO = " & Struct.KENSYU_DATA_NO & _
                                                     " AND MEI_SEQ = " & Struct.KENSYU_MEI_SEQ & " ")
        If 0 < arr_WK.Length Then
            Struct.MI_SEIBI_SUR = CDec(arr_WK(0)("MI_SEIBI_ZAN_SUR"))
            Struct.SEIBI_ZAN_SUR = CDec(arr_WK(0)("SEIBI_ZAN_SUR"))
            Struct.SYANAI_SEIBI_1_ZAN_SUR = CDec(arr_WK(0)("SYANAI_SEIBI_1_ZAN_SUR"))
            Struct.SYANAI_SEIBI_2_ZAN_SUR = CDec(arr_WK(0)("SYANAI_SEIBI_2_ZAN_SUR"))
            Struct.SYANAI_SEIBI_3_ZAN_SUR = CDec(arr_WK(0)("SYANAI_SEIBI_3_ZAN_SUR"))
        End If

        ' Bd is a list of structures, so a copy of the line is stored; later changes to the local
        ' Struct would not reach it.
        PO_Struct.Bd.Add(Struct)


    End Sub

    ''' <summary>
    ''' ヘッダ項目構造体にセット
    ''' </summary>
    ''' <param name="PI_dr">読込データ</param>
    ''' <param name="PO_Struct">ヘッダデータ</param>
    ''' <remarks></remarks>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypSeibiHd)

        ' Initialize runs first, so any lines already on PO_Struct are discarded; callers add
        ' lines only after the header is set.
        PO_Struct.Initialize()
        PO_Struct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
        ' Numeric and flag fields are assigned from the row without explicit conversion, while
        ' string fields are trimmed of leading and trailing spaces.
        PO_Struct.SEIBI_DATA_NO = PI_dr("SEIBI_DATA_NO")
        PO_Struct.SEIBI_NO = PI_dr("SEIBI_NO")
        PO_Struct.KENSYU_DATA_NO = PI_dr("KENSYU_DATA_NO")
        PO_Struct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        PO_Struct.SEIBI_YMD = CStr(PI_dr("SEIBI_YMD")).Trim
        PO_Struct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim
        PO_Struct.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim
        PO_Struct.JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim
        PO_Struct.TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim
        PO_Struct.TEKI_NM = CStr(PI_dr("TEKI_NM")).Trim
        PO_Struct.DENHA_FL = PI_dr("DENHA_FL")
        PO_Struct.TRK_YMD = CStr(PI_dr("TRK_YMD")).Trim
        PO_Struct.MNT_YMD = CStr(PI_dr("MNT_YMD")).Trim
        PO_Struct.CHG_YMD = CStr(PI_dr("CHG_YMD")).Trim
        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim
        PO_Struct.CNTER = PI_dr("CNTER")

        ' The *_RM and D53_* columns come from MakeSqlRead aliases wrapped in ISNULL, so CStr
        ' never receives DBNull here; a new nullable column read with CStr needs the same wrapping
        ' in the query.
        PO_Struct.SOUKO_RM = CStr(PI_dr("SOUKO_RM")).Trim
        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim
        PO_Struct.JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim
        PO_Struct.INPMAN_RM = CStr(PI_dr("INPMAN_RM")).Trim
        PO_Struct.D53_KENSYU_NO = PI_dr("D53_KENSYU_NO")
        PO_Struct.D53_SOUKO_CD = CStr(PI_dr("D53_SOUKO_CD")).Trim
        PO_Struct.D53_SOUKO_RM = CStr(PI_dr("D53_SOUKO_RM")).Trim
        PO_Struct.D53_HENK_YMD = CStr(PI_dr("D53_HENK_YMD")).Trim
        PO_Struct.D53_LEASE_END_YMD = CStr(PI_dr("D53_LEASE_END_YMD")).Trim
        PO_Struct.D53_KENSYU_YMD = CStr(PI_dr("D53_KENSYU_YMD")).Trim

    End Sub

    ''' <summary>
    ''' 明細項目構造体にセット
    ''' </summary>
    ''' <param name="PI_dr">読込データ</param>
    ''' <param name="PI_zanTable">残数量</param>
    ''' <param name="PO_Struct">ボディーデータ</param>
    ''' <remarks></remarks>
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, ByRef PI_zanTable As DataTable, ByRef PO_Struct As gtypSeibiHd)

        ' Builds one line from a joined header/line row, attaches its remainders and appends it to
        ' PO_Struct.Bd. KousinSiji stays Skip from Initialize, so a line read back is not written
        ' by InsertOneDenpyo or UpdateOneDenpyo until the caller marks it Add.
        Dim Struct As New gtypSeibiBd
        Struct.Initialize()

        Struct.SEIBI_DATA_NO = PI_dr("SEIBI_DATA_NO")
        Struct.SEIBI_MEI_SEQ = PI_dr("SEIBI_MEI_SEQ")
        Struct.KENSYU_DATA_NO = PI_dr("KENSYU_DATA_NO")
        Struct.KENSYU_MEI_SEQ = PI_dr("KENSYU_MEI_SEQ")
        Struct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        Struct.KIKAKU = CStr(PI_dr("KIKAKU")).Trim
        Struct.HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
        Struct.SUR = PI_dr("SUR")
        Struct.BIKOU = CStr(PI_dr("BIKOU")).Trim
        Struct.SYANAI_SEIBI_1_SUR = PI_dr("SYANAI_SEIBI_1_SUR")
        Struct.SYANAI_SEIBI_2_SUR = PI_dr("SYANAI_SEIBI_2_SUR")
        Struct.SYANAI_SEIBI_3_SUR = PI_dr("SYANAI_SEIBI_3_SUR")

        Struct.TRK_YMD = CStr(PI_dr("Bd_TRK_YMD")).Trim
        Struct.MNT_YMD = CStr(PI_dr("Bd_MNT_YMD")).Trim
        Struct.CHG_YMD = CStr(PI_dr("Bd_CHG_YMD")).Trim
        Struct.INPMAN = CStr(PI_dr("Bd_INPMAN")).Trim
        ' The line counter is carried along; Lock_D55_SEIBI_HD compares only the header counter.
        Struct.CNTER = PI_dr("Bd_CNTER")
        Struct.Hin_HIN_NM = CStr(PI_dr("Hin_HIN_NM")).Trim
        Struct.Hin_JIGYOU_CD = CStr(PI_dr("Hin_JIGYOU_CD")).Trim
        Struct.Hin_ZAIKO_YOUHI = CType(PI_dr("Hin_ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)
        Struct.Hin_TANPIN_FL = CBool(If(CInt(PI_dr("Hin_TANPIN_FL")) = 1, 1, 0))

        ' Same lookup as in SetToStructBd_NewInp. For an existing slip, the remainder table was
        ' built with this slip excluded, so the remainders include the quantities this slip itself
        ' holds.
        Dim arr_WK As DataRow() = PI_zanTable.Select("DATA_NO = " & Struct.KENSYU_DATA_NO & _
                                                     " AND MEI_SEQ = " & Struct.KENSYU_MEI_SEQ & " ")
        If 0 < arr_WK.Length Then
            Struct.MI_SEIBI_SUR = CDec(arr_WK(0)("MI_SEIBI_ZAN_SUR"))
            Struct.SEIBI_ZAN_SUR = CDec(arr_WK(0)("SEIBI_ZAN_SUR"))
            Struct.SYANAI_SEIBI_1_ZAN_SUR = CDec(arr_WK(0)("SYANAI_SEIBI_1_ZAN_SUR"))
            Struct.SYANAI_SEIBI_2_ZAN_SUR = CDec(arr_WK(0)("SYANAI_SEIBI_2_ZAN_SUR"))
            Struct.SYANAI_SEIBI_3_ZAN_SUR = CDec(arr_WK(0)("SYANAI_SEIBI_3_ZAN_SUR"))
        End If

        PO_Struct.Bd.Add(Struct)


    End Sub

    ''' <summary>
    ''' １伝票をリストより書き込む
    ''' </summary>
    ''' <param name="PI_HdList">伝票リスト</param>
    ''' <param name="PI_MntYmd">日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PO_SaiWrnMsg">採番注意メッセージ</param>
    ''' <returns></returns>
    Public Function WriteFromList(ByRef PI_HdList As List(Of gtypSeibiHd),
                                  PI_MntYmd As String,
                                  PI_CanCommit As Boolean,
                                  ByRef PO_ErrMsg As String,
                                  ByRef PO_SaiWrnMsg As String) As Integer

        ' Writes a batch of slips in list order, choosing insert, update or delete per header from
        ' KousinSiji; Skip and any other value leave a slip untouched. With PI_CanCommit, the
        ' whole batch is one transaction that is rolled back unless every slip succeeds.
        WriteFromList = Com01Def.C_ERR_LOGIC
        Dim intRtn As Integer
        Dim blnTorB As Boolean = False

        Try
            PO_ErrMsg = ""

            ' A Nothing or empty list counts as success, and no transaction is opened.
            If PI_HdList Is Nothing Then
                WriteFromList = Com01Def.C_OK
                Exit Function
            End If

            'データが存在しない場合は、何もしないで正常終了
            If PI_HdList.Count = 0 Then
                WriteFromList = Com01Def.C_OK
                Exit Function
            End If

            ' blnTorB records that this method owns an open transaction. Finally rolls back only
            ' while it is still True, so every Exit Function after this point undoes the work done
            ' so far.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.C_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                blnTorB = True
            End If

            'データを１件目から最終件までループ
            For X As Integer = 0 To PI_HdList.Count - 1
                ' Each branch stops the batch at its first failure; the slips written before it
                ' are undone only when this method owns the transaction.
                Select Case PI_HdList(X).KousinSiji
                    ' Each InsertOneDenpyo clears PO_SaiWrnMsg first, so after a batch it holds
                    ' the warning of the last insert only, if there is one.
                    Case enmKouSiji.Add  '-------------------------------------------- 追加ボタン
                        ' The inner calls get False as their own commit flag, so they neither
                        ' begin nor commit and stay inside this transaction. PI_HdList(X) is a
                        ' list property passed ByRef, so VB copies the structure in and writes it
                        ' back afterwards, which stores the assigned SEIBI_DATA_NO in the list
                        ' item.
                        intRtn = InsertOneDenpyo(PI_HdList(X), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg)
                        ' An insert failure returns C_ERR_LOGIC with the inner message; only
                        ' update and delete pass specific result codes through.
                        If intRtn <> Com01Def.C_OK Then Exit Function
                    Case enmKouSiji.Upd                  '--------------------------------------------  編集ボタン
                        intRtn = UpdateOneDenpyo(PI_HdList(X), PI_MntYmd, False, PO_ErrMsg)
                        If Not intRtn = Com01Def.C_OK Then
                            ' C_ERR_UPDATED (the counter changed) and C_ERR_NODATA (the row is
                            ' gone) are passed to the caller as the result; every other failure
                            ' leaves C_ERR_LOGIC. The transaction is rolled back in Finally either
                            ' way.
                            If intRtn = Com01Def.C_ERR_UPDATED Or intRtn = Com01Def.C_ERR_NODATA Then
                                '更新対象データがなかった場合
                                WriteFromList = intRtn
                            End If
                            Exit Function
                        End If
                    Case enmKouSiji.Del                  '--------------------------------------------  削除ボタン
                        intRtn = DeleteOneDenpyo(PI_HdList(X), PI_MntYmd, False, PO_ErrMsg)
                        If Not intRtn = Com01Def.C_OK Then
                            If intRtn = Com01Def.C_ERR_UPDATED Or intRtn = Com01Def.C_ERR_NODATA Then
                                '削除対象データがなかった場合
                                WriteFromList = intRtn
                            End If
                            Exit Function
                        End If
                End Select
            Next

            If PI_CanCommit Then
                'コミット
                m_Com01.Commit()
                ' Clearing the flag right after Commit stops Finally from rolling back an already
                ' committed transaction.
                blnTorB = False
            End If

            '正常終了
            WriteFromList = Com01Def.C_OK

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If PI_CanCommit Then
                If blnTorB Then
                    m_Com01.RollBack()
                    blnTorB = False
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <param name="PI_HdStruct">１伝票のデータ</param>
    ''' <param name="PI_MntYmd">日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PO_SaiWrnMsg">採番注意メッセージ</param>
    ''' <returns></returns>
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypSeibiHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String,
                                    ByRef PO_SaiWrnMsg As String) As Integer
        ' Writes one new slip. It checks the slip date against the allowed input range, assigns
        ' numbers, inserts the header and the lines marked Add, posts stock to R31_SOUKO_HIN,
        ' updates short-item warehouse data, optionally writes history, and finally warns when the
        ' number range is nearly used up. The R31 and history inserts copy from the D55/D56 rows,
        ' so they must run after those rows exist.
        InsertOneDenpyo = Com01Def.C_ERR_LOGIC
        Dim blnTB As Boolean = False
        Dim SaiTyu As typSaiban

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            '入力可能年月日チェック
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' The bounds are compared as strings with > and are skipped when blank. The check
                ' runs before any transaction is opened, so a rejected date leaves no database
                ' changes.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.SEIBI_YMD Then
                    PO_ErrMsg = "整備完了日には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                    Exit Function
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.SEIBI_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "整備完了日には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                    Exit Function
                End If
            End If

            'トランザクション開始()
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.C_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                blnTB = True
            End If

            '採番()
            If FK01.FK01_GetSaiban(True, "F", PI_HdStruct.SEIBI_YMD, SaiTyu.SAIBANHOU, SaiTyu.DATA_NO, SaiTyu.DEN_NO, PO_ErrMsg, SaiTyu.MIN_NO, SaiTyu.MAX_NO) _
            <> Com01Def.C_OK Then
                Exit Function
            End If
            ' Numbering runs inside the transaction, after the date check. DATA_NO always becomes
            ' the slip's data number; DEN_NO replaces SEIBI_NO unless the method is Nyuryoku, in
            ' which case the number the caller entered is kept.
            PI_HdStruct.SEIBI_DATA_NO = SaiTyu.DATA_NO
            If SaiTyu.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                PI_HdStruct.SEIBI_NO = SaiTyu.DEN_NO
            End If

            'ヘッダの挿入()
            If Insert_D55_SEIBI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg) _
            <> Com01Def.C_OK Then
                Exit Function
            End If

            '明細の挿入()
            For intBd As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Only lines marked Add are inserted, so a new slip holds exactly the lines the
                ' caller marked Add. SEIBI_MEI_SEQ is taken from each line as given, because this
                ' method does not number lines.
                Select Case PI_HdStruct.Bd(intBd).KousinSiji
                    Case enmKouSiji.Add  '-------------------------------------------- 追加ボタン
                        If Insert_D56_SEIBI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, PI_HdStruct.Bd(intBd),
                                               PI_MntYmd, PO_ErrMsg) <> Com01Def.C_OK Then
                            Exit Function
                        End If
                End Select
            Next

            '倉庫商品累計（検収から出庫）の挿入
            If Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO,
                                    PI_HdStruct.D53_SOUKO_CD, PI_MntYmd, PO_ErrMsg) <> Com01Def.C_OK Then
                ' Reached when the F10 stock posting under the receipt warehouse fails; that
                ' posting reads the header and lines just inserted, so it cannot be moved before
                ' them.
                Exit Function
            End If

            '倉庫移動時
            If PI_HdStruct.SoukoIdouFl Then
                '帳簿で検収倉庫から出庫
                If Insert_R31_SOUKO_HIN_CyoboSyukko(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO,
                                        PI_HdStruct.D53_SOUKO_CD, PI_MntYmd, PO_ErrMsg) <> Com01Def.C_OK Then
                    ' Transfer mode adds a book issue from the receipt warehouse (F13) and a book
                    ' receipt into the slip warehouse (F12) on top of the F10 posting; a failure
                    ' in either one leaves the transaction for Finally to roll back.
                    Exit Function
                End If

                '帳簿で入庫
                If Insert_R31_SOUKO_HIN_CyoboNyuko(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO,
                                        PI_HdStruct.SOUKO_CD, PI_MntYmd, PO_ErrMsg) <> Com01Def.C_OK Then
                    Exit Function
                End If
            End If

            '短品の保管倉庫コードを変更
            For intIndex As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Every line with a non-empty KIKAKU triggers the short-item warehouse update,
                ' whatever its KousinSiji.
                If PI_HdStruct.Bd(intIndex).KIKAKU <> "" Then
                    If FK01.FK01_Update_M57_TANPIN_SoukoNow(PI_HdStruct.Bd(intIndex).HIN_CD, PI_HdStruct.Bd(intIndex).KIKAKU, PO_ErrMsg, "", 0) <> Com01Def.C_OK Then
                        Exit Function
                    End If
                End If
            Next

            ' History is written only when the global history setting is Yes; both log inserts
            ' copy the rows as they now stand in D55/D56, with log kind Insert.
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                'ログヘッダー
                If Insert_DR55_SEIBI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg) _
                    <> Com01Def.C_OK Then
                    Exit Function
                End If
                'ログボディー
                If Insert_DR56_SEIBI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg) _
                    <> Com01Def.C_OK Then
                    Exit Function
                End If
            End If

            If PI_CanCommit Then
                'コミット
                m_Com01.Commit()
                ' The warning is computed after the commit, so it can never block or undo the
                ' insert.
                blnTB = False
            End If

            '採番注意メッセージを編集
            '残件数＝採番範囲の終了データNo－現在の採番データNo
            If SaiTyu.MAX_NO <> 0 AndAlso SaiTyu.MAX_NO - SaiTyu.DATA_NO < 50000000 Then
                ' The remaining count is MAX_NO minus the number just used, and MAX_NO 0 disables
                ' the check. Example: MAX_NO 99,999,999 and DATA_NO 60,000,000 leave 39,999,999,
                ' which is below 50,000,000, so the warning shows 39,999,999.
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf &
                                "伝票分類＝整備のデータNoが、" & vbCrLf &
                                "あと " & Format(SaiTyu.MAX_NO - SaiTyu.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf &
                                vbCrLf &
                                "システム担当者に連絡して下さい。"
            End If

            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Function

        Finally
            ' blnTB is True only between a successful BeginTrans and Commit, so a rollback happens
            ' exactly when this call opened a transaction and did not finish it.
            If PI_CanCommit Then
                'エラーでコミットされていない場合はロールバック
                If blnTB Then
                    m_Com01.RollBack()
                    blnTB = False
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' データを１行更新する
    ''' </summary>
    ''' <param name="PI_HdStruct">１伝票のデータ</param>
    ''' <param name="PI_MntYmd">日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypSeibiHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer
        ' Rewrites an existing slip by replacing its contents. After locking the header and
        ' checking its counter, it updates the header, deletes all stock postings and lines of the
        ' slip, inserts the lines marked Add and posts stock again. Any old line not marked Add in
        ' PI_HdStruct.Bd disappears, so the caller must mark every line to keep as Add.
        UpdateOneDenpyo = Com01Def.C_ERR_LOGIC

        Dim intRtn As Integer
        Dim blnTB As Boolean = False

        Try
            PO_ErrMsg = ""

            '入力可能年月日チェック
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.SEIBI_YMD Then
                    PO_ErrMsg = "整備完了日には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                    Exit Function
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.SEIBI_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "整備完了日には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                    Exit Function
                End If
            End If

            'トランザクション開始()
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.C_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                blnTB = True
            End If

            'ヘッダのロック
            intRtn = Lock_D55_SEIBI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' The header counter from when the slip was read is passed as the expected value, so
            ' the update fails with C_ERR_UPDATED if the slip was saved since then; a header with
            ' CNTER -1 skips that check.
            If Not intRtn = Com01Def.C_OK Then
                ' These two codes become the result directly, and the Finally block still rolls
                ' back if this method opened the transaction.
                If intRtn = Com01Def.C_ERR_UPDATED Or intRtn = Com01Def.C_ERR_NODATA Then
                    '更新対象データがなかった場合
                    Return intRtn
                End If
                Exit Function
            End If

            'ヘッダの更新()
            intRtn = Update_D55_SEIBI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            ' Update_D55_SEIBI_HD raises CNTER in SQL but does not change PI_HdStruct.CNTER, so
            ' saving the same structure a second time fails the counter check unless the caller
            ' raises its CNTER.
            If intRtn <> Com01Def.C_OK Then
                Exit Function
            End If

            '倉庫商品累計の削除
            intRtn = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, PO_ErrMsg)
            ' All class 'F' R31 rows of this slip are removed, including the transfer rows, so the
            ' postings below are rebuilt from nothing instead of meeting the old rows.
            If intRtn <> Com01Def.C_OK Then
                Exit Function
            End If

            '明細の物理削除()
            intRtn = Delete_D56_SEIBI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, PO_ErrMsg)
            ' Lines are deleted physically and inserted again rather than updated one by one; each
            ' keeps its SEIBI_MEI_SEQ only if the caller left that field unchanged in the
            ' structure.
            If intRtn <> Com01Def.C_OK Then
                Exit Function
            End If

            '明細の挿入()
            For intBd As Integer = 0 To PI_HdStruct.Bd.Count - 1
                Select Case PI_HdStruct.Bd(intBd).KousinSiji
                    Case enmKouSiji.Add  '-------------------------------------------- 追加ボタン
                        intRtn = Insert_D56_SEIBI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, PI_HdStruct.Bd(intBd), _
                                                     PI_MntYmd, PO_ErrMsg)
                        If intRtn <> Com01Def.C_OK Then
                            Exit Function
                        End If
                End Select
            Next

            '倉庫商品累計の挿入
            intRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, _
                                          PI_HdStruct.D53_SOUKO_CD, PI_MntYmd, PO_ErrMsg)
            If intRtn <> Com01Def.C_OK Then
                Exit Function
            End If

            '倉庫移動時
            If PI_HdStruct.SoukoIdouFl Then
                ' Transfer postings are rebuilt only when SoukoIdouFl is currently set; because
                ' the old ones were deleted above, clearing the flag removes a transfer from the
                ' slip.
                intRtn = Insert_R31_SOUKO_HIN_CyoboSyukko(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, _
                                        PI_HdStruct.D53_SOUKO_CD, PI_MntYmd, PO_ErrMsg)
                If intRtn <> Com01Def.C_OK Then
                    Exit Function
                End If

                '帳簿で入庫
                intRtn = Insert_R31_SOUKO_HIN_CyoboNyuko(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, _
                                        PI_HdStruct.SOUKO_CD, PI_MntYmd, PO_ErrMsg)
                If intRtn <> Com01Def.C_OK Then
                    Exit Function
                End If
            End If

            '短品の保管倉庫コードを変更
            For intIndex As Integer = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(intIndex).KIKAKU <> "" Then
                    intRtn = FK01.FK01_Update_M57_TANPIN_SoukoNow(PI_HdStruct.Bd(intIndex).HIN_CD, PI_HdStruct.Bd(intIndex).KIKAKU, PO_ErrMsg, "", 0)
                    If intRtn <> Com01Def.C_OK Then
                        Exit Function
                    End If
                End If
            Next

            ' History uses log kind Update and copies the slip as rewritten, after the new lines
            ' exist.
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                'ログヘッダー
                intRtn = Insert_DR55_SEIBI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If intRtn <> Com01Def.C_OK Then
                    Exit Function
                End If
                'ログボディー
                intRtn = Insert_DR56_SEIBI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If intRtn <> Com01Def.C_OK Then
                    Exit Function
                End If
            End If

            If PI_CanCommit Then
                'コミット
                m_Com01.Commit()
                blnTB = False
            End If


            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Function

        Finally
            If PI_CanCommit Then
                'エラーでコミットされていない場合はロールバック
                If blnTB Then
                    m_Com01.RollBack()
                    blnTB = False
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' データを１行削除する
    ''' </summary>
    ''' <param name="PI_HdStruct">１伝票のデータ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypSeibiHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer
        ' Removes a slip completely: lock and counter check, history copy, then deletion of the
        ' header, lines and stock postings, and a short-item warehouse refresh for this slip. The
        ' date range check applies here too, so a slip dated outside the allowed input range
        ' cannot be deleted.
        DeleteOneDenpyo = Com01Def.C_ERR_LOGIC

        Dim intRtn As Integer
        Dim blnTB As Boolean = False

        Try
            PO_ErrMsg = ""

            '入力可能年月日チェック
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.SEIBI_YMD Then
                    PO_ErrMsg = "整備完了日には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                    Exit Function
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.SEIBI_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "整備完了日には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                    Exit Function
                End If
            End If

            'トランザクション開始()
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.C_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                blnTB = True
            End If

            'ヘッダのロック
            intRtn = Lock_D55_SEIBI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            If Not intRtn = Com01Def.C_OK Then
                If intRtn = Com01Def.C_ERR_UPDATED Or intRtn = Com01Def.C_ERR_NODATA Then
                    '削除対象データがなかった場合
                    Return intRtn
                End If
                Exit Function
            End If

            ' History is written before the deletes because both log inserts SELECT from the live
            ' D55/D56 rows, and after deletion there would be nothing to copy.
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                'ログヘッダー
                intRtn = Insert_DR55_SEIBI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If intRtn <> Com01Def.C_OK Then
                    Exit Function
                End If
                'ログボディー
                intRtn = Insert_DR56_SEIBI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If intRtn <> Com01Def.C_OK Then
                    Exit Function
                End If
            End If

            'ヘッダの物理削除()
            intRtn = Delete_D55_SEIBI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, PO_ErrMsg)
            ' A header row that is already gone is not detected here; the lock above has already
            ' reported that case as C_ERR_NODATA.
            If intRtn <> Com01Def.C_OK Then
                Exit Function
            End If

            '明細の物理削除()
            intRtn = Delete_D56_SEIBI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, PO_ErrMsg)
            If intRtn <> Com01Def.C_OK Then
                Exit Function
            End If

            '倉庫商品累計の削除
            intRtn = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEIBI_DATA_NO, PO_ErrMsg)
            If intRtn <> Com01Def.C_OK Then
                Exit Function
            End If

            '短品の保管倉庫コードを変更
            intRtn = FK01.FK01_Update_M57_TANPIN_SoukoNow("", "", PO_ErrMsg, "整備完了", PI_HdStruct.SEIBI_DATA_NO)
            ' Here the short-item update gets an empty item and spec plus a label and this slip's
            ' number, unlike the per-line calls made by insert and update.
            If intRtn <> Com01Def.C_OK Then
                Exit Function
            End If

            If PI_CanCommit Then
                'コミット
                m_Com01.Commit()
                blnTB = False
            End If


            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Function

        Finally
            If PI_CanCommit Then
                'エラーでコミットされていない場合はロールバック
                If blnTB Then
                    m_Com01.RollBack()
                    blnTB = False
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' データ行ロック処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function Lock_D55_SEIBI_HD(ByVal PI_KaisyaCd As String,
                                      ByVal PI_DataNo As Integer,
                                      ByRef PO_ErrMsg As String,
                                      Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' Takes an update lock on one header row and optionally checks its counter. The UPDLOCK
        ' hint keeps the row locked until the enclosing transaction ends, so the lock guards the
        ' following writes only when called inside a transaction.
        Lock_D55_SEIBI_HD = Com01Def.C_ERR_LOGIC
        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As String
        Dim Reader As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            SqlStr = ""
            SqlStr = SqlStr & "SELECT CNTER FROM D55_SEIBI_HD WITH (UPDLOCK) "
            SqlStr = SqlStr & "WHERE "
            SqlStr = SqlStr & " SEIBI_DATA_NO = " & PI_DataNo & " AND "
            SqlStr = SqlStr & " KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' "

            Reader = New DataSet
            Com01Err = m_Com01.ExecuteAdapter(SqlStr, Reader, "")

            ' LockErr is reported with the message that another terminal is processing, and the
            ' result stays C_ERR_LOGIC.
            If Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf &
                        "(整備データヘッダ　データNo[" & PI_DataNo & "])"
                Exit Try
            ElseIf Com01Err = Com01Def.Com01Err.Ok Then
                ' -1 skips the check. Example: the slip was read with CNTER 3, another save raised
                ' it to 4, so this lock reads 4 and returns C_ERR_UPDATED.
                If PI_OldCnter <> -1 Then
                    If CInt(Reader.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                        '呼び出し元でＣＮＴＥＲをカウントアップすること
                        Lock_D55_SEIBI_HD = Com01Def.C_ERR_UPDATED
                        PO_ErrMsg = "対象の整備データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf & _
                                    "(整備データヘッダ　データNo[" & PI_DataNo & "])"
                        Exit Try
                    End If
                End If
            ElseIf Com01Err = Com01Def.Com01Err.Inv Then
                ' Inv is mapped to C_ERR_NODATA and reported as the slip having been deleted.
                Lock_D55_SEIBI_HD = Com01Def.C_ERR_NODATA
                PO_ErrMsg = "対象の整備データは他端末もしくは自端末により削除されています。" & vbCrLf &
                       "(整備データヘッダ　データNo[" & PI_DataNo & "])"
                Exit Try
            Else
                PO_ErrMsg = "対象の整備データのロックに失敗しました。" & vbCrLf &
                            "(整備データヘッダ　データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            ' Reached only through the Ok branch with a matching or unchecked counter; every other
            ' branch leaves by Exit Try, skipping this Return, so the function keeps the value it
            ' was given earlier.
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Try
        Finally
            Try
                If Reader IsNot Nothing Then
                    Reader.Dispose()
                    Reader = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' データの挿入処理()
    ''' </summary>
    ''' <param name="PI_HdStruct">１伝票のデータ</param>
    ''' <param name="PI_MntYmd">日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function Insert_D55_SEIBI_HD(ByRef PI_HdStruct As gtypSeibiHd,
                                        ByVal PI_MntYmd As String,
                                        ByRef PO_ErrMsg As String) As Integer

        Const TABLE_NAME = "D55_SEIBI_HD"

        ' Inserts the header row from the structure. SEIBI_DATA_NO must already be assigned; CNTER
        ' starts at 0, and the TRK, MNT and CHG dates all take PI_MntYmd.
        Insert_D55_SEIBI_HD = Com01Def.C_ERR_LOGIC
        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            SqlStr.Length = 0

            'ＳＱＬ文の作成
            SqlStr.AppendLine("INSERT INTO D55_SEIBI_HD (")
            SqlStr.AppendLine(" KAISYA_CD, ")
            SqlStr.AppendLine(" SEIBI_DATA_NO, ")
            SqlStr.AppendLine(" SEIBI_NO, ")
            SqlStr.AppendLine(" KENSYU_DATA_NO, ")
            SqlStr.AppendLine(" SOUKO_CD, ")
            SqlStr.AppendLine(" SEIBI_YMD, ")
            SqlStr.AppendLine(" TAN_CD, ")
            SqlStr.AppendLine(" BUKA_CD, ")
            SqlStr.AppendLine(" JIGYOU_CD, ")
            SqlStr.AppendLine(" TEKI_CD, ")
            SqlStr.AppendLine(" TEKI_NM, ")
            SqlStr.AppendLine(" DENHA_FL, ")
            SqlStr.AppendLine(" LINE_CNT, ")
            SqlStr.AppendLine(" MNT_PG_ID, ")
            SqlStr.AppendLine(" MNT_PC_NM, ")
            SqlStr.AppendLine(" TRK_YMD, ")
            SqlStr.AppendLine(" MNT_YMD, ")
            SqlStr.AppendLine(" CHG_YMD, ")
            SqlStr.AppendLine(" INPMAN, ")
            SqlStr.AppendLine(" CNTER ")
            SqlStr.AppendLine(") VALUES (")
            SqlStr.AppendLine(" '" & SqlEsc(PI_HdStruct.KAISYA_CD) & "', ") '会社コード
            SqlStr.AppendLine(" " & PI_HdStruct.SEIBI_DATA_NO & ", ") 'データNo
            SqlStr.AppendLine(" " & PI_HdStruct.SEIBI_NO & ", ") '伝票No
            SqlStr.AppendLine(" " & PI_HdStruct.KENSYU_DATA_NO & ", ") '検収データNo
            SqlStr.AppendLine(" '" & SqlEsc(PI_HdStruct.SOUKO_CD) & "', ") '部門コード
            SqlStr.AppendLine(" '" & SqlEsc(PI_HdStruct.SEIBI_YMD) & "', ") '整備完了日
            SqlStr.AppendLine(" '" & SqlEsc(PI_HdStruct.TAN_CD) & "', ") '担当者コード
            SqlStr.AppendLine(" '" & SqlEsc(PI_HdStruct.BUKA_CD) & "', ") '部課コード
            SqlStr.AppendLine(" '" & SqlEsc(PI_HdStruct.JIGYOU_CD) & "', ") '事業所コード
            SqlStr.AppendLine(" '" & SqlEsc(PI_HdStruct.TEKI_CD) & "', ") '摘要コード
            SqlStr.AppendLine(" '" & SqlEsc(PI_HdStruct.TEKI_NM) & "', ") '摘要
            SqlStr.AppendLine(" " & PI_HdStruct.DENHA_FL & ", ") '伝票発行フラグ
            '以下、ボディの空行を除いた行数
            Dim intLineCnt As Integer = 0
            ' LINE_CNT counts the lines whose DelChk is False, whatever their KousinSiji, so it
            ' can differ from the number of lines inserted. Example: three lines with one DelChk
            ' True give LINE_CNT 2.
            For intBd As Integer = 0 To PI_HdStruct.Bd.Count - 1
                If Not PI_HdStruct.Bd(intBd).DelChk Then
                    intLineCnt += 1
                End If
            Next
            SqlStr.AppendLine(" " & intLineCnt & ", ") '行数
            SqlStr.AppendLine(" 'D55', ") 'プログラムＩＤ
            SqlStr.AppendLine(" '" & FK01.gstrTanmatuName & "', ") '処理端末名
            SqlStr.AppendLine(" '" & PI_MntYmd & "', ") '登録日
            SqlStr.AppendLine(" '" & PI_MntYmd & "', ") '更新日
            SqlStr.AppendLine(" '" & PI_MntYmd & "', ") '異動日
            SqlStr.AppendLine(" '" & SqlEsc(PI_HdStruct.INPMAN) & "', ") '入力者コード
            SqlStr.AppendLine(" " & 0 & " ") 'カウンタ
            SqlStr.AppendLine(") ")

            'ＳＱＬ実行
            Com01Err = m_Com01.RunSql(SqlStr.ToString, 0)


            ' Key collision and lock failure get their own messages, and any other non-Ok result
            ' gets a generic one; in all three cases the result stays C_ERR_LOGIC.
            If Com01Err = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf &
                        "(整備データヘッダ　データNo[" & PI_HdStruct.SEIBI_DATA_NO & "])"
                Exit Try
            ElseIf Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf &
                                "(整備データヘッダ　データNo[" & PI_HdStruct.SEIBI_DATA_NO & "])"
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "整備データヘッダの追加に失敗しました。" & vbCrLf &
                                "(整備データヘッダ　データNo[" & PI_HdStruct.SEIBI_DATA_NO & "])"
                Exit Try
            End If

            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' データの更新処理()
    ''' </summary>
    ''' <param name="PI_HdStruct">１伝票のデータ</param>
    ''' <param name="PI_MntYmd">日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function Update_D55_SEIBI_HD(ByRef PI_HdStruct As gtypSeibiHd,
                                        ByVal PI_MntYmd As String,
                                        ByRef PO_ErrMsg As String) As Integer

        ' Updates the editable header fields of one slip and raises CNTER in the same statement;
        ' KENSYU_DATA_NO and TRK_YMD are not changed.
        Update_D55_SEIBI_HD = Com01Def.C_ERR_LOGIC
        Dim Com01Err As Com01Def.Com01Err

        Dim SqlStr As New System.Text.StringBuilder
        Dim intCount As Integer

        Try

            PO_ErrMsg = ""
            SqlStr.Length = 0

            'ＳＱＬ文の作成
            SqlStr.AppendLine("UPDATE D55_SEIBI_HD SET ")
            SqlStr.AppendLine(" SEIBI_NO = " & PI_HdStruct.SEIBI_NO & ", ")
            SqlStr.AppendLine(" SOUKO_CD = '" & SqlEsc(PI_HdStruct.SOUKO_CD) & "', ")
            SqlStr.AppendLine(" SEIBI_YMD = '" & SqlEsc(PI_HdStruct.SEIBI_YMD) & "', ")
            SqlStr.AppendLine(" TAN_CD = '" & SqlEsc(PI_HdStruct.TAN_CD) & "', ")
            SqlStr.AppendLine(" BUKA_CD = '" & SqlEsc(PI_HdStruct.BUKA_CD) & "', ")
            SqlStr.AppendLine(" JIGYOU_CD = '" & SqlEsc(PI_HdStruct.JIGYOU_CD) & "', ")
            SqlStr.AppendLine(" TEKI_CD = '" & SqlEsc(PI_HdStruct.TEKI_CD) & "', ")
            SqlStr.AppendLine(" TEKI_NM = '" & SqlEsc(PI_HdStruct.TEKI_NM) & "', ")
            SqlStr.AppendLine(" DENHA_FL = " & PI_HdStruct.DENHA_FL & ", ")
            '以下、ボディの空行を除いた行数
            Dim intLineCnt As Integer = 0
            For intBd As Integer = 0 To PI_HdStruct.Bd.Count - 1
                If Not PI_HdStruct.Bd(intBd).DelChk Then
                    intLineCnt += 1
                End If
            Next
            SqlStr.AppendLine(" LINE_CNT = " & intLineCnt & ", ")
            SqlStr.AppendLine(" MNT_PG_ID = 'D55', ")
            SqlStr.AppendLine(" MNT_PC_NM = '" & FK01.gstrTanmatuName & "', ")
            SqlStr.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            SqlStr.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            SqlStr.AppendLine(" INPMAN = '" & SqlEsc(PI_HdStruct.INPMAN) & "', ")
            ' Raising the counter in SQL moves it forward by exactly one per saved update, and
            ' that is the value Lock_D55_SEIBI_HD compares on the next save.
            SqlStr.AppendLine(" CNTER = (CNTER + 1) ")
            SqlStr.AppendLine("WHERE ")
            SqlStr.AppendLine(" SEIBI_DATA_NO = " & PI_HdStruct.SEIBI_DATA_NO & " AND ")
            SqlStr.AppendLine(" KAISYA_CD = '" & SqlEsc(PI_HdStruct.KAISYA_CD) & "' ")

            'ＳＱＬ実行
            Com01Err = m_Com01.RunSql(SqlStr.ToString, intCount)


            If Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf &
                            "(整備データヘッダ　データNo[" & PI_HdStruct.SEIBI_DATA_NO & "])"
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "整備データヘッダの更新に失敗しました。" & vbCrLf &
                            "(整備データヘッダ　データNo[" & PI_HdStruct.SEIBI_DATA_NO & "])"
                Exit Try
            ElseIf intCount = 0 Then
                ' No row matched the data number and company; this case gives a message with
                ' C_ERR_LOGIC, not C_ERR_NODATA.
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                            "(整備データヘッダ　データNo[" & PI_HdStruct.SEIBI_DATA_NO & "])"
                Exit Try
            End If

            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' データの物理削除処理()
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function Delete_D55_SEIBI_HD(PI_KaisyaCd As String,
                                        PI_DataNo As Integer,
                                        ByRef PO_ErrMsg As String) As Integer

        ' Deletes the header row of one slip; the affected row count is not checked, so deleting
        ' nothing still counts as success.
        Delete_D55_SEIBI_HD = Com01Def.C_ERR_LOGIC


        Try

            PO_ErrMsg = ""
            Dim Com01Err As Com01Def.Com01Err
            Dim SqlStr As String
            SqlStr = ""
            SqlStr = SqlStr & "DELETE FROM D55_SEIBI_HD "
            SqlStr = SqlStr & "WHERE "
            SqlStr = SqlStr & " SEIBI_DATA_NO = " & PI_DataNo & " AND "
            SqlStr = SqlStr & " KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' "

            'ＳＱＬ実行
            Com01Err = m_Com01.RunSql(SqlStr, 0)

            If Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf &
                            "(整備データヘッダ　データNo[" & PI_DataNo & "])"
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "整備データヘッダの更新に失敗しました。" & vbCrLf &
                        "(整備データヘッダ　データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' データの挿入処理(明細)
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_BdStruct">１伝票のデータ</param>
    ''' <param name="PI_MntYmd">日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function Insert_D56_SEIBI_BD(ByVal PI_KaisyaCd As String,
                                        ByVal PI_DataNo As Integer,
                                        ByRef PI_BdStruct As gtypSeibiBd,
                                        ByVal PI_MntYmd As String,
                                        ByRef PO_ErrMsg As String) As Integer

        Const TABLE_NAME = "D56_SEIBI_BD"

        ' Inserts one line under PI_DataNo, using the line's own SEIBI_MEI_SEQ and receipt link;
        ' CNTER starts at 0, and PI_MntYmd fills the three date columns.
        Insert_D56_SEIBI_BD = Com01Def.C_ERR_LOGIC
        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            SqlStr.Length = 0

            'ＳＱＬ文の作成
            SqlStr.AppendLine("INSERT INTO D56_SEIBI_BD (")
            SqlStr.AppendLine(" KAISYA_CD, ")
            SqlStr.AppendLine(" SEIBI_DATA_NO, ")
            SqlStr.AppendLine(" SEIBI_MEI_SEQ, ")
            SqlStr.AppendLine(" KENSYU_DATA_NO, ")
            SqlStr.AppendLine(" KENSYU_MEI_SEQ, ")
            SqlStr.AppendLine(" HIN_CD, ")
            SqlStr.AppendLine(" KIKAKU, ")
            SqlStr.AppendLine(" HIN_NM1, ")
            SqlStr.AppendLine(" SUR, ")
            SqlStr.AppendLine(" BIKOU, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            SqlStr.AppendLine(" MNT_PG_ID, ")
            SqlStr.AppendLine(" MNT_PC_NM, ")
            SqlStr.AppendLine(" TRK_YMD, ")
            SqlStr.AppendLine(" MNT_YMD, ")
            SqlStr.AppendLine(" CHG_YMD, ")
            SqlStr.AppendLine(" INPMAN, ")
            SqlStr.AppendLine(" CNTER ")
            SqlStr.AppendLine(") VALUES (")
            SqlStr.AppendLine(" '" & SqlEsc(PI_KaisyaCd) & "', ") '会社コード
            SqlStr.AppendLine(" " & PI_DataNo & ", ") 'データNo
            SqlStr.AppendLine(" " & PI_BdStruct.SEIBI_MEI_SEQ & ", ") '明細SEQ
            SqlStr.AppendLine(" " & PI_BdStruct.KENSYU_DATA_NO & ", ") '検収データNo
            SqlStr.AppendLine(" " & PI_BdStruct.KENSYU_MEI_SEQ & ", ") '検収明細SEQ
            SqlStr.AppendLine(" '" & SqlEsc(PI_BdStruct.HIN_CD) & "', ") '商品コード
            SqlStr.AppendLine(" '" & SqlEsc(PI_BdStruct.KIKAKU) & "', ") '規格
            SqlStr.AppendLine(" '" & SqlEsc(PI_BdStruct.HIN_NM1) & "', ") '商品名１
            SqlStr.AppendLine(" " & PI_BdStruct.SUR & ", ") '数量
            SqlStr.AppendLine(" '" & SqlEsc(PI_BdStruct.BIKOU) & "', ") '備考
            SqlStr.AppendLine(" " & PI_BdStruct.SYANAI_SEIBI_1_SUR & ", ") '社内整備１数量
            SqlStr.AppendLine(" " & PI_BdStruct.SYANAI_SEIBI_2_SUR & ", ") '社内整備２数量
            SqlStr.AppendLine(" " & PI_BdStruct.SYANAI_SEIBI_3_SUR & ", ") '社内整備３数量
            SqlStr.AppendLine(" 'D55', ") 'プログラムＩＤ
            SqlStr.AppendLine(" '" & FK01.gstrTanmatuName & "', ") '処理端末名
            SqlStr.AppendLine(" '" & PI_MntYmd & "', ") '登録日
            SqlStr.AppendLine(" '" & PI_MntYmd & "', ") '更新日
            SqlStr.AppendLine(" '" & PI_MntYmd & "', ") '異動日
            SqlStr.AppendLine(" '" & SqlEsc(PI_BdStruct.INPMAN) & "', ") '入力者コード
            SqlStr.AppendLine(" " & 0 & " ") 'カウンタ
            SqlStr.AppendLine(") ")

            'ＳＱＬ実行
            Com01Err = m_Com01.RunSql(SqlStr.ToString, 0)


            ' Every message includes the data number, line sequence and item code, so the failing
            ' line can be found.
            If Com01Err = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf &
                        "(整備データボディ　データNo[" & PI_DataNo & "]　" &
                        "明細SEQ[" & PI_BdStruct.SEIBI_MEI_SEQ & "]  " &
                        "商品コード[" & PI_BdStruct.HIN_CD & "])"
                Exit Try
            ElseIf Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf &
                                "(整備データボディ　データNo[" & PI_DataNo & "]　" &
                                "明細SEQ[" & PI_BdStruct.SEIBI_MEI_SEQ & "]  " &
                                "商品コード[" & PI_BdStruct.HIN_CD & "])"
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "整備データボディの追加に失敗しました。" & vbCrLf &
                                "(整備データボディ　データNo[" & PI_DataNo & "]　" &
                                "明細SEQ[" & PI_BdStruct.SEIBI_MEI_SEQ & "]  " &
                                "商品コード[" & PI_BdStruct.HIN_CD & "])"
                Exit Try
            End If

            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' データの物理削除処理(明細)
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function Delete_D56_SEIBI_BD(PI_KaisyaCd As String,
                                        PI_DataNo As Integer,
                                        ByRef PO_ErrMsg As String,
                                        Optional ByVal PI_HinCd As String = "",
                                        Optional ByVal PI_Kikaku As String = "") As Integer

        ' Deletes all lines of a slip or, when PI_HinCd is given, only the lines with that item
        ' code and PI_Kikaku; an empty PI_Kikaku then matches only lines whose spec is empty. The
        ' messages name either the item and spec or all sequences to match.
        Delete_D56_SEIBI_BD = Com01Def.C_ERR_LOGIC

        Try

            PO_ErrMsg = ""
            Dim Com01Err As Com01Def.Com01Err
            Dim SqlStr As String
            SqlStr = ""
            SqlStr = SqlStr & "DELETE FROM D56_SEIBI_BD "
            SqlStr = SqlStr & "WHERE "
            SqlStr = SqlStr & " SEIBI_DATA_NO = " & PI_DataNo & " AND "
            If PI_HinCd <> "" Then
                SqlStr = SqlStr & " HIN_CD = '" & SqlEsc(PI_HinCd) & "' AND "
                SqlStr = SqlStr & " KIKAKU = '" & SqlEsc(PI_Kikaku) & "' AND "
            End If
            SqlStr = SqlStr & " KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' "

            'ＳＱＬ実行
            Com01Err = m_Com01.RunSql(SqlStr, 0)

            If Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                If PI_HinCd <> "" Then
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                "(整備データボディ　データNo[" & PI_DataNo & "]　商品コード[" & PI_HinCd & "]　" & FK01.gstrKIKAKU_TITLE & "[" & PI_Kikaku & "])"
                Else
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                "(整備データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て])"
                End If
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "整備データボディの更新に失敗しました。"
                If PI_HinCd <> "" Then
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                "(整備データボディ　データNo[" & PI_DataNo & "]　商品コード[" & PI_HinCd & "]　" & FK01.gstrKIKAKU_TITLE & "[" & PI_Kikaku & "])"
                Else
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                "(整備データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て])"
                End If
                Exit Try
            End If

            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' 整備データヘッダ履歴の挿入処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_LogKbn">ログ区分</param>
    ''' <param name="PI_MntYmd">更新日時</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function Insert_DR55_SEIBI_HD_LOG(ByVal PI_KaisyaCd As String,
                                             ByVal PI_DataNo As Integer,
                                             ByVal PI_LogKbn As FKDef.genmLogKbn,
                                             ByVal PI_MntYmd As String,
                                             ByRef PO_ErrMsg As String) As Integer

        Const TABLE_NAME = "DR55_SEIBI_HD_LOG"

        ' Copies the current header row of one slip into the header history table. It adds a log
        ' kind, this program's ID, the terminal name and PI_MntYmd as update and change date, and
        ' keeps the original TRK_YMD and CNTER.
        Insert_DR55_SEIBI_HD_LOG = Com01Def.C_ERR_LOGIC
        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            SqlStr.Length = 0

            'ＳＱＬ文の作成
            SqlStr.AppendLine("INSERT INTO " & TABLE_NAME & " (")
            SqlStr.AppendLine(" KAISYA_CD, ")
            SqlStr.AppendLine(" SEIBI_DATA_NO, ")
            SqlStr.AppendLine(" SEIBI_NO, ")
            SqlStr.AppendLine(" KENSYU_DATA_NO, ")
            SqlStr.AppendLine(" SOUKO_CD, ")
            SqlStr.AppendLine(" SEIBI_YMD, ")
            SqlStr.AppendLine(" TAN_CD, ")
            SqlStr.AppendLine(" BUKA_CD, ")
            SqlStr.AppendLine(" JIGYOU_CD, ")
            SqlStr.AppendLine(" TEKI_CD, ")
            SqlStr.AppendLine(" TEKI_NM, ")
            SqlStr.AppendLine(" DENHA_FL, ")
            SqlStr.AppendLine(" LOG_FL, ")
            SqlStr.AppendLine(" LINE_CNT, ")
            SqlStr.AppendLine(" MNT_PG_ID, ")
            SqlStr.AppendLine(" MNT_PC_NM, ")
            SqlStr.AppendLine(" TRK_YMD, ")
            SqlStr.AppendLine(" MNT_YMD, ")
            SqlStr.AppendLine(" CHG_YMD, ")
            SqlStr.AppendLine(" INPMAN, ")
            SqlStr.AppendLine(" CNTER ")
            SqlStr.AppendLine(") ")
            SqlStr.AppendLine("SELECT ")
            SqlStr.AppendLine(" D55.KAISYA_CD, ")
            SqlStr.AppendLine(" D55.SEIBI_DATA_NO, ")
            SqlStr.AppendLine(" D55.SEIBI_NO, ")
            SqlStr.AppendLine(" D55.KENSYU_DATA_NO, ")
            SqlStr.AppendLine(" D55.SOUKO_CD, ")
            SqlStr.AppendLine(" D55.SEIBI_YMD, ")
            SqlStr.AppendLine(" D55.TAN_CD, ")
            SqlStr.AppendLine(" D55.BUKA_CD, ")
            SqlStr.AppendLine(" D55.JIGYOU_CD, ")
            SqlStr.AppendLine(" D55.TEKI_CD, ")
            SqlStr.AppendLine(" D55.TEKI_NM, ")
            SqlStr.AppendLine(" D55.DENHA_FL, ")
            ' The log kind is written as the enum's integer value inside quotes, so LOG_FL
            ' receives it as text.
            SqlStr.AppendLine(" '" & CInt(PI_LogKbn) & "', ")
            SqlStr.AppendLine(" D55.LINE_CNT, ")
            SqlStr.AppendLine(" 'D55', ")
            SqlStr.AppendLine(" '" & FK01.gstrTanmatuName & "', ")
            SqlStr.AppendLine(" D55.TRK_YMD, ")
            SqlStr.AppendLine(" '" & PI_MntYmd & "', ")
            SqlStr.AppendLine(" '" & PI_MntYmd & "', ")
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                '削除時は削除した人にする
                SqlStr.AppendLine(" '" & FK01.gstrInpMan & "', ")
            Else
                ' For kinds other than Delete, the INPMAN already stored on the row is kept.
                SqlStr.AppendLine(" D55.INPMAN, ")
            End If
            SqlStr.AppendLine(" D55.CNTER ")
            SqlStr.AppendLine("FROM ")
            SqlStr.AppendLine(" D55_SEIBI_HD AS D55 ")

            SqlStr.AppendLine("WHERE ")
            ' If the header row does not exist, the SELECT yields nothing and the INSERT adds no
            ' row; no row count is checked.
            SqlStr.AppendLine(" D55.SEIBI_DATA_NO = " & PI_DataNo & " AND ")
            SqlStr.AppendLine(" D55.KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            'ＳＱＬ実行
            Com01Err = m_Com01.RunSql(SqlStr.ToString, 0)


            ' Each Com01Err case has its own text but the result stays C_ERR_LOGIC; the data
            ' number and PI_MntYmd in the text identify the history row involved.
            If Com01Err = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf &
                        "(整備履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                Exit Try
            ElseIf Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf &
                        "(整備履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "整備履歴データヘッダの追加に失敗しました。" & vbCrLf &
                        "(整備履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                Exit Try
            End If

            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 整備データボディ履歴の挿入処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_LogKbn">ログ区分</param>
    ''' <param name="PI_MntYmd">更新日時</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Public Function Insert_DR56_SEIBI_BD_LOG_All(ByVal PI_KaisyaCd As String,
                                                 ByVal PI_DataNo As Integer,
                                                 ByVal PI_LogKbn As FKDef.genmLogKbn,
                                                 ByVal PI_MntYmd As String,
                                                 ByRef PO_ErrMsg As String) As Integer
        'SQL文の作成(全ての行)
        Const TABLE_NAME = "DR56_SEIBI_BD_LOG"

        ' Copies every current line of one slip into the line history table, following the header
        ' log; a slip with no lines logs nothing. MNT_PG_ID and MNT_PC_NM are taken from the line
        ' itself, unlike the header log, which writes 'D55' and this terminal.
        Insert_DR56_SEIBI_BD_LOG_All = Com01Def.C_ERR_LOGIC
        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            SqlStr.Length = 0

            'ＳＱＬ文の作成
            SqlStr.AppendLine("INSERT INTO " & TABLE_NAME & " (")
            SqlStr.AppendLine(" KAISYA_CD, ")
            SqlStr.AppendLine(" SEIBI_DATA_NO, ")
            SqlStr.AppendLine(" SEIBI_MEI_SEQ, ")
            SqlStr.AppendLine(" KENSYU_DATA_NO, ")
            SqlStr.AppendLine(" KENSYU_MEI_SEQ, ")
            SqlStr.AppendLine(" HIN_CD, ")
            SqlStr.AppendLine(" KIKAKU, ")
            SqlStr.AppendLine(" HIN_NM1, ")
            SqlStr.AppendLine(" SUR, ")
            SqlStr.AppendLine(" BIKOU, ")
            SqlStr.AppendLine(" SEIBI_SUR, ")
            SqlStr.AppendLine(" SEIBI_NM, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            SqlStr.AppendLine(" MNT_PG_ID, ")
            SqlStr.AppendLine(" MNT_PC_NM, ")
            SqlStr.AppendLine(" TRK_YMD, ")
            SqlStr.AppendLine(" MNT_YMD, ")
            SqlStr.AppendLine(" CHG_YMD, ")
            SqlStr.AppendLine(" INPMAN, ")
            SqlStr.AppendLine(" CNTER ")
            SqlStr.AppendLine(") ")
            SqlStr.AppendLine("SELECT ")
            SqlStr.AppendLine(" D56.KAISYA_CD, ")
            SqlStr.AppendLine(" D56.SEIBI_DATA_NO, ")
            SqlStr.AppendLine(" D56.SEIBI_MEI_SEQ, ")
            SqlStr.AppendLine(" D56.KENSYU_DATA_NO, ")
            SqlStr.AppendLine(" D56.KENSYU_MEI_SEQ, ")
            SqlStr.AppendLine(" D56.HIN_CD, ")
            SqlStr.AppendLine(" D56.KIKAKU, ")
            SqlStr.AppendLine(" D56.HIN_NM1, ")
            SqlStr.AppendLine(" D56.SUR, ")
            SqlStr.AppendLine(" D56.BIKOU, ")
            SqlStr.AppendLine(" D56.SEIBI_SUR, ")
            SqlStr.AppendLine(" D56.SEIBI_NM, ")
            SqlStr.AppendLine(" D56.SYANAI_SEIBI_1_SUR, ")
            SqlStr.AppendLine(" D56.SYANAI_SEIBI_2_SUR, ")
            SqlStr.AppendLine(" D56.SYANAI_SEIBI_3_SUR, ")
            SqlStr.AppendLine(" D56.MNT_PG_ID, ")
            SqlStr.AppendLine(" D56.MNT_PC_NM, ")
            SqlStr.AppendLine(" D56.TRK_YMD, ")
            SqlStr.AppendLine(" '" & PI_MntYmd & "', ")
            SqlStr.AppendLine(" '" & PI_MntYmd & "', ")
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                '削除時は削除した人にする
                SqlStr.AppendLine(" '" & FK01.gstrInpMan & "', ")
            Else
                SqlStr.AppendLine(" D56.INPMAN, ")
            End If
            SqlStr.AppendLine(" D56.CNTER ")
            SqlStr.AppendLine("FROM ")
            SqlStr.AppendLine(" D56_SEIBI_BD AS D56 ")

            SqlStr.AppendLine("WHERE ")
            SqlStr.AppendLine(" D56.SEIBI_DATA_NO = " & PI_DataNo & " AND ")
            SqlStr.AppendLine(" D56.KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            'ＳＱＬ実行
            Com01Err = m_Com01.RunSql(SqlStr.ToString, 0)


            If Com01Err = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf &
                        "(整備履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                Exit Try
            ElseIf Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf &
                        "(整備履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "整備履歴データボディの追加に失敗しました。" & vbCrLf &
                        "(整備履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                Exit Try
            End If

            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 倉庫商品累計（検収から出庫）の挿入処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_KensyuSoukoCd">検収倉庫コード</param>
    ''' <param name="PI_MntYmd">更新日時</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Private Function Insert_R31_SOUKO_HIN(ByVal PI_KaisyaCd As String,
                                          ByVal PI_DataNo As Integer,
                                          ByVal PI_KensyuSoukoCd As String,
                                          ByVal PI_MntYmd As String,
                                          ByRef PO_ErrMsg As String) As Integer


        ' Posts every line of the slip to R31_SOUKO_HIN in one statement: one row per line under
        ' the receipt warehouse, class 'F', with the slip number and line sequence, KIKAKU as
        ' KANRI_NO and entry code F10. SUR is signed by SUR_FUGO, and the maintenance quantities
        ' are the negated signed values. Example: SUR 5, sign 1 and in-house 1 quantity 2 give SUR
        ' 5, MI_SEIBI_SUR -5 and SYANAI_SEIBI_1_SUR -2.
        Insert_R31_SOUKO_HIN = Com01Def.C_ERR_LOGIC
        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            SqlStr.Length = 0

            'ＳＱＬ文の作成
            SqlStr.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            SqlStr.AppendLine(" KAISYA_CD, ")
            SqlStr.AppendLine(" SOUKO_CD, ")
            SqlStr.AppendLine(" HIN_CD, ")
            SqlStr.AppendLine(" DEN_YMD, ")
            SqlStr.AppendLine(" INOUT_YMD, ")
            SqlStr.AppendLine(" DEN_BNR_CD, ")
            SqlStr.AppendLine(" DATA_NO, ")
            SqlStr.AppendLine(" MEI_SEQ, ")
            SqlStr.AppendLine(" KANRI_NO, ")
            SqlStr.AppendLine(" DENKU_CD, ")
            SqlStr.AppendLine(" HIN_SYU_BNR, ")
            SqlStr.AppendLine(" SUR, ")
            SqlStr.AppendLine(" MI_SEIBI_SUR, ")
            SqlStr.AppendLine(" SEIBI_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            SqlStr.AppendLine(" TRK_YMD, ")
            SqlStr.AppendLine(" MNT_YMD, ")
            SqlStr.AppendLine(" INPMAN ")
            SqlStr.AppendLine(") ")
            SqlStr.AppendLine("SELECT ")
            SqlStr.AppendLine(" D56.KAISYA_CD, ")
            SqlStr.AppendLine(" '" & SqlEsc(PI_KensyuSoukoCd) & "' AS SOUKO_CD, ") '検収倉庫コード
            SqlStr.AppendLine(" D56.HIN_CD, ")
            SqlStr.AppendLine(" D55.SEIBI_YMD, ")
            SqlStr.AppendLine(" D55.SEIBI_YMD AS INOUT_YMD, ") '入出庫日
            SqlStr.AppendLine(" 'F' AS DEN_BNR_CD, ") '伝票分類（整備）
            SqlStr.AppendLine(" D55.SEIBI_DATA_NO, ")
            SqlStr.AppendLine(" D56.SEIBI_MEI_SEQ,  ") '行SEQ
            SqlStr.AppendLine(" D56.KIKAKU, ")
            SqlStr.AppendLine(" 'F10' AS DENKU_CD, ")
            SqlStr.AppendLine(" " & 91 & " AS HIN_SYU_BNR, ")
            SqlStr.AppendLine(" (D56.SUR * C06.SUR_FUGO), ") '数量
            SqlStr.AppendLine(" ((D56.SUR * C06.SUR_FUGO) * -1), ") '未整備数量
            SqlStr.AppendLine(" ((D56.SEIBI_SUR * C06.SUR_FUGO) * -1), ") '整備済数量
            SqlStr.AppendLine(" ((D56.SYANAI_SEIBI_1_SUR * C06.SUR_FUGO) * -1), ") '社内整備１数量
            SqlStr.AppendLine(" ((D56.SYANAI_SEIBI_2_SUR * C06.SUR_FUGO) * -1), ") '社内整備２数量
            SqlStr.AppendLine(" ((D56.SYANAI_SEIBI_3_SUR * C06.SUR_FUGO) * -1), ") '社内整備３数量
            SqlStr.AppendLine(" '" & PI_MntYmd & "' AS TRK_YMD, ") '登録日
            SqlStr.AppendLine(" '" & PI_MntYmd & "' AS MNT_YMD, ") '更新日
            ' INPMAN is the logged-in user from FK01.gstrInpMan, not the INPMAN stored on the
            ' slip.
            SqlStr.AppendLine(" '" & FK01.gstrInpMan & "' AS INPMAN ") '入力者コード
            SqlStr.AppendLine("FROM ")
            SqlStr.AppendLine(" D55_SEIBI_HD AS D55 ")
            SqlStr.AppendLine(" INNER JOIN D56_SEIBI_BD AS D56 ON ")
            SqlStr.AppendLine("   D56.SEIBI_DATA_NO = D55.SEIBI_DATA_NO AND ")
            SqlStr.AppendLine("   D56.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            ' C06 is joined on a constant code, so the same sign row applies to every line.
            ' Without an F10 row for the company, or when either sign is 0 under the WHERE clause,
            ' no rows are posted.
            SqlStr.AppendLine(" INNER JOIN C06_DENKU AS C06 ON ")
            SqlStr.AppendLine("   C06.DENKU_CD = 'F10' AND ")
            SqlStr.AppendLine("   C06.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            ' The inner join with M52 posts only lines whose item exists in the item master of the
            ' company.
            SqlStr.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            SqlStr.AppendLine("  (D56.KAISYA_CD = M52.KAISYA_CD AND ")
            SqlStr.AppendLine("   D56.HIN_CD = M52.HIN_CD) ")

            SqlStr.AppendLine("WHERE ")
            SqlStr.AppendLine(" D55.SEIBI_DATA_NO = " & PI_DataNo & " AND ")
            SqlStr.AppendLine(" C06.SUR_FUGO <> 0 AND ")        '数量符号フラグ
            SqlStr.AppendLine(" C06.ZAIK_FUGO <> 0 AND ")       '在庫符号フラグ
            SqlStr.AppendLine(" D55.KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            'ＳＱＬ実行
            Com01Err = m_Com01.RunSql(SqlStr.ToString, 0)


            If Com01Err = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf &
                        "(倉庫商品累計【検収倉庫】　整備データNo[" & PI_DataNo & "])"
                Exit Try
            ElseIf Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf &
                        "(倉庫商品累計【検収倉庫】　整備データNo[" & PI_DataNo & "])"
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbCrLf &
                        "(倉庫商品累計【検収倉庫】　整備データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 倉庫商品累計（帳簿で入庫）の挿入処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_SoukoCd">倉庫コード</param>
    ''' <param name="PI_MntYmd">更新日時</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Private Function Insert_R31_SOUKO_HIN_CyoboNyuko(ByVal PI_KaisyaCd As String,
                                                     ByVal PI_DataNo As Integer,
                                                     ByVal PI_SoukoCd As String,
                                                     ByVal PI_MntYmd As String,
                                                     ByRef PO_ErrMsg As String) As Integer


        ' Posts a book receipt for every line into PI_SoukoCd with entry code F12. The quantity is
        ' SUR times the F12 stock sign, and all maintenance quantities are 0, so only stock moves.
        ' In this class it is called only when SoukoIdouFl is set, paired with the F13 issue.
        Insert_R31_SOUKO_HIN_CyoboNyuko = Com01Def.C_ERR_LOGIC
        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            SqlStr.Length = 0

            'ＳＱＬ文の作成
            SqlStr.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            SqlStr.AppendLine(" KAISYA_CD, ")
            SqlStr.AppendLine(" SOUKO_CD, ")
            SqlStr.AppendLine(" HIN_CD, ")
            SqlStr.AppendLine(" DEN_YMD, ")
            SqlStr.AppendLine(" INOUT_YMD, ")
            SqlStr.AppendLine(" DEN_BNR_CD, ")
            SqlStr.AppendLine(" DATA_NO, ")
            SqlStr.AppendLine(" MEI_SEQ, ")
            SqlStr.AppendLine(" KANRI_NO, ")
            SqlStr.AppendLine(" DENKU_CD, ")
            SqlStr.AppendLine(" HIN_SYU_BNR, ")
            SqlStr.AppendLine(" SUR, ")
            SqlStr.AppendLine(" MI_SEIBI_SUR, ")
            SqlStr.AppendLine(" SEIBI_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            SqlStr.AppendLine(" TRK_YMD, ")
            SqlStr.AppendLine(" MNT_YMD, ")
            SqlStr.AppendLine(" INPMAN ")
            SqlStr.AppendLine(") ")
            SqlStr.AppendLine("SELECT ")
            SqlStr.AppendLine(" D56.KAISYA_CD, ")
            SqlStr.AppendLine(" '" & SqlEsc(PI_SoukoCd) & "' AS SOUKO_CD, ") '引数で渡ってきた倉庫コード
            SqlStr.AppendLine(" D56.HIN_CD, ")
            SqlStr.AppendLine(" D55.SEIBI_YMD, ")
            SqlStr.AppendLine(" D55.SEIBI_YMD AS INOUT_YMD, ") '入出庫日
            SqlStr.AppendLine(" 'F' AS DEN_BNR_CD, ") '伝票分類（整備）
            SqlStr.AppendLine(" D55.SEIBI_DATA_NO, ")
            SqlStr.AppendLine(" D56.SEIBI_MEI_SEQ,  ") '行SEQ
            SqlStr.AppendLine(" D56.KIKAKU, ")
            SqlStr.AppendLine(" 'F12' AS DENKU_CD, ")
            SqlStr.AppendLine(" " & 0 & " AS HIN_SYU_BNR, ")
            SqlStr.AppendLine(" (D56.SUR * C06.ZAIK_FUGO), ") '数量
            SqlStr.AppendLine(" 0, ") '未整備数量
            SqlStr.AppendLine(" 0, ") '整備済数量
            SqlStr.AppendLine(" 0, ") '社内整備１数量
            SqlStr.AppendLine(" 0, ") '社内整備２数量
            SqlStr.AppendLine(" 0, ") '社内整備３数量
            SqlStr.AppendLine(" '" & PI_MntYmd & "' AS TRK_YMD, ") '登録日
            SqlStr.AppendLine(" '" & PI_MntYmd & "' AS MNT_YMD, ") '更新日
            SqlStr.AppendLine(" '" & FK01.gstrInpMan & "' AS INPMAN ") '入力者コード
            SqlStr.AppendLine("FROM ")
            SqlStr.AppendLine(" D55_SEIBI_HD AS D55 ")
            SqlStr.AppendLine(" INNER JOIN D56_SEIBI_BD AS D56 ON ")
            SqlStr.AppendLine("   D56.SEIBI_DATA_NO = D55.SEIBI_DATA_NO AND ")
            SqlStr.AppendLine("   D56.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SqlStr.AppendLine(" INNER JOIN C06_DENKU AS C06 ON ")
            SqlStr.AppendLine("   C06.DENKU_CD = 'F12' AND ")     '12=在帳簿入庫
            SqlStr.AppendLine("   C06.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SqlStr.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            SqlStr.AppendLine("  (D56.KAISYA_CD = M52.KAISYA_CD AND ")
            SqlStr.AppendLine("   D56.HIN_CD = M52.HIN_CD) ")

            SqlStr.AppendLine("WHERE ")
            SqlStr.AppendLine(" D55.SEIBI_DATA_NO = " & PI_DataNo & " AND ")
            SqlStr.AppendLine(" C06.SUR_FUGO <> 0 AND ")        '数量符号フラグ
            SqlStr.AppendLine(" C06.ZAIK_FUGO <> 0 AND ")       '在庫符号フラグ
            SqlStr.AppendLine(" D55.KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            'ＳＱＬ実行
            Com01Err = m_Com01.RunSql(SqlStr.ToString, 0)


            If Com01Err = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf &
                            "(倉庫商品累計【帳簿入庫】　整備データNo[" & PI_DataNo & "])"
                Exit Try
            ElseIf Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf &
                            "(倉庫商品累計【帳簿入庫】　整備データNo[" & PI_DataNo & "])"
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbCrLf &
                    "(倉庫商品累計【帳簿入庫】　整備データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 倉庫商品累計（帳簿で出庫）の挿入処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PI_SoukoCd">倉庫コード</param>
    ''' <param name="PI_MntYmd">更新日時</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Private Function Insert_R31_SOUKO_HIN_CyoboSyukko(ByVal PI_KaisyaCd As String,
                                                      ByVal PI_DataNo As Integer,
                                                      ByVal PI_SoukoCd As String,
                                                      ByVal PI_MntYmd As String,
                                                      ByRef PO_ErrMsg As String) As Integer


        ' Mirrors the book receipt: F13 rows under PI_SoukoCd, which the write methods pass as the
        ' receipt warehouse, with SUR times the F13 stock sign. Example: with SUR 4, an F13 sign
        ' of -1 and an F12 sign of 1 take 4 out of the receipt warehouse and put 4 into the slip
        ' warehouse.
        Insert_R31_SOUKO_HIN_CyoboSyukko = Com01Def.C_ERR_LOGIC
        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            SqlStr.Length = 0

            'ＳＱＬ文の作成
            SqlStr.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            SqlStr.AppendLine(" KAISYA_CD, ")
            SqlStr.AppendLine(" SOUKO_CD, ")
            SqlStr.AppendLine(" HIN_CD, ")
            SqlStr.AppendLine(" DEN_YMD, ")
            SqlStr.AppendLine(" INOUT_YMD, ")
            SqlStr.AppendLine(" DEN_BNR_CD, ")
            SqlStr.AppendLine(" DATA_NO, ")
            SqlStr.AppendLine(" MEI_SEQ, ")
            SqlStr.AppendLine(" KANRI_NO, ")
            SqlStr.AppendLine(" DENKU_CD, ")
            SqlStr.AppendLine(" HIN_SYU_BNR, ")
            SqlStr.AppendLine(" SUR, ")
            SqlStr.AppendLine(" MI_SEIBI_SUR, ")
            SqlStr.AppendLine(" SEIBI_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            SqlStr.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            SqlStr.AppendLine(" TRK_YMD, ")
            SqlStr.AppendLine(" MNT_YMD, ")
            SqlStr.AppendLine(" INPMAN ")
            SqlStr.AppendLine(") ")
            SqlStr.AppendLine("SELECT ")
            SqlStr.AppendLine(" D56.KAISYA_CD, ")
            SqlStr.AppendLine(" '" & SqlEsc(PI_SoukoCd) & "' AS SOUKO_CD, ") '引数でわたってきた倉庫コード
            SqlStr.AppendLine(" D56.HIN_CD, ")
            SqlStr.AppendLine(" D55.SEIBI_YMD, ")
            SqlStr.AppendLine(" D55.SEIBI_YMD AS INOUT_YMD, ") '入出庫日
            SqlStr.AppendLine(" 'F' AS DEN_BNR_CD, ") '伝票分類（整備）
            SqlStr.AppendLine(" D55.SEIBI_DATA_NO, ")
            SqlStr.AppendLine(" D56.SEIBI_MEI_SEQ,  ") '行SEQ
            SqlStr.AppendLine(" D56.KIKAKU, ")
            SqlStr.AppendLine(" 'F13' AS DENKU_CD, ")
            SqlStr.AppendLine(" " & 0 & " AS HIN_SYU_BNR, ")
            SqlStr.AppendLine(" (D56.SUR * C06.ZAIK_FUGO), ") '数量
            SqlStr.AppendLine(" 0, ") '未整備数量
            SqlStr.AppendLine(" 0, ") '整備済数量
            SqlStr.AppendLine(" 0, ") '社内整備１数量
            SqlStr.AppendLine(" 0, ") '社内整備２数量
            SqlStr.AppendLine(" 0, ") '社内整備３数量
            SqlStr.AppendLine(" '" & PI_MntYmd & "' AS TRK_YMD, ") '登録日
            SqlStr.AppendLine(" '" & PI_MntYmd & "' AS MNT_YMD, ") '更新日
            SqlStr.AppendLine(" '" & FK01.gstrInpMan & "' AS INPMAN ") '入力者コード
            SqlStr.AppendLine("FROM ")
            SqlStr.AppendLine(" D55_SEIBI_HD AS D55 ")
            SqlStr.AppendLine(" INNER JOIN D56_SEIBI_BD AS D56 ON ")
            SqlStr.AppendLine("   D56.SEIBI_DATA_NO = D55.SEIBI_DATA_NO AND ")
            SqlStr.AppendLine("   D56.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SqlStr.AppendLine(" INNER JOIN C06_DENKU AS C06 ON ")
            SqlStr.AppendLine("   C06.DENKU_CD = 'F13' AND ")     '13=在帳簿出庫
            SqlStr.AppendLine("   C06.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SqlStr.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            SqlStr.AppendLine("  (D56.KAISYA_CD = M52.KAISYA_CD AND ")
            SqlStr.AppendLine("   D56.HIN_CD = M52.HIN_CD) ")

            SqlStr.AppendLine("WHERE ")
            SqlStr.AppendLine(" D55.SEIBI_DATA_NO = " & PI_DataNo & " AND ")
            SqlStr.AppendLine(" C06.SUR_FUGO <> 0 AND ")        '数量符号フラグ
            SqlStr.AppendLine(" C06.ZAIK_FUGO <> 0 AND ")       '在庫符号フラグ
            SqlStr.AppendLine(" D55.KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            'ＳＱＬ実行
            Com01Err = m_Com01.RunSql(SqlStr.ToString, 0)


            If Com01Err = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf &
                        "(倉庫商品累計【帳簿出庫】　整備データNo[" & PI_DataNo & "])"
                Exit Try
            ElseIf Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf &
                        "(倉庫商品累計【帳簿出庫】　整備データNo[" & PI_DataNo & "])"
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbCrLf &
                    "(倉庫商品累計【帳簿出庫】　整備データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 倉庫商品累計の物理削除処理()
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ編集先</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Private Function Delete_R31_SOUKO_HIN(PI_KaisyaCd As String,
                                          PI_DataNo As Integer,
                                          ByRef PO_ErrMsg As String) As Integer


        ' Removes every R31 row with class 'F' and this slip's data number, which covers the F10
        ' posting and both transfer postings at once; rows of other classes with the same number
        ' are kept.
        Delete_R31_SOUKO_HIN = Com01Def.C_ERR_LOGIC
        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            SqlStr.Length = 0

            SqlStr.AppendLine("DELETE FROM R31_SOUKO_HIN ")
            SqlStr.AppendLine("WHERE ")
            SqlStr.AppendLine(" DEN_BNR_CD = 'F' AND ")
            SqlStr.AppendLine(" DATA_NO = " & PI_DataNo & " AND ")
            SqlStr.AppendLine(" KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            'ＳＱＬ実行
            Com01Err = m_Com01.RunSql(SqlStr.ToString, 0)

            If Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計　整備データNo[" & PI_DataNo & "])"
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計　整備データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            '正常終了
            Return Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                         st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' SQLの文字列リテラル用に単一引用符を二重化する
    ''' </summary>
    ''' <param name="PI_Value">埋め込む値</param>
    ''' <returns>エスケープ後の値</returns>
    Private Function SqlEsc(ByVal PI_Value As String) As String
        ' Doubling single quotes keeps a value inside its quoted literal. Example: a'b becomes
        ' a''b, which the database reads back as a'b. Numeric values are concatenated without this
        ' function.
        Return Replace(PI_Value, "'", "''")
    End Function

    ''' <summary>
    ''' 数量符号構造体
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typDenkuFugo
        ''' <summary>数量符号</summary>
        Dim Sur As Integer
        ''' <summary>在庫符号</summary>
        Dim Zaik As Integer
    End Structure

    ''' <summary>
    ''' 採番用退避構造体
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typSaiban
        ''' <summary>
        ''' Filled by FK01_GetSaiban in InsertOneDenpyo: DATA_NO becomes the slip's data number,
        ''' DEN_NO its slip number unless SAIBANHOU is Nyuryoku, and MAX_NO, when not 0, drives the
        ''' remaining-number warning.
        ''' </summary>
        Dim DATA_NO As Integer
        Dim SAIBANHOU As FKDef.genmSaibanHou
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        Dim MAX_NO As Integer
    End Structure

    ''' <summary>
    ''' 検索条件用
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypSearch

        ''' <summary>
        ''' Integer bounds of 0 and string conditions of "" mean no condition in the SQL builders,
        ''' and a range can be bounded on one side only. A non-empty OrderBy is placed after ORDER
        ''' BY as raw SQL text.
        ''' </summary>
        Dim DataNo_Fr As Integer
        Dim DataNo_To As Integer
        ''' <summary>
        ''' Slip and receipt number bounds are strings. MakeSqlRead compares them as numbers when
        ''' they are numeric and as text otherwise, while MakeSqlRead_SeibiKanryo pads them to nine
        ''' characters and compares them as text.
        ''' </summary>
        Dim DenNo_Fr As String
        Dim DenNo_To As String
        Dim Kensyu_DataNo_Fr As Integer
        Dim Kensyu_DataNo_To As Integer
        Dim KensyuNo_Fr As String
        Dim KensyuNo_To As String
        Dim SoukoCd As String
        Dim TanCd As String
        Dim DenYmd_Fr As String
        Dim DenYmd_To As String
        Dim Inpman As String
        Dim OrderBy As String

        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            DenNo_Fr = ""
            DenNo_To = ""
            Kensyu_DataNo_Fr = 0
            Kensyu_DataNo_To = 0
            KensyuNo_Fr = ""
            KensyuNo_To = ""
            SoukoCd = ""
            TanCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            Inpman = ""
            OrderBy = ""
        End Sub

    End Structure

    ''' <summary>操作指示</summary>
    Public Enum enmKouSiji
        ''' <summary>
        ''' Del, Add and Upd on a header select the write path in WriteFromList, and Add on a line
        ''' marks it for insertion; Skip, the Initialize default, means no write.
        ''' </summary>
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

    ''' <summary>整備データボディ構造体</summary>
    Public Structure gtypSeibiBd
        ''' <summary>
        ''' DelChk only affects the LINE_CNT count; whether a line is written is decided by
        ''' KousinSiji.
        ''' </summary>
        Dim DelChk As Boolean 'チェック
        Dim SEIBI_DATA_NO As Integer    'データNo
        Dim SEIBI_MEI_SEQ As Integer    '明細SEQ
        Dim KENSYU_DATA_NO As Integer    '検収データNo
        Dim KENSYU_MEI_SEQ As Integer    '検収明細SEQ
        Dim HIN_CD As String            '商品コード
        Dim HIN_NM1 As String           '商品名
        Dim KIKAKU As String            '規格
        Dim SUR As Decimal              '数量
        Dim BIKOU As String             '備考
        Dim SYANAI_SEIBI_1_SUR As Decimal   '社内整備数量1
        Dim SYANAI_SEIBI_2_SUR As Decimal   '社内整備数量2
        Dim SYANAI_SEIBI_3_SUR As Decimal   '社内整備数量3
        Dim TRK_YMD As String           '登録日
        Dim MNT_YMD As String           '更新日
        Dim CHG_YMD As String           '異動日
        Dim INPMAN As String            '入力者
        Dim CNTER As Integer            'カウンタ
        Dim KousinSiji As enmKouSiji    '更新指示
        Dim Hin_HIN_NM As String        '商品マスターの商品名
        Dim Hin_JIGYOU_CD As String     '商品マスターの事業所コード
        Dim Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi  '商品マスターの在庫要否コード
        Dim Hin_TANPIN_FL As Boolean       '商品マスターの短品フラグ
        ''' <summary>
        ''' The remainder fields are filled from the remainder query, not from D56. MI_SEIBI_SUR
        ''' holds the remaining unmaintained quantity, and GetOneDenpyo_NewInp drops lines where it
        ''' is 0 or less.
        ''' </summary>
        Dim MI_SEIBI_SUR As Decimal     '未整備数量
        Dim SEIBI_ZAN_SUR As Decimal    '整備残数量
        Dim SYANAI_SEIBI_1_ZAN_SUR As Decimal               '社内整備1残数量
        Dim SYANAI_SEIBI_2_ZAN_SUR As Decimal               '社内整備2残数量
        Dim SYANAI_SEIBI_3_ZAN_SUR As Decimal               '社内整備3残数量

        Public Sub Initialize()
            DelChk = False
            SEIBI_DATA_NO = 0
            SEIBI_MEI_SEQ = 0
            KENSYU_DATA_NO = 0
            KENSYU_MEI_SEQ = 0
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            SUR = 0
            BIKOU = ""
            SYANAI_SEIBI_1_SUR = 0
            SYANAI_SEIBI_2_SUR = 0
            SYANAI_SEIBI_3_SUR = 0
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            KousinSiji = enmKouSiji.Skip
            Hin_HIN_NM = ""
            Hin_JIGYOU_CD = ""
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            Hin_TANPIN_FL = False
            MI_SEIBI_SUR = 0
            SEIBI_ZAN_SUR = 0
            SYANAI_SEIBI_1_ZAN_SUR = 0
            SYANAI_SEIBI_2_ZAN_SUR = 0
            SYANAI_SEIBI_3_ZAN_SUR = 0
        End Sub

        ''' <summary>
        ''' MemberwiseClone copies every field; all of them are value types or strings, so the copy
        ''' shares nothing changeable with the original.
        ''' </summary>
        Public Function Clone() As gtypSeibiBd
            Dim obj As Object = Me.MemberwiseClone()
            If obj Is Nothing Then
                Return Nothing
            Else
                Return DirectCast(obj, gtypSeibiBd)
            End If
        End Function
    End Structure

    ''' <summary>整備データヘッダ構造体</summary>
    Public Structure gtypSeibiHd

        ''' <summary>
        ''' KAISYA_CD and SEIBI_DATA_NO together identify the slip in every lock, update, delete,
        ''' posting and history call.
        ''' </summary>
        Dim KAISYA_CD As String                   '会社コード
        Dim SEIBI_DATA_NO As Integer              'データNo
        Dim SEIBI_NO As Integer                   '伝票No
        Dim KENSYU_DATA_NO As Integer             '検収データNo
        ''' <summary>
        ''' SOUKO_CD is the slip's warehouse and D53_SOUKO_CD the receipt's. Stock is posted under
        ''' the receipt warehouse, and with SoukoIdouFl the write methods also move it into
        ''' SOUKO_CD.
        ''' </summary>
        Dim SOUKO_CD As String                    '部門コード
        Dim SEIBI_YMD As String                   '整備完了日
        Dim TAN_CD As String                      '担当者コード
        Dim BUKA_CD As String                     '部課コード
        Dim JIGYOU_CD As String                   '事業所コード
        Dim TEKI_CD As String                     '摘要コード
        Dim TEKI_NM As String                     '摘要
        Dim DENHA_FL As Integer                   '伝票発行フラグ
        Dim TRK_YMD As String                     '登録日
        Dim MNT_YMD As String                     '更新日
        Dim CHG_YMD As String                     '異動日
        Dim INPMAN As String                      '入力者コード
        Dim CNTER As Integer                      'カウンタ
        ''' <summary>
        ''' Bd is a reference, so copying the structure copies the reference and two copies edit the
        ''' same line list until Initialize or Clone gives one of them a new list.
        ''' </summary>
        Dim Bd As List(Of gtypSeibiBd)            'ボディ部
        Dim KousinSiji As enmKouSiji              '更新指示
        ''' <summary>
        ''' SoukoIdouFl is not among the header columns read or written here; the caller sets it
        ''' before an insert or update to request the transfer postings.
        ''' </summary>
        Dim SoukoIdouFl As Boolean                '倉庫移動フラグ 
        Dim SOUKO_RM As String                    '倉庫摘要
        Dim TAN_RM As String                      '担当者摘要
        Dim JIGYOU_RM As String                   '事業所摘要
        Dim INPMAN_RM As String                   '入力者摘要
        ''' <summary>
        ''' The D53_* fields describe the linked receipt and come from MakeSqlRead's receipt join
        ''' or, for a new slip, from the receipt itself; of these, the write methods use only
        ''' D53_SOUKO_CD.
        ''' </summary>
        Dim D53_KENSYU_NO As Integer              '検収No
        Dim D53_SOUKO_CD As String                '検収部門コード
        Dim D53_SOUKO_RM As String                '検収部門摘要
        Dim D53_HENK_YMD As String                '返却日
        Dim D53_LEASE_END_YMD As String           'リース終了日
        Dim D53_KENSYU_YMD As String              '検収完了日

        Public Sub Initialize()
            KAISYA_CD = ""
            SEIBI_DATA_NO = 0
            SEIBI_NO = 0
            KENSYU_DATA_NO = 0
            SOUKO_CD = ""
            SEIBI_YMD = ""
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            TEKI_CD = ""
            TEKI_NM = ""
            DENHA_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' CNTER -1 is the value Lock_D55_SEIBI_HD treats as no expected counter, so a header
            ' that was initialized but not read back skips the conflict check.
            CNTER = -1
            ' A new list is created on every Initialize, so an old list still referenced by an
            ' earlier copy is left untouched.
            Bd = New List(Of gtypSeibiBd)
            Bd.Clear()
            KousinSiji = enmKouSiji.Skip
            SoukoIdouFl = False
            SOUKO_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
            INPMAN_RM = ""
            D53_KENSYU_NO = 0
            D53_SOUKO_CD = ""
            D53_SOUKO_RM = ""
            D53_HENK_YMD = ""
            D53_LEASE_END_YMD = ""
            D53_KENSYU_YMD = ""
        End Sub

        ''' <summary>
        ''' Produces a copy whose Bd is a new list of cloned lines. When called on a variable, it
        ''' also gives that variable a second new list, so the original and the copy share no list,
        ''' and earlier plain copies keep the old list to themselves. Example: B = A shares list L;
        ''' C = A.Clone leaves B with L and gives A and C separate new lists.
        ''' </summary>
        Public Function Clone() As gtypSeibiHd
            Dim obj As Object = Me.MemberwiseClone()
            Dim H As gtypSeibiHd
            If obj Is Nothing Then
                H = Nothing
            Else
                H = DirectCast(obj, gtypSeibiHd)
            End If
            Dim lst1 As New List(Of gtypSeibiBd)
            Dim lst2 As New List(Of gtypSeibiBd)
            For x As Integer = 0 To Me.Bd.Count - 1
                lst1.Add(Bd(x).Clone)
                lst2.Add(Bd(x).Clone)
            Next
            Me.Bd = lst1
            H.Bd = lst2
            Return H

        End Function
    End Structure

End Class
