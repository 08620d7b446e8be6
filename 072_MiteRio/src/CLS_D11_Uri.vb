' Reads sales slips (one header plus its detail lines) into in-memory structures and writes an
' edited slip back to the database, along with the tables derived from it. Each read runs one SQL
' statement built from the shared m_Joken search condition. It folds consecutive result rows into
' a header and its body list, starting a new line when MEI_SEQ changes, and also when DATA_NO
' changes if several slips are read. UpdateOneDenpyo drives the write path. It locks order
' headers, the customer master and the sales header in that order, then rewrites the header and
' deletes the derived rows keyed by the slip's data number. Next it applies each body line by its
' add, delete or update instruction, refreshes the last-price masters, rebuilds the derived rows
' and recomputes shipment and stock flags on the linked order lines. All SQL goes through the
' shared m_Com01 object, and the whole update runs in one transaction when the caller lets this
' class own it.
Imports FKDef = Fk_Common.Def_Common

Partial Public Class CLS_D11_Uri
#Region " 定数定義 "
    ''' <summary>クラス名（メッセージボックス用）</summary>
    Const C_CLASS_NAME As String = "CLS_D11_Uri"
    ''' <summary>前回計上済み</summary>
    Const C_BIKOU_SUMI_TOKSK_KESSAN As String = "前回計上済み"
#End Region

#Region " メンバ変数定義 "
    ''' <summary>COM01クラス</summary>
    Private m_Com01 As Com01
    ''' <summary>検索条件</summary>
    Public m_Joken As gtypSearch
    ''' <summary>伝区リスト（全伝区）</summary>
    Private m_denkuUriAll() As FK07.gtypFK07Denku
    ''' <summary>商品分類リスト（全商品分類）</summary>
    Private m_hinsyuAll() As FK07.gtypFK07Hinsyu

    ''' <summary>出荷クラス</summary>
    Private m_clsSyukka As CLS_D08_Syukka

#End Region

#Region " コンストラクタ "
    ''' <summary>
    ''' コンストラクタ	
    ''' </summary>
    ''' <param name="PI_Com01">COM01を参照渡し</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Failures are collected in strErrMsg and shown in one warning box from the Finally block.
        ' Exit Sub inside the Try still passes through Finally, so every early exit displays its
        ' message. The object is then only partly set up: for example, m_clsSyukka stays Nothing
        ' when either master list fails to load.
        Dim strErrMsg As String = ""
        Dim nRet As Integer

        Try

            ' A Nothing connection object stops construction before any master is read, because
            ' the read and write methods of this class run their SQL through m_Com01.
            If PI_Com01 Is Nothing Then
                strErrMsg = "初期化エラー  PI_Com01がNothingです"
                Exit Sub
            End If
            m_Com01 = PI_Com01
            ' Resetting m_Joken gives the read methods a known starting condition. GetOneDenpyo
            ' overwrites it on every call, while GetDenpyoLst uses whatever range the caller has
            ' put into it.
            m_Joken.Initialize()

            ' Loads the slip-type list for category "5" into m_denkuUriAll. A return of 15 is
            ' turned into a "master data is short" message; any other nonzero code keeps the text
            ' the loader itself wrote into strErrMsg.
            nRet = FK07.FK07_SetDenkuLst("5", m_denkuUriAll, Nothing, strErrMsg, 1, "", False)
            If nRet <> 0 Then
                If nRet = 15 Then
                    strErrMsg = "システムエラーです。" & vbCrLf & _
                                "（伝区マスタのデータが不足しています。）"
                End If
                Exit Sub
            End If
            
            ' Same pattern for the product-category list: 15 means the category master lacks data,
            ' and other failures keep the loader's own message.
            nRet = FK07.FK07_SetHinsyuLst(m_hinsyuAll, Nothing, strErrMsg, True)
            If nRet <> 0 Then
                If nRet = 15 Then
                    strErrMsg = "システムエラーです。" & vbCrLf & _
                                "（商品分類マスタのデータが不足しています）"
                End If
                Exit Sub
            End If

            ' Created last, so it exists only when both master lists loaded without error.
            m_clsSyukka = New CLS_D08_Syukka(FK01.gcnnMain)

        Catch ex As Exception
            ' Exceptions are not rethrown; they reach the user only through the message box in
            ' Finally.
            strErrMsg = ex.Message
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_CLASS_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region

#Region " DB読込 "
    ''' <summary>
    ''' 単票データの読込 (データＮＯ指定)
    ''' </summary>
    ''' <param name="PI_DataNo">    (INP) データNo </param>
    ''' <param name="PO_Struct">    (OUT) 売上データ（全体）</param>
    ''' <param name="PO_ErrMsg">    (OUT) エラーの場合、エラーメッセージ</param>
    ''' <param name="PI_GetHdOnly"> (INP) True:ヘッダのみ取得 </param>
    ''' <returns>Integer  0:正常</returns>
    ''' <remarks></remarks>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypUriHd _
                                , ByRef PO_ErrMsg As String, Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        ' Return codes: 0 on success; 15 when the adapter reports no matching data, with PO_ErrMsg
        ' left empty; -255 for every other failure, with PO_ErrMsg set. On failure PO_Struct may
        ' already hold the header and some lines, so callers should check the code before using
        ' it.
        Dim nRtn As Integer = -255
        Dim comErr As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Dim dt As DataTable
        Dim dr As DataRow
        Dim i As Integer
        Dim nowMeiSEQ As Integer
        Dim uriBd As gtypUriBd

        Try
            PO_ErrMsg = ""

            '検索条件設定
            With m_Joken
                ' The search condition is a shared field, so this call replaces any range a caller
                ' set up for GetDenpyoLst. Both bounds equal the requested data number so that the
                ' SQL selects exactly one slip.
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            ' PI_GetHdOnly is passed through so the SQL can leave out body data. Either way, the
            ' first result row supplies the header fields.
            strSQL = MakeSqlRead(PI_GetHdOnly)

            ds = New DataSet
            comErr = m_Com01.ExecuteAdapter(strSQL, ds, "")
            If comErr <> 0 Then
                ' Com01Err.Inv is mapped to 15 without a message, so callers can tell "slip not
                ' found" apart from a read error, which returns -255 with text.
                If comErr = Com01Def.Com01Err.Inv Then
                    nRtn = 15
                Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。"
                End If
                Exit Try
            End If
            dt = ds.Tables(0)


            'ヘッダデータ設定
            dr = dt.Rows(0)
            ' The header is filled from the first row alone; later rows are read only for line
            ' fields.
            SetToStructHd(dr, PO_Struct)

            If PI_GetHdOnly Then
                '明細データは取得しない
            Else
                'ボディデータ設定
                uriBd = New gtypUriBd()
                ' -255 is a sentinel meaning no line has started yet. It suppresses the flush on
                ' the first row and relies on -255 never being a real MEI_SEQ.
                nowMeiSEQ = -255
                For i = 0 To dt.Rows.Count - 1
                    dr = dt.Rows(i)

                    If (CInt(dr.Item("MEI_SEQ")) <> nowMeiSEQ) Then

                        ' When MEI_SEQ changes, the line built so far is appended before the next
                        ' one starts. Max_MEI_SEQ is raised along the way, so it ends as the
                        ' largest sequence in the slip.
                        If (nowMeiSEQ <> -255) Then
                            If (PO_Struct.Max_MEI_SEQ < uriBd.MEI_SEQ) Then
                                PO_Struct.Max_MEI_SEQ = uriBd.MEI_SEQ
                            End If
                            PO_Struct.Bd.Add(uriBd)
                        End If

                        'MEI_SEQ変わった（レコードの先頭が通常行でない場合はエラー）
                        nowMeiSEQ = CInt(dr.Item("MEI_SEQ"))

                        ' A group whose first row is not a normal row aborts the whole read with
                        ' -255. The message names the data number and line sequence, and lines
                        ' already appended stay in PO_Struct.
                        If CInt(dr.Item("GYO_SYU_FL")) <> FKDef.genmGyoSyuFl.NrmLine Then
                            '「0：通常行」じゃない場合はエラー
                            PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
                                        "行種類フラグが「0：通常行」のレコードがありません。" & vbCrLf & _
                                        "（売上データボディ　売上データNo[" & CInt(dr.Item("DATA_NO")) & "]　売上明細SEQ[" & CInt(dr.Item("MEI_SEQ")) & "]）"
                            Exit Try

                        Else
                            'uriBd作成開始
                            SetToStructBd(dr, uriBd)
                        End If

                    Else
                        'MEI_SEQ同じ
                        Select Case CInt(dr.Item("GYO_SYU_FL"))
                            ' Only KihonLine rows may follow the normal row of the same line; any
                            ' other flag value aborts the read with a message naming the line.
                            Case FKDef.genmGyoSyuFl.KihonLine
                                SetToStructBd2(dr, uriBd.KihonLine)
                            Case Else
                                PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
                                            "行種類フラグが不正なレコードが存在しています。" & vbCrLf & _
                                            "（売上データボディ　売上データNo[" & CInt(dr.Item("DATA_NO")) & "]　売上明細SEQ[" & CInt(dr.Item("MEI_SEQ")) & "]）"
                                Exit Try
                        End Select
                    End If

                Next
                ' The last line has no following row to trigger its flush, so it is appended here.
                ' The sentinel check keeps this from adding an empty line when no body row was
                ' processed.
                If (nowMeiSEQ <> -255) Then
                    If (PO_Struct.Max_MEI_SEQ < uriBd.MEI_SEQ) Then
                        PO_Struct.Max_MEI_SEQ = uriBd.MEI_SEQ
                    End If
                    PO_Struct.Bd.Add(uriBd)
                End If

            End If

            dt = Nothing
            nRtn = 0

        Catch ex As Exception
            ' Frame 0 of a freshly built StackTrace is the current method, so the message ends
            ' with this class's type name and the method name.
            Dim errSTrace As New StackTrace()
            Dim framefirst As StackFrame = errSTrace.GetFrame(0) '最後のStackFrameを取得する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        framefirst.GetMethod.ReflectedType.ToString() & vbCrLf & framefirst.GetMethod.Name

        Finally
            Try
                ' The DataSet is disposed on every exit path. An exception during disposal is
                ' swallowed so that it cannot replace the result already decided.
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '! 処理なし
            End Try

        End Try

        Return nRtn
    End Function

    ''' <summary>
    ''' 複数データの読込
    ''' </summary>
    ''' <param name="PO_DataList">  (OUT) データリスト</param>
    ''' <param name="PO_ErrMsg">    (OUT) エラーの場合、エラーメッセージ</param>
    ''' <param name="PI_GetHdOnly"> (INP) True:ヘッダのみ取得 </param>
    ''' <returns>Integer  0:正常</returns>
    ''' <remarks></remarks>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypUriHd) _
                               , ByRef PO_ErrMsg As String, Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        ' Reads every slip matching the current m_Joken, which the caller must set beforehand
        ' because this method never touches it. Return codes match GetOneDenpyo: 0, 15 for no
        ' data, or -255 with a message. The list is cleared first, so after a failure it holds
        ' only the slips completed before the error.
        Dim nRtn As Integer = -255
        Dim comErr As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Dim dt As DataTable
        Dim uriHd As gtypUriHd
        Dim uriBd As gtypUriBd
        Dim dr As DataRow
        Dim i As Integer
        Dim nowDataNo As Integer
        Dim nowMeiSEQ As Integer


        Try
            PO_ErrMsg = ""

            '検索条件設定
            If PO_DataList Is Nothing Then
                ' A Nothing list is rejected rather than created, because the caller owns the list
                ' instance the results are returned in.
                PO_ErrMsg = "売上データを設定するリストがNothingです"
                Exit Try
            End If
            PO_DataList.Clear()

            strSQL = MakeSqlRead(PI_GetHdOnly)

            ds = New DataSet
            comErr = m_Com01.ExecuteAdapter(strSQL, ds, "")
            If comErr <> 0 Then
                If comErr = Com01Def.Com01Err.Inv Then
                    nRtn = 15
                Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。"
                End If
                Exit Try
            End If
            dt = ds.Tables(0)

            If PI_GetHdOnly Then
                'ヘッダデータのみ取得

                uriHd = New gtypUriHd()
                ' Header-only mode expects rows ordered by DATA_NO and emits one header each time
                ' the data number changes. The first row seeds uriHd, so the loop's first
                ' comparison matches and adds nothing. With DATA_NO 10, 10, 11, slip 10 is added
                ' when the third row arrives and slip 11 after the loop.
                dr = dt.Rows(0)
                SetToStructHd(dr, uriHd)

                For i = 0 To dt.Rows.Count - 1
                    dr = dt.Rows(i)
                    If (CInt(dr.Item("DATA_NO")) <> uriHd.DATA_NO) Then
                        PO_DataList.Add(uriHd)
                        'ヘッダデータ設定
                        SetToStructHd(dr, uriHd)
                    End If
                Next
                ' The last slip has no following row to trigger its addition, so it is added here;
                ' at least one row exists, because row 0 was already read.
                PO_DataList.Add(uriHd)

            Else
                'ボディデータ設定
                uriHd = New gtypUriHd()
                uriBd = New gtypUriBd()
                ' Both sentinels start at -255, so the first row counts as a change of slip and of
                ' line without flushing anything.
                nowDataNo = -255
                nowMeiSEQ = -255
                For i = 0 To dt.Rows.Count - 1
                    dr = dt.Rows(i)

                    ' A line boundary is any change of DATA_NO or MEI_SEQ. Checking both matters
                    ' because two consecutive slips can each start with a line of the same
                    ' sequence, such as (10, 1) followed by (11, 1).
                    If (CInt(dr.Item("DATA_NO")) <> nowDataNo) OrElse (CInt(dr.Item("MEI_SEQ")) <> nowMeiSEQ) Then

                        ' The finished line is appended to its own header before a slip change is
                        ' handled, so a line never lands in the next slip's body list.
                        If (nowMeiSEQ <> -255) Then
                            If (uriHd.Max_MEI_SEQ < uriBd.MEI_SEQ) Then
                                uriHd.Max_MEI_SEQ = uriBd.MEI_SEQ
                            End If
                            uriHd.Bd.Add(uriBd)
                        End If

                        ' On a new data number, the previous header, now holding all its lines,
                        ' goes into the list, and uriHd is refilled from the current row.
                        If CInt(dr.Item("DATA_NO")) <> nowDataNo Then
                            'DATA_NO変わった
                            If nowDataNo <> -255 Then
                                PO_DataList.Add(uriHd)
                            End If

                            'ヘッダデータ設定
                            SetToStructHd(dr, uriHd)

                            nowDataNo = CInt(dr.Item("DATA_NO"))
                        End If

                        'MEI_SEQ変わった（レコードの先頭が通常行でない場合はエラー）
                        nowMeiSEQ = CInt(dr.Item("MEI_SEQ"))

                        ' As in the single-slip read, each line group must open with a normal row;
                        ' otherwise the read stops with -255 and a message naming the data number
                        ' and sequence.
                        If CInt(dr.Item("GYO_SYU_FL")) <> FKDef.genmGyoSyuFl.NrmLine Then
                            '「0：通常行」じゃない場合はエラー
                            PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
                                        "行種類フラグが「0：通常行」のレコードがありません。" & vbCrLf & _
                                        "（売上データボディ　売上データNo[" & CInt(dr.Item("DATA_NO")) & "]　売上明細SEQ[" & CInt(dr.Item("MEI_SEQ")) & "]）"
                            Exit Try

                        Else
                            'uriBd作成開始
                            SetToStructBd(dr, uriBd)
                        End If
                    Else
                        'データNOとMEI_SEQ同じ
                        Select Case CInt(dr.Item("GYO_SYU_FL"))
                            Case FKDef.genmGyoSyuFl.KihonLine
                                SetToStructBd2(dr, uriBd.KihonLine)
                            Case Else
                                PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
                                            "行種類フラグが不正なレコードが存在しています。" & vbCrLf & _
                                            "（売上データボディ　売上データNo[" & CInt(dr.Item("DATA_NO")) & "]　売上明細SEQ[" & CInt(dr.Item("MEI_SEQ")) & "]）"
                                Exit Try
                        End Select
                    End If

                Next
                ' After the loop, the last line goes to the last slip, which is then added. With
                ' rows (10,1), (10,2), (11,1), slip 10 is added when (11,1) arrives and slip 11 is
                ' added here.
                If (nowMeiSEQ <> -255) Then
                    If (uriHd.Max_MEI_SEQ < uriBd.MEI_SEQ) Then
                        uriHd.Max_MEI_SEQ = uriBd.MEI_SEQ
                    End If
                    uriHd.Bd.Add(uriBd)
                End If

                If (nowDataNo <> -255) Then
                    PO_DataList.Add(uriHd)
                End If

            End If
            dt = Nothing
            nRtn = 0

        Catch ex As Exception
            Dim errSTrace As New StackTrace()
            Dim framefirst As StackFrame = errSTrace.GetFrame(0) '最後のStackFrameを取得する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        framefirst.GetMethod.ReflectedType.ToString() & vbCrLf & framefirst.GetMethod.Name

        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '! 処理なし
            End Try

        End Try

        Return nRtn
    End Function

