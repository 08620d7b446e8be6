Option Strict On

Imports System.IO
Imports System.Text
Imports MiteRio.FK01

''' <summary>
''' 仕入先別商品単価マスタのインポート。FRM_F01_001 が Import_SirskTnk と SetListSirskTnkItem を呼ぶ。
''' 1～3列目は仕入先コード・商品コード・単価区分（画面で固定）、その他の列は SetListSirskTnkItem の項目。
''' 行の形は MDL_F01_SurTnk と同じ：全行をチェックして登録・更新し、最後にコミットする。
''' </summary>
Module MDL_F01_SirskTnk

    ''' <summary>
    ''' m_arrID と ListView の Tag に入る項目ID。ListEnd は項目数で列ではない。
    ''' </summary>
    Private Enum MyId
        SIRSK_CD = 0                  '仕入先CD
        HIN_CD = 1                      '商品CD
        TANKA_KBN = 2                   '単価区分
        KAKE_RATE = 3                   '掛率
        SIR_TNK_NUKI = 4              '仕入単価(税抜)

        ListEnd = 5
    End Enum
    Private m_clsSirskTnk As CLS_M55_SirskTnk
    Private m_clsParty As CLS_M42_Sirsk
    Private m_lstParty As New List(Of CLS_M42_Sirsk.gtypSirsk)
    Private m_clsHin As CLS_M52_Hin
    Private m_lstHin As New List(Of CLS_M52_Hin.gtypHin)
    Private m_existMyRec As Boolean

