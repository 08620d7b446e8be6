' Shared state and helpers for importing and deleting slip data (estimates, orders, sales,
' purchase orders, purchases, receipts, payments). Per-row validation messages are grouped into
' typImpErr entries, keyed by file line number for imports or by slip number for deletions, and
' the MakeErr functions then write those groups to text files. The AddTo functions act as caches
' in front of the master lookups. Each one searches a caller-supplied list for a code, queries the
' master only on a miss, and appends the result. A code missing from the master is recorded as an
' error for that row. The caller receives the code's index in the list, or -1.
Imports System.Text
Imports System.IO

Partial Module MDL_C22_001
    '-----------▼2015/02/17_Private_GroupCd=委譲元.グループコードチェックは共通関数にて実施ブロック_UPD_START-----------
    Public g_clsToksk As CLS_M32_Toksk        '得意先マスタ
    ''' <summary>
    ''' Must be created before AddToSirskLst runs, which calls GetOneSirsk on it and copies myData.
    ''' </summary>
    Public g_clsSirsk As CLS_M42_Sirsk        '仕入先マスタ
    '-----------▲2015/02/17_Private_GroupCd=委譲元.グループコードチェックは共通関数にて実施ブロック_UPD_END-----------

    Public g_clsTan As CLS_M29_Tanto        '担当者マスタ
    ''' <summary>
    ''' Used by AddToHinLst through GetOneHin, so it must be created before any product code is
    ''' looked up.
    ''' </summary>
    Public g_clsHin As CLS_M52_Hin          '商品マスタ
    Public g_clsKaisyu As CLS_M23_Kaisyu    '回収条件マスタ
    '-----------▼2014/07/29_ソース修正_UPD_START-----------
    Public g_clsHinSyu As CLS_M62_HinSyu        '品種マスタ
    Public g_clsKazei As CLS_M01_Kazei          '課税区分マスタ
    '-----------▲2014/07/29_ソース修正_UPD_END-----------

    Public g_clsMit As CLS_D01_Mit          '見積データDB
    Public g_clsJyu As CLS_D06_Jyu          '受注データDB
    Public g_clsUri As CLS_D11_Uri          '売上データDB
    Public g_clsHtu As CLS_D21_Htu          '発注データDB
    Public g_clsSir As CLS_D31_Sir          '仕入データDB
    Public g_clsNyk As CLS_D71_Nyk          '入金DB
    Public g_clsSha As CLS_D81_Sha          '支払DB

    Public g_Saiban As typSaiban            '採番から取得した採番結果を保管する変数

    ''' <summary>
    ''' These element types are the ones the AddTo functions below cache, one entry per distinct
    ''' code already checked against its master.
    ''' </summary>
    Public g_HinLst As List(Of typHin)                                      '基本データ商品マスタ読込用リスト
    Public g_TokskLst As List(Of typTok)                                    '基本データ得意先マスタ読込用リスト
    Public g_SirskLst As List(Of typSir)                                    '基本データ仕入先マスタ読込用リスト
    Public g_TanLst As List(Of typTan)                                    '基本データ担当者マスタ読込用リスト

    '出荷入力処理ではグローバル領域での宣言以外で配列を宣言する方法がわからなかった為
    '共通グローバルとしておりません

    Public g_NounyuLst As List(Of typNou)
    ''' <summary>
    ''' Same caching lists for the delivery-destination, direct-shipment, warehouse and area
    ''' lookups. None of them is created here, so each stays Nothing until assigned.
    ''' </summary>
    Public g_ChokusoLst As List(Of typCho)
    Public g_SoukoLst As List(Of typSouko)
    Public g_TikuLst As List(Of typTiku)
    Public g_TekiyouLst As List(Of typTekiyou)
    Public g_KozaLst As List(Of typKoza)
    Public g_HinSyuLst As List(Of typHinSyu)
    '-----------▼2014/07/29_ソース修正_ADD_START-----------
    Public g_KazeiLst As List(Of typKazei)
    '-----------▲2014/07/29_ソース修正_ADD_END-----------
    Public g_KazeiAll As MDL_FK14.gtypFK14Kazei()
    Public g_DenkuAll As FK07.gtypFK07Denku()

    ''' <summary>
    ''' This is the only collection in the module created at declaration, so it can be added to
    ''' without prior setup. The other lists start as Nothing.
    ''' </summary>
    Public g_TotalByZeirit As New List(Of typTotalByZeirit)
    '-----------▼2019/08/27_明細追加 UPDATE_START-----------
    Public g_sHinSyuCd_Zei As String = "" '消費税品種コード格納領域
    '-----------▲2019/08/27_明細追加 UPDATE_END-----------


    Public m_joken As typJoken                              '抽出条件入力ファンクション用構造体
    ''' <summary>
    ''' Argument structure typed from FK01, held at module level so it stays available across calls.
    ''' </summary>
    Public g_SimeYmdChkArgs As FK01.gtypSimeYmdChkArgs

    Public m_Koumoku As Koumoku
    Public m_ChkKoumoku As ChkKoumoku

    ''' <summary>
    ''' Stage descriptions for the import run: reading the file, building the slip data, then one
    ''' insert stage per slip type.
    ''' </summary>
    Public Const C_NOTICE_READ_TXT As String = "インポートファイルの読み込み"
    Public Const C_NOTICE_MAKE_LST As String = "登録する伝票データの内容を作成"
    Public Const C_NOTICE_INSERT_URI As String = "売上データの登録"
    Public Const C_NOTICE_INSERT_JYU As String = "受注データの登録"
    Public Const C_NOTICE_INSERT_HTU As String = "発注データの登録"
    Public Const C_NOTICE_INSERT_SIR As String = "仕入データの登録"
    Public Const C_NOTICE_INSERT_EST As String = "見積データの登録"
    Public Const C_NOTICE_INSERT_NYK As String = "入金データの登録"
    Public Const C_NOTICE_INSERT_SHA As String = "支払データの登録"

    ''' <summary>
    ''' Matching stage descriptions for the delete run: reading the data to delete, then one delete
    ''' stage per slip type.
    ''' </summary>
    Public Const C_NOTICE_READ_DATA As String = "削除データの読み込み"
    Public Const C_NOTICE_DELETE_URI As String = "売上データの削除"
    Public Const C_NOTICE_DELETE_JYU As String = "受注データの削除"
    Public Const C_NOTICE_DELETE_HTU As String = "発注データの削除"
    Public Const C_NOTICE_DELETE_SIR As String = "仕入データの削除"
    Public Const C_NOTICE_DELETE_MIT As String = "見積データの削除"
    Public Const C_NOTICE_DELETE_NYK As String = "入金データの削除"
    Public Const C_NOTICE_DELETE_SHA As String = "支払データの削除"

    ''' <summary>
    ''' Item name text for a slip-level consumption-tax line.
    ''' </summary>
    Public Const C_URI_DENPYOUZEI_HINMEI As String = "消費税"

    ''' <summary>
    ''' The CRLF separator is what the AddTo exception handlers use to put the message, the type
    ''' name and the method name on separate lines.
    ''' </summary>
    Public Const C_CHR_LINE_SEPARATER_vbcrlf As String = vbCrLf
    Public Const C_CHR_LINE_SEPARATER_vblf As String = vbLf
    ''' <summary>
    ''' A single double-quote character held as a constant.
    ''' </summary>
    Public Const C_CHR_KAKOMI_MOJI As String = """"

    Public Sub AddToImpErrLst(ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_LineNo As Integer, ByVal PI_ErrMsg As String)

        Dim o_ImpErr As New typImpErr
        Dim w_Idx As Integer = -1


        ' Linear search for an existing entry with this line number. Because entries are only ever
        ' added here when none exists, each line number appears at most once.
        For i = 0 To PO_ImpErrLst.Count - 1

            If PO_ImpErrLst(i).LineNo = PI_LineNo Then

                w_Idx = i

                Exit For

            End If

        Next i


        ' No entry exists for this line yet, so a new one is initialised and carries this first
        ' message.
        If w_Idx = -1 Then

            '初回のデータエラー

            Call o_ImpErr.Initialize()

            o_ImpErr.LineNo = PI_LineNo

            o_ImpErr.Errors.Add(PI_ErrMsg)

            PO_ImpErrLst.Add(o_ImpErr)

        Else
            '2回目以降のデータエラー

            PO_ImpErrLst(w_Idx).Errors.Add(PI_ErrMsg)

        End If


        Exit Sub

    End Sub

    ''' <summary>
    ''' Same grouping as AddToImpErrLst, but keyed by slip number (DenNo) instead of line number,
    ''' for errors found while deleting. The string comparison is exact, so codes differing only in
    ''' spaces or case form separate entries.
    ''' </summary>
    Public Sub AddToImpDataErrLst_Delete(ByRef PO_ImpErrLst_Delete As List(Of typImpErr), ByVal PI_DenNo As String, ByVal PI_ErrMsg As String)

        Dim o_ImpErr As New typImpErr
        Dim w_Idx As Integer = -1


        For i = 0 To PO_ImpErrLst_Delete.Count - 1

            If PO_ImpErrLst_Delete(i).DenNo = PI_DenNo Then

                w_Idx = i

                Exit For

            End If

        Next i


        If w_Idx = -1 Then

            '初回のデータエラー

            Call o_ImpErr.Initialize()

            o_ImpErr.DenNo = PI_DenNo

            o_ImpErr.Errors.Add(PI_ErrMsg)

            PO_ImpErrLst_Delete.Add(o_ImpErr)

        Else
            '2回目以降のデータエラー

            PO_ImpErrLst_Delete(w_Idx).Errors.Add(PI_ErrMsg)

        End If


        Exit Sub

    End Sub

    ''' <summary>
    ''' Writes grouped import errors to a text file and returns 0 on success or -255 if anything
    ''' throws. Exceptions are swallowed, so the return value is the only failure signal. An empty
    ''' list still produces an empty file and returns 0.
    ''' </summary>
    Public Function MakeErrLogFile(ByVal PI_ErrLst As List(Of typImpErr), ByVal PI_ErrLogFullPath As String) As Integer

        MakeErrLogFile = -255

        Dim Sw As StreamWriter = Nothing
        Dim Buf As String

        Try
            ' Append is False, so an existing log at this path is overwritten. Encoding.Default
            ' uses the system's ANSI code page rather than UTF-8.
            Sw = My.Computer.FileSystem.OpenTextFileWriter(PI_ErrLogFullPath, False, System.Text.Encoding.Default)

            For w_i = 0 To PI_ErrLst.Count - 1
                Sw.WriteLine("")
                ' Each group is preceded by a blank line and a header such as <5行目>. Its messages
                ' follow, each prefixed with a bullet.
                Sw.WriteLine("<" & PI_ErrLst(w_i).LineNo & "行目>")

                With PI_ErrLst(w_i)
                    For i = 0 To .Errors.Count - 1

                        Buf = "・" & .Errors(i)

                        Sw.WriteLine(Buf)

                    Next i
                End With

            Next w_i

            ' Set only after every entry is written. An exception partway through leaves -255,
            ' even though part of the file may already be on disk.
            MakeErrLogFile = 0

        Catch ex As Exception
            '例外が発生した時の処理　

        Finally
            '必ず実行される処理　
            If Sw IsNot Nothing Then
                ' The writer is closed in Finally so the file handle is released on both paths. A
                ' failure while closing is ignored and does not change the return value.
                Try
                    Sw.Close()
                    Sw = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same layout as MakeErrLogFile, but for deletion errors, with the slip number as each group's
    ''' header instead of a line number. Returns 0 on success or -255 on any exception.
    ''' </summary>
    Public Function MakeErrLogFile_Delete(ByVal PI_ErrLst As List(Of typImpErr), ByVal PI_ErrLogFullPath As String) As Integer

        MakeErrLogFile_Delete = -255

        Dim Sw As StreamWriter = Nothing
        Dim Buf As String

        Try
            Sw = My.Computer.FileSystem.OpenTextFileWriter(PI_ErrLogFullPath, False, System.Text.Encoding.Default)

            For w_i = 0 To PI_ErrLst.Count - 1
                Sw.WriteLine("")
                ' The header is the slip number between angle brackets with a space on each side,
                ' for example < 123 >.
                Sw.WriteLine("< " & PI_ErrLst(w_i).DenNo & " >")

                With PI_ErrLst(w_i)
                    For i = 0 To .Errors.Count - 1

                        Buf = "・" & .Errors(i)

                        Sw.WriteLine(Buf)

                    Next i
                End With

            Next w_i

            MakeErrLogFile_Delete = 0

        Catch ex As Exception
            '例外が発生した時の処理　

        Finally
            '必ず実行される処理　
            If Sw IsNot Nothing Then
                Try
                    Sw.Close()
                    Sw = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try

    End Function


    ''' <summary>
    ''' Writes every stored message as-is, one per line, with no blank separators, headers or
    ''' bullets, so the output holds only the message text in list order. Returns 0 on success or
    ''' -255 on any exception.
    ''' </summary>
    Public Function MakeErrImportFile(ByVal PI_ErrImportLst As List(Of typImpErr), ByVal PI_ErrLogFullPath As String) As Integer

        MakeErrImportFile = -255

        Dim Sw As StreamWriter = Nothing
        Dim Buf As String

        Try
            Sw = My.Computer.FileSystem.OpenTextFileWriter(PI_ErrLogFullPath, False, System.Text.Encoding.Default)

            For w_i = 0 To PI_ErrImportLst.Count - 1

                With PI_ErrImportLst(w_i)

                    For i = 0 To .Errors.Count - 1

                        Buf = .Errors(i)

                        ' A Nothing message is written as an empty line so that it still occupies
                        ' one output line instead of being dropped.
                        If Buf Is Nothing Then
                            Buf = ""
                        End If

                        Sw.WriteLine(Buf)

                    Next i

                End With

            Next w_i

            MakeErrImportFile = 0

        Catch ex As Exception
            '例外が発生した時の処理　

        Finally
            '必ず実行される処理　
            If Sw IsNot Nothing Then
                Try
                    Sw.Close()
                    Sw = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try

    End Function

    ''' <summary>
    ''' Warning counterpart of AddToImpErrLst. It uses the same typImpErr grouping by line number
    ''' and keeps the messages in Errors, but in a separate list so warnings do not mix with errors.
    ''' </summary>
    Public Sub AddToImpWrnLst(ByRef PO_ImpWrnLst As List(Of typImpErr), ByVal PI_LineNo As Integer, ByVal PI_WrnMsg As String)

        Dim o_ImpWrn As New typImpErr
        Dim w_Idx As Integer = -1

        For i = 0 To PO_ImpWrnLst.Count - 1

            If PO_ImpWrnLst(i).LineNo = PI_LineNo Then

                w_Idx = i

                Exit For

            End If

        Next i

        If w_Idx = -1 Then

            '初回のデータ警告

            Call o_ImpWrn.Initialize()

            o_ImpWrn.LineNo = PI_LineNo

            o_ImpWrn.Errors.Add(PI_WrnMsg)

            PO_ImpWrnLst.Add(o_ImpWrn)

        Else
            '2回目以降のデータ警告

            PO_ImpWrnLst(w_Idx).Errors.Add(PI_WrnMsg)

        End If


        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns C_ERR_NONE when the customer code is cached or found in the master, C_ERR_WARNING
    ''' when it is not in the master, and C_ERR_UNKNOWN when the lookup fails or throws.
    ''' PO_TokskLstIdx is the code's position in the list on success and -1 otherwise.
    ''' </summary>
    Public Function AddToTokskLst(ByVal PI_ImpCd As String, _
                                  ByRef PO_TokskLst As List(Of typTok), _
                                  ByRef PO_TokskLstIdx As Integer, _
                                  ByRef PO_ImpErrLst As List(Of typImpErr), _
                                  ByVal PI_Row As Integer, _
                                  ByRef PO_ErrMsg As String) As Integer

        '---------------------------------------------------------
        '   得意先コードを元に得意先マスタの情報をリストへ格納する関数

        '   FKから値引のTOKSKコードのはいってきた場合
        '   TOKSKコードはD01_MIT、D06_JYU、D11_URIにしっかり入れるものとする。
        '---------------------------------------------------------

        AddToTokskLst = C_ERR_UNKNOWN

        Dim RetCode As Integer
        Dim o_Toksk As New typTok

        Try

            ' Outputs are reset first so that a failed call never leaves a stale index or message
            ' from an earlier row.
            PO_TokskLstIdx = -1
            PO_ErrMsg = ""

            For i = 0 To PO_TokskLst.Count - 1

                ' Codes are stored trimmed (see the insert below), so only the input needs
                ' trimming for the comparison. The first match wins.
                If PO_TokskLst(i).TokskCd = PI_ImpCd.Trim Then

                    PO_TokskLstIdx = i

                    Exit For

                End If

            Next i


            If PO_TokskLstIdx = -1 Then

                '初めてのアクセスは得意先マスタアクセス
                Call o_Toksk.Initialize()

                o_Toksk.TokskCd = PI_ImpCd.Trim
                ' Only reached on a cache miss, so each distinct code hits the master at most once
                ' if it is found. A code not found is never cached and is queried again on every
                ' row that uses it.
                RetCode = g_clsToksk.GetOneToksk(PI_ImpCd.Trim, _
                                                PO_ErrMsg, _
                                                MstDef.defFindSiyoKbn.All)

                Select Case RetCode
                    Case C_ERR_NONE
                        o_Toksk.TokskMst = g_clsToksk.myData
                    Case C_ERR_WARNING
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの得意先コードが得意先マスタに存在しません。")
                        AddToTokskLst = C_ERR_WARNING
                        Exit Function
                    ' The return value is still C_ERR_UNKNOWN from the start, and PO_ErrMsg holds
                    ' whatever GetOneToksk put there.
                    Case C_ERR_UNKNOWN
                        Exit Function
                End Select

                ' The new entry goes at the end, so its index is Count - 1. For example, a list of
                ' 3 becomes 4 and the index returned is 3.
                PO_TokskLst.Add(o_Toksk)

                PO_TokskLstIdx = PO_TokskLst.Count - 1

            End If

            AddToTokskLst = C_ERR_NONE


        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message reads:
            ' exception text, a blank line, the declaring type name, then this method's name. The
            ' return value stays C_ERR_UNKNOWN.
            Dim PI_Err As Exception = ex
            Dim CurrentStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = PI_Err.Message & C_CHR_LINE_SEPARATER_vbcrlf & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.Name

        End Try

        Exit Function

    End Function


    ''' <summary>
    ''' Supplier counterpart of AddToTokskLst, with the same cache-then-master flow, return codes,
    ''' one-based error line and exception message format, using g_clsSirsk.
    ''' </summary>
    Public Function AddToSirskLst(ByVal PI_ImpCd As String, _
                                  ByRef PO_SirskLst As List(Of typSir), _
                                  ByRef PO_SirskLstIdx As Integer, _
                                  ByRef PO_ImpErrLst As List(Of typImpErr), _
                                  ByVal PI_Row As Integer, _
                                  ByRef PO_ErrMsg As String) As Integer

        AddToSirskLst = C_ERR_UNKNOWN

        Dim RetCode As Integer
        Dim o_Sirsk As New typSir

        Try

            PO_SirskLstIdx = -1
            PO_ErrMsg = ""

            For i = 0 To PO_SirskLst.Count - 1

                If PO_SirskLst(i).SirskCd = PI_ImpCd.Trim Then

                    PO_SirskLstIdx = i

                    Exit For

                End If

            Next i


            If PO_SirskLstIdx = -1 Then

                '初めてのアクセスは仕入先マスタアクセス
                Call o_Sirsk.Initialize()

                o_Sirsk.SirskCd = PI_ImpCd.Trim
                RetCode = g_clsSirsk.GetOneSirsk(PI_ImpCd.Trim, _
                                                PO_ErrMsg, _
                                                MstDef.defFindSiyoKbn.All)

                Select Case RetCode
                    Case C_ERR_NONE
                        o_Sirsk.SirskMst = g_clsSirsk.myData
                    Case C_ERR_WARNING
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの仕入先コードが仕入先マスタに存在しません。")
                        AddToSirskLst = C_ERR_WARNING
                        Exit Function
                    Case C_ERR_UNKNOWN
                        Exit Function
                End Select

                PO_SirskLst.Add(o_Sirsk)

                PO_SirskLstIdx = PO_SirskLst.Count - 1

            End If

            AddToSirskLst = C_ERR_NONE


        Catch ex As Exception
            Dim PI_Err As Exception = ex
            Dim CurrentStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = PI_Err.Message & C_CHR_LINE_SEPARATER_vbcrlf & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.Name

        End Try

        Exit Function

    End Function


    ''' <summary>
    ''' Staff-code lookup through FK02.FK02_Search_Tanto rather than a master class. On success, the
    ''' found record is read from the module-level FK02.gusrFK02_Tanto, so it is copied immediately
    ''' after the search.
    ''' </summary>
    Public Function AddToTanLst(ByVal PI_ImpCd As String, _
                                  ByRef PO_TanLst As List(Of typTan), _
                                  ByRef PO_TanLstIdx As Integer, _
                                  ByRef PO_ImpErrLst As List(Of typImpErr), _
                                  ByVal PI_Row As Integer, _
                                  ByRef PO_ErrMsg As String) As Integer

        '---------------------------------------------------------
        '   担当者コードを元に担当者マスタの情報をリストへ格納する関数

        '   FKから値引の担当者コードのはいってきた場合
        '   担当者コードはD01_MIT、D06_JYU、D11_URIにしっかり入れるものとする。
        '---------------------------------------------------------

        AddToTanLst = C_ERR_UNKNOWN

        Dim RetCode As Integer
        Dim o_Tan As New typTan

        Try

            PO_TanLstIdx = -1
            PO_ErrMsg = ""

            For i = 0 To PO_TanLst.Count - 1

                ' Both sides are trimmed because the code stored on insert is the raw input, which
                ' may carry spaces.
                If PO_TanLst(i).TanCd.Trim = PI_ImpCd.Trim Then

                    PO_TanLstIdx = i

                    Exit For

                End If

            Next i


            If PO_TanLstIdx = -1 Then

                '初めてのアクセスは担当者マスタアクセス
                RetCode = FK02.FK02_Search_Tanto(PI_ImpCd.Trim, _
                                              False, _
                                              FK02.FK02Siyokbn.SiyoAll, _
                                              "", _
                                              "")

                Select Case RetCode
                    Case C_ERR_NONE

                    Case C_ERR_WARNING
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの営業担当コードが担当者マスタに存在しません。")
                        AddToTanLst = C_ERR_WARNING
                        Exit Function
                    ' Any result other than found or not-found exits with C_ERR_UNKNOWN and adds
                    ' nothing to the error list.
                    Case Else
                        Exit Function
                End Select

                o_Tan.TanCd = PI_ImpCd
                o_Tan.TanMst = FK02.gusrFK02_Tanto
                PO_TanLst.Add(o_Tan)

                PO_TanLstIdx = PO_TanLst.Count - 1

            End If

            AddToTanLst = C_ERR_NONE


        Catch ex As Exception
            Dim PI_Err As Exception = ex
            Dim CurrentStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = PI_Err.Message & C_CHR_LINE_SEPARATER_vbcrlf & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.Name

        End Try

        Exit Function

    End Function


    ''' <summary>
    ''' Delivery-destination lookup with the same cache-then-search flow. The search result comes
    ''' from FK02.gusrFK02_Nounyu, and the raw input code is stored, so comparisons trim both sides.
    ''' </summary>
    Public Function AddToNounyuLst(ByVal PI_ImpCd As String, _
                                  ByRef PO_NounyuLst As List(Of typNou), _
                                  ByRef PO_NounyuLstIdx As Integer, _
                                  ByRef PO_ImpErrLst As List(Of typImpErr), _
                                  ByVal PI_Row As Integer, _
                                  ByRef PO_ErrMsg As String) As Integer

        AddToNounyuLst = C_ERR_UNKNOWN

        Dim RetCode As Integer
        Dim o_Noyuskk As New typNou

        Try

            PO_NounyuLstIdx = -1
            PO_ErrMsg = ""

            For i = 0 To PO_NounyuLst.Count - 1

                If PO_NounyuLst(i).NounyuCd.Trim = PI_ImpCd.Trim Then

                    PO_NounyuLstIdx = i

                    Exit For

                End If

            Next i


            If PO_NounyuLstIdx = -1 Then

                '初めてのアクセスは納入先マスタアクセス
                RetCode = FK02.FK02_Search_Nounyusaki("",
                                                      PI_ImpCd.Trim, _
                                              False, _
                                              FK02.FK02Siyokbn.SiyoAll, _
                                              "")

                Select Case RetCode
                    Case C_ERR_NONE

                    Case C_ERR_WARNING
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの納入先コードが納入先マスタに存在しません。")
                        AddToNounyuLst = C_ERR_WARNING
                        Exit Function
                    Case Else
                        Exit Function
                End Select
                o_Noyuskk.NounyuCd = PI_ImpCd
                o_Noyuskk.NounyuMst = FK02.gusrFK02_Nounyu
                PO_NounyuLst.Add(o_Noyuskk)

                PO_NounyuLstIdx = PO_NounyuLst.Count - 1

            End If

            AddToNounyuLst = C_ERR_NONE


        Catch ex As Exception
            Dim PI_Err As Exception = ex
            Dim CurrentStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = PI_Err.Message & C_CHR_LINE_SEPARATER_vbcrlf & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.Name

        End Try

        Exit Function

    End Function


    ''' <summary>
    ''' Direct-shipment lookup following the same pattern, with the record taken from
    ''' FK02.gusrFK02_Chokuso after a successful FK02_Search_Chokuso.
    ''' </summary>
    Public Function AddToChokusoLst(ByVal PI_ImpCd As String, _
                                  ByRef PO_ChokusoLst As List(Of typCho), _
                                  ByRef PO_ChokusoLstIdx As Integer, _
                                  ByRef PO_ImpErrLst As List(Of typImpErr), _
                                  ByVal PI_Row As Integer, _
                                  ByRef PO_ErrMsg As String) As Integer

        AddToChokusoLst = C_ERR_UNKNOWN

        Dim RetCode As Integer

        Dim o_Cho As New typCho

        Try

            PO_ChokusoLstIdx = -1
            PO_ErrMsg = ""

            For i = 0 To PO_ChokusoLst.Count - 1

                If PO_ChokusoLst(i).ChokusoCd.Trim = PI_ImpCd.Trim Then

                    PO_ChokusoLstIdx = i

                    Exit For

                End If

            Next i


            If PO_ChokusoLstIdx = -1 Then

                '初めてのアクセスは直送先マスタアクセス
                RetCode = FK02.FK02_Search_Chokuso("",
                                                      PI_ImpCd.Trim, _
                                              False, _
                                              FK02.FK02Siyokbn.SiyoAll, _
                                              "")

                Select Case RetCode
                    Case C_ERR_NONE

                    Case C_ERR_WARNING
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの直送先コードが直送先マスタに存在しません。")
                        AddToChokusoLst = C_ERR_WARNING
                        Exit Function
                    Case Else
                        Exit Function
                End Select
                o_Cho.ChokusoCd = PI_ImpCd
                o_Cho.ChokusoMst = FK02.gusrFK02_Chokuso

                PO_ChokusoLst.Add(o_Cho)

                PO_ChokusoLstIdx = PO_ChokusoLst.Count - 1

            End If

            AddToChokusoLst = C_ERR_NONE


        Catch ex As Exception
            Dim PI_Err As Exception = ex
            Dim CurrentStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = PI_Err.Message & C_CHR_LINE_SEPARATER_vbcrlf & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.Name

        End Try

        Exit Function

    End Function

    '-----------▼2020/08/11_追加 INSERT_START_(伝票)-----------
    Public Function AddToHinLst(ByVal PI_ImpCd As String, _
                                ByRef PO_HinLst As List(Of typHin), _
                                ByRef PO_HinLstIdx As Integer, _
                                ByRef PO_ImpErrLst As List(Of typImpErr), _
                                ByVal PI_Row As Integer, _
                                ByRef PO_ErrMsg As String) As Integer


        ' Product lookup with the same cache flow as the other AddTo functions, plus one extra
        ' rule: a product whose master marks it as a LOT item is rejected and never cached.
        AddToHinLst = C_ERR_UNKNOWN

        Dim RetCode As Integer
        Dim o_Hin As New typHin


        Try

            PO_HinLstIdx = -1

            PO_ErrMsg = ""

            For i = 0 To PO_HinLst.Count - 1

                If PO_HinLst(i).HinCd = PI_ImpCd.Trim Then

                    PO_HinLstIdx = i

                    Exit For

                End If

            Next i


            If PO_HinLstIdx = -1 Then


                o_Hin.Initialize()

                o_Hin.HinCd = PI_ImpCd.Trim

                ' o_Hin.HinMst is passed to GetOneHin and then read for LOT_FL below, so the LOT
                ' check depends on this call having filled it.
                RetCode = g_clsHin.GetOneHin(PI_ImpCd.Trim, _
                                             o_Hin.HinMst, _
                                             PO_ErrMsg, _
                                             MstDef.defFindSiyoKbn.All)

                Select Case RetCode
                    Case C_ERR_NONE   'OK

                    Case C_ERR_WARNING
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの商品コードが商品マスタに存在しません。")
                        'インポートデータファイルのデータの修正（またはマスタの追加）が必要です。
                        AddToHinLst = C_ERR_WARNING
                        Exit Function
                    Case Else
                        Exit Function
                End Select

                '-----------▼2021/04/24_追加 INSERT_START-----------
                If o_Hin.HinMst.LOT_FL = FKDef.genmLotFl.LOT Then
                    ' LOT products are logged as an error on this row and return C_ERR_UNKNOWN,
                    ' not C_ERR_WARNING. Because they are not added to the list, every later row
                    ' with the same code repeats the master query and adds its own message.
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの商品がLOT商品です。インポートできません。")
                    AddToHinLst = C_ERR_UNKNOWN
                    Exit Function
                End If
                '-----------▲2021/04/24_追加 INSERT_END-----------

                PO_HinLst.Add(o_Hin)

                PO_HinLstIdx = PO_HinLst.Count - 1

            End If

            AddToHinLst = C_ERR_NONE


        Catch ex As Exception
            Dim PI_Err As Exception = ex
            Dim CurrentStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = PI_Err.Message & C_CHR_LINE_SEPARATER_vbcrlf & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.Name

        End Try

        Exit Function

    End Function
    '-----------▲2020/08/11_追加 INSERT_END_(伝票)-----------


    Public Function AddToSoukoLst(ByVal PI_ImpCd As String, _
                                  ByRef PO_SoukoLst As List(Of typSouko), _
                                  ByRef PO_SoukoLstIdx As Integer, _
                                  ByRef PO_ImpErrLst As List(Of typImpErr), _
                                  ByVal PI_Row As Integer, _
                                  ByRef PO_ErrMsg As String) As Integer

        ' Warehouse lookup through FK02.FK02_Search_Souko, with the same return codes. The record
        ' is copied from FK02.gusrFK02_Souko and stored under the raw input code.
        AddToSoukoLst = C_ERR_UNKNOWN

        Dim RetCode As Integer
        Dim o_Souko As New typSouko

        Try

            PO_SoukoLstIdx = -1
            PO_ErrMsg = ""

            For i = 0 To PO_SoukoLst.Count - 1

                If PO_SoukoLst(i).SoukoCd.Trim = PI_ImpCd.Trim Then

                    PO_SoukoLstIdx = i

                    Exit For

                End If

            Next i


            If PO_SoukoLstIdx = -1 Then

                '初めてのアクセスは倉庫マスタアクセス
                RetCode = FK02.FK02_Search_Souko(PI_ImpCd.Trim, _
                                              False, _
                                              FK02.FK02Siyokbn.SiyoAll, _
                                              "")

                Select Case RetCode
                    Case C_ERR_NONE

                    Case C_ERR_WARNING
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの倉庫コードが倉庫マスタに存在しません。")
                        AddToSoukoLst = C_ERR_WARNING
                        Exit Function
                    Case Else
                        Exit Function
                End Select
                o_Souko.SoukoCd = PI_ImpCd
                o_Souko.SoukoMst = FK02.gusrFK02_Souko

                PO_SoukoLst.Add(o_Souko)

                PO_SoukoLstIdx = PO_SoukoLst.Count - 1

            End If

            AddToSoukoLst = C_ERR_NONE


        Catch ex As Exception
            Dim PI_Err As Exception = ex
            Dim CurrentStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = PI_Err.Message & C_CHR_LINE_SEPARATER_vbcrlf & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.Name

        End Try

        Exit Function

    End Function


    Public Function AddToTikuLst(ByVal PI_ImpCd As String, _
                                  ByRef PO_TikuLst As List(Of typTiku), _
                                  ByRef PO_TikuLstIdx As Integer, _
                                  ByRef PO_ImpErrLst As List(Of typImpErr), _
                                  ByVal PI_Row As Integer, _
                                  ByRef PO_ErrMsg As String) As Integer

        ' Area lookup through FK02.FK02_Search_Tiku, following the same cache-then-search pattern,
        ' with the record taken from FK02.gusrFK02_Tiku.
        AddToTikuLst = C_ERR_UNKNOWN

        Dim RetCode As Integer
        Dim o_Tiku As New typTiku

        Try

            PO_TikuLstIdx = -1
            PO_ErrMsg = ""

            For i = 0 To PO_TikuLst.Count - 1

                If PO_TikuLst(i).TikuCd = PI_ImpCd.Trim Then

                    PO_TikuLstIdx = i

                    Exit For

                End If

            Next i


            If PO_TikuLstIdx = -1 Then

                '初めてのアクセスは地区マスタアクセス
                Call o_Tiku.Initialize()

                o_Tiku.TikuCd = PI_ImpCd.Trim
                ' Only the code and a False flag are passed here, unlike the other FK02 searches,
                ' which also take a usage-class filter.
                RetCode = FK02.FK02_Search_Tiku(PI_ImpCd.Trim, _
                                              False)

                Select Case RetCode
                    Case C_ERR_NONE
                        ' On success the cached code becomes the input as given, replacing the
                        ' trimmed value set just above.
                        o_Tiku.TikuCd = PI_ImpCd
                        o_Tiku.TikuMst = FK02.gusrFK02_Tiku
                    Case C_ERR_WARNING
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの地区コードが地区マスタに存在しません。")
                        AddToTikuLst = C_ERR_WARNING
                        Exit Function
                    Case Else
                        Exit Function
                End Select

                PO_TikuLst.Add(o_Tiku)

                PO_TikuLstIdx = PO_TikuLst.Count - 1

            End If

            AddToTikuLst = C_ERR_NONE


        Catch ex As Exception
            Dim PI_Err As Exception = ex
            Dim CurrentStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = PI_Err.Message & C_CHR_LINE_SEPARATER_vbcrlf & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                        CurrentStackFrame.GetMethod.Name

        End Try

        Exit Function

    End Function

End Module