#End Region

    ' Merged from 065_MiteRio/src/CLS_D11_Uri.UpdateSlip.vb, 065_MiteRio/src/CLS_D11_Uri.vb, 065_MiteRio/src/CLS_D11_Uri.DetailTable.vb, 065_MiteRio/src/CLS_D11_Uri.LogsAndMasters.vb, 065_MiteRio/src/CLS_D11_Uri.Ledgers.vb, 065_MiteRio/src/CLS_D11_Uri.SlipTypes.vb, 065_MiteRio/src/CLS_D11_Uri.HelperTypes.vb, 065_MiteRio/src/CLS_D11_Uri.RowToStruct.vb, 065_MiteRio/src/CLS_D11_Uri.DeleteSlip.vb, 065_MiteRio/src/CLS_D11_Uri.CollectionAndLocks.vb, 065_MiteRio/src/CLS_D11_Uri.OrderShipment.vb: members that callers use and this copy lacks.
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypUriHd, _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByVal PI_OldKeijoFl As Integer, _
                                    ByVal PI_OldSimeYmd As String, _
                                    ByRef PO_ErrMsg As String, _
                                    ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean, _
                                    Optional ByVal PI_RecalcGenka As Boolean = False, _
                                    Optional ByVal PI_RirekiKousinFl As Boolean = True) As Integer
        ' Return codes: C_OK on success; -100 or -150 passed on from a lock step; -255 for any
        ' other failure, with PO_ErrMsg set. Every early exit jumps to PROC_EXIT. Leaving the Try
        ' block that way still runs Finally, so a transaction begun here is rolled back. Each
        ' entry of PI_HdStruct.Bd carries a KousinSiji value (Add, Del or Upd) that decides how
        ' the line is written.
        Dim w_JyutyuSyukkaNo As Integer
        Dim w_RecCount As Integer
        Dim Ret As Integer
        Dim w_Return As Integer = -255
        ' True only between a successful BeginTrans and the Commit; Finally reads it to decide
        ' whether to roll back.
        Dim w_TrnsFlg As Boolean = False
        Dim w_EndTnk() As typEndTnk
        Dim w_TokNouHinSurArg As typTokNouHinSurArg
        Dim w_ZaikoSur_Nou As Decimal
        Dim w_Last_End_Day As String

        Dim wTyp_JyuUpd As typJyuUpd
        Dim wTypHoyu_JyuUpd As typJyuUpd

        Dim wA_TyptyuUpd As New List(Of typJyuUpd)

        Dim wgTyp_UriBd As gtypUriBd
        Dim wstrBuf As String
        ' Collects distinct "JDATA_NO,JMEI_SEQ" strings for the order lines this slip touches. At
        ' the end they drive the recomputation of shipment flags and stock flags on those order
        ' lines.
        Dim wA_JDataAndJMeiSeq As New List(Of String)

        w_TokNouHinSurArg = New typTokNouHinSurArg
        w_ZaikoSur_Nou = 0
        w_Last_End_Day = ""

        wgTyp_UriBd = New gtypUriBd

        Try
            wA_JDataAndJMeiSeq.Clear()

            PO_ErrMsg = ""
            'エンドテンク単価チェック用の変数のメモリ取得
            '（1スタートにしておくと以降のコードが記述がシンプルになる）
            ReDim w_EndTnk(0)
            '通常伝票は処理可
            '請求時一括消費税伝票の場合は、この関数は使えない
            If PI_HdStruct.DEN_NO = 999999999 Then
                PO_ErrMsg = "請求時一括消費税伝票の更新処理をこの関数で行うことはできません。" & vbCrLf & _
                            "UpdateOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf & _
                            "（PI_HdStruct.DATA_NO = " & CStr(PI_HdStruct.DATA_NO) & "、" & _
                              "PI_HdStruct.DEN_NO = '" & CStr(PI_HdStruct.DEN_NO) & "'）" & vbCrLf & _
                            vbCrLf & "<CLS_D11_Uri.UpdateOneDenpyo関数>"

                GoTo PROC_EXIT
            End If

            '受注ヘッダーの更新対象リストを作成
            Ret = MakeJyuUpdList(enmKouSiji.Upd, PI_HdStruct, wA_TyptyuUpd, PO_ErrMsg)
            If Ret <> 0 Then
                If Ret = -100 Then
                    w_Return = -100
                End If
                GoTo PROC_EXIT
            End If

            '**********************************************************************************
            '20140120 伝票日付について入力可能年月日[自][至]でチェックを行うよう追加
            '  年月日（自）のチェック
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' Both bounds of the allowed slip-date window are optional, and a blank bound is
                ' skipped. Dates are compared as strings, which orders them correctly only when
                ' both sides use the same fixed-width digit format.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    GoTo PROC_EXIT
                End If
            End If
            '  年月日（至）のチェック
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    GoTo PROC_EXIT
                End If
            End If
            '**********************************************************************************

            If PI_CanCommit = True Then
                'トランザクションの開始
                Ret = m_Com01.BeginTrans()
                ' With PI_CanCommit False, no transaction is started, committed or rolled back
                ' here; the caller's transaction state is left as it is.
                If Ret <> C_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo PROC_EXIT
                Else
                    w_TrnsFlg = True
                End If
            End If

            '============================================================================
            'データロック
            '============================================================================
            For w_RecCount = 0 To wA_TyptyuUpd.Count - 1
                ' Each order header is locked and then immediately updated. A lock result of 0
                ' proceeds to the update. -150 skips this header without treating it as a failure,
                ' -100 ends the call with -100, and any other code ends it with -255.
                wTypHoyu_JyuUpd = wA_TyptyuUpd(w_RecCount)

                'データのロック　受注ヘッダー
                Ret = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, _
                                        wTypHoyu_JyuUpd.JDATA_NO, _
                                        PO_ErrMsg, _
                                        wTypHoyu_JyuUpd.CNTER)
                wTypHoyu_JyuUpd = Nothing
                Select Case Ret
                    Case 0
                        'データの更新　受注ヘッダー
                        wTyp_JyuUpd = wA_TyptyuUpd(w_RecCount)
                        Ret = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD, _
                                                wTyp_JyuUpd.JDATA_NO, _
                                                PO_ErrMsg)
                        wTyp_JyuUpd = Nothing
                        If Ret <> C_OK Then GoTo PROC_EXIT
                    Case -150
                    Case -100
                        w_Return = Ret
                        GoTo PROC_EXIT
                    Case Else
                        GoTo PROC_EXIT
                End Select
            Next w_RecCount

            'データのロック　得意先マスタ
            If (PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi) And _
               (Not PI_RecalcGenka) Then
                '売上伝票で、「既に売上計上されている伝票」では
                '伝票の締日を対象とする
                Ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, _
                                     PI_HdStruct.CNTER_Tok, _
                                     PI_HdStruct.SIME_YMD)
            Else
                ' When the slip is already posted (KEIJO_FL Sumi) and no cost recalculation is
                ' requested, the customer lock above is taken with the slip's close date;
                ' otherwise it uses a blank date. Both calls pass CNTER_Tok from the slip
                ' structure.
                Ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, _
                                     PI_HdStruct.CNTER_Tok, "")
            End If

            ' Unlike the order headers, a -150 from the customer lock ends the call, returning
            ' -150 just as -100 is returned.
            Select Case Ret
                Case 0
                    '処理続行
                Case -150, -100
                    w_Return = Ret
                    GoTo PROC_EXIT
                Case Else
                    GoTo PROC_EXIT
            End Select

            'データのロック　売上ヘッダー
            Ret = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, _
                                  PI_HdStruct.DATA_NO, _
                                  PO_ErrMsg, _
                                  PI_HdStruct.CNTER)
            ' The sales header lock passes the CNTER value held in PI_HdStruct and handles results
            ' the same way as the customer lock.
            Select Case Ret
                Case 0
                    '処理続行
                Case -150, -100
                    w_Return = Ret
                    GoTo PROC_EXIT
                Case Else
                    GoTo PROC_EXIT
            End Select


            '旧・計上済ならば、旧締日の「最終売上計上日」を更新する
            If PI_OldKeijoFl = 1 Then
                ' If the slip was posted before this edit (PI_OldKeijoFl 1), the period of its old
                ' close date is flagged too. That way both the old and the new close period are
                ' marked when an edit moves a slip between them. The slip's customer code is
                ' passed where Update_M32_TOKSK_SimegoOnly matches SEQSK_CD.
                Ret = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.TOKSK_CD, _
                                                  PI_OldSimeYmd, _
                                                  PI_MntYmd, _
                                                  PO_ErrMsg)
                If Ret <> C_OK Then GoTo PROC_EXIT
            End If
            '新締日の「最終売上計上日」を更新する
            Ret = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.TOKSK_CD, _
                                              PI_HdStruct.SIME_YMD, _
                                              PI_MntYmd, _
                                              PO_ErrMsg)
            If Ret <> C_OK Then GoTo PROC_EXIT


            'データの更新　売上ヘッダー
            Ret = Update_D11_URI_HD(PI_HdStruct, _
                                    PI_MntYmd, _
                                    PO_ErrMsg)
            If Ret <> C_OK Then GoTo PROC_EXIT

            '売上入金計算テーブルからも削除
            Ret = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, _
                                      PI_HdStruct.DATA_NO, _
                                      False, _
                                      PO_ErrMsg)
            If Ret <> C_OK Then GoTo PROC_EXIT
            '請求データ作成テーブルからも削除
            Ret = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, _
                                  PI_HdStruct.DATA_NO, _
                                  False, _
                                  PO_ErrMsg)
            If Ret <> C_OK Then GoTo PROC_EXIT

            '倉庫在庫データからも削除
            Ret = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, _
                                       PI_HdStruct.DATA_NO, _
                                       PO_ErrMsg)
            If Ret <> C_OK Then GoTo PROC_EXIT

            '回収予定データからも削除
            If CInt(PI_HdStruct.AutoMake_KaisyuYoteiData) <> 0 Then
                Ret = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, _
                                              PI_HdStruct.DATA_NO, _
                                              PO_ErrMsg)
                If Ret <> C_OK Then GoTo PROC_EXIT
            End If

            '新伝票のボディデータを順に反映していく
            For w_RecCount = 0 To PI_HdStruct.Bd.Count() - 1

                ' Lines are handled in list order. Each one is taken into wgTyp_UriBd, processed
                ' by its KousinSiji value, and written back to the same index at the end of the
                ' iteration.
                wgTyp_UriBd = PI_HdStruct.Bd(w_RecCount)


                If wgTyp_UriBd.JDATA_NO <> 0 Then
                    wstrBuf = CStr(wgTyp_UriBd.JDATA_NO) & "," & CStr(wgTyp_UriBd.JMEI_SEQ)
                    If wA_JDataAndJMeiSeq.IndexOf(wstrBuf) = -1 Then wA_JDataAndJMeiSeq.Add(wstrBuf)
                End If

                ' 更新フラグ毎に処理を振り分け
                Select Case wgTyp_UriBd.KousinSiji
                    '新明細追加
                    Case enmKouSiji.Add
                        'データの更新　売上ボディ
                        Ret = Insert_D12_URI_BD(PI_HdStruct.KAISYA_CD, _
                                                PI_HdStruct.DATA_NO, _
                                                wgTyp_UriBd, _
                                                PI_MntYmd, _
                                                PO_ErrMsg)
                        ' For an added line, the body row is inserted first. A line linked to an
                        ' order line (JMEI_SEQ > 0) then also gets a new shipment-history row in
                        ' D08.
                        If Ret <> C_OK Then GoTo PROC_EXIT


                        '「日付出荷」データの新規挿入
                        '  ・更新対象:D08（受注の明細行データの出荷）
                        If wgTyp_UriBd.JMEI_SEQ > 0 Then

                            '2021/08/30 INSERTされるレコードの出荷№を取得する
                            Ret = GetSyukkaNoMax(PI_HdStruct.KAISYA_CD, wgTyp_UriBd.JDATA_NO, wgTyp_UriBd.JMEI_SEQ, w_JyutyuSyukkaNo, 0, PO_ErrMsg)
                            ' The new shipment number is the current maximum for that order line
                            ' plus one. With existing numbers 1 and 2 the new row gets 3; with
                            ' none, the helper yields 0 and the row gets 1.
                            If Ret <> C_OK Then GoTo PROC_EXIT

                            Dim w_Sql As String

                            ' The shipment date is the delivery date HAIT_YMD when it is filled
                            ' in, else the slip date. The update branch and the stock rebuild use
                            ' the same rule.
                            If Trim(PI_HdStruct.HAIT_YMD) = "" Then
                                w_Sql = Trim(PI_HdStruct.DEN_YMD)
                            Else
                                w_Sql = Trim(PI_HdStruct.HAIT_YMD)
                            End If
                            Ret = Insert_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD, _
                                                        wgTyp_UriBd.JDATA_NO, _
                                                        wgTyp_UriBd.JYU_NO, _
                                                        wgTyp_UriBd.JMEI_SEQ, _
                                                        w_JyutyuSyukkaNo + 1, _
                                                        PI_HdStruct.DATA_NO, _
                                                        wgTyp_UriBd.MEI_SEQ, _
                                                        w_Sql, _
                                                        wgTyp_UriBd.SOUKO_CD, _
                                                        wgTyp_UriBd.HIN_CD, _
                                                        wgTyp_UriBd.SUNPOU_1, _
                                                        wgTyp_UriBd.SUNPOU_2, _
                                                        wgTyp_UriBd.SUNPOU_3, _
                                                        wgTyp_UriBd.SUNPOU_4, _
                                                        wgTyp_UriBd.INSU, _
                                                        wgTyp_UriBd.JUR, _
                                                        wgTyp_UriBd.URI_NAGASA, _
                                                        wgTyp_UriBd.SUR, _
                                                        wgTyp_UriBd.KIN, _
                                                        PI_MntYmd, _
                                                        PO_ErrMsg)
                            If Ret <> C_OK Then GoTo PROC_EXIT
                        End If

                    ' A deleted line removes its body row, its D08 shipment rows when it is linked
                    ' to an order line, and its D16 rows, each filtered by the line's MEI_SEQ.
                    Case enmKouSiji.Del
                        'データの更新　売上ボディ
                        Ret = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, wgTyp_UriBd.MEI_SEQ)
                        If Ret <> C_OK Then GoTo PROC_EXIT

                        If wgTyp_UriBd.JMEI_SEQ > 0 Then
                            If PI_AutoUpdate_JyuSyukkaFl AndAlso 0 < wgTyp_UriBd.SyukkaCnt_Other AndAlso wgTyp_UriBd.DENKU_CD.Trim <> "590" Then
                                Select Case wgTyp_UriBd.Hin_SUR_KANRI_KBN
                                    Case FKDef.genmSurKanriKbn.KanriJur
                                        If (wgTyp_UriBd.SyukkaJur_Other >= wgTyp_UriBd.JyuJur) Then
                                        Else
                                        End If
                                    Case Else
                                        If (wgTyp_UriBd.SyukkaInsu_Other >= wgTyp_UriBd.JyuInsu) Then
                                        Else
                                        End If
                                End Select
                            End If
                            'データの更新　日付出荷データの削除
                            Ret = Delete_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, wgTyp_UriBd.MEI_SEQ)
                            If Ret <> C_OK Then GoTo PROC_EXIT
                        End If

                        'データの更新　売上消込データ
                        Ret = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, wgTyp_UriBd.MEI_SEQ)
                        If Ret <> C_OK Then GoTo PROC_EXIT
                        '既存明細変更
                    Case enmKouSiji.Upd
                        'データの更新　売上ボディ
                        Ret = Update_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, wgTyp_UriBd, PI_MntYmd, PO_ErrMsg)
                        ' An updated line rewrites its body row by DATA_NO and MEI_SEQ. Both this
                        ' update and the D08 update below fail when no row matches, so an Upd line
                        ' must already exist in D12 and, if linked to an order line, in D08.
                        If Ret <> C_OK Then GoTo PROC_EXIT

                        '「日付出荷」データの更新
                        '  ・更新対象:D08（受注の明細行データの出荷）
                        If wgTyp_UriBd.JMEI_SEQ > 0 Then

                            Dim w_Sql As String

                            'データの更新　日付出荷データの更新
                            If Trim(PI_HdStruct.HAIT_YMD) = "" Then
                                w_Sql = Trim(PI_HdStruct.DEN_YMD)
                            Else
                                w_Sql = Trim(PI_HdStruct.HAIT_YMD)
                            End If

                            Ret = Update_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD, _
                                                        PI_HdStruct.DATA_NO, _
                                                        wgTyp_UriBd.MEI_SEQ, _
                                                        w_Sql, _
                                                        wgTyp_UriBd.SOUKO_CD, _
                                                        wgTyp_UriBd.HIN_CD, _
                                                        wgTyp_UriBd.SUNPOU_1, _
                                                        wgTyp_UriBd.SUNPOU_2, _
                                                        wgTyp_UriBd.SUNPOU_3, _
                                                        wgTyp_UriBd.SUNPOU_4, _
                                                        wgTyp_UriBd.INSU, _
                                                        wgTyp_UriBd.JUR, _
                                                        wgTyp_UriBd.URI_NAGASA, _
                                                        wgTyp_UriBd.SUR, _
                                                        wgTyp_UriBd.KIN, _
                                                        PI_MntYmd, _
                                                        PO_ErrMsg)
                            If Ret <> C_OK Then GoTo PROC_EXIT
                        End If

                End Select

                ' 以下処理は上記処理種別にかかわらず共通
                With wgTyp_UriBd
                    ' Added and changed lines flagged TANKA_UPD_FL Kousin, with a product code and
                    ' a nonzero price, record their price as a last price. Deleted lines never
                    ' change the price masters.
                    Select Case .KousinSiji
                        Case enmKouSiji.Add, enmKouSiji.Upd
                            If .TANKA_UPD_FL = FKDef.genmTankaUpdFl.Kousin Then
                                If Trim(.HIN_CD) <> "" Then
                                    If .TANKA <> 0 Then
                                        'エンドテンク配列に追加
                                        AddToEndTnkArray(w_EndTnk, PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, _
                                                         .HIN_CD, .TANKA_KBN, .TANKA, .ZEIRIT)
                                        '
                                        Call w_TokNouHinSurArg.Initialize()
                                        ' The quantity-tier record is built and written per line.
                                        ' Product-master and customer-price updates are only
                                        ' queued in w_EndTnk here and are written once per product
                                        ' and price kind after the loop.
                                        w_TokNouHinSurArg.KAISYA_CD = PI_HdStruct.KAISYA_CD
                                        w_TokNouHinSurArg.TOKSK_CD = PI_HdStruct.TOKSK_CD
                                        w_TokNouHinSurArg.NOUNYU_CD = Trim(PI_HdStruct.NOUNYU_CD)
                                        w_TokNouHinSurArg.HIN_CD = .HIN_CD
                                        ' Price kind "K" looks up the tier by the weight JUR; any
                                        ' other kind uses SUR.
                                        If .TANKA_KBN = "K" Then
                                            w_TokNouHinSurArg.SUR = .JUR
                                        Else
                                            w_TokNouHinSurArg.SUR = .SUR
                                        End If
                                        w_TokNouHinSurArg.TANKA_KBN = .TANKA_KBN
                                        w_TokNouHinSurArg.TANKA = .TANKA             '実際のテンク単価
                                        w_TokNouHinSurArg.ZEIRIT = .ZEIRIT           '税率

                                        ' For tax-inclusive slips (DenUti) the price is converted
                                        ' to a tax-exclusive one: 1100 at ZEIRIT 10 gives 1100 ×
                                        ' 100 / 110 = 1000. The result is then rounded to
                                        ' FK01.gKetaTANKA_SYOSU_CALC decimals using the slip's
                                        ' TAX_HSU_FL setting. Other tax modes keep the price
                                        ' unchanged.
                                        If PI_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                            '①内税計算する場合
                                            '                税抜単価＝単価÷(１＋消費税率(%)/100)
                                            w_TokNouHinSurArg.ENDU_TNK_NUKI = w_TokNouHinSurArg.TANKA * 100 / (100 + w_TokNouHinSurArg.ZEIRIT)
                                            w_TokNouHinSurArg.ENDU_TNK_NUKI = CDec(Com07.COM07_RoundDecimal(CDbl(w_TokNouHinSurArg.ENDU_TNK_NUKI), FK01.gKetaTANKA_SYOSU_CALC, PI_HdStruct.TAX_HSU_FL, False))
                                        Else
                                            '②外税計算する場合
                                            '                税抜単価＝単価
                                            w_TokNouHinSurArg.ENDU_TNK_NUKI = w_TokNouHinSurArg.TANKA
                                        End If

                                        '納入先コード<>"" の場合は
                                        'まず納入先別商品の数量単価マスタを更新
                                        If w_TokNouHinSurArg.NOUNYU_CD <> "" Then
                                            ' When a delivery destination is set, its own tier row
                                            ' is handled first. The lock finds the smallest tier
                                            ' whose TO_SUR covers the quantity: with tiers 10, 50
                                            ' and 100 and a quantity of 30, it picks 50. A result
                                            ' of 15 (no tier) is skipped silently.
                                            Ret = Lock_M56_T_N_HIN_SUR_TNK(w_TokNouHinSurArg, _
                                                                    w_ZaikoSur_Nou, _
                                                                    w_Last_End_Day, _
                                                                    PO_ErrMsg)

                                            Select Case Ret
                                                Case 15
                                                    '存在しない場合は何もしない
                                                Case C_OK
                                                    ' The tier is updated only when the slip date is not
                                                    ' older than the tier's stored date, so editing an
                                                    ' old slip cannot overwrite a newer last price.
                                                    ' TO_SUR is set to the found tier so the update's
                                                    ' WHERE hits exactly that row.
                                                    If PI_HdStruct.DEN_YMD >= w_Last_End_Day Then
                                                        w_TokNouHinSurArg.TO_SUR = w_ZaikoSur_Nou
                                                        w_TokNouHinSurArg.ENDU_DAY = PI_HdStruct.DEN_YMD
                                                        Ret = Update_M56_T_N_HIN_SUR_TNK(w_TokNouHinSurArg, _
                                                                                         PI_MntYmd, _
                                                                                         PO_ErrMsg)
                                                        If Ret <> C_OK Then
                                                            GoTo PROC_EXIT
                                                        End If
                                                    End If
                                                Case Else
                                                    GoTo PROC_EXIT
                                            End Select
                                        End If

                                        '次に得意先別商品の数量単価マスタを更新
                                        w_TokNouHinSurArg.NOUNYU_CD = Space(7)
                                        Ret = Lock_M56_T_N_HIN_SUR_TNK(w_TokNouHinSurArg, _
                                                                      w_ZaikoSur_Nou, _
                                                                      w_Last_End_Day, _
                                                                      PO_ErrMsg)
                                        Select Case Ret
                                            Case 15
                                                '存在しない場合は何もしない
                                            Case C_OK
                                                If PI_HdStruct.DEN_YMD >= w_Last_End_Day Then
                                                    w_TokNouHinSurArg.TO_SUR = w_ZaikoSur_Nou
                                                    w_TokNouHinSurArg.ENDU_DAY = PI_HdStruct.DEN_YMD
                                                    Ret = Update_M56_T_N_HIN_SUR_TNK(w_TokNouHinSurArg, _
                                                                                     PI_MntYmd, _
                                                                                     PO_ErrMsg)
                                                    If Ret <> C_OK Then
                                                        GoTo PROC_EXIT
                                                    End If
                                                End If
                                            Case Else
                                                GoTo PROC_EXIT
                                        End Select

                                    End If
                                End If
                            End If
                    End Select
                End With

                ' Stores the processed line back into the slip at its index, so PI_HdStruct.Bd
                ' holds the lines as handled here.
                PI_HdStruct.Bd(w_RecCount) = wgTyp_UriBd
            Next w_RecCount


            '得意先品別単価マスタの更新
            For w_RecCount = 1 To w_EndTnk.Length() - 1

                ' Second pass, once per distinct product and price kind. The tax-exclusive price
                ' is derived as above; then the product master and the customer-product price
                ' master are updated, each only if the slip date is not before that master's
                ' stored date.
                If PI_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    '①内税計算する場合
                    '                税抜単価＝単価÷(１＋消費税率(%)/100)
                    w_EndTnk(w_RecCount).ENDU_TNK_NUKI = w_EndTnk(w_RecCount).TANKA * 100 / (100 + w_EndTnk(w_RecCount).ZEIRIT)
                    w_EndTnk(w_RecCount).ENDU_TNK_NUKI = CDec(Com07.COM07_RoundDecimal(CDbl(w_EndTnk(w_RecCount).ENDU_TNK_NUKI), FK01.gKetaTANKA_SYOSU_CALC, PI_HdStruct.TAX_HSU_FL, False))
                Else
                    '②外税計算する場合は、そのまま。
                    w_EndTnk(w_RecCount).ENDU_TNK_NUKI = w_EndTnk(w_RecCount).TANKA
                End If

                '商品マスタの更新
                Ret = Lock_M52_HIN(w_EndTnk(w_RecCount), _
                                   w_Last_End_Day, _
                                   PO_ErrMsg)
                ' 15 from the product lock means no product row exists. This aborts the whole
                ' update with a message naming the product code; lock and read errors also abort
                ' it.
                Select Case Ret
                    Case 0
                        If PI_HdStruct.DEN_YMD < w_Last_End_Day Then
                            'マスタより古い単価は無視する
                        Else
                            w_EndTnk(w_RecCount).ENDU_DAY = PI_HdStruct.DEN_YMD
                            Ret = Update_M52_HIN(w_EndTnk(w_RecCount), _
                                                 PI_MntYmd, _
                                                 PO_ErrMsg)
                            If Ret <> C_OK Then
                                GoTo PROC_EXIT
                            End If
                        End If
                    Case 15
                        PO_ErrMsg = "商品ｺｰﾄﾞ＝ " & w_EndTnk(w_RecCount).HIN_CD & " のデータが" & vbCrLf & _
                                    "商品マスタから削除されています。"
                        GoTo PROC_EXIT
                    Case Else
                        'エラー
                        GoTo PROC_EXIT
                End Select

                '得意先品別単価マスタの存在チェック
                Ret = Lock_M54_TOKSK_HIN_TNK(w_EndTnk(w_RecCount), _
                                               w_Last_End_Day, _
                                               PO_ErrMsg)
                ' For the customer-product price master, a missing row (15) is inserted with the
                ' slip date. An existing row follows the same date rule as the product master.
                Select Case Ret
                    Case 0
                        '既存のマスター行あり
                        If PI_HdStruct.DEN_YMD < w_Last_End_Day Then
                            'マスタより古い単価は無視する
                        Else
                            w_EndTnk(w_RecCount).ENDU_DAY = PI_HdStruct.DEN_YMD
                            Ret = Update_M54_TOKSK_HIN_TNK(w_EndTnk(w_RecCount), _
                                                    PI_MntYmd, _
                                                    PO_ErrMsg)
                            If Ret <> C_OK Then
                                GoTo PROC_EXIT
                            End If
                        End If
                    Case 15
                        w_EndTnk(w_RecCount).ENDU_DAY = PI_HdStruct.DEN_YMD

                        Ret = Insert_M54_TOKSK_HIN_TNK(w_EndTnk(w_RecCount), _
                                                PI_MntYmd, _
                                                PO_ErrMsg)
                        If Ret <> C_OK Then
                            GoTo PROC_EXIT
                        End If
                    Case Else
                        'エラー
                        GoTo PROC_EXIT
                End Select
            Next

            'データの挿入　売上入金計算テーブル
            Ret = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, _
                                      PI_HdStruct.DATA_NO, _
                                      PI_MntYmd, _
                                      PO_ErrMsg)
            If Ret <> C_OK Then GoTo PROC_EXIT
            'データの挿入　請求データ作成テーブル
            Ret = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, _
                                  PI_HdStruct.DATA_NO, _
                                  PI_MntYmd, _
                                  PO_ErrMsg)
            If Ret <> C_OK Then GoTo PROC_EXIT
            'データの挿入　倉庫在庫データ
            Ret = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, _
                                       PI_HdStruct.DATA_NO, _
                                       PI_MntYmd, _
                                       PO_ErrMsg)
            If Ret <> C_OK Then GoTo PROC_EXIT

            '計上区分<>計上済の時は、売上消込データを削除する
            If PI_HdStruct.KEIJO_FL <> FKDef.genmKeijoFl.Sumi Then
                ' An unposted slip keeps no D16 rows. Here -1 is passed instead of a single line
                ' sequence.
                Ret = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
                If Ret <> C_OK Then GoTo PROC_EXIT
            End If

            'データの挿入　回収予定データ
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                ' Collection-schedule rows are rebuilt from the slip's billing code, close date,
                ' total and schedule master record only when the slip requests a rebuild (ReMake).
                Ret = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, _
                                           PI_HdStruct.SIME_YMD, _
                                           PI_HdStruct.GokeiKin_for_KaisyuYoteiData, _
                                           PI_HdStruct.KaisyuMstRec, _
                                           PI_MntYmd, False, PO_ErrMsg, PI_HdStruct.DATA_NO, 0D)
                If Ret <> C_OK Then GoTo PROC_EXIT
            End If

            '受注明細の出荷フラグを更新する
            Ret = clsUriUpdate_D07_JYU_BD_SYUKKA_FL(wA_JDataAndJMeiSeq, PO_ErrMsg)
            ' Order-line shipment flags are recomputed before the stock flags, because the R32
            ' update that follows reads D07.SYUKKA_FL.
            If Ret <> C_OK Then GoTo PROC_EXIT

            '有効倉庫商品の更新
            Ret = clsUriUpdate_R32_YUKO_SOUKO_HIN(wA_JDataAndJMeiSeq, PO_ErrMsg)
            If Ret <> C_OK Then GoTo PROC_EXIT

            ' History logs are written only when the caller allows it and the global RIREKI_KBN
            ' setting is Yes. They log the header and all body lines with the Update log kind.
            If PI_RirekiKousinFl AndAlso FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '売上伝票更新履歴の記録(ログテーブル)
                'データの挿入　売上ヘッダー(ログテーブル)
                Ret = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                             PI_HdStruct.DATA_NO, _
                                             FKDef.genmLogKbn.Update, _
                                             PI_MntYmd, _
                                             PO_ErrMsg)
                If Ret <> C_OK Then GoTo PROC_EXIT

                'データの挿入　売上ボディ(ログテーブル)
                Ret = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                 PI_HdStruct.DATA_NO, _
                                                 FKDef.genmLogKbn.Update, _
                                                 PI_MntYmd, _
                                                 PO_ErrMsg)
                If Ret <> C_OK Then GoTo PROC_EXIT
            End If

            ' Commit clears w_TrnsFlg so the Finally block does not roll back a transaction that
            ' has already been committed.
            If PI_CanCommit = True Then
                'コミット
                m_Com01.Commit()
                '終わったのでフラグを落とす
                w_TrnsFlg = False
            End If

            w_Return = C_OK

        Catch ex As Exception
            ' An exception leaves the result at -255, or at a lock code if one was set earlier;
            ' the message names this method through frame 0.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            '関数内にて開始したトランザクションの場合のみ
            'ROLLBACKを行う
            If PI_CanCommit = True Then
                ' Rollback happens only for a transaction this call began and did not commit. It
                ' covers both exceptions and every jump to PROC_EXIT.
                If w_TrnsFlg = True Then
                    m_Com01.RollBack()
                    w_TrnsFlg = False
                End If
            End If
        End Try

        'プログラムの終了
