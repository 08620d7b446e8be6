' Imports a delimited text file into the quantity-based sales unit price master, writing one
' database row per file line inside a single transaction. Import_SurTnk reads all lines and loads
' the customer and product masters through GetMasterList_NeedAlways. It loads the
' delivery-destination master through GetOtherMaster only when that column is configured. For each
' line it then calls CheckDataLine to validate the line and look up any existing row, and Kousin
' to insert or update it. These two calls share the module-level m_existMyRec flag, so they must
' run as a pair for the same line; any failure or a cancel click leaves a nonzero result that
' rolls the whole transaction back.
Option Strict On

Imports System.IO
Imports System.Text
Imports MiteRio.FK01

Module MDL_F01_SurTnk

    ''' <summary>
    ''' Field IDs used by the column layout in m_arrID, where entry i gives the ID of file column i.
    ''' ListEnd equals the number of IDs and bounds the loop in SetListSurTnkItem.
    ''' </summary>
    Private Enum MyId
        TOKSK_CD = 0                    '得意先CD
        NOUNYU_CD = 1                   '納入先CD
        HIN_CD = 2                      '商品CD
        TANKA_KBN = 3                   '単価区分
        TO_SUR = 4                      'To数量
        URI_TNK_NUKI = 5                '売上単価(税抜)

        ListEnd = 6
    End Enum
    ''' <summary>
    ''' Master accessors and full-list caches, built once per import by GetMasterList_NeedAlways and
    ''' GetOtherMaster. CheckDataLine searches the lists linearly to reject codes that are not
    ''' registered.
    ''' </summary>
    Private m_clsSurTnk As CLS_M56_SurTnk
    Private m_clsToksk As CLS_M32_Toksk
    Private m_lstToksk As New List(Of CLS_M32_Toksk.gtypToksk)
    Private m_clsHin As CLS_M52_Hin
    Private m_lstHin As New List(Of CLS_M52_Hin.gtypHin)
    ''' <summary>
    ''' Created and filled only when the layout contains NOUNYU_CD; in any other layout
    ''' CheckDataLine never consults this list.
    ''' </summary>
    Private m_clsNounyu As CLS_M33_Nounyu
    Private m_lstNounyu As New List(Of CLS_M33_Nounyu.gtypNounyu)
    Private m_clsKazei As CLS_M01_Kazei = Nothing                    '課税率マスタクラス
    ''' <summary>
    ''' Tax rate fetched for rate class "A2" as of the current date while the masters are loaded.
    ''' </summary>
    Private m_zeiritA2 As Integer
    ''' <summary>
    ''' Set by CheckDataLine in the TO_SUR case and read by Kousin for the same line. True means the
    ''' key already has a row, so Kousin updates instead of inserting and CheckDataLine does not
    ''' stamp TRK_YMD.
    ''' </summary>
    Private m_existMyRec As Boolean
    ''' <summary>
    ''' Set by GetOtherMaster when the layout includes the tax-excluded price column.
    ''' </summary>
    Private m_existIdNuki As Boolean
    Private m_existIdKomi As Boolean