#Region "ーーー インポート関連 ーーー"

    ''' <summary>
    ''' インポート処理
    ''' </summary>
    Public Function Import_SirskTnk(ByVal PI_FilePath As String, ByVal PI_IdLineNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' The result starts at -255, so every Exit Function below returns failure with no further
        ' assignment, and the Finally block reads that non-zero value to decide on a rollback.
        Import_SirskTnk = -255
        ' Tracks whether a transaction is open, so the Finally block rolls back only after
        ' BeginTrans has succeeded and before Commit has run.
        Dim isTrans As Boolean = False

        Try

            PO_ErrMsg = ""

            '初期化
            m_insCnt = 0
            ' Both counters are cleared so they count only the rows of this run; Kousin adds one
            ' to exactly one of them for each row written.
            m_updCnt = 0

            ' An empty path is rejected before any reading, with -255 returned and no transaction
            ' started.
            If PI_FilePath = "" Then
                PO_ErrMsg = "仕入先別商品単価マスタインポートのファイルパスが指定されていません"
                Exit Function
            End If

            m_frmSyori.SetBarValue(1, 0, 0)

            '読み込み処理（0:Shift_JIS、それ以外:UTF-8）
            Dim ArrReadData() As String
            ' The whole file is read into memory at once; the character code setting picks code
            ' page 932 when it is 0 and code page 65001 for any other value.
            If m_txtCharactorCode = 0 Then
                ArrReadData = System.IO.File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(932))   'Shift_jis
            Else
                ArrReadData = System.IO.File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(65001)) 'UTF-8
            End If
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            ' DoEvents lets a click on the cancel button be handled here; cancelling before the
            ' transaction starts leaves nothing to roll back.
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '常に必要なマスタの一括取得
            If GetMasterList_NeedAlways(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            m_frmSyori.SetBarValue(ArrReadData.Length, 0, 0)

            'トランザクション開始
            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            isTrans = True

            ' Lines before PI_IdLineNo are skipped, for example a heading row; with PI_IdLineNo =
            ' 1 the loop starts at the second line. If the file is empty or the start index is
            ' past the end, the loop does nothing and the import just commits.
            For lineCtr As Integer = PI_IdLineNo To ArrReadData.Length - 1
                Dim strctData As New CLS_M55_SirskTnk.gtypSirskTnk

                'データチェック
                If CheckDataLine(ArrReadData(lineCtr), strctData, PO_ErrMsg) <> 0 Then
                    PO_ErrMsg = CStr(lineCtr + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Function
                End If

                '登録・更新
                If Kousin(strctData, PO_ErrMsg) <> 0 Then
                    PO_ErrMsg = CStr(lineCtr + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Function
                End If

                m_frmSyori.CountUp(3)
                Application.DoEvents()
                ' A cancel inside the loop also returns -255, so the Finally rollback undoes the
                ' rows already inserted or updated.
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
            Next

            ' Commit is reached only after every line has passed both the check and the write;
            ' isTrans is then cleared so the Finally block does not roll back.
            gcnnMain.Commit()
            isTrans = False

            Import_SirskTnk = 0

        Catch ex As Exception
            ' GetFrame(0) of a new stack trace is this method, so the message carries the
            ' exception text plus the module and method name.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Runs on every exit path: early Exit Function, exception, or success. Only a non-zero
            ' result with an open transaction triggers RollBack.
            If Import_SirskTnk <> 0 And isTrans = True Then
                gcnnMain.RollBack()
                isTrans = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' 常に必要なマスタの一括取得
    ''' </summary>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer
        GetMasterList_NeedAlways = -255

        Try

            PO_ErrMsg = ""

            m_frmSyori.SetBarValue(3, 0, 0)
            ' The unit-price object is created anew for each import, on the same main connection
            ' that later opens the transaction.
            m_clsSirskTnk = New CLS_M55_SirskTnk(gcnnMain)
            m_frmSyori.CountUp(1)

            '仕入先マスタ全件を抽出
            m_clsParty = New CLS_M42_Sirsk(gcnnMain)
            ' Every supplier is fetched into m_lstParty once, so the code check for each row
            ' searches memory instead of querying; a negative result keeps the callee's message in
            ' PO_ErrMsg.
            If m_clsParty.GetSirsk(m_lstParty, PO_ErrMsg) < 0 Then
                Exit Function
            End If
            m_frmSyori.CountUp(1)

            '商品マスタ全件を抽出
            m_clsHin = New CLS_M52_Hin(gcnnMain)
            If m_clsHin.GetHin(m_lstHin, PO_ErrMsg) < 0 Then
                Exit Function
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            ' A cancel here returns -255 before any transaction exists.
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            GetMasterList_NeedAlways = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' 1行分のチェック。キー3列が揃ったところで既存行をロックして読む（無ければ新規）。
    ''' </summary>
    Private Function CheckDataLine(ByVal PI_Line As String, ByRef PO_Struct As CLS_M55_SirskTnk.gtypSirskTnk,
                                   ByRef PO_ErrMsg As String) As Integer
        ' -255 stays the result for every rejected row, so the caller stops at the first bad line.
        CheckDataLine = -255
        Dim result As Integer

        Try

            PO_ErrMsg = ""
            ' The struct and the found flag are reset first, so nothing from the previous line
            ' survives if this check stops early.
            PO_Struct.Initialize()
            m_existMyRec = False

            '指定された区切り文字で分割（0:TAB、それ以外:カンマ）
            Dim datas() As String
            If m_txtSeparator = 0 Then
                datas = PI_Line.Split(ControlChars.Tab)
            Else
                datas = PI_Line.Split(","c)
            End If
            ' Every mapped column must exist in the line, and columns beyond m_arrID.Count are
            ' ignored. An empty line splits into one element, so it fails here whenever more than
            ' one column is mapped.
            If datas.Length < m_arrID.Count Then
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Function
            End If

            ' Maps each item ID to its value so later code finds fields by meaning rather than by
            ' column position; if the same ID is mapped twice, the later column wins.
            Dim vals As New Dictionary(Of Integer, String)
            For i As Integer = 0 To m_arrID.Count - 1
                Dim val As String = datas(i).Trim
                If val <> "" Then
                    ' One leading and one trailing double quote are removed: "A01" becomes A01. A
                    ' lone " becomes empty after the first cut, and the emptiness test then skips
                    ' the second cut.
                    If val.Substring(0, 1) = """" Then val = val.Substring(1)
                    If val <> "" AndAlso val.Substring(val.Length - 1, 1) = """" Then val = val.Substring(0, val.Length - 1)
                End If
                ' An ID outside 0 to ListEnd-1 means the column mapping does not fit this master,
                ' so the whole line is rejected.
                If m_arrID(i) < 0 Or m_arrID(i) >= CInt(MyId.ListEnd) Then
                    PO_ErrMsg = "指定された項目IDが見つかりません"
                    Exit Function
                End If
                vals(m_arrID(i)) = val
            Next

            'キー項目（必須）
            Dim partyCd As String = ""
            Dim hinCd As String = ""
            Dim tnkKbn As String = ""
            ' TryGetValue sets the variable to Nothing when the ID is not mapped at all, which is
            ' why the checks below test for Nothing as well as for empty.
            vals.TryGetValue(CInt(MyId.SIRSK_CD), partyCd)
            vals.TryGetValue(CInt(MyId.HIN_CD), hinCd)
            vals.TryGetValue(CInt(MyId.TANKA_KBN), tnkKbn)
            If partyCd Is Nothing OrElse partyCd = "" Then
                PO_ErrMsg = "仕入先コードが指定されていません"
                Exit Function
            End If
            ' Master codes are trimmed before comparison, matching the already trimmed file value;
            ' a padded master code such as "A01  " still matches A01.
            If Not m_lstParty.Exists(Function(x) x.CD.Trim = partyCd) Then
                PO_ErrMsg = "仕入先コードに未登録のコードが指定されています     値 = " & partyCd
                Exit Function
            End If
            If hinCd Is Nothing OrElse hinCd = "" Then
                PO_ErrMsg = "商品コードが指定されていません"
                Exit Function
            End If
            If Not m_lstHin.Exists(Function(x) x.CD.Trim = hinCd) Then
                PO_ErrMsg = "商品コードに未登録のコードが指定されています     値 = " & hinCd
                Exit Function
            End If
            ' The price class must be P or K; a missing value (Nothing) also fails this test.
            If tnkKbn <> "P" And tnkKbn <> "K" Then
                PO_ErrMsg = "単価区分に P, K 以外の値が指定されています     値 = " & tnkKbn
                Exit Function
            End If
            PO_Struct.SIRSK_CD = partyCd
            PO_Struct.HIN_CD = hinCd
            PO_Struct.TANKA_KBN = tnkKbn

            '既存行があればロックして読み込む（-150:無し）
            result = m_clsSirskTnk.FncLockMyRec(PO_Struct, PO_ErrMsg, -1)
            If result = 0 Then
                m_existMyRec = True
                ' The stored row is read into the struct before the optional columns are applied,
                ' so columns missing from the file keep their stored values and columns in the
                ' file overwrite them; reversing the order would discard the file values.
                If m_clsSirskTnk.GetOneSirskTnk(partyCd, hinCd, tnkKbn, PO_Struct, PO_ErrMsg) < 0 Then
                    Exit Function
                End If
            ElseIf result = -150 Then
                m_existMyRec = False
                ' The not-found message is cleared because a new row is a normal case here.
                PO_ErrMsg = ""
            Else
                Exit Function
            End If

            'その他項目
            Dim val2 As String = Nothing
            ' An optional item is applied only when its column is mapped; otherwise an existing
            ' row keeps its stored value and a new row keeps the value set by Initialize.
            If vals.TryGetValue(CInt(MyId.KAKE_RATE), val2) Then
                ' IsNumeric runs first and OrElse stops at the first failing test, so CDec never
                ' sees non-numeric text. The rate is range-checked as a decimal and then stored
                ' with CInt, so 12.4 passes and is stored as 12.
                If Not IsNumeric(val2) OrElse CDec(val2) < 0 OrElse CDec(val2) > 999 Then
                    PO_ErrMsg = "掛率に 0～999 以外の値が指定されています     値 = " & val2
                    Exit Function
                End If
                PO_Struct.KAKE_RATE = CInt(val2)
            End If
            If vals.TryGetValue(CInt(MyId.SIR_TNK_NUKI), val2) Then
                ' The upper bound 999999999 is the same value shown in the tooltip built by
                ' SetListSirskTnkItem.
                If Not IsNumeric(val2) OrElse CDec(val2) < 0 OrElse CDec(val2) > 999999999D Then
                    PO_ErrMsg = "仕入単価(税抜)が範囲外です(指定可能範囲　0～" & CStr(999999999D) & ")     値 = " & val2
                    Exit Function
                End If
                PO_Struct.SIR_TNK_NUKI = CDec(val2)
            End If

            ' The registration timestamp is set only for new rows, so an existing row keeps the
            ' value read by GetOneSirskTnk; the maintenance timestamp and operator are refreshed
            ' on both paths.
            If m_existMyRec = False Then
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
            End If
            PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
            PO_Struct.INPMAN = gstrInpMan

            CheckDataLine = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' 登録・更新（CheckDataLine が見つけたかどうかで振り分ける）
    ''' </summary>
    Private Function Kousin(ByRef PI_Struct As CLS_M55_SirskTnk.gtypSirskTnk, ByRef PO_ErrMsg As String) As Integer
        ' -255 stays the result if the write fails, so the caller adds the line number and stops.
        Kousin = -255

        Try

            PO_ErrMsg = ""
            ' m_existMyRec comes from the last CheckDataLine call, so this branch is correct only
            ' for the struct that call filled.
            If m_existMyRec = False Then
                If m_clsSirskTnk.FncInsert(PI_Struct, False, PO_ErrMsg) < 0 Then Exit Function
                ' The counters rise only after a successful write, and a later rollback does not
                ' lower them.
                m_insCnt += 1
            Else
                If m_clsSirskTnk.FncUpdate(PI_Struct, False, PO_ErrMsg) < 0 Then Exit Function
                m_updCnt += 1
            End If

            Kousin = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' 選択できるインポート項目（キー3列は画面が固定で置く）
    ''' </summary>
    Public Function SetListSirskTnkItem(ByRef PO_ListView As ListView, ByRef PO_ErrMsg As String) As Integer
        SetListSirskTnkItem = -255

        Try

            PO_ErrMsg = ""
            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Function
            End If

            ' The list is cleared first, so calling this again does not duplicate items.
            PO_ListView.Items.Clear()
            ' Only IDs 3 and 4 are offered: the rate and the unit price. The key IDs 0 to 2 are
            ' placed by the screen, and ListEnd is never an item.
            For i As Integer = CInt(MyId.KAKE_RATE) To CInt(MyId.ListEnd) - 1
                Dim newItem As New ListViewItem
                Select Case i
                    Case MyId.KAKE_RATE
                        newItem.Text = "掛率"
                        newItem.ToolTipText &= vbCrLf & "数値を指定" & vbCrLf & "0～999"
                    Case MyId.SIR_TNK_NUKI
                        newItem.Text = "仕入単価(税抜)"
                        newItem.ToolTipText &= vbCrLf & "数値を指定" & vbCrLf & "0～" & CStr(999999999D)
                End Select
                ' The Tag carries the numeric item ID, which is the kind of value CheckDataLine
                ' reads from m_arrID.
                newItem.Tag = i
                PO_ListView.Items.Add(newItem)
            Next

            SetListSirskTnkItem = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

#End Region

End Module