PROC_EXIT:
        Return w_Return
    End Function
    ''' <summary>
    ''' Overload that also collects shipment totals per order line. It fills the header with
    ''' SetToStructHd_D11 from the first row, then treats every result row as one body line:
    ''' SetToStructBd appends the line to PO_Struct.Bd and updates PO_SyukkaInfo. Unlike the other
    ''' overload, it neither groups rows by MEI_SEQ nor checks GYO_SYU_FL. Returns 0, 15 for no
    ''' data, or -255 with a message.
    ''' </summary>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer,
                                 ByRef PO_Struct As gtypUriHd,
                                 ByRef PO_ErrMsg As String,
                                 ByVal PI_GetHdOnly As Boolean,
                                 ByRef PO_SyukkaInfo As List(Of CLS_D06_Jyu.gtypSyukkaInfo)) As Integer
        Const THIS_METHOD_NAME As String = C_CLASS_NAME & ".GetOneDenpyo"

        Dim RtnCD As Integer = -255
        Dim RtnCom01 As Com01Def.Com01Err
        Dim SqlStr As String
        Dim ds As DataSet = Nothing
        Dim dt As DataTable
        Dim dtR As DataRow
        Dim i As Integer

        Try
            PO_ErrMsg = ""
            ' Uses the same shared search condition as the other reads; both bounds set to one
            ' data number select a single slip.
            With m_Joken
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With
            SqlStr = MakeSqlRead_D11(PI_GetHdOnly)
            ds = New DataSet
            RtnCom01 = m_Com01.ExecuteAdapter(SqlStr, ds, "")
            If RtnCom01 <> Com01Def.Com01Err.Ok Then
                If RtnCom01 = Com01Def.Com01Err.Inv Then
                    RtnCD = 15
                    Exit Try
                Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。"
                    Exit Try
                End If
            End If
            dt = ds.Tables(0)
            dtR = dt.Rows(0)
            SetToStructHd_D11(dtR, PO_Struct)
            ' PO_SyukkaInfo is handed on as it is; when it is Nothing, SetToStructBd skips the
            ' shipment aggregation.
            If Not PI_GetHdOnly Then
                For i = 0 To dt.Rows.Count - 1
                    dtR = dt.Rows(i)
                    SetToStructBd(dtR, PO_Struct, PO_SyukkaInfo)
                Next i
            End If
            dt = Nothing
            RtnCD = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                    sf.GetMethod.ReflectedType.ToString & vbCrLf &
                    sf.GetMethod.Name
        Finally
            Try
                If Not (ds Is Nothing) Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
        Return (RtnCD)
    End Function
    ''' <summary>
    ''' Inserts one body row as a literal SQL string. Text values are embedded with single quotes
    ''' doubled, Unicode columns get an N prefix, and TRK_YMD, MNT_YMD and CHG_YMD all receive
    ''' PI_MntYmd. Returns 0 on success. A lock conflict, a duplicate key or any other failure
    ''' leaves -255 with a message naming the data number and line sequence.
    ''' </summary>
    Public Function Insert_D12_URI_BD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PI_BdStruct As gtypUriBd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Insert_D12_URI_BD = -255

        Try
            Dim Com01Err As Com01Def.Com01Err

            Dim wSql As New System.Text.StringBuilder

            Dim wExeCnt As Integer = 0

            PO_ErrMsg = ""

            '******************************************************************
            'SQL文の作成()
            '******************************************************************
            wSql.Length = 0
            wSql.AppendLine("INSERT INTO D12_URI_BD (")
            wSql.AppendLine(" KAISYA_CD, ")         '會社CD 
            wSql.AppendLine(" DATA_NO, ")           'データNo 
            wSql.AppendLine(" MEI_SEQ, ")           '明細SEQ 
            wSql.AppendLine(" LINE_NO, ")           '行NO 
            wSql.AppendLine(" DENKU_CD, ")          '伝区CD 
            wSql.AppendLine(" JDATA_NO, ")          '受データNo 
            wSql.AppendLine(" JYU_NO, ")            '受注NO 
            wSql.AppendLine(" JMEI_SEQ, ")          '受明細SEQ 
            wSql.AppendLine(" SOUKO_CD, ")          '倉庫CD 
            wSql.AppendLine(" HIN_CD, ")            '品CD 
            wSql.AppendLine(" LOT_RENBAN, ")        'ロット　連番 
            wSql.AppendLine(" LOT_NO, ")            'ロット　NO 
            wSql.AppendLine(" HIN_NM1, ")           '品名1 
            wSql.AppendLine(" SUNPOU_1, ")          '寸法1 
            wSql.AppendLine(" SUNPOU_2, ")          '寸法2 
            wSql.AppendLine(" SUNPOU_3, ")          '寸法3 
            wSql.AppendLine(" SUNPOU_4, ")          '寸法4 
            wSql.AppendLine(" KOUSA_1_P, ")         '公差1上 
            wSql.AppendLine(" KOUSA_1_N, ")         '公差1下 
            wSql.AppendLine(" KOUSA_2_P, ")         '公差2上 
            wSql.AppendLine(" KOUSA_2_N, ")         '公差2下 
            wSql.AppendLine(" KOUSA_3_P, ")         '公差3上 
            wSql.AppendLine(" KOUSA_3_N, ")         '公差3下 
            wSql.AppendLine(" KOUSA_4_P, ")         '公差4上 
            wSql.AppendLine(" KOUSA_4_N, ")         '公差4下 
            wSql.AppendLine(" KIKAKU, ")            '規格 
            wSql.AppendLine(" HIN_SYU_CD, ")        '品種CD 
            wSql.AppendLine(" KOUSEIHIN_FL, ")      '構成品フラグ 
            wSql.AppendLine(" SET_OYAKO_FL, ")      'セット親子フラグ 
            wSql.AppendLine(" KAZEI_CD, ")          '課税CD 
            wSql.AppendLine(" ZEIRIT, ")            '税率 
            wSql.AppendLine(" CUT_KBN, ")           'カット区分 
            wSql.AppendLine(" TANKA_KBN, ")         '単価区分    ADD 2009/01/19
            wSql.AppendLine(" G_TANKA_KBN, ")       '原単価区分  ADD 2009/01/19
            wSql.AppendLine(" TANI_JUR, ")          '単位重量 
            wSql.AppendLine(" SUR, ")               '数量 
            wSql.AppendLine(" URI_NAGASA, ")        '売上長さ
            wSql.AppendLine(" INSU, ")              '員数        ADD 2009/01/19
            wSql.AppendLine(" SUR_TANI_NM, ")       '数量単位名 
            wSql.AppendLine(" JUR, ")               '重量 
            wSql.AppendLine(" TANKA, ")             '単価 
            wSql.AppendLine(" KIN, ")               '金額 
            wSql.AppendLine(" ZEIOFF, ")            '税抜金額 
            wSql.AppendLine(" ZEI, ")               '消費税額 
            wSql.AppendLine(" IKKATUZEI, ")         '一括税額 
            wSql.AppendLine(" GENTANKA, ")          '原単価 
            wSql.AppendLine(" GENKA, ")             '原価 
            wSql.AppendLine(" SUR_GENTANKA_ZEIOFF, ") '数量原単価税抜  ADD 2009/01/19
            wSql.AppendLine(" JUR_GENTANKA_ZEIOFF, ") '重量原単価税抜  ADD 2009/01/19
            wSql.AppendLine(" GEN_ZEIOFF, ")        '原価税抜金額  ADD  2009/01/19
            wSql.AppendLine(" GEN_ZEI, ")           '原価消費税額  ADD  2009/01/19
            wSql.AppendLine(" NOUKI_YMD, ")         '納期年月日 
            wSql.AppendLine(" BIKOU, ")             '備考 
            wSql.AppendLine(" SIRSK_CD, ")          '仕入先CD 
            wSql.AppendLine(" SEI_DATA_NO, ")       '正データNo 
            wSql.AppendLine(" CHECK_MK, ")          'チェックマーク
            wSql.AppendLine(" CHOKUSO_FL, ")        '直送フラグ      ADD 2009/05/18
            wSql.AppendLine(" TRK_YMD, ")           '登録日
            wSql.AppendLine(" MNT_YMD, ")           '処理年月日 
            wSql.AppendLine(" CHG_YMD, ")           '変更年月日 
            wSql.AppendLine(" INPMAN, ")            '入力担当者
            wSql.AppendLine(" CNTER ")              'カウンタ 
            wSql.AppendLine(") VALUES (")
            wSql.AppendLine(" '" & Replace(PI_KaisyaCd, "'", "''") & "', ")                                   '會社CD 
            wSql.AppendLine(" " & PI_DataNo & ", ")                                       'データNo
            wSql.AppendLine(" " & PI_BdStruct.MEI_SEQ & ", ")                             '明細SEQ 
            wSql.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")                             '行NO 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.DENKU_CD, "'", "''") & "', ")                          '伝区CD 
            wSql.AppendLine(" " & PI_BdStruct.JDATA_NO & ", ")                            '受データNo 
            ' The order number is trimmed and left-padded to nine characters, so "123" becomes six
            ' spaces followed by "123". Insert_D08_JYU_SYUKKA writes the same form.
            wSql.AppendLine(" '" & Replace(PI_BdStruct.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")            '受注NO           MOD  2007/12/28
            wSql.AppendLine(" " & PI_BdStruct.JMEI_SEQ & ", ")                            '受明細SEQ 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.SOUKO_CD, "'", "''") & "', ")                          '倉庫CD 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")                            '品CD 
            wSql.AppendLine(" " & PI_BdStruct.LOT_RENBAN & ", ")                          'ロット　連番 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.LOT_NO, "'", "''") & "', ")                            'ロット　NO 
            wSql.AppendLine(" N'" & Replace(PI_BdStruct.HIN_NM1, "'", "''") & "', ")                          '品名_1 
            wSql.AppendLine(" " & PI_BdStruct.SUNPOU_1 & ", ")                            '寸法1 
            wSql.AppendLine(" " & PI_BdStruct.SUNPOU_2 & ", ")                            '寸法2 
            wSql.AppendLine(" " & PI_BdStruct.SUNPOU_3 & ", ")                            '寸法3 
            wSql.AppendLine(" " & PI_BdStruct.SUNPOU_4 & ", ")                            '寸法4 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_1_P & "', ")                         '公差1上 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_1_N & "', ")                         '公差1下 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_2_P & "', ")                         '公差2上 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_2_N & "', ")                         '公差2下 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_3_P & "', ")                         '公差3上 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_3_N & "', ")                         '公差3下 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_4_P & "', ")                         '公差4上 
            wSql.AppendLine(" '" & PI_BdStruct.KOUSA_4_N & "', ")                         '公差4下 
            wSql.AppendLine(" N'" & Replace(PI_BdStruct.KIKAKU, "'", "''") & "', ")                           '規格  
            wSql.AppendLine(" '" & Replace(PI_BdStruct.HIN_SYU_CD, "'", "''") & "', ")                        '品種CD 
            wSql.AppendLine(" " & PI_BdStruct.KOUSEIHIN_FL & ", ")                        '構成品フラグ 
            wSql.AppendLine(" " & PI_BdStruct.SET_OYAKO_FL & ", ")                        'セット親子フラグ 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.KAZEI_CD, "'", "''") & "', ")                          '課税CD 
            wSql.AppendLine(" " & PI_BdStruct.ZEIRIT & ", ")                              '税率 
            wSql.AppendLine(" " & PI_BdStruct.CUT_KBN & ", ")                             'カット区分 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.TANKA_KBN, "'", "''") & "', ")                         '単価区分        ADD 2009/01/19
            wSql.AppendLine(" '" & Replace(PI_BdStruct.G_TANKA_KBN, "'", "''") & "', ")                       '原単価区分      ADD 2009/01/19
            wSql.AppendLine(" " & PI_BdStruct.TANI_JUR & ", ")                            '単位重量 
            wSql.AppendLine(" " & PI_BdStruct.SUR & ", ")                                 '数量 
            wSql.AppendLine(" " & PI_BdStruct.URI_NAGASA & ", ")                         '売上長さ
            wSql.AppendLine(" " & PI_BdStruct.INSU & ", ")                                '員数            ADD 2009/01/19
            wSql.AppendLine(" N'" & Replace(PI_BdStruct.SUR_TANI_NM, "'", "''") & "', ")                      '数量単位名 
            ' Weights above 9999999 are stored as 0 instead of their value.
            If PI_BdStruct.JUR <= 9999999 Then
                wSql.AppendLine(" " & PI_BdStruct.JUR & ", ")                             '重量 
            Else
                wSql.AppendLine(" 0, ")                                                   '重量 
            End If
            wSql.AppendLine(" " & PI_BdStruct.TANKA & ", ")                               '単価 
            wSql.AppendLine(" " & PI_BdStruct.KIN & ", ")                                 '金額 
            wSql.AppendLine(" " & PI_BdStruct.ZEIOFF & ", ")                              '税抜金額 
            wSql.AppendLine(" " & PI_BdStruct.ZEI & ", ")                                 '消費税額 
            wSql.AppendLine(" " & PI_BdStruct.IKKATUZEI & ", ")                           '一括税額 
            wSql.AppendLine(" " & PI_BdStruct.GENTANKA & ", ")                            '原単価 
            wSql.AppendLine(" " & PI_BdStruct.GENKA & ", ")                               '原価 
            wSql.AppendLine(" " & PI_BdStruct.SUR_GENTANKA_ZEIOFF & ", ")                 '数量原単価税抜   ADD 2009/01/19
            wSql.AppendLine(" " & PI_BdStruct.JUR_GENTANKA_ZEIOFF & ", ")                 '重量原単価税抜   ADD 2009/01/19
            wSql.AppendLine(" " & PI_BdStruct.GEN_ZEIOFF & ", ")                          '原価税抜金額     ADD 2009/01/19
            wSql.AppendLine(" " & PI_BdStruct.GEN_ZEI & ", ")                             '原価消費税額     ADD 2009/01/19
            wSql.AppendLine(" '" & Replace(PI_BdStruct.NOUKI_YMD, "'", "''") & "', ")                         '納期年月日 
            wSql.AppendLine(" N'" & Replace(PI_BdStruct.BIKOU, "'", "''") & "', ")                            '備考 
            wSql.AppendLine(" '" & Replace(PI_BdStruct.SIRSK_CD, "'", "''") & "', ")                          '仕入先CD 
            wSql.AppendLine(" " & PI_BdStruct.SEI_DATA_NO & ", ")                         '正データNo 
            wSql.AppendLine(" " & PI_BdStruct.CHECK_MK & ", ")                            'チェックマーク
            wSql.AppendLine(" " & PI_BdStruct.CHOKUSO_FL & ", ")                          '直送フラグ      ADD 2009/05/18
            wSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                     '登録日    
            wSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                     '処理年月日
            wSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                     '変更年月日
            wSql.AppendLine(" '" & Replace(PI_BdStruct.INPMAN, "'", "''") & "', ")                            '入力担当者
            ' New rows start with CNTER 0, and Update_D12_URI_BD raises it by one on each change.
            wSql.AppendLine(" " & 0 & " ")                                                'カウンタ
            wSql.AppendLine(") ")

            Com01Err = m_Com01.RunSql(wSql.ToString, wExeCnt)
            Select Case Com01Err
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf &
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf &
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                Case Com01Def.Com01Err.Ok
                    Return 0
                Case Else
                    PO_ErrMsg = "売上データボディの追加に失敗しました。" & vbCrLf &
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
            End Select
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & _
                        vbCrLf & st.GetMethod().Name
        End Try

    End Function
    ''' <summary>
    ''' Rewrites every editable column of one body row, matched by company, data number and MEI_SEQ;
    ''' TRK_YMD keeps its inserted value. Zero affected rows is an error (-255, "no data to
    ''' update"), so the row must already exist.
    ''' </summary>
    Public Function Update_D12_URI_BD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PI_BdStruct As gtypUriBd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Update_D12_URI_BD = -255

        Try
            Dim Com01Err As Com01Def.Com01Err

            Dim wSql As New System.Text.StringBuilder

            Dim wExeCnt As Integer = 0

            PO_ErrMsg = ""

            '******************************************************************
            'SQL文の作成()
            '******************************************************************
            wSql.Length = 0
            wSql.AppendLine("UPDATE D12_URI_BD SET ")
            wSql.AppendLine(" LINE_NO = " & PI_BdStruct.LINE_NO & ", ")                             '行NO 
            wSql.AppendLine(" DENKU_CD = '" & Replace(PI_BdStruct.DENKU_CD, "'", "''") & "', ")                          '伝区CD 
            wSql.AppendLine(" JDATA_NO = " & PI_BdStruct.JDATA_NO & ", ")                            '受データNo 
            wSql.AppendLine(" JYU_NO = '" & Replace(PI_BdStruct.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")            '受注NO         MOD  2007/12/28
            wSql.AppendLine(" JMEI_SEQ = " & PI_BdStruct.JMEI_SEQ & ", ")                            '受明細SEQ 
            wSql.AppendLine(" SOUKO_CD = '" & Replace(PI_BdStruct.SOUKO_CD, "'", "''") & "', ")                          '倉庫CD 
            wSql.AppendLine(" HIN_CD = '" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")                            '品CD 
            wSql.AppendLine(" LOT_RENBAN = " & PI_BdStruct.LOT_RENBAN & ", ")                          'ロット　連番 
            wSql.AppendLine(" LOT_NO = '" & Replace(PI_BdStruct.LOT_NO, "'", "''") & "', ")                            'ロット　NO 
            wSql.AppendLine(" HIN_NM1 = N'" & Replace(PI_BdStruct.HIN_NM1, "'", "''") & "', ")                          '品名1 
            wSql.AppendLine(" SUNPOU_1 = " & PI_BdStruct.SUNPOU_1 & ", ")                            '寸法1 
            wSql.AppendLine(" SUNPOU_2 = " & PI_BdStruct.SUNPOU_2 & ", ")                            '寸法2 
            wSql.AppendLine(" SUNPOU_3 = " & PI_BdStruct.SUNPOU_3 & ", ")                            '寸法3 
            wSql.AppendLine(" SUNPOU_4 = " & PI_BdStruct.SUNPOU_4 & ", ")                            '寸法4 
            wSql.AppendLine(" KOUSA_1_P = " & PI_BdStruct.KOUSA_1_P & ", ")                         '公差1上 
            wSql.AppendLine(" KOUSA_1_N = " & PI_BdStruct.KOUSA_1_N & ", ")                         '公差1下 
            wSql.AppendLine(" KOUSA_2_P = " & PI_BdStruct.KOUSA_2_P & ", ")                         '公差2上 
            wSql.AppendLine(" KOUSA_2_N = " & PI_BdStruct.KOUSA_2_N & ", ")                         '公差2下 
            wSql.AppendLine(" KOUSA_3_P = " & PI_BdStruct.KOUSA_3_P & ", ")                         '公差3上 
            wSql.AppendLine(" KOUSA_3_N = " & PI_BdStruct.KOUSA_3_N & ", ")                         '公差3下 
            wSql.AppendLine(" KOUSA_4_P = " & PI_BdStruct.KOUSA_4_P & ", ")                         '公差4上 
            wSql.AppendLine(" KOUSA_4_N = " & PI_BdStruct.KOUSA_4_N & ", ")                         '公差4下 
            wSql.AppendLine(" KIKAKU = N'" & Replace(PI_BdStruct.KIKAKU, "'", "''") & "', ")                           '規格  
            wSql.AppendLine(" HIN_SYU_CD = '" & Replace(PI_BdStruct.HIN_SYU_CD, "'", "''") & "', ")                        '品種CD 
            wSql.AppendLine(" KOUSEIHIN_FL = " & PI_BdStruct.KOUSEIHIN_FL & ", ")                        '構成品フラグ 
            wSql.AppendLine(" SET_OYAKO_FL = " & PI_BdStruct.SET_OYAKO_FL & ", ")                        'セット親子フラグ 
            wSql.AppendLine(" KAZEI_CD = '" & Replace(PI_BdStruct.KAZEI_CD, "'", "''") & "', ")                          '課税CD 
            wSql.AppendLine(" ZEIRIT = " & PI_BdStruct.ZEIRIT & ", ")                              '税率 
            wSql.AppendLine(" CUT_KBN = " & PI_BdStruct.CUT_KBN & ", ")                             'カット区分 
            wSql.AppendLine(" TANKA_KBN = '" & Replace(PI_BdStruct.TANKA_KBN, "'", "''") & "', ")                         '単価区分        ADD 2009/01/19
            wSql.AppendLine(" G_TANKA_KBN = '" & Replace(PI_BdStruct.G_TANKA_KBN, "'", "''") & "', ")                       '原単価区分      ADD 2009/01/19
            wSql.AppendLine(" TANI_JUR = " & PI_BdStruct.TANI_JUR & ", ")                            '単位重量 
            wSql.AppendLine(" SUR = " & PI_BdStruct.SUR & ", ")                                 '数量 
            wSql.AppendLine(" URI_NAGASA = " & PI_BdStruct.URI_NAGASA & ", ")                         '売上長さ
            wSql.AppendLine(" INSU = " & PI_BdStruct.INSU & ", ")                                '員数            ADD 2009/01/19
            wSql.AppendLine(" SUR_TANI_NM = N'" & Replace(PI_BdStruct.SUR_TANI_NM, "'", "''") & "', ")                      '数量単位名 
            If PI_BdStruct.JUR <= 9999999 Then
                wSql.AppendLine(" JUR = " & PI_BdStruct.JUR & ", ")                             '重量 
            Else
                wSql.AppendLine(" JUR = 0, ")                                                   '重量 
            End If
            wSql.AppendLine(" TANKA = " & PI_BdStruct.TANKA & ", ")                               '単価 
            wSql.AppendLine(" KIN = " & PI_BdStruct.KIN & ", ")                                 '金額 
            wSql.AppendLine(" ZEIOFF = " & PI_BdStruct.ZEIOFF & ", ")                              '税抜金額 
            wSql.AppendLine(" ZEI = " & PI_BdStruct.ZEI & ", ")                                 '消費税額 
            wSql.AppendLine(" IKKATUZEI = " & PI_BdStruct.IKKATUZEI & ", ")                           '一括税額 
            wSql.AppendLine(" GENTANKA = " & PI_BdStruct.GENTANKA & ", ")                            '原単価 
            wSql.AppendLine(" GENKA = " & PI_BdStruct.GENKA & ", ")                               '原価 
            wSql.AppendLine(" SUR_GENTANKA_ZEIOFF = " & PI_BdStruct.SUR_GENTANKA_ZEIOFF & ", ")            '数量原単価税抜   ADD 2009/01/19
            wSql.AppendLine(" JUR_GENTANKA_ZEIOFF = " & PI_BdStruct.JUR_GENTANKA_ZEIOFF & ", ")            '重量原単価税抜   ADD 2009/01/19
            wSql.AppendLine(" GEN_ZEIOFF = " & PI_BdStruct.GEN_ZEIOFF & ", ")                     '原価税抜金額     ADD 2009/01/19
            wSql.AppendLine(" GEN_ZEI = " & PI_BdStruct.GEN_ZEI & ", ")                        '原価消費税額     ADD 2009/01/19
            wSql.AppendLine(" NOUKI_YMD = '" & Replace(PI_BdStruct.NOUKI_YMD, "'", "''") & "', ")                         '納期年月日 
            wSql.AppendLine(" BIKOU = N'" & Replace(PI_BdStruct.BIKOU, "'", "''") & "', ")                            '備考 
            wSql.AppendLine(" SIRSK_CD = '" & Replace(PI_BdStruct.SIRSK_CD, "'", "''") & "', ")                          '仕入先CD 
            wSql.AppendLine(" SEI_DATA_NO = " & PI_BdStruct.SEI_DATA_NO & ", ")                         '正データNo 
            wSql.AppendLine(" CHECK_MK = " & PI_BdStruct.CHECK_MK & ", ")                            'チェックマーク
            wSql.AppendLine(" CHOKUSO_FL = " & PI_BdStruct.CHOKUSO_FL & ", ")                          '直送フラグ      ADD 2009/05/18
            wSql.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")                                     '処理年月日
            wSql.AppendLine(" CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")                                     '変更年月日
            wSql.AppendLine(" INPMAN = '" & Replace(PI_BdStruct.INPMAN, "'", "''") & "', ")                            '入力担当者
            ' Incremented in SQL, so every successful update raises CNTER by exactly one.
            wSql.AppendLine(" CNTER = (CNTER + 1) ")                                             'カウンタ
            wSql.AppendLine("WHERE ")
            wSql.AppendLine(" DATA_NO = " & PI_DataNo & " AND ")
            wSql.AppendLine(" MEI_SEQ = " & PI_BdStruct.MEI_SEQ & " AND ")
            wSql.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            Com01Err = m_Com01.RunSql(wSql.ToString, wExeCnt)
            Select Case Com01Err
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                Case Com01Def.Com01Err.Ok
                    If wExeCnt = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                    "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                    Else
                        Return 0
                    End If
                Case Else
                    PO_ErrMsg = "売上データボディの更新に失敗しました。" & vbCrLf &
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
            End Select
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & _
                 vbCrLf & st.GetMethod().Name
        End Try

    End Function
    ''' <summary>
    ''' Stores a last tax-exclusive price and its date on the product master. Price kind "K" writes
    ''' the JUR_ pair of columns and any other kind the SUR_ pair, matching the date Lock_M52_HIN
    ''' read for that kind. A statement that matches no row still returns 0.
    ''' </summary>
    Private Function Update_M52_HIN(ByRef PI_EndTnk As typEndTnk, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Update_M52_HIN = -255

        Try

            PO_ErrMsg = ""
            Dim iRet As Integer
            Dim objCom As Integer
            Dim l_strSQL As String = ""

            l_strSQL = ""
            l_strSQL = l_strSQL & "UPDATE M52_HIN "
            l_strSQL = l_strSQL & "SET "
            '終売区分に応じた単価（Ｊ単価 or Ｓ単価）の抜単価および終売日を更新する
            If PI_EndTnk.TANKA_KBN = "K" Then
                l_strSQL = l_strSQL & " JUR_ENDU_TNK_NUKI = " & PI_EndTnk.ENDU_TNK_NUKI & ", "
                l_strSQL = l_strSQL & " JUR_ENDU_DAY = '" & QuoteSqlText(PI_EndTnk.ENDU_DAY) & "', "
            Else
                l_strSQL = l_strSQL & " SUR_ENDU_TNK_NUKI = " & PI_EndTnk.ENDU_TNK_NUKI & ", "
                l_strSQL = l_strSQL & " SUR_ENDU_DAY = '" & QuoteSqlText(PI_EndTnk.ENDU_DAY) & "', "
            End If
            l_strSQL = l_strSQL & " MNT_YMD = '" & QuoteSqlText(PI_MntYmd) & "',"
            ' The user column takes the global FK01.gstrInpMan, not a value from the price entry.
            l_strSQL = l_strSQL & " INPMAN = '" & QuoteSqlText(FK01.gstrInpMan) & "'"
            l_strSQL = l_strSQL & "WHERE"
            l_strSQL = l_strSQL & " HIN_CD = '" & QuoteSqlText(PI_EndTnk.HIN_CD) & "' AND "
            l_strSQL = l_strSQL & " KAISYA_CD = '" & QuoteSqlText(PI_EndTnk.KAISYA_CD) & "' "

            objCom = 0
            iRet = m_Com01.RunSql(l_strSQL, objCom)

            Select Case iRet

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で" &
                                    "処理中のため、更新処理ができませんでした。" & vbNewLine &
                                    "(商品マスタ　" &
                                    "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "])"
                    Exit Function

                Case 0

                Case Else
                    PO_ErrMsg = "商品マスタの更新に失敗しました。" & vbNewLine &
                                    "(商品マスタ　" &
                                    "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "])"
                    Exit Function
            End Select

            Update_M52_HIN = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine &
                              st.GetMethod().ReflectedType.ToString() & vbNewLine &
                              st.GetMethod().Name
        End Try

    End Function
    ''' <summary>
    ''' Updates one customer-product price row keyed by customer, product and price kind. The
    ''' company filter comes from FK01.gstrKaiCd rather than the entry's KAISYA_CD. Zero matched
    ''' rows still return 0; when Lock_M54_TOKSK_HIN_TNK reports 15, the caller inserts instead.
    ''' </summary>
    Private Function Update_M54_TOKSK_HIN_TNK(ByRef PI_EndTnk As typEndTnk, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Update_M54_TOKSK_HIN_TNK = -255

        Try

            PO_ErrMsg = ""
            Dim iRet As Integer
            Dim objCom As Integer
            Dim l_strSQL As String = ""

            l_strSQL = ""
            l_strSQL = l_strSQL & "UPDATE M54_TOKSK_HIN_TNK "
            l_strSQL = l_strSQL & "SET "
            l_strSQL = l_strSQL & " ENDU_TNK_NUKI = " & PI_EndTnk.ENDU_TNK_NUKI & ", "
            l_strSQL = l_strSQL & " ENDU_DAY = '" & QuoteSqlText(PI_EndTnk.ENDU_DAY) & "', "
            l_strSQL = l_strSQL & " MNT_YMD = '" & QuoteSqlText(PI_MntYmd) & "', "
            l_strSQL = l_strSQL & " INPMAN = '" & QuoteSqlText(FK01.gstrInpMan) & "' "
            l_strSQL = l_strSQL & "WHERE "
            l_strSQL = l_strSQL & " TOKSK_CD = '" & QuoteSqlText(PI_EndTnk.TOKSK_CD) & "' AND "
            l_strSQL = l_strSQL & " HIN_CD = '" & QuoteSqlText(PI_EndTnk.HIN_CD) & "' AND "
            l_strSQL = l_strSQL & " TANKA_KBN = '" & QuoteSqlText(PI_EndTnk.TANKA_KBN) & "' AND "
            l_strSQL = l_strSQL & " KAISYA_CD = '" & QuoteSqlText(FK01.gstrKaiCd) & "' "

            objCom = 0
            iRet = m_Com01.RunSql(l_strSQL, objCom)

            Select Case iRet

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で" &
                                    "処理中のため、更新処理ができませんでした。" & vbNewLine &
                                    "(得意先別商品単価マスタ　" &
                                    "得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]　" &
                                    "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "]　" &
                                    "単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    Exit Function

                Case 0

                Case Else
                    PO_ErrMsg = "得意先別商品単価マスタの更新に失敗しました。" & vbNewLine &
                                    "(得意先別商品単価マスタ　" &
                                    "得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]　" &
                                    "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "]　" &
                                    "単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    Exit Function
            End Select

            Update_M54_TOKSK_HIN_TNK = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine &
                              st.GetMethod().ReflectedType.ToString() & vbNewLine &
                              st.GetMethod().Name
        End Try

    End Function
    ''' <summary>
    ''' Prepares text for a single-quoted SQL literal by doubling each quote, so AB'C becomes AB''C.
    ''' Nothing becomes an empty string instead of causing an exception.
    ''' </summary>
    Private Function QuoteSqlText(ByVal PI_Value As String) As String
        If PI_Value Is Nothing Then
            Return ""
        End If
        Return PI_Value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Inserts a customer-product price row when none exists. TRK_YMD and MNT_YMD both get
    ''' PI_MntYmd, and ENDU_DAY gets the slip date set by the caller. Duplicate key, lock conflict
    ''' and other failures each produce their own message and return -255.
    ''' </summary>
    Private Function Insert_M54_TOKSK_HIN_TNK(ByRef PI_EndTnk As typEndTnk, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Insert_M54_TOKSK_HIN_TNK = -255

        Try

            PO_ErrMsg = ""

            Dim strSQL As String
            Dim PW_RetSQL As Com01Def.Com01Err

            strSQL = ""

            strSQL = strSQL & "INSERT INTO M54_TOKSK_HIN_TNK ("
            strSQL = strSQL & " KAISYA_CD, "                        'INSERT (会社ｺｰﾄﾞ)
            strSQL = strSQL & " TOKSK_CD, "                         'INSERT (得意先ｺｰﾄﾞ)
            strSQL = strSQL & " HIN_CD, "                           'INSERT (商品ｺｰﾄﾞ)
            strSQL = strSQL & " TANKA_KBN, "                        'INSERT (単価区分)
            strSQL = strSQL & " ENDU_TNK_NUKI, "                    'INSERT (単価)
            strSQL = strSQL & " ENDU_DAY, "                         'INSERT (硝子適用年月日)
            strSQL = strSQL & " TRK_YMD, "                          'INSERT (登録年月日)
            strSQL = strSQL & " MNT_YMD, "                          'INSERT (更新年月日)
            strSQL = strSQL & " INPMAN "                            'INSERT (入力担当者)
            strSQL = strSQL & ") VALUES ("
            strSQL = strSQL & " '" & Replace(PI_EndTnk.KAISYA_CD, "'", "''") & "', "        'VALUES (会社ｺｰﾄﾞ)
            strSQL = strSQL & " '" & Replace(PI_EndTnk.TOKSK_CD, "'", "''") & "', "         'VALUES (得意先ｺｰﾄﾞ)
            strSQL = strSQL & " '" & Replace(PI_EndTnk.HIN_CD, "'", "''") & "', "           'VALUES (商品ｺｰﾄﾞ)
            strSQL = strSQL & " '" & Replace(PI_EndTnk.TANKA_KBN, "'", "''") & "', "        'VALUES (単価区分)
            strSQL = strSQL & " " & PI_EndTnk.ENDU_TNK_NUKI & ", "  'VALUES (単価)
            strSQL = strSQL & " '" & Replace(PI_EndTnk.ENDU_DAY, "'", "''") & "', "         'VALUES (硝子適用年月日)
            strSQL = strSQL & " '" & Replace(PI_MntYmd, "'", "''") & "', "              'VALUES (登録年月日)
            strSQL = strSQL & " '" & Replace(PI_MntYmd, "'", "''") & "', "              'VALUES (更新年月日)
            strSQL = strSQL & " '" & Replace(gstrInpMan, "'", "''") & "' "              'VALUES (入力担当者)
            strSQL = strSQL & ")"

            PW_RetSQL = m_Com01.RunSql(strSQL, 0)
            Select Case PW_RetSQL
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーを" & _
                                "もつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(得意先別商品単価マスタ" & "　" & _
                                "得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]" & "　" & _
                                "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "]" & "　" & _
                                "単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(得意先別商品単価マスタ" & "　" & _
                                "得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]" & "　" & _
                                "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "]" & "　" & _
                                "単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    Exit Function
                ' Case Is <> 0 catches the remaining failures after the two specific codes; 0
                ' falls through to success.
                Case Is <> 0
                    PO_ErrMsg = "得意先別商品単価マスタの追加に失敗しました。" & vbCrLf & _
                                "(得意先別商品単価マスタ" & "　" & _
                                "得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]" & "　" & _
                                "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "]" & "　" & _
                                "単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    Exit Function
            End Select

            Insert_M54_TOKSK_HIN_TNK = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' Updates exactly the quantity tier found by Lock_M56_T_N_HIN_SUR_TNK. TO_SUR is part of the
    ''' WHERE clause, and NOUNYU_CD selects either a destination-level row or, with seven spaces,
    ''' the customer-level row. A failure returns -255 with a message listing customer, destination,
    ''' product and price kind.
    ''' </summary>
    Private Function Update_M56_T_N_HIN_SUR_TNK(ByRef PI_TokNouHinSurArg As typTokNouHinSurArg, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Update_M56_T_N_HIN_SUR_TNK = -255

        Try

            PO_ErrMsg = ""

            Dim strSQL As String
            Dim PW_RetSQL As Com01Def.Com01Err


            strSQL = ""
            strSQL = strSQL & "UPDATE M56_T_N_HIN_SUR_TNK "
            strSQL = strSQL & "SET "

            strSQL = strSQL & " ENDU_TNK_NUKI = " & PI_TokNouHinSurArg.ENDU_TNK_NUKI & ", "
            strSQL = strSQL & " ENDU_DAY = '" & Replace(PI_TokNouHinSurArg.ENDU_DAY, "'", "''") & "', "
            strSQL = strSQL & " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            strSQL = strSQL & " INPMAN = '" & Replace(gstrInpMan, "'", "''") & "' "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " TOKSK_CD = '" & Replace(PI_TokNouHinSurArg.TOKSK_CD, "'", "''") & "' AND "
            strSQL = strSQL & " NOUNYU_CD = '" & Replace(PI_TokNouHinSurArg.NOUNYU_CD, "'", "''") & "' AND "
            strSQL = strSQL & " HIN_CD = '" & Replace(PI_TokNouHinSurArg.HIN_CD, "'", "''") & "' AND "
            strSQL = strSQL & " TANKA_KBN = '" & Replace(PI_TokNouHinSurArg.TANKA_KBN, "'", "''") & "' AND "
            strSQL = strSQL & " TO_SUR = " & PI_TokNouHinSurArg.TO_SUR & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_TokNouHinSurArg.KAISYA_CD, "'", "''") & "' "

            PW_RetSQL = m_Com01.RunSql(strSQL, 0)
            Select Case PW_RetSQL

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(得意先納入先商品数量別単価マスタ" & "　" & _
                                "得意先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.TOKSK_CD & "]" & "　" & _
                                "納入先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.NOUNYU_CD & "]" & "　" & _
                                "商品ｺｰﾄﾞ[" & PI_TokNouHinSurArg.HIN_CD & "]" & "　" & _
                                "単価区分[" & PI_TokNouHinSurArg.TANKA_KBN & "])"
                    Exit Function

                Case Is <> 0
                    PO_ErrMsg = "得意先納入先商品数量別単価マスタの更新に失敗しました。" & vbCrLf & _
                                "(得意先納入先商品数量別単価マスタ" & "　" & _
                                "得意先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.TOKSK_CD & "]" & "　" & _
                                "納入先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.NOUNYU_CD & "]" & "　" & _
                                "商品ｺｰﾄﾞ[" & PI_TokNouHinSurArg.HIN_CD & "]" & "　" & _
                                "単価区分[" & PI_TokNouHinSurArg.TANKA_KBN & "])"
                    Exit Function

            End Select

            Update_M56_T_N_HIN_SUR_TNK = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try


    End Function
    ''' <summary>
    ''' Rebuilds the stock rows for one slip with a single INSERT ... SELECT over the header, its
    ''' body rows and the slip-type table C06. Every row is tagged DEN_BNR_CD '5', the value
    ''' Delete_R31_SOUKO_HIN filters on, so delete and rebuild address the same rows.
    ''' </summary>
    Private Function Insert_R31_SOUKO_HIN(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Insert_R31_SOUKO_HIN = -255

        Dim PW_RetSQL As Com01Def.Com01Err
        Dim pstrSQL As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            pstrSQL.AppendLine(" INSERT INTO R31_SOUKO_HIN ")
            pstrSQL.AppendLine(" ( ")
            pstrSQL.AppendLine(" KAISYA_CD, ")
            pstrSQL.AppendLine(" SOUKO_CD, ")
            pstrSQL.AppendLine(" HIN_CD, ")
            pstrSQL.AppendLine(" SUNPOU_1, ")
            pstrSQL.AppendLine(" SUNPOU_2, ")
            pstrSQL.AppendLine(" SUNPOU_3, ")
            pstrSQL.AppendLine(" SUNPOU_4, ")
            pstrSQL.AppendLine(" LOT_RENBAN, ")
            pstrSQL.AppendLine(" LOT_NO, ")
            pstrSQL.AppendLine(" DEN_YMD, ")
            pstrSQL.AppendLine(" INOUT_YMD, ")
            pstrSQL.AppendLine(" DEN_BNR_CD, ")
            pstrSQL.AppendLine(" DATA_NO, ")
            pstrSQL.AppendLine(" DEN_NO, ")
            pstrSQL.AppendLine(" MEI_SEQ, ")
            pstrSQL.AppendLine(" DENKU_CD, ")
            pstrSQL.AppendLine(" SUR, ")
            pstrSQL.AppendLine(" JUR, ")
            pstrSQL.AppendLine(" NAGASA, ")
            pstrSQL.AppendLine(" ZEIOFF, ")
            pstrSQL.AppendLine(" URI_TANKA, ")
            pstrSQL.AppendLine(" URI_KIN, ")
            pstrSQL.AppendLine(" G_TANKA_KBN, ")
            pstrSQL.AppendLine(" CALC_SUR_GENTANKA, ")
            pstrSQL.AppendLine(" CALC_JUR_GENTANKA, ")
            pstrSQL.AppendLine(" TRK_YMD, ")
            pstrSQL.AppendLine(" MNT_YMD, ")
            pstrSQL.AppendLine(" INPMAN ")
            pstrSQL.AppendLine(" ) ")
            pstrSQL.AppendLine(" SELECT  ")
            pstrSQL.AppendLine(" B.KAISYA_CD, ")
            pstrSQL.AppendLine(" B.SOUKO_CD, ")
            pstrSQL.AppendLine(" B.HIN_CD, ")
            pstrSQL.AppendLine(" B.SUNPOU_1, ")
            pstrSQL.AppendLine(" B.SUNPOU_2, ")
            pstrSQL.AppendLine(" B.SUNPOU_3, ")
            pstrSQL.AppendLine(" B.SUNPOU_4, ")
            pstrSQL.AppendLine(" B.LOT_RENBAN, ")
            pstrSQL.AppendLine(" B.LOT_NO, ")
            pstrSQL.AppendLine(" H.DEN_YMD AS DEN_YMD, ")
            ' The movement date is HAIT_YMD when it is not blank after RTRIM, otherwise the slip
            ' date.
            pstrSQL.AppendLine(" (CASE RTRIM(H.HAIT_YMD) ")
            pstrSQL.AppendLine("   WHEN '' THEN H.DEN_YMD ")
            pstrSQL.AppendLine("   ELSE H.HAIT_YMD ")
            pstrSQL.AppendLine("  END) AS INOUT_YMD, ")
            pstrSQL.AppendLine(" '5' AS DEN_BNR_CD, ")
            pstrSQL.AppendLine(" B.DATA_NO, ")
            pstrSQL.AppendLine(" H.DEN_NO, ")
            pstrSQL.AppendLine(" B.MEI_SEQ, ")
            pstrSQL.AppendLine(" B.DENKU_CD, ")
            ' Quantities are signed by the product of SUR_FUGO and ZAIK_FUGO from the slip type:
            ' with 1 and -1, an INSU of 4 is stored as -4. The SUR column takes INSU, not the
            ' body's SUR.
            pstrSQL.AppendLine(" B.INSU * C06.SUR_FUGO * C06.ZAIK_FUGO AS SUR, ")
            pstrSQL.AppendLine(" B.JUR * C06.SUR_FUGO * C06.ZAIK_FUGO AS JUR, ")
            pstrSQL.AppendLine(" B.URI_NAGASA * C06.SUR_FUGO * C06.ZAIK_FUGO AS URI_NAGASA, ")
            ' Tax-exclusive cost is weight times unit cost for cost kind 'K', and INSU times unit
            ' cost otherwise. When TAX_PROC_FL is 2 it is divided by (1 + ZEIRIT / 100), and when
            ' the quantity or unit cost is 0 the stored GEN_ZEIOFF is used. Example: JUR 5,
            ' GENTANKA 200, TAX_PROC_FL not 2 and signs 1 and -1 give -1000.
            pstrSQL.AppendLine(" (CASE B.G_TANKA_KBN WHEN 'K' THEN  ")
            pstrSQL.AppendLine(" 		CASE WHEN B.JUR =0 OR B.GENTANKA = 0 THEN B.GEN_ZEIOFF ELSE CASE H.TAX_PROC_FL WHEN " & 2 & " THEN (B.JUR * B.GENTANKA) / (1 +(B.ZEIRIT / 100)) ELSE (B.JUR * B.GENTANKA) END END ")
            pstrSQL.AppendLine(" ELSE ")
            pstrSQL.AppendLine(" 		CASE WHEN B.INSU =0 OR B.GENTANKA = 0 THEN B.GEN_ZEIOFF ELSE CASE H.TAX_PROC_FL WHEN " & 2 & " THEN (B.INSU * B.GENTANKA) / (1 +(B.ZEIRIT / 100)) ELSE (B.INSU * B.GENTANKA) END END ")
            pstrSQL.AppendLine(" END) * C06.SUR_FUGO * C06.ZAIK_FUGO AS ZEIOFF, ")
            pstrSQL.AppendLine(" B.TANKA AS URI_TANKA, ")
            pstrSQL.AppendLine(" B.KIN AS URI_KIN, ")
            pstrSQL.AppendLine(" B.G_TANKA_KBN, ")
            ' Per-unit costs are carried only for slip types whose ZAIK_FUGO is -1; other types
            ' store 0.
            pstrSQL.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN B.SUR_GENTANKA_ZEIOFF ELSE 0 END AS CALC_SUR_GENTANKA,  ")
            pstrSQL.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN B.JUR_GENTANKA_ZEIOFF ELSE 0 END AS CALC_JUR_GENTANKA, ")
            pstrSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            pstrSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            pstrSQL.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN ")
            pstrSQL.AppendLine(" FROM D11_URI_HD AS H ")
            pstrSQL.AppendLine(" INNER JOIN D12_URI_BD AS B ON ")
            pstrSQL.AppendLine(" B.DATA_NO = H.DATA_NO AND ")
            pstrSQL.AppendLine(" B.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            ' Although C06 is a LEFT JOIN, the WHERE conditions on SUR_FUGO and ZAIK_FUGO drop
            ' body rows with no matching slip type, because NULL compared with 0 is unknown. Slip
            ' types where either sign is 0 are dropped too.
            pstrSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            pstrSQL.AppendLine(" C06.DENKU_CD = B.DENKU_CD AND ")
            pstrSQL.AppendLine(" C06.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            pstrSQL.AppendLine(" WHERE  ")
            pstrSQL.AppendLine(" H.DATA_NO = " & PI_DataNo & " AND ")
            ' Lines without a warehouse code or a product code produce no stock row.
            pstrSQL.AppendLine(" B.SOUKO_CD <>'' AND ")
            pstrSQL.AppendLine(" B.HIN_CD <>'' AND ")
            pstrSQL.AppendLine(" C06.SUR_FUGO <> 0 AND ")
            pstrSQL.AppendLine(" C06.ZAIK_FUGO <>0 AND ")

            pstrSQL.AppendLine(" H.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            PW_RetSQL = m_Com01.RunSql(pstrSQL.ToString, 0)
            Select Case PW_RetSQL
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをも" & _
                                "つデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(倉庫商品累計(通常商品分)" & "　" & _
                                "売上データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(倉庫商品累計(通常商品分)" & "　" & _
                                "売上データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Is <> 0
                    PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbCrLf & _
                                "(倉庫商品累計(通常商品分)" & "　" & _
                                "売上データNo[" & PI_DataNo & "])"
                    Exit Function
            End Select

            Insert_R31_SOUKO_HIN = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' Removes the stock rows tagged DEN_BNR_CD '5' for one data number; deleting nothing still
    ''' counts as success. Lock conflicts and other failures return -255 with a message.
    ''' </summary>
    Private Function Delete_R31_SOUKO_HIN(PI_KaisyaCd As String, PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Delete_R31_SOUKO_HIN = -255

        Try
            PO_ErrMsg = ""

            Dim oErr As Com01Err
            Dim strSql As String = ""

            strSql &= "DELETE FROM R31_SOUKO_HIN "
            strSql &= "WHERE "
            strSql &= " DEN_BNR_CD = '5' AND "
            strSql &= " DATA_NO = " & PI_DataNo & " AND "
            strSql &= " KAISYA_CD = '" & EscapeSqlLiteral(PI_KaisyaCd) & "' "

            oErr = m_Com01.RunSql(strSql, 0)

            If oErr <> Com01Err.Ok Then
                If oErr = Com01Err.LockErr Then
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= vbCrLf & "(倉庫商品累計　売上データNo[" & PI_DataNo & "])"
                Else
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                    PO_ErrMsg &= vbCrLf & "(倉庫商品累計　売上データNo[" & PI_DataNo & "])"
                End If

                Exit Function
            End If

            Delete_R31_SOUKO_HIN = 0

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Sets SIME_GO_HENKO_FL to 1 on customer-master rows whose SEQSK_CD equals the given code and
    ''' whose SEIQ_SIM_YMD equals the given close date, for the company in FK01.gstrKaiCd.
    ''' UpdateOneDenpyo passes the slip's TOKSK_CD as the code. When no row matches, the call still
    ''' succeeds.
    ''' </summary>
    Public Function Update_M32_TOKSK_SimegoOnly(PI_SeqskCd As String, PI_SimeYmd As String, PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Update_M32_TOKSK_SimegoOnly = -255

        Try
            PO_ErrMsg = ""

            Dim oErr As Com01Err
            Dim strSql As String = ""

            strSql &= "UPDATE M32_TOKSK SET "
            strSql &= " SIME_GO_HENKO_FL = 1 "
            strSql &= "WHERE "
            strSql &= " SEQSK_CD = '" & EscapeSqlLiteral(PI_SeqskCd) & "' AND "
            strSql &= " SEIQ_SIM_YMD = '" & EscapeSqlLiteral(PI_SimeYmd) & "' AND "
            strSql &= " KAISYA_CD = '" & EscapeSqlLiteral(FK01.gstrKaiCd) & "' "

            oErr = m_Com01.RunSql(strSql, 0)

            If oErr <> Com01Err.Ok Then
                If oErr = Com01Err.LockErr Then
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" &
                                vbCrLf & "(得意先マスタ　請求先ｺｰﾄﾞ[" & PI_SeqskCd & "])"
                Else
                    PO_ErrMsg = "得意先マスタの更新に失敗しました。" &
                                vbCrLf & "(得意先マスタ　請求先ｺｰﾄﾞ[" & PI_SeqskCd & "])"
                End If
                Exit Function
            End If

            Update_M32_TOKSK_SimegoOnly = 0

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' One queued last-price update per product and price kind. AddToEndTnkArray builds the entries
    ''' during the line loop, and the product-master and customer-price updates consume them.
    ''' ENDU_TNK_NUKI and ENDU_DAY are filled just before those updates.
    ''' </summary>
    Private Structure typEndTnk
        Dim KAISYA_CD As String     '会社コード
        Dim TOKSK_CD As String      '得意先コード
        Dim HIN_CD As String        '品名コード
        Dim TANKA_KBN As String     '単価区分
        Dim TANKA As Decimal        '単価
        Dim ZEIRIT As Integer       '税率
        Dim ENDU_TNK_NUKI As Decimal    '円建単価(税抜き)
        Dim ENDU_DAY As String      '円建基準日
        ''' <summary>
        ''' TANKA_KBN defaults to "P" rather than blank, so an entry whose kind is never set counts
        ''' as a non-"K" price and Update_M52_HIN writes the SUR_ columns for it.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            TOKSK_CD = ""
            HIN_CD = ""
            TANKA_KBN = "P"
            TANKA = 0
            ZEIRIT = 0
            ENDU_TNK_NUKI = 0
            ENDU_DAY = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Arguments for locking and updating one quantity-tier row. SUR is the lookup quantity; TO_SUR
    ''' is filled from the lock result so the update targets that tier; NOUNYU_CD chooses the
    ''' destination-level or customer-level row.
    ''' </summary>
    Private Structure typTokNouHinSurArg   '構造体：F21得意先納入数量テーブル(現在庫変更での更新値をParameterとして渡す場合に使用)
        Dim KAISYA_CD As String         '会社コード
        Dim TOKSK_CD As String          '得意先コード
        Dim NOUNYU_CD As String         '納入先コード
        Dim HIN_CD As String            '品名コード
        Dim TANKA_KBN As String         '単価区分　'20141121 最終単価
        Dim SUR As Decimal              '数量
        Dim TANKA As Decimal            '単価
        Dim ZEIRIT As Integer           '税率
        Dim TO_SUR As Decimal           '累計数量
        Dim ENDU_TNK_NUKI As Decimal    '円建単価(税抜き)
        Dim ENDU_DAY As String          '円建基準日
        Public Sub Initialize()
            KAISYA_CD = ""
            TOKSK_CD = ""
            NOUNYU_CD = ""
            HIN_CD = ""
            TANKA_KBN = "P"
            SUR = 0
            ZEIRIT = 0
            TANKA = 0
            ENDU_TNK_NUKI = 0
            ENDU_DAY = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Maps one joined result row to a new body line, appends it to PO_Struct.Bd and raises
    ''' Max_MEI_SEQ when needed. Columns prefixed Bd_ feed the body fields of the same name without
    ''' the prefix, such as Bd_NOUKI_YMD into NOUKI_YMD. Optionally collects shipment totals per
    ''' order line in PO_SyukkaInfo.
    ''' </summary>
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypUriHd, Optional ByRef PO_SyukkaInfo As List(Of CLS_D06_Jyu.gtypSyukkaInfo) = Nothing)
        Dim typBd As New gtypUriBd
        Dim typWork As New CLS_D06_Jyu.gtypSyukkaInfo
        typBd.Initialize()

        typBd.MEI_SEQ = CInt(PI_dr("MEI_SEQ"))
        typBd.LINE_NO = CInt(PI_dr("LINE_NO"))
        typBd.DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim
        typBd.JDATA_NO = CInt(PI_dr("Bd_JDATA_NO"))
        typBd.JYU_NO = CStr(PI_dr("Bd_JYU_NO")).Trim
        typBd.CNTER_Jyu = CInt(PI_dr("Bd_CNTER_Jyu"))
        typBd.JMEI_SEQ = CInt(PI_dr("JMEI_SEQ"))
        typBd.JLINE_NO = CInt(PI_dr("JLINE_NO"))
        typBd.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        typBd.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        typBd.LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))
        typBd.LOT_NO = CStr(PI_dr("LOT_NO")).Trim
        typBd.HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
        typBd.SUNPOU_1 = CDec(PI_dr("SUNPOU_1"))
        typBd.SUNPOU_2 = CDec(PI_dr("SUNPOU_2"))
        typBd.SUNPOU_3 = CDec(PI_dr("SUNPOU_3"))
        typBd.SUNPOU_4 = CDec(PI_dr("SUNPOU_4"))
        typBd.KOUSA_1_P = CDec(PI_dr("KOUSA_1_P"))
        typBd.KOUSA_1_N = CDec(PI_dr("KOUSA_1_N"))
        typBd.KOUSA_2_P = CDec(PI_dr("KOUSA_2_P"))
        typBd.KOUSA_2_N = CDec(PI_dr("KOUSA_2_N"))
        typBd.KOUSA_3_P = CDec(PI_dr("KOUSA_3_P"))
        typBd.KOUSA_3_N = CDec(PI_dr("KOUSA_3_N"))
        typBd.KOUSA_4_P = CDec(PI_dr("KOUSA_4_P"))
        typBd.KOUSA_4_N = CDec(PI_dr("KOUSA_4_N"))
        typBd.KIKAKU = CStr(PI_dr("KIKAKU")).Trim
        typBd.HIN_SYU_CD = CStr(PI_dr("HIN_SYU_CD")).Trim
        typBd.KOUSEIHIN_FL = CType(CInt(PI_dr("KOUSEIHIN_FL")), genmKanseihinFl)
        typBd.SET_OYAKO_FL = CType(CInt(PI_dr("SET_OYAKO_FL")), genmSetOyakoFl)
        typBd.KAZEI_CD = CStr(PI_dr("KAZEI_CD")).Trim
        typBd.ZEIRIT = CInt(PI_dr("ZEIRIT"))
        typBd.CUT_KBN = CType(CInt(PI_dr("CUT_KBN")), genmCutTnkKbn)
        typBd.TANKA_KBN = CStr(PI_dr("TANKA_KBN")).Trim
        typBd.G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN")).Trim
        typBd.TANI_JUR = CDec(PI_dr("TANI_JUR"))
        typBd.SUR = CDec(PI_dr("SUR"))
        typBd.URI_NAGASA = CDec(PI_dr("URI_NAGASA"))
        typBd.INSU = CDec(PI_dr("INSU"))
        typBd.SUR_TANI_NM = CStr(PI_dr("SUR_TANI_NM")).Trim
        typBd.JUR = CDec(PI_dr("JUR"))
        typBd.TANKA = CDec(PI_dr("TANKA"))
        typBd.KIN = CDec(PI_dr("KIN"))
        typBd.ZEIOFF = CDec(PI_dr("ZEIOFF"))
        typBd.ZEI = CDec(PI_dr("ZEI"))
        typBd.IKKATUZEI = CDec(PI_dr("IKKATUZEI"))
        typBd.GENTANKA = CDec(PI_dr("GENTANKA"))
        typBd.GENKA = CDec(PI_dr("GENKA"))
        typBd.SUR_GENTANKA_ZEIOFF = CDec(PI_dr("SUR_GENTANKA_ZEIOFF"))
        typBd.JUR_GENTANKA_ZEIOFF = CDec(PI_dr("JUR_GENTANKA_ZEIOFF"))
        typBd.GEN_ZEIOFF = CDec(PI_dr("GEN_ZEIOFF"))
        typBd.GEN_ZEI = CDec(PI_dr("GEN_ZEI"))

        typBd.NOUKI_YMD = CStr(PI_dr("Bd_NOUKI_YMD")).Trim()

        typBd.BIKOU = CStr(PI_dr("BIKOU")).Trim
        typBd.SIRSK_CD = CStr(PI_dr("SIRSK_CD")).Trim
        typBd.SIR_DATA_NO = CInt(PI_dr("SIR_DATA_NO"))
        typBd.SEI_DATA_NO = CInt(PI_dr("SEI_DATA_NO"))
        typBd.CHECK_MK = CInt(PI_dr("CHECK_MK"))
        typBd.CHOKUSO_FL = CInt(PI_dr("CHOKUSO_FL"))

        ' Timestamps are formatted with the invariant culture, so the stored string does not
        ' depend on the user's regional settings.
        typBd.TRK_YMD = CDate(PI_dr("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        typBd.MNT_YMD = CDate(PI_dr("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        typBd.CHG_YMD = CDate(PI_dr("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        typBd.INPMAN = CStr(PI_dr("Bd_INPMAN")).Trim
        typBd.CNTER = CInt(PI_dr("Bd_CNTER"))
        typBd.JyuInsu = CDec(PI_dr("JyuInsu"))
        typBd.JyuJur = CDec(PI_dr("JyuJur"))
        typBd.JyuNagasa = CDec(PI_dr("JyuNagasa"))
        typBd.JyuKin = CDec(PI_dr("JyuKin"))
        typBd.SYUKKA_FL = CType(CInt(PI_dr("SYUKKA_FL")), genmSyukkaFl)
        ' SyukkaCnt and the Syukka totals are treated as including this line's own shipment, so
        ' the "Other" values subtract it: SyukkaCnt 3, SyukkaInsu 10 and INSU 4 give
        ' SyukkaCnt_Other 2 and SyukkaInsu_Other 6. When SyukkaCnt is 0, the Other fields keep
        ' their initialized values.
        If CDec(PI_dr("SyukkaCnt")) <> 0 Then
            typBd.SyukkaCnt_Other = CInt(PI_dr("SyukkaCnt")) - 1
            typBd.SyukkaInsu_Other = CDec(PI_dr("SyukkaInsu")) - CDec(PI_dr("INSU"))
            typBd.SyukkaJur_Other = CDec(PI_dr("SyukkaJur")) - CDec(PI_dr("JUR"))
            typBd.SyukkaNagasa_Other = CDec(PI_dr("SyukkaNagasa")) - CDec(PI_dr("URI_NAGASA"))
            typBd.SyukkaKin_Other = CDec(PI_dr("SyukkaKin")) - CDec(PI_dr("KIN"))
        End If
        typBd.TANKA_UPD_FL = CType(CInt(PI_dr("TANKA_UPD_FL")), genmTankaUpdFl)
        typBd.DENKU_RM = CStr(PI_dr("DENKU_RM")).Trim
        typBd.SOUKO_RM = CStr(PI_dr("SOUKO_RM")).Trim
        typBd.Sou_JIGYOU_CD = CStr(PI_dr("Sou_JIGYOU_CD")).Trim
        typBd.HIN_SYU_RM = CStr(PI_dr("HIN_SYU_RM")).Trim
        typBd.HIN_SYU_BNR = CType(CInt(PI_dr("HIN_SYU_BNR")), genmHinSyuBnr)
        typBd.KAZEI_RM = CStr(PI_dr("KAZEI_RM")).Trim
        typBd.SIRSK_RM = CStr(PI_dr("SIRSK_RM")).Trim
        typBd.Hin_JIGYOU_CD = CStr(PI_dr("Hin_JIGYOU_CD")).Trim
        typBd.Hin_LOT_FL = CType(CInt(PI_dr("Hin_LOT_FL")), genmLotFl)
        typBd.Hin_JUR_HSU_FL = CType(CInt(PI_dr("Hin_JUR_HSU_FL")), genmJurHsuFl)
        typBd.Hin_KAZEI_URICD = CStr(PI_dr("Hin_KAZEI_URICD")).Trim
        typBd.Hin_KAZEI_SIRCD = CStr(PI_dr("Hin_KAZEI_SIRCD")).Trim
        typBd.Hin_SUR_HGEN_TNK_NUKI = CDec(PI_dr("Hin_SUR_HGEN_TNK_NUKI"))
        typBd.Hin_JUR_HGEN_TNK_NUKI = CDec(PI_dr("Hin_JUR_HGEN_TNK_NUKI"))
        typBd.Hin_SUR_ZAI_TNK = CDec(PI_dr("Hin_SUR_ZAI_TNK"))
        typBd.Hin_JUR_ZAI_TNK = CDec(PI_dr("Hin_JUR_ZAI_TNK"))
        typBd.Hin_ZAIKO_YOUHI = CType(CInt(PI_dr("Hin_ZAIKO_YOUHI")), genmZaikoYouhi)
        typBd.Hin_GENKA_HOU = CType(CInt(PI_dr("Hin_GENKA_HOU")), genmGenkaHou)
        typBd.Hin_SUR_KANRI_KBN = CType(CInt(PI_dr("Hin_SUR_KANRI_KBN")), genmSurKanriKbn)
        typBd.Hin_KNG_HSU_FL = CType(CInt(PI_dr("Hin_KNG_HSU_FL")), genmKngHsuFl)
        typBd.Hin_KOUSYU_CD = CStr(PI_dr("Hin_KOUSYU_CD")).Trim
        typBd.Hin_KEIJOU_CD = CStr(PI_dr("Hin_KEIJOU_CD")).Trim
        typBd.Kei_JUR_KEI_FL = CType(CInt(PI_dr("Kei_JUR_KEI_FL")), genmJurKeiFl)
        typBd.Kou_HIJYU = CDec(PI_dr("Kou_HIJYU"))
        typBd.Hyo_METUKE = CDec(PI_dr("Hyo_METUKE"))

        'データの一番大きい明細連番をセット
        If PO_Struct.Max_MEI_SEQ < typBd.MEI_SEQ Then
            PO_Struct.Max_MEI_SEQ = typBd.MEI_SEQ
        End If

        PO_Struct.Bd.Add(typBd)

        ' One entry is kept per order line (JDATA_NO plus JMEI_SEQ). The first slip line for it
        ' stores the order quantities and the shipments outside that line; each later line of the
        ' same order line subtracts its own INSU and JUR. With a shipped total of 10 and two lines
        ' of 4 and 3, SyukkaInsu_Other goes to 6 and then 3, the quantity shipped outside this
        ' slip.
        If Not PO_SyukkaInfo Is Nothing = True Then
            Dim ExistFlg As Boolean = False
            Dim iIndex As Integer = 0
            For ii As Integer = 0 To PO_SyukkaInfo.Count - 1
                typWork.Initialize()
                typWork = PO_SyukkaInfo(ii)
                iIndex = ii
                If typWork.JDATA_NO = typBd.JDATA_NO And
                    typWork.JMEI_SEQ = typBd.JMEI_SEQ Then
                    ExistFlg = True
                    Exit For
                End If
            Next
            If ExistFlg = True Then
                typWork.SyukkaInsu_Other -= typBd.INSU
                typWork.SyukkaJur_Other -= typBd.JUR
                PO_SyukkaInfo(iIndex) = typWork
            Else
                typWork.JDATA_NO = typBd.JDATA_NO
                typWork.JMEI_SEQ = typBd.JMEI_SEQ
                typWork.JYU_INSU = typBd.JyuInsu
                typWork.JYU_JUR = typBd.JyuJur
                typWork.SyukkaInsu_Other = CDec(PI_dr("SyukkaInsu")) - CDec(PI_dr("INSU"))
                typWork.SyukkaJur_Other = CDec(PI_dr("SyukkaJur")) - CDec(PI_dr("JUR"))
                PO_SyukkaInfo.Add(typWork)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds or refreshes the entry for a product and price kind. Matching uses only the trimmed
    ''' HIN_CD and TANKA_KBN, so a later line for the same pair overwrites TANKA and ZEIRIT: prices
    ''' of 500 then 520 leave 520. A new entry grows the array by one; with Length 1, the new entry
    ''' lands at index 1.
    ''' </summary>
    Private Sub AddToEndTnkArray(ByRef P_EndTnkArray() As typEndTnk, _
                                 ByVal PI_KaisyaCd As String, _
                                 ByVal PI_TokskCd As String, _
                                 ByVal PI_HinCd As String, _
                                 ByVal PI_TankaKbn As String, _
                                 ByVal PI_Tanka As Decimal, _
                                 ByVal PI_Zeirit As Integer)

        Dim wIdx As Integer = 0

        ' Trimmed so that padded and unpadded forms of the same code match, and the stored code is
        ' the trimmed one.
        PI_HinCd = Trim(PI_HinCd)

        For wCnt As Integer = 1 To P_EndTnkArray.Length - 1
            If P_EndTnkArray(wCnt).HIN_CD = PI_HinCd AndAlso P_EndTnkArray(wCnt).TANKA_KBN = PI_TankaKbn Then
                wIdx = wCnt
                Exit For
            End If
        Next

        If wIdx < 1 Then
            wIdx = P_EndTnkArray.Length
            ReDim Preserve P_EndTnkArray(wIdx)
            With P_EndTnkArray(wIdx)
                .Initialize()
                .KAISYA_CD = PI_KaisyaCd
                .TOKSK_CD = PI_TokskCd
                .HIN_CD = PI_HinCd
                .TANKA_KBN = PI_TankaKbn
            End With
        End If

        With P_EndTnkArray(wIdx)
            .TANKA = PI_Tanka
            .ZEIRIT = PI_Zeirit
        End With

    End Sub
    ''' <summary>
    ''' Reads the product row WITH (UPDLOCK), which holds an update lock until the surrounding
    ''' transaction ends. It returns the stored date for the price kind: JUR_ENDU_DAY for "K",
    ''' SUR_ENDU_DAY otherwise. Returns 0, 15 when no row exists, or -255 with a message on a lock
    ''' or read error.
    ''' </summary>
    Private Function Lock_M52_HIN(ByVal PI_EndTnk As typEndTnk,
                                ByRef PO_EndUDay As String,
                                ByRef PO_ErrMsg As String) As Integer

        Const Constproc As String = C_CLASS_NAME & "Lock_M52_HIN"

        Dim rtn As Integer = -255 '戻り値

        Dim rtd As Com01Def.Com01Err
        Dim sqlTxt As String = ""   'SQL
        Dim retDs As DataSet = Nothing

        Try

            PO_EndUDay = ""
            PO_ErrMsg = ""

            'SQL
            sqlTxt = ""
            sqlTxt = sqlTxt & "SELECT "
            sqlTxt = sqlTxt & " M52.SUR_ENDU_DAY, M52.JUR_ENDU_DAY "
            sqlTxt = sqlTxt & "FROM "
            sqlTxt = sqlTxt & " M52_HIN AS M52 WITH (UPDLOCK) "
            sqlTxt = sqlTxt & "WHERE "
            sqlTxt = sqlTxt & " M52.HIN_CD = '" & Replace(PI_EndTnk.HIN_CD, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M52.KAISYA_CD = '" & Replace(PI_EndTnk.KAISYA_CD, "'", "''") & "' "

            retDs = New DataSet
            rtd = m_Com01.ExecuteAdapter(sqlTxt, retDs, "")

            Select Case rtd
                Case Com01Def.Com01Err.LockErr    'ロックエラー
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(商品マスタ　商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok       'OK
                Case Com01Def.Com01Err.Inv
                    '該当するデータがない
                    rtn = 15
                    Exit Try
                Case Else
                    'エラー
                    PO_ErrMsg = "対象の商品マスタのロックに失敗しました。" & vbCrLf & _
                                "(商品マスタ　商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "])"
                    Exit Try
            End Select

            With retDs.Tables(0).Rows(0)
                If PI_EndTnk.TANKA_KBN = "K" Then
                    PO_EndUDay = CStr(.Item("JUR_ENDU_DAY")).Trim
                Else
                    PO_EndUDay = CStr(.Item("SUR_ENDU_DAY")).Trim
                End If
            End With

            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine &
                        sf.GetMethod().Name
        Finally
            Try
                If Not (retDs Is Nothing) Then
                    retDs.Dispose()
                    retDs = Nothing
                End If
            Catch ex As Exception
                'とくに何もしない。
            End Try
        End Try

        Return rtn

    End Function
    ''' <summary>
    ''' Reads and update-locks one customer-product price row by customer, product, price kind and
    ''' company, returning its ENDU_DAY. Returns 0, 15 when no row exists (the caller then inserts),
    ''' or -255 with a message.
    ''' </summary>
    Private Function Lock_M54_TOKSK_HIN_TNK(ByRef PI_EndTnk As typEndTnk,
                                ByRef PO_EndUDay As String,
                                ByRef PO_ErrMsg As String) As Integer

        Const Constproc As String = C_CLASS_NAME & "Lock_M54_TOKSK_HIN_TNK"

        Dim rtn As Integer = -255 '戻り値

        Dim rtd As Com01Def.Com01Err
        Dim sqlTxt As String = ""   'SQL
        Dim retDs As DataSet = Nothing

        Try

            PO_EndUDay = ""
            PO_ErrMsg = ""

            'SQL
            sqlTxt = ""
            sqlTxt = sqlTxt & "SELECT "
            sqlTxt = sqlTxt & " M54.ENDU_DAY "
            sqlTxt = sqlTxt & "FROM "
            sqlTxt = sqlTxt & " M54_TOKSK_HIN_TNK AS M54 WITH (UPDLOCK) "
            sqlTxt = sqlTxt & "WHERE "
            sqlTxt = sqlTxt & " M54.TOKSK_CD = '" & Replace(PI_EndTnk.TOKSK_CD, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M54.HIN_CD = '" & Replace(PI_EndTnk.HIN_CD, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M54.TANKA_KBN = '" & Replace(PI_EndTnk.TANKA_KBN, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M54.KAISYA_CD = '" & Replace(PI_EndTnk.KAISYA_CD, "'", "''") & "' "

            retDs = New DataSet
            rtd = m_Com01.ExecuteAdapter(sqlTxt, retDs, "")

            Select Case rtd
                Case Com01Def.Com01Err.LockErr    'ロックエラー
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(得意先別商品単価マスタ　得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]　商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok       'OK
                Case Com01Def.Com01Err.Inv
                    '該当するデータがない
                    rtn = 15
                    Exit Try
                Case Else
                    'エラー
                    PO_ErrMsg = "対象の得意先別商品単価マスタのロックに失敗しました。" & vbCrLf & _
                                "(得意先別商品単価マスタ　得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]　商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "])"
                    Exit Try
            End Select

            PO_EndUDay = CStr(retDs.Tables(0).Rows(0)("ENDU_DAY")).Trim

            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        Finally
            Try
                If Not (retDs Is Nothing) Then
                    retDs.Dispose()
                    retDs = Nothing
                End If
            Catch ex As Exception
                'とくに何もしない。
            End Try
        End Try

        Return rtn

    End Function
    ''' <summary>
    ''' Finds and update-locks the smallest quantity tier that covers the requested quantity. TO_SUR
    ''' &gt;= SUR with ORDER BY TO_SUR and TOP 1 means that for tiers 10, 50 and 100, a quantity of
    ''' 30 finds 50 and a quantity of 120 finds none (15). Returns the tier's TO_SUR and ENDU_DAY
    ''' for the follow-up update.
    ''' </summary>
    Private Function Lock_M56_T_N_HIN_SUR_TNK(ByVal PI_TokNouHinSurArg As typTokNouHinSurArg,
                                ByRef PO_ToSur As Decimal,
                                ByRef PO_EndUDay As String,
                                ByRef PO_ErrMsg As String) As Integer

        Const Constproc As String = C_CLASS_NAME & "Lock_M56_T_N_HIN_SUR_TNK"

        Dim rtn As Integer = -255 '戻り値

        Dim rtd As Com01Def.Com01Err
        Dim sqlTxt As String = ""   'SQL
        Dim retDs As DataSet = Nothing

        Try

            PO_ToSur = 0
            PO_EndUDay = ""
            PO_ErrMsg = ""

            'SQL
            sqlTxt = ""
            sqlTxt = sqlTxt & "SELECT TOP 1 "
            sqlTxt = sqlTxt & " M56.TO_SUR, M56.ENDU_DAY "
            sqlTxt = sqlTxt & "FROM "
            sqlTxt = sqlTxt & " M56_T_N_HIN_SUR_TNK AS M56 WITH (UPDLOCK) "
            sqlTxt = sqlTxt & "WHERE "
            sqlTxt = sqlTxt & " M56.TOKSK_CD = '" & Replace(PI_TokNouHinSurArg.TOKSK_CD, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M56.NOUNYU_CD = '" & Replace(PI_TokNouHinSurArg.NOUNYU_CD, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M56.HIN_CD = '" & Replace(PI_TokNouHinSurArg.HIN_CD, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M56.TANKA_KBN = '" & Replace(PI_TokNouHinSurArg.TANKA_KBN, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M56.TO_SUR >= " & PI_TokNouHinSurArg.SUR & " AND "
            sqlTxt = sqlTxt & " M56.KAISYA_CD = '" & Replace(PI_TokNouHinSurArg.KAISYA_CD, "'", "''") & "' "
            sqlTxt = sqlTxt & "ORDER BY "
            sqlTxt = sqlTxt & " M56.TO_SUR "

            retDs = New DataSet
            rtd = m_Com01.ExecuteAdapter(sqlTxt, retDs, "")

            Select Case rtd
                Case Com01Def.Com01Err.LockErr    'ロックエラー
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(得意先納入先商品数量別単価マスタ　得意先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.TOKSK_CD & "]　納入先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.NOUNYU_CD & "]　商品ｺｰﾄﾞ[" & PI_TokNouHinSurArg.HIN_CD & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok       'OK
                Case Com01Def.Com01Err.Inv
                    '該当するデータがない
                    rtn = 15
                    Exit Try
                Case Else
                    'エラー
                    PO_ErrMsg = "対象の得意先納入先商品数量別単価マスタのロックに失敗しました。" & vbCrLf & _
                                "(得意先納入先商品数量別単価マスタ　得意先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.TOKSK_CD & "]　納入先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.NOUNYU_CD & "]　商品ｺｰﾄﾞ[" & PI_TokNouHinSurArg.HIN_CD & "])"
                    Exit Try
            End Select

            With retDs.Tables(0).Rows(0)
                PO_ToSur = CDec(.Item("TO_SUR"))
                PO_EndUDay = CStr(.Item("ENDU_DAY")).Trim
            End With

            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        Finally
            Try
                If Not (retDs Is Nothing) Then
                    retDs.Dispose()
                    retDs = Nothing
                End If
            Catch ex As Exception
                'とくに何もしない。
            End Try
        End Try

        Return rtn

    End Function
    ''' <summary>
    ''' Returns the highest SYUKKA_NO and the number of shipment rows for one order line. MAX and
    ''' COUNT over no rows still yield one row, and ISNULL turns the empty maximum into 0, so an
    ''' order line without shipments gives 0 and 0. The query runs through gcnnMain and filters the
    ''' company by gstrKaiCd.
    ''' </summary>
    Private Function GetSyukkaNoMax(ByVal PI_KaisyaCd As String,
                                    ByVal PI_JDataNo As Integer,
                                    ByVal PI_JMeiSeq As Integer,
                                    ByRef PO_SyukkaNoMax As Integer,
                                    ByRef PO_SyukkaCnt As Integer,
                                    ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim sql As String
        Dim dsTmp As DataSet = Nothing

        Try
            PO_SyukkaNoMax = 0
            PO_SyukkaCnt = 0
            PO_ErrMsg = ""

            sql = ""
            sql = sql & "SELECT "
            sql = sql & " ISNULL(MAX(JSR.SYUKKA_NO), 0) AS SYUKKA_NO_MAX, "
            sql = sql & " ISNULL(COUNT(JSR.SYUKKA_NO), 0) AS SYUKKA_CNT "
            sql = sql & "FROM "
            sql = sql & " D08_JYU_SYUKKA AS JSR "
            sql = sql & "WHERE "
            sql = sql & " JSR.JDATA_NO = " & PI_JDataNo & " AND"
            sql = sql & " JSR.JMEI_SEQ = " & PI_JMeiSeq & " AND"
            sql = sql & " JSR.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            dsTmp = New DataSet()
            Com01Err = gcnnMain.ExecuteAdapter(sql, dsTmp, "")
            ' Inv is also treated as success, leaving both outputs at 0, so the caller then
            ' numbers the new shipment 1.
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    ' 何もしない
                Case Com01Def.Com01Err.Inv
                    ' 該当データ無し
                    rtn = 0
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注出荷履歴の読み込みに失敗しました。"
                    Exit Try
            End Select

            With dsTmp.Tables(0).Rows(0)
                PO_SyukkaNoMax = .Item("SYUKKA_NO_MAX")
                PO_SyukkaCnt = .Item("SYUKKA_CNT")
            End With
            rtn = 0

        Catch ex As Exception
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name

        Finally
            Try
                If (dsTmp IsNot Nothing) Then
                    dsTmp.Dispose()
                    dsTmp = Nothing
                End If
            Catch ex As Exception
                ' 何もしない
            End Try
        End Try

        Return rtn
    End Function
    ''' <summary>
    ''' Recomputes SYUKKA_FL for the order lines named by "JDATA_NO,JMEI_SEQ" strings, in two passes
    ''' that must run in this order. A JMEI_SEQ of 0 widens the reset to every line of the order. An
    ''' empty list returns 0 at once, without touching PO_ErrMsg.
    ''' </summary>
    Public Function clsUriUpdate_D07_JYU_BD_SYUKKA_FL(ByVal PI_JDataMeiSeq As List(Of String), ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim intCnt As Integer
        Dim sql As New System.Text.StringBuilder
        Dim inData As String()

        Try
            If PI_JDataMeiSeq.Count = 0 Then
                rtn = 0
                Exit Try
            End If
            PO_ErrMsg = ""
            ' The first pass resets each listed line, or the whole order, to Mi (not shipped).
            ' Zero affected rows is an error, so every key must name an existing order line.
            For i As Integer = 0 To PI_JDataMeiSeq.Count - 1
                inData = PI_JDataMeiSeq(i).Split(CChar(","))
                sql.Length = 0
                sql.AppendLine("UPDATE D07_JYU_BD SET SYUKKA_FL =" & CInt(genmSyukkaFl.Mi) & " ")
                sql.AppendLine("WHERE ")
                sql.AppendLine("JDATA_NO =" & CInt(inData(0)) & " AND  ")
                If CInt(inData(1)) <> 0 Then
                    sql.AppendLine("JMEI_SEQ =" & CInt(inData(1)) & " AND  ")
                End If
                sql.AppendLine("KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")
                Com01Err = m_Com01.RunSql(sql.ToString, intCnt)
                Select Case Com01Err
                    Case Com01Def.Com01Err.Ok
                        ' 何もしない
                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした(受注ボディ出荷区分の更新)"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "受注データボディの更新に失敗しました(受注ボディ出荷区分の更新)"
                        Exit Try
                End Select
                If (intCnt = 0) Then
                    PO_ErrMsg = "更新データがありませんでした(受注ボディ出荷区分の更新)"
                    Exit Try
                End If
            Next

            ' The second pass recalculates from the summed URI_INSU in D08 for every line of the
            ' order that has shipment rows, not only the listed one. With INSU 10 and 4 shipped, 6
            ' remain and the flag becomes Itibu; with 10 or more shipped it becomes All. Lines
            ' with no D08 row keep Mi from the first pass, and matching no rows is not an error.
            For i As Integer = 0 To PI_JDataMeiSeq.Count - 1
                inData = PI_JDataMeiSeq(i).Split(CChar(","))
                sql.Length = 0
                sql.AppendLine("UPDATE D07_JYU_BD SET SYUKKA_FL =S1.SYUKKA_FL ")
                sql.AppendLine("FROM D07_JYU_BD AS JB ")
                sql.AppendLine("INNER JOIN ( ")
                sql.AppendLine("SELECT  ")
                sql.AppendLine("JSR.KAISYA_CD, ")
                sql.AppendLine("JSR.JDATA_NO, ")
                sql.AppendLine("JSR.JMEI_SEQ, ")
                sql.AppendLine("JSR.URI_INSU, ")
                sql.AppendLine("D07.INSU, ")
                sql.AppendLine("CASE  ")
                sql.AppendLine("WHEN (D07.INSU - JSR.URI_INSU) > 0  THEN " & CInt(genmSyukkaFl.Itibu) & " ")
                sql.AppendLine("WHEN (D07.INSU - JSR.URI_INSU) <= 0  THEN " & CInt(genmSyukkaFl.All) & " ")
                sql.AppendLine("WHEN (D07.INSU - JSR.URI_INSU) = D07.INSU  THEN " & CInt(genmSyukkaFl.Mi) & " ")
                sql.AppendLine("END AS SYUKKA_FL ")
                sql.AppendLine("FROM ( ")
                sql.AppendLine("SELECT  ")
                sql.AppendLine("D08.KAISYA_CD, ")
                sql.AppendLine("D08.JDATA_NO, ")
                sql.AppendLine("D08.JMEI_SEQ, ")
                sql.AppendLine("ISNULL(SUM(D08.URI_INSU),0) AS URI_INSU ")
                sql.AppendLine("FROM D08_JYU_SYUKKA AS D08 ")
                sql.AppendLine("WHERE  ")
                sql.AppendLine("D08.JDATA_NO =" & CInt(inData(0)) & " AND  ")
                sql.AppendLine("D08.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")
                sql.AppendLine("GROUP BY  ")
                sql.AppendLine("D08.KAISYA_CD,D08.JDATA_NO,D08.JMEI_SEQ) AS JSR ")
                sql.AppendLine("INNER JOIN D07_JYU_BD AS D07 ON ")
                sql.AppendLine("D07.JDATA_NO = JSR.JDATA_NO AND  ")
                sql.AppendLine("D07.JMEI_SEQ = JSR.JMEI_SEQ AND  ")
                sql.AppendLine("D07.KAISYA_CD='" & Replace(gstrKaiCd, "'", "''") & "') AS S1 ON ")
                sql.AppendLine("S1.JDATA_NO = JB.JDATA_NO AND  ")
                sql.AppendLine("S1.JMEI_SEQ = JB.JMEI_SEQ  AND  ")
                sql.AppendLine("S1.KAISYA_CD =JB.KAISYA_CD ")
                Com01Err = m_Com01.RunSql(sql.ToString, intCnt)
                Select Case Com01Err
                    Case Com01Def.Com01Err.Ok
                        ' 何もしない
                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした(受注ボディ出荷区分の更新)"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "受注データボディの更新に失敗しました(受注ボディ出荷区分の更新)"
                        Exit Try
                End Select
                If (intCnt = 0) Then
                    Continue For
                End If
            Next
            rtn = 0
        Catch ex As Exception
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' For each order-line key, sets YUKO_FL on the stock-availability rows of that order with
    ''' DEN_BNR_CD '4': 0 when D07.SYUKKA_FL is All, otherwise 1. It reads the flags written by
    ''' clsUriUpdate_D07_JYU_BD_SYUKKA_FL, so it has to run after it. Matching no rows is not an
    ''' error.
    ''' </summary>
    Public Function clsUriUpdate_R32_YUKO_SOUKO_HIN(ByVal PI_JDataMeiSeq As List(Of String), ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim intCnt As Integer
        Dim sql As New System.Text.StringBuilder
        Dim inData As String()

        Try
            If PI_JDataMeiSeq.Count = 0 Then
                rtn = 0
                Exit Try
            End If
            PO_ErrMsg = ""
            For i As Integer = 0 To PI_JDataMeiSeq.Count - 1
                inData = PI_JDataMeiSeq(i).Split(CChar(","))
                sql.Length = 0
                sql.AppendLine("UPDATE R32_YUKO_SOUKO_HIN SET YUKO_FL = ISNULL(JB.YUKO_FL,R32.YUKO_FL)　")
                sql.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32　")
                sql.AppendLine("LEFT JOIN(　")
                sql.AppendLine("SELECT 　")
                sql.AppendLine("D07.KAISYA_CD,　")
                sql.AppendLine("D07.JDATA_NO,　")
                sql.AppendLine("D07.JMEI_SEQ,　")
                sql.AppendLine("CASE D07.SYUKKA_FL WHEN " & CInt(genmSyukkaFl.All) & " THEN 0 　")
                sql.AppendLine("ELSE 1 END AS YUKO_FL　")
                sql.AppendLine("FROM D07_JYU_BD AS D07　")
                sql.AppendLine("WHERE 　")
                sql.AppendLine("D07.JDATA_NO =" & CInt(inData(0)) & " AND  ")
                If CInt(inData(1)) <> 0 Then
                    sql.AppendLine("D07.JMEI_SEQ =" & CInt(inData(1)) & " AND  ")
                End If
                sql.AppendLine("D07.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'　")
                sql.AppendLine(") AS JB ON 　")
                sql.AppendLine("JB.KAISYA_CD = R32.KAISYA_CD AND 　")
                sql.AppendLine("R32.DEN_BNR_CD ='4' AND 　")
                sql.AppendLine("JB.JDATA_NO = R32.DATA_NO AND 　")
                sql.AppendLine("JB.JMEI_SEQ = R32.MEI_SEQ AND　")
                ' Only the row with the highest CDATA_NO for that order, and line when JMEI_SEQ is
                ' nonzero, is eligible. Older rows keep their flag.
                sql.AppendLine("R32.CDATA_NO= (SELECT MAX(CDATA_NO) AS CDATA_NO FROM R32_YUKO_SOUKO_HIN ")
                sql.AppendLine("WHERE ")
                sql.AppendLine("DEN_BNR_CD ='4' AND DATA_NO= " & CInt(inData(0)) & " AND ")
                If CInt(inData(1)) <> 0 Then
                    sql.AppendLine("MEI_SEQ = " & CInt(inData(1)) & " AND ")
                End If
                sql.AppendLine("KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "') 　")
                sql.AppendLine("WHERE　")
                ' A line that is fully shipped is always set to 0. Setting 1 applies only to rows
                ' whose SETUDAN_FL is 0, and rows without a matching order line are excluded by
                ' these conditions.
                sql.AppendLine("((JB.YUKO_FL=0) OR (JB.YUKO_FL =1 AND R32.SETUDAN_FL = 0)) AND 　")
                sql.AppendLine("R32.DEN_BNR_CD ='4' AND R32.DATA_NO =JB.JDATA_NO AND R32.MEI_SEQ =JB.JMEI_SEQ AND　")
                sql.AppendLine("R32.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'　")
                Com01Err = m_Com01.RunSql(sql.ToString, intCnt)
                Select Case Com01Err
                    Case Com01Def.Com01Err.Ok
                        ' 何もしない
                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした（有効在庫管理区分の更新）"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "有効在庫管理区分の更新に失敗しました"
                        Exit Try
                End Select
            Next

            rtn = 0
        Catch ex As Exception
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Inserts one shipment-history row that links a sales line (URI_DATA_NO, MEI_SEQ) to an order
    ''' line and shipment number, carrying the sales quantities and amount. TRK_YMD, MNT_YMD and
    ''' CHG_YMD all get PI_MntYmd, and the user is gstrInpMan. Returns 0, or -255 with separate
    ''' messages for a lock conflict, a duplicate key and other errors.
    ''' </summary>
    Private Function Insert_D08_JYU_SYUKKA(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_JDataNo As Integer, _
                                           ByVal PI_JyuNo As String, _
                                           ByVal PI_JMeiSeq As Integer, _
                                           ByVal PI_SyukkaNo As Integer, _
                                           ByVal PI_UriDataNo As Integer, _
                                           ByVal PI_UriMeiSeq As Integer, _
                                           ByVal PI_UriNyuukaYmd As String, _
                                           ByVal PI_UriSoukoCd As String, _
                                           ByVal PI_UriHinCd As String, _
                                           ByVal PI_UriSunpou_1 As Decimal, _
                                           ByVal PI_UriSunpou_2 As Decimal, _
                                           ByVal PI_UriSunpou_3 As Decimal, _
                                           ByVal PI_UriSunpou_4 As Decimal, _
                                           ByVal PI_UriInsu As Decimal, _
                                           ByVal PI_UriJur As Decimal, _
                                           ByVal PI_UriNagasa As Decimal, _
                                           ByVal PI_UriSur As Decimal, _
                                           ByVal PI_UriKin As Decimal, _
                                           ByVal PI_MntYmd As String,
                                           ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim sql As String

        Try
            PO_ErrMsg = ""

            sql = ""
            sql = sql & "INSERT INTO D08_JYU_SYUKKA ("
            sql = sql & " KAISYA_CD, "
            sql = sql & " JDATA_NO, "
            sql = sql & " JYU_NO, "
            sql = sql & " JMEI_SEQ, "
            sql = sql & " SYUKKA_NO, "
            sql = sql & " URI_DATA_NO, "
            sql = sql & " MEI_SEQ, "
            sql = sql & " INOUT_YMD, "
            sql = sql & " SOUKO_CD, "
            sql = sql & " HIN_CD, "
            sql = sql & " SUNPOU_1, "
            sql = sql & " SUNPOU_2, "
            sql = sql & " SUNPOU_3, "
            sql = sql & " SUNPOU_4, "
            sql = sql & " URI_SUR, "
            sql = sql & " URI_JUR, "
            sql = sql & " URI_NAGASA, "
            sql = sql & " URI_INSU, "
            sql = sql & " URI_KIN, "
            sql = sql & " TRK_YMD, "
            sql = sql & " MNT_YMD, "
            sql = sql & " CHG_YMD, "
            sql = sql & " INPMAN "
            sql = sql & ") VALUES ("
            sql = sql & " '" & Replace(PI_KaisyaCd, "'", "''") & "', "
            sql = sql & " " & PI_JDataNo & ", "
            sql = sql & " '" & Replace(PI_JyuNo.Trim.PadLeft(9), "'", "''") & "', "
            sql = sql & " " & PI_JMeiSeq & ", "
            sql = sql & " " & PI_SyukkaNo & ", "
            sql = sql & " " & PI_UriDataNo & ", "
            sql = sql & " " & PI_UriMeiSeq & ", "
            sql = sql & " '" & Replace(PI_UriNyuukaYmd, "'", "''") & "', "
            sql = sql & " '" & Replace(PI_UriSoukoCd, "'", "''") & "', "
            sql = sql & " '" & Replace(PI_UriHinCd, "'", "''") & "', "
            sql = sql & " " & PI_UriSunpou_1 & ", "
            sql = sql & " " & PI_UriSunpou_2 & ", "
            sql = sql & " " & PI_UriSunpou_3 & ", "
            sql = sql & " " & PI_UriSunpou_4 & ", "
            sql = sql & " " & PI_UriSur & ", "
            sql = sql & " " & PI_UriJur & ", "
            sql = sql & " " & PI_UriNagasa & ", "
            sql = sql & " " & PI_UriInsu & ", "
            sql = sql & " " & PI_UriKin & ", "
            sql = sql & " '" & Replace(PI_MntYmd, "'", "''") & "', "
            sql = sql & " '" & Replace(PI_MntYmd, "'", "''") & "', "
            sql = sql & " '" & Replace(PI_MntYmd, "'", "''") & "', "
            sql = sql & " '" & Replace(gstrInpMan, "'", "''") & "' "
            sql = sql & ")"

            Com01Err = m_Com01.RunSql(sql, 0)
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    ' 何もしない
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" + vbCrLf + "(受注出荷履歴　データNo[" + PI_JDataNo.ToString + "]　受注明細SEQ[" + PI_JMeiSeq.ToString + "]　出荷No[" + PI_SyukkaNo.ToString + "])"
                    Exit Try
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" + vbCrLf + "(受注出荷履歴　データNo[" + PI_JDataNo.ToString + "]　受注明細SEQ[" + PI_JMeiSeq.ToString + "]　出荷No[" + PI_SyukkaNo.ToString + "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注出荷履歴の追加に失敗しました。" + vbCrLf + "(受注出荷履歴　データNo[" + PI_JDataNo.ToString + "]　受注明細SEQ[" + PI_JMeiSeq.ToString + "]　出荷No[" + PI_SyukkaNo.ToString + "])"
                    Exit Try
            End Select

            rtn = 0
        Catch ex As Exception
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name
        End Try

        Return rtn
    End Function
    ''' <summary>
    ''' Updates the shipment row of one sales line, found by sales data number and line sequence,
    ''' with the company taken from gstrKaiCd. The order keys and shipment number stay unchanged
    ''' while the date, quantities, amount and CNTER change. Zero matched rows returns -255 with a
    ''' "no data to update" message.
    ''' </summary>
    Private Function Update_D08_JYU_SYUKKA(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_UriDataNo As Integer, _
                                           ByVal PI_UriMeiSeq As Integer, _
                                           ByVal PI_UriNyuukaYmd As String, _
                                           ByVal PI_UriSoukoCd As String, _
                                           ByVal PI_UriHinCd As String, _
                                           ByVal PI_UriSunpou_1 As Decimal, _
                                           ByVal PI_UriSunpou_2 As Decimal, _
                                           ByVal PI_UriSunpou_3 As Decimal, _
                                           ByVal PI_UriSunpou_4 As Decimal, _
                                           ByVal PI_UriInsu As Decimal, _
                                           ByVal PI_UriJur As Decimal, _
                                           ByVal PI_UriNagasa As Decimal, _
                                           ByVal PI_UriSur As Decimal, _
                                           ByVal PI_UriKin As Decimal, _
                                           ByVal PI_MntYmd As String,
                                           ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim intCnt As Integer
        Dim sql As String

        Try
            PO_ErrMsg = ""

            sql = ""
            sql = sql & "UPDATE D08_JYU_SYUKKA "
            sql = sql & "SET "
            sql = sql & " INOUT_YMD = '" & Replace(PI_UriNyuukaYmd, "'", "''") & "', "
            sql = sql & " URI_SUR = " & PI_UriSur & ", "
            sql = sql & " URI_JUR = " & PI_UriJur & ", "
            sql = sql & " URI_NAGASA = " & PI_UriNagasa & ", "
            sql = sql & " URI_INSU = " & PI_UriInsu & ", "
            sql = sql & " URI_KIN = " & PI_UriKin & ", "
            sql = sql & " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            sql = sql & " CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            sql = sql & " INPMAN = '" & Replace(gstrInpMan, "'", "''") & "', "
            sql = sql & " CNTER = CNTER + 1 "
            sql = sql & "WHERE "
            sql = sql & " URI_DATA_NO = " & PI_UriDataNo & " AND "
            sql = sql & " MEI_SEQ = " & PI_UriMeiSeq & " AND "
            sql = sql & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            Com01Err = m_Com01.RunSql(sql, intCnt)
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    ' 何もしない
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" + vbCrLf + "(受注出荷履歴　売上データNo[" + PI_UriDataNo.ToString + "]　売上明細SEQ[" + PI_UriMeiSeq.ToString + "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注出荷履歴の更新に失敗しました。" + vbCrLf + "(受注出荷履歴　売上データNo[" + PI_UriDataNo.ToString + "]　売上明細SEQ[" + PI_UriMeiSeq.ToString + "])"
                    Exit Try
            End Select
            If (intCnt = 0) Then
                PO_ErrMsg = "更新データがありませんでした。" + vbCrLf + "(受注出荷履歴　売上データNo[" + PI_UriDataNo.ToString + "]　売上明細SEQ[" + PI_UriMeiSeq.ToString + "])"
                Exit Try
            End If

            rtn = 0
        Catch ex As Exception
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name
        End Try

        Return rtn
    End Function
    ''' <summary>
    ''' Deletes the shipment rows of a sales slip. The default -1 drops the MEI_SEQ filter so every
    ''' line of the slip is removed, and the messages then show "all" as the sequence. Deleting
    ''' nothing is success.
    ''' </summary>
    Private Function Delete_D08_JYU_SYUKKA(ByVal PI_KaisyaCd As String, ByVal PI_UriDataNo As Integer,
                                           ByRef PO_ErrMsg As String,
                                           Optional ByVal PI_UriMeiSeq As Integer = -1) As Integer
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim sql As String

        Try
            PO_ErrMsg = ""

            sql = ""
            sql = sql & "DELETE FROM D08_JYU_SYUKKA "
            sql = sql & "WHERE "
            sql = sql & " URI_DATA_NO = " & PI_UriDataNo & " AND "
            If (PI_UriMeiSeq <> -1) Then
                sql = sql & " MEI_SEQ = " & PI_UriMeiSeq & " AND "
            End If
            sql = sql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            Com01Err = m_Com01.RunSql(sql, 0)
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    ' 何もしない
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    If (PI_UriMeiSeq <> -1) Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[全て])"
                    End If
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注出荷履歴の更新に失敗しました。"
                    If (PI_UriMeiSeq <> -1) Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[全て])"
                    End If
                    Exit Try
            End Select

            rtn = 0
        Catch ex As Exception
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name
        End Try

        Return rtn
    End Function
End Class