#Region "ーーー インポート関連 ーーー"

    ''' <summary>
    ''' 'インポート処理 
    ''' </summary>
    ''' <param name="PI_FilePath"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Import_SurTnk(ByVal PI_FilePath As String, ByVal PI_IdLineNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 only after every line from PI_IdLineNo to the end is validated and stored and
        ' the transaction is committed. Each Exit Function leaves the result at -255, and because
        ' Exit Function inside Try still runs Finally, that value triggers the rollback.
        ' PI_IdLineNo is a zero-based index, so 1 skips one header line, while messages report
        ' lineCtr + 1 as a one-based line number.
        Const THIS_PROCEDURE_NAME As String = "F01:MDL:Import_SurTnk"
        Import_SurTnk = -255
        Dim isTrans As Boolean = False

        Try

            PO_ErrMsg = ""

            '初期化
            m_insCnt = 0
            m_updCnt = 0

            If PI_FilePath = "" Then
                PO_ErrMsg = "数量別売上単価マスタインポートのファイルパスが指定されていません"
                Exit Function
            End If

            m_frmSyori.SetBarValue(1, 0, 0)

            '---------------------------------------------
            '読み込み処理
            '---------------------------------------------
            Dim ArrReadData() As String
            ' A value of 0 selects code page 932 (Shift_JIS); every other value reads the file as
            ' UTF-8 (65001). The whole file is held in memory before any line is checked.
            If m_txtCharactorCode = 0 Then
                ArrReadData = System.IO.File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(932))   'Shift_jis
            Else
                ArrReadData = System.IO.File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(65001)) 'UTF-8
            End If
            m_frmSyori.CountUp(0)
            ' DoEvents lets the form repaint and register a cancel click. Cancellation is polled
            ' here, after each master load and after each line.
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '常に必要なマスタの一括取得
            If GetMasterList_NeedAlways(PO_ErrMsg) <> 0 Then
                Exit Function
            End If
            If GetOtherMaster(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' The bar is resized to the file's full line count for the per-line loop.
            m_frmSyori.SetBarValue(ArrReadData.Length, 0, 0)

            'トランザクション開始
            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            ' Marks that BeginTrans succeeded, so Finally rolls back only a transaction that was
            ' actually opened.
            isTrans = True

            Dim lineCtr As Integer
            ' For a 3-line file with PI_IdLineNo 1, indices 1 and 2 are processed. If PI_IdLineNo
            ' is at or past the last index, the body never runs and an empty transaction is
            ' committed with result 0.
            For lineCtr = PI_IdLineNo To ArrReadData.Length - 1
                Dim strLine As String = ArrReadData(lineCtr)

                Dim strctData As New CLS_M56_SurTnk.gtypSurTnk

                'データチェック
                If CheckDataLine(strLine, strctData, PO_ErrMsg) <> 0 Then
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
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If

            Next
            ' The commit happens only after the last line, and clearing isTrans stops Finally from
            ' rolling back.
            gcnnMain.Commit()
            isTrans = False

            Import_SurTnk = 0

        Catch ex As Exception
            ' The reported text is the exception message followed by the reflected type and method
            ' name of the current frame. The result stays -255, so Finally rolls back.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If Import_SurTnk <> 0 And isTrans = True Then
                gcnnMain.RollBack()
                isTrans = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' 常に必要なマスタの一括取得
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer
        ' Loads the masters every import needs in four progress steps, matching SetBarValue(4,
        ' ...): the price-master accessor, all customers, all products and the A2 tax rate. The
        ' master reads signal failure with a negative result, while the tax lookup fails on any
        ' nonzero result. Returns 0 only when all steps succeed without a cancel.
        Const THIS_PROCEDURE_NAME As String = "F01:MDL:GetMasterList_NeedAlways"
        GetMasterList_NeedAlways = -255

        Try

            PO_ErrMsg = ""

            '前処理件数の設定とプログレスバーのリフレッシュ
            m_frmSyori.SetBarValue(4, 0, 0)
            '数量別売上単価クラスインスタンス化
            m_clsSurTnk = New CLS_M56_SurTnk(gcnnMain)
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '取引先マスタクラスインスタンス化
            m_clsToksk = New CLS_M32_Toksk(gcnnMain)
            'マスタ全件を抽出
            If m_clsToksk.GetToksk(m_lstToksk, PO_ErrMsg) < 0 Then
                Exit Function
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '商品マスタクラスインスタンス化
            m_clsHin = New CLS_M52_Hin(gcnnMain)
            'マスタ全件を抽出
            If m_clsHin.GetHin(m_lstHin, PO_ErrMsg) < 0 Then
                Exit Function
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '課税率マスタクラスインスタンス化
            m_clsKazei = New CLS_M01_Kazei(gcnnMain)
            '消費税A2への変更
            m_zeiritA2 = 0
            ' The effective date is today's local date formatted as yyyyMMdd with invariant
            ' culture, so the string does not depend on the user's calendar settings.
            If m_clsKazei.GetZeirit("A2", Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo), m_zeiritA2, PO_ErrMsg) <> 0 Then
                Exit Function
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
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
    ''' その他のマスタの一括取得
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetOtherMaster(ByRef PO_ErrMsg As String) As Integer
        ' Scans the configured column IDs to note whether the tax-excluded price column is present
        ' and to load the delivery-destination master only when that column exists. An empty
        ' m_arrID loads nothing and returns 0.
        Const THIS_PROCEDURE_NAME As String = "F01:MDL:GetOtherMaster"
        GetOtherMaster = -255

        Try

            PO_ErrMsg = ""

            m_existIdNuki = False
            m_existIdKomi = False
            For ctr As Integer = 0 To m_arrID.Count - 1
                If m_arrID(ctr) = CInt(MyId.URI_TNK_NUKI) Then
                    m_existIdNuki = True
                End If
                ' If NOUNYU_CD appears more than once in m_arrID, the master is created and read
                ' again for each occurrence.
                Select Case m_arrID(ctr)
                    Case MyId.NOUNYU_CD
                        '納入先マスタクラスインスタンス化
                        m_clsNounyu = New CLS_M33_Nounyu(gcnnMain)
                        'マスタ全件を抽出
                        If m_clsNounyu.GetNounyu(m_lstNounyu, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If
                End Select
            Next

            GetOtherMaster = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' ファイル記録1行のデータチェック 
    ''' </summary>
    ''' <param name="PI_Line"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckDataLine(ByVal PI_Line As String, ByRef PO_Struct As CLS_M56_SurTnk.gtypSurTnk,
                                   ByRef PO_ErrMsg As String) As Integer
        ' Parses and validates one line into PO_Struct according to m_arrID. As a side effect it
        ' locks and reads any existing row with the same key and sets m_existMyRec for Kousin. On
        ' failure, PO_ErrMsg names the field and its one-based column number.
        Const THIS_PROCEDURE_NAME As String = "F01:MDL:CheckDataLine"
        CheckDataLine = -255
        Dim enc As Encoding = Encoding.GetEncoding("Shift_JIS")
        Dim result As Integer

        Try

            PO_ErrMsg = ""

            '構造体の初期化
            PO_Struct.Initialize()

            '指定された区切り文字で分割
            Dim datas() As String = Nothing
            ' A setting of 0 splits on tab; every other setting splits on comma.
            If m_txtSeparator = 0 Then
                '「TAB」が選択されている場合
                datas = PI_Line.Split(ControlChars.Tab)
            Else
                '「TAB」以外が選択されている場合はカンマで分割
                datas = PI_Line.Split(","c)
            End If
            ' Only too few fields is an error, and columns beyond m_arrID.Count are ignored. With
            ' 6 configured IDs, a 5-field line fails, while an 8-field line passes using the first
            ' 6 fields.
            If datas.Length < m_arrID.Count Then
                '項目がIDの数に満たない場合
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Function
            End If

            '1行分のフィールドチェック 
            '項目の数だけループ
            Dim boolExist As Boolean
            For i As Integer = 0 To m_arrID.Count - 1
                '取得した値の左右にあるダブルコーテーションを除去
                datas(i) = datas(i).Trim
                Dim val As String = datas(i).Trim
                If val <> "" Then
                    If val.Substring(0, 1) = """" Then val = val.Substring(1)
                    If val <> "" AndAlso val.Substring(val.Length - 1, 1) = """" Then val = val.Substring(0, val.Length - 1)
                End If
                '項目IDで条件分岐
                Select Case CInt(m_arrID(i))
                    Case MyId.TOKSK_CD
                        Dim labelName As String = "得意先コード  (" & CStr(i + 1) & "列目)  "
                        If val = "" Then
                            PO_ErrMsg = labelName & "が指定されていません"
                            Exit Function
                        End If
                        boolExist = False
                        ' The comparison is exact and case-sensitive against the trimmed master
                        ' code. Each lookup may scan the whole list, so cost grows with master
                        ' size times line count.
                        For idx As Integer = 0 To m_lstToksk.Count - 1
                            Dim strctData As CLS_M32_Toksk.gtypToksk = m_lstToksk(idx)
                            If strctData.CD.Trim = val Then
                                '一致したら有効なコードであることのフラグを立て、ループを抜ける
                                boolExist = True
                                Exit For
                            End If
                        Next
                        If boolExist = False Then
                            '指定されたコードが未登録のマスタコードの場合はエラー
                            PO_ErrMsg = labelName & "に未登録のコードが指定されています" & _
                                        "     値 = " & val
                            Exit Function
                        End If
                        PO_Struct.TOKSK_CD = val

                    ' The delivery destination is optional: an empty value skips the master check
                    ' and is stored as empty.
                    Case MyId.NOUNYU_CD
                        Dim labelName As String = "納入先コード  (" & CStr(i + 1) & "列目)  "
                        If val <> "" Then
                            boolExist = False
                            For idx As Integer = 0 To m_lstNounyu.Count - 1
                                Dim strctData As CLS_M33_Nounyu.gtypNounyu = m_lstNounyu(idx)
                                If strctData.CD.Trim = val Then
                                    '一致したら有効なコードであることのフラグを立て、ループを抜ける
                                    boolExist = True
                                    Exit For
                                End If
                            Next
                            If boolExist = False Then
                                '指定されたコードが未登録のマスタコードの場合はエラー
                                PO_ErrMsg = labelName & "に未登録のコードが指定されています" & _
                                            "     値 = " & val
                                Exit Function
                            End If
                        End If
                        PO_Struct.NOUNYU_CD = val

                    Case MyId.HIN_CD
                        Dim labelName As String = "商品コード  (" & CStr(i + 1) & "列目)  "
                        If val = "" Then
                            PO_ErrMsg = labelName & "が指定されていません"
                            Exit Function
                        End If
                        boolExist = False
                        For idx As Integer = 0 To m_lstHin.Count - 1
                            Dim strctData As CLS_M52_Hin.gtypHin = m_lstHin(idx)
                            If strctData.CD.Trim = val Then
                                '一致したら有効なコードであることのフラグを立て、ループを抜ける
                                boolExist = True
                                Exit For
                            End If
                        Next
                        If boolExist = False Then
                            '指定されたコードが未登録のマスタコードの場合はエラー
                            PO_ErrMsg = labelName & "に未登録のコードが指定されています" & _
                                        "     値 = " & val
                            Exit Function
                        End If
                        PO_Struct.HIN_CD = val

                    Case MyId.TANKA_KBN
                        ' Only uppercase P or K is accepted, so an empty value also fails here.
                        If val <> "P" And val <> "K" Then
                            PO_ErrMsg = "単価区分  (" & CStr(i + 1) & "列目)  に P, K 以外の値が指定されています" & _
                                        "     値 = " & val
                            Exit Function
                        End If
                        PO_Struct.TANKA_KBN = val

                    Case MyId.TO_SUR
                        Dim labelName As String = "To数量,重量 (" & CStr(i + 1) & "列目) "
                        ' IsNumeric accepts decimals, so "2.5" passes and CInt rounds it to 2 with
                        ' banker's rounding. A value beyond Integer range, such as 99999999999,
                        ' passes IsNumeric but makes CInt throw, and the Catch reports the
                        ' exception message.
                        If Not IsNumeric(val) Then
                            PO_ErrMsg = labelName & "が数値ではありません" & _
                                        "     値 = " & val
                            Exit Function
                        End If
                        ' The upper limit 9999999 is the same TO_SUR value Kousin uses for the
                        ' top-quantity row.
                        If CInt(val) < 0 Or CInt(val) > 9999999D Then
                            PO_ErrMsg = labelName & "が範囲外です(指定可能範囲　0～" & CStr(9999999D) & ")" & _
                                        "     値 = " & val
                            Exit Function
                        End If
                        PO_Struct.TO_SUR = CInt(val)

                        'キーが一意となっているため、余分なレコードがあった場合にも備え、SELECTを行い、1件でもロックされたらOK
                        m_existMyRec = False
                        result = m_clsSurTnk.FncLockMyRec(PO_Struct, PO_ErrMsg, -1)
                        If result = 0 Then
                            m_existMyRec = True
                            '1レコードだけ取得
                            result = m_clsSurTnk.GetOneTokskSurTnk(PO_Struct.TOKSK_CD, PO_Struct.HIN_CD, PO_Struct.NOUNYU_CD, PO_Struct.TANKA_KBN,
                                                                   CStr(PO_Struct.TO_SUR), PO_Struct, PO_ErrMsg)
                            If result < 0 Then
                                Exit Function
                            End If
                        ElseIf result = -150 Then
                            '非排他で抽出してもデータがない場合の処理
                            m_existMyRec = False
                        Else
                            Exit Function
                        End If

                    Case MyId.URI_TNK_NUKI
                        Dim labelName As String = "売上単価(税抜) (" & CStr(i + 1) & "列目) "
                        If Not IsNumeric(val) Then
                            PO_ErrMsg = labelName & "が数値ではありません" & _
                                        "     値 = " & val
                            Exit Function
                        End If
                        ' CDec accepts fractional prices, and the allowed range is 0 to 999999999
                        ' inclusive.
                        If CDec(val) < 0 Or CDec(val) > 999999999D Then
                            PO_ErrMsg = labelName & "が範囲外です(指定可能範囲　0～" & CStr(999999999D) & ")" & _
                                        "     値 = " & val
                            Exit Function
                        End If
                        PO_Struct.URI_TNK_NUKI = CDec(val)
                        If CDec(val) < 0 Or CDec(val) > 999999999D Then
                            PO_ErrMsg = labelName & "が範囲外です(指定可能範囲　0～" & CStr(999999999D) & ")" & _
                                        "     値 = " & val
                            Exit Function
                        End If

                    ' Any ID in m_arrID outside the six known values stops the line.
                    Case Else
                        PO_ErrMsg = "指定された項目IDが見つかりません"
                        Exit Function
                End Select
            Next

            ' Updates refresh only the maintenance date and operator, while inserts also get the
            ' registration date. The server time is fetched once per stamp, so TRK_YMD and MNT_YMD
            ' can differ slightly.
            If m_existMyRec = True Then
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            Else
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            End If


            CheckDataLine = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' 数量別売上単価マスタの登録・更新
    ''' </summary>
    ''' <param name="PI_Struct"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Kousin(ByRef PI_Struct As CLS_M56_SurTnk.gtypSurTnk, ByRef PO_ErrMsg As String) As Integer
        ' Inserts when CheckDataLine found no row and updates otherwise, counting each in m_insCnt
        ' or m_updCnt. It then ensures the same key combination also has a row with TO_SUR
        ' 9999999. That extra insert is not added to m_insCnt.
        Const THIS_PROCEDURE_NAME As String = "F01:MDL:Kousin"
        Kousin = -255
        Dim result As Integer

        Try

            PO_ErrMsg = ""

            If m_existMyRec = False Then
                '対象データがない場合、登録
                result = m_clsSurTnk.FncInsert(PI_Struct, False, PO_ErrMsg)
                If result < 0 Then
                    Exit Function
                Else
                    m_insCnt += 1
                End If
            Else
                '対象データがある場合、更新
                result = m_clsSurTnk.FncUpdate(PI_Struct, False, PO_ErrMsg)
                If result < 0 Then
                    Exit Function
                Else
                    m_updCnt += 1
                End If
            End If

            ' For example, a line with quantity 100 is stored first. The code then looks for the
            ' same customer, delivery destination, product and price class with quantity 9999999
            ' and inserts that row if it is absent. A line whose own TO_SUR is 9999999 skips this
            ' step because it already is that row.
            If PI_Struct.TO_SUR <> 9999999D Then
                '登録したレコードが数量の最大値でなければ、最大数量レコードを探し、なければ登録する
                Dim newRec As New CLS_M56_SurTnk.gtypSurTnk
                '構造体の初期化
                newRec.Initialize()
                '変わらないキー
                newRec.TOKSK_CD = PI_Struct.TOKSK_CD
                newRec.NOUNYU_CD = PI_Struct.NOUNYU_CD
                newRec.HIN_CD = PI_Struct.HIN_CD
                newRec.TANKA_KBN = PI_Struct.TANKA_KBN
                '変わるキー
                newRec.TANKA_KBN = PI_Struct.TANKA_KBN
                newRec.TO_SUR = 9999999D

                'キーが一意となっているため、余分なレコードがあった場合にも備え、SELECTを行い、1件でもロックされたらOK
                result = m_clsSurTnk.FncLockMyRec(newRec, PO_ErrMsg, -1)
                ' An existing top-quantity row is left untouched, including its price.
                If result = 0 Then
                    '既に存在する場合
                ElseIf result = -150 Then
                    '最大数量レコードがない場合
                    '登録
                    result = m_clsSurTnk.FncInsert(newRec, False, PO_ErrMsg)
                    If result < 0 Then
                        Exit Function
                    End If
                Else
                    Exit Function
                End If
            End If

            Kousin = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' インポートファイルのフォーマットの設定画面のListViewに設定項目を追加する
    ''' </summary>
    ''' <param name="PO_ListView"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetListSurTnkItem(ByRef PO_ListView As ListView, ByRef PO_ErrMsg As String) As Integer
        ' Rebuilds the settings ListView from MyId. Continue For skips IDs 0 through 4 before a
        ' Tag is set or an item added, so only the tax-excluded price item is listed, with Tag 5
        ' to map it back to MyId. Returns -255 when the ListView is Nothing.
        Const THIS_PROCEDURE_NAME As String = "F01:MDL:SetListSurTnkItem"
        SetListSurTnkItem = -255

        Try

            PO_ErrMsg = ""

            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Function
            End If

            PO_ListView.Items.Clear()
            For i As Integer = 0 To CInt(MyId.ListEnd) - 1
                Dim newItem As New ListViewItem
                '新しいListViewItemの作成
                Select Case i
                    Case MyId.TOKSK_CD
                        Continue For
                    Case MyId.NOUNYU_CD
                        Continue For
                    Case MyId.HIN_CD
                        Continue For
                    Case MyId.TANKA_KBN
                        Continue For
                    Case MyId.TO_SUR
                        Continue For
                    Case MyId.URI_TNK_NUKI
                        newItem.Text = "売上単価(税抜)"
                        ' Each hint is appended with a leading line break onto the initially empty
                        ' tooltip, so the tooltip starts with a blank line.
                        newItem.ToolTipText &= vbCrLf & "数値を指定"
                        newItem.ToolTipText &= vbCrLf & "0～" & CStr(999999999D)
                    Case Else
                        '処理を記述しない
                End Select

                'Tagを設定する。Tagには項目を表す数字を入れておく
                newItem.Tag = i
                'ListViewに項目を追加
                PO_ListView.Items.Add(newItem)
            Next

            SetListSurTnkItem = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

#End Region

End Module
