' Imports the steel-grade/shape unit-price master from a tab- or comma-separated text file inside
' one database transaction, and supplies the list of optional columns for that import.
' Import_KousyuTnk reads every line and calls GetMasterList_NeedAlways once to load the office,
' steel-grade, shape and customer-rank lists. It then runs CheckDataLine and Kousin, in that
' order, for each data line. CheckDataLine validates the columns against those lists and sets
' m_existMyRec, which tells Kousin whether to insert or update; Kousin also makes sure a matching
' total row exists. Any failure or cancel during the line loop rolls back every row written so
' far, and the message is prefixed with the 1-based file line.
Option Explicit On

Imports FarPoint.Win.Spread
Imports System.IO
Imports FK01
Imports System.Text

Module MDL_F01_KousyuTnk

    '鋼種形状法別単価マスタの項目ID定数(アルファベット順)
    Private Enum MyId
        ''' <summary>
        ''' Values run from 0 (JIGYOU_CD) to 9 (CUT_TANKA), matching the letters A to J in the
        ''' comments. CheckDataLine compares the entries of m_arrID against them, and
        ''' SetListKousyuTnkItem stores them in each item's Tag.
        ''' </summary>
        JIGYOU_CD 'A
        KOUSYU_CD 'B
        KEIJOU_CD 'C
        TANKA_KBN 'D
        TO_SUNPOU_1 'E
        TO_SUNPOU_2 'F
        TO_SUNPOU_4 'G
        TOKSK_RANK_CD 'H
        TANKA 'I
        CUT_TANKA 'J
        ''' <summary>
        ''' Not a column: its value, 10, is the number of real IDs and ends the loop in
        ''' SetListKousyuTnkItem.
        ''' </summary>
        ListEnd
    End Enum

    '鋼種形状法別単価マスタ関連の変数を定義
    Dim m_clsKousyuTnk As CLS_M59_KousyuTnk '鋼種形状法別単価マスタクラス

    'マスタ関連の変数を定義
    Dim m_clsKousyu As CLS_M11_KOUSYU '鋼種マスタクラス
    Dim m_clsKeijou As CLS_M12_KEIJOU '形状マスタクラス
    Dim m_clsJigyou As CLS_M20_Jigyou '事業所マスタクラス
    Dim m_clsTokskRank As CLS_M39_TokskRank '得意先ランクマスタクラス

    'マスタレコード構造体のリストを定義
    Dim m_lstKousyu As New List(Of CLS_M11_KOUSYU.gtypKousyu)    '鋼種マスタレコードリスト
    ''' <summary>
    ''' These lists are filled by GetMasterList_NeedAlways and searched one record at a time by
    ''' CheckDataLine, which compares each record's trimmed code with the cell value.
    ''' </summary>
    Dim m_lstKeijou As New List(Of CLS_M12_KEIJOU.gtypKeijou)   '形状マスタレコードリスト
    Dim m_lstJigyou As New List(Of CLS_M20_Jigyou.gtypJigyou)    '事業所マスタレコードリスト
    Dim m_lstTokskRank As New List(Of MstDef.gtypBnr) '得意先ランクマスタレコードリスト

    '自レコードの存在フラグ
    Dim m_existMyRec As Boolean

    '以降の変数は同一データのコード項目がある場合のみ使用-----------
    Dim m_existIdNuki As Boolean '抜き記号が使われているか
    Dim m_existIdKomi As Boolean '込み記号が使われているか

    ''' <summary>
    ''' 鋼種形状法別単価マスタをインポートする
    ''' </summary>
    ''' <param name="PI_FilePath">インポートするファイルのパスを指定する</param>
    ''' <param name="PI_IdLineNo">IDの記された行番号（実データは[PI_IdLineNo +1]行目から）</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0インポート成功/0以外インポート失敗</returns>
    ''' <remarks></remarks>
    Public Function Import_KousyuTnk(ByVal PI_FilePath As String, ByVal PI_IdLineNo As Integer, ByRef PO_ErrMsg As String) As Integer
        '戻り値の初期化
        Import_KousyuTnk = Com01Def.C_ERR
        '前処理済みフラグ
        Dim flgKaishi As Boolean = False

        ' The result stays C_ERR until every line has been written, the commit has run and
        ' FncDeleteAll has succeeded. Each GoTo Exit_Function leaves with C_ERR and PO_ErrMsg set.
        ' The insert and update counters are reset first so that they count only this import.
        Try
            'エラーメッセージの初期化
            PO_ErrMsg = ""
            '新規挿入件数の初期化
            m_insCnt = 0
            '更新件数の初期化
            m_updCnt = 0

            'ーー前処理 Start ーー

            'ファイルパスのチェック
            If PI_FilePath = "" Then
                PO_ErrMsg = "鋼種形状法別単価マスタインポートのファイルパスが指定されていません"

                ' No transaction is open yet, so nothing needs to be rolled back.
                GoTo Exit_Function
            End If

            'バーの設定
            m_frmSyori.SetBarValue(1, 0, 0)

            'インポートファイルを行毎に取得
            Dim arrDataLines As String()
            ' A setting of 0 reads the file as code page 932 (Shift_JIS); any other value reads it
            ' as UTF-8 (65001). The whole file is loaded into memory before any row is checked.
            If m_txtCharactorCode = 0 Then
                arrDataLines = File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(932))
            Else
                arrDataLines = File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(65001))
            End If

            'バーを進める
            m_frmSyori.CountUp(0)

            'クリックなどを評価する
            System.Windows.Forms.Application.DoEvents()

            'キャンセルボタンが押されたか評価
            If m_frmSyori.CancelClicked Then
                ' A cancel at this point comes before the transaction starts, so the Finally block
                ' has nothing to undo.
                PO_ErrMsg = "処理を中止しました。"

                GoTo Exit_Function
            End If

            'マスタリスト取得(毎回実行)
            If GetMasterList_NeedAlways(PO_ErrMsg) Then
                ' The If treats any nonzero result as failure; the message was already set by the
                ' called function.
                GoTo Exit_Function
            End If

            'バーの設定
            m_frmSyori.SetBarValue(arrDataLines.Length, 0, 0)

            ' トランザクションの開始
            If gcnnMain.BeginTrans() <> 0 Then

                ' BeginTrans reports failure with a nonzero result; flgKaishi is still False, so
                ' Finally will not try a rollback.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"

                GoTo Exit_Function
            End If

            'トランザクション開始フラグ
            flgKaishi = True

            'ーー前処理 End ーー

            Dim strLine As String

            '各行ループ
            For i1 As Integer = PI_IdLineNo To arrDataLines.Length - 1

                '指定行の文字列取得
                strLine = arrDataLines(i1)

                'レコード構造体設定(同時にデータがNGか事前チェック)
                Dim strktKousyuTnk As New CLS_M59_KousyuTnk.gtypKousyuTnk
                If CheckDataLine(strLine, strktKousyuTnk, PO_ErrMsg) Then
                    PO_ErrMsg = CStr(i1 + 1) & "行目" & vbCrLf & PO_ErrMsg
                    GoTo Exit_Function
                End If

                '鋼種形状法別単価マスタ更新
                If Kousin(strktKousyuTnk, PO_ErrMsg) Then
                    ' Kousin relies on m_existMyRec, which the CheckDataLine call just above set
                    ' for this same line, so these two calls must stay paired and in this order.
                    PO_ErrMsg = CStr(i1 + 1) & "行目" & vbCrLf & PO_ErrMsg
                    GoTo Exit_Function
                End If

                'バーを進める
                m_frmSyori.CountUp(3)

                'クリックなどを評価する
                System.Windows.Forms.Application.DoEvents()

                'キャンセルボタンが押されたか評価
                If m_frmSyori.CancelClicked Then
                    ' A cancel here leaves flgKaishi True, so the Finally block rolls back every
                    ' row written so far.
                    PO_ErrMsg = "処理を中止しました。"

                    GoTo Exit_Function
                End If
            Next

            'コミット処理
            gcnnMain.Commit()

            ' The flag is cleared right after the commit so that the Finally block no longer rolls
            ' back.
            flgKaishi = False

            '空レコード一括削除
            If m_clsKousyuTnk.FncDeleteAll(PO_ErrMsg) Then
                ' FncDeleteAll runs after the commit and outside the transaction, so if it fails
                ' the function returns C_ERR while the imported rows stay committed.
                GoTo Exit_Function
            End If

            'ーーー正常終了時の処理 Start ーーー

            Import_KousyuTnk = Com01Def.C_OK

            'ーーー正常終了時の処理 End ーーー

Exit_Function:

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method's own frame, so the message names
            ' this module and method rather than the place where the exception was raised.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st.GetMethod().ReflectedType.ToString + vbCrLf +
                        st.GetMethod().Name

        Finally
            '開始フラグが残ってたら
            If Import_KousyuTnk <> Com01Def.C_OK And flgKaishi Then
                '変更を元に戻す
                gcnnMain.RollBack()

                ' Reached only after a rollback. The rollback runs only when the transaction was
                ' opened and the result is not C_OK; this also covers exceptions caught above,
                ' because the result is still C_ERR then.
                flgKaishi = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' 常に取得する必要のある汎用マスタリストを取得する関数
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer

        '戻り値の初期化
        GetMasterList_NeedAlways = Com01Def.C_ERR

        ' Creates the unit-price master object that CheckDataLine and Kousin both use, so this
        ' must run before the line loop. It then loads the office, steel-grade, shape and
        ' customer-rank lists in that order, checking for cancel after each step. C_OK is returned
        ' only after all four lists are loaded.
        Try
            'エラーメッセージの初期化
            PO_ErrMsg = ""

            'バーの設定
            m_frmSyori.SetBarValue(4, 0, 0)

            '鋼種形状法別単価マスタの初期化
            m_clsKousyuTnk = New CLS_M59_KousyuTnk(gcnnMain)


            'バーを進める
            m_frmSyori.CountUp(1)

            'クリックなどを評価する
            System.Windows.Forms.Application.DoEvents()

            'キャンセルボタンが押されたか評価
            If m_frmSyori.CancelClicked Then
                ' A cancel here returns C_ERR with this message, and the caller stops before it
                ' opens a transaction.
                PO_ErrMsg = "処理を中止しました。"

                GoTo Exit_Function
            End If

            '事業所マスタの初期化
            m_clsJigyou = New CLS_M20_Jigyou(gcnnMain)

            '事業所マスタデータテーブルを設定
            If m_clsJigyou.GetJigyou(m_lstJigyou, PO_ErrMsg) < 0 Then
                ' Only a negative result counts as failure. If the list comes back empty, every
                ' office code in the file later fails CheckDataLine's lookup.
                GoTo Exit_Function
            End If

            'バーを進める
            m_frmSyori.CountUp(1)

            'クリックなどを評価する
            System.Windows.Forms.Application.DoEvents()

            'キャンセルボタンが押されたか評価
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"

                GoTo Exit_Function
            End If


            '鋼種マスタの初期化
            m_clsKousyu = New CLS_M11_KOUSYU(gcnnMain)

            '鋼種マスタデータテーブルを設定
            If m_clsKousyu.GetKousyu(m_lstKousyu, PO_ErrMsg) < 0 Then
                GoTo Exit_Function
            End If

            'バーを進める
            m_frmSyori.CountUp(1)

            'クリックなどを評価する
            System.Windows.Forms.Application.DoEvents()

            'キャンセルボタンが押されたか評価
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"

                GoTo Exit_Function
            End If


            '形状マスタの初期化
            m_clsKeijou = New CLS_M12_KEIJOU(gcnnMain)

            '形状マスタデータテーブルを設定
            If m_clsKeijou.GetKeijou(m_lstKeijou, PO_ErrMsg) < 0 Then
                GoTo Exit_Function
            End If

            'バーを進める
            m_frmSyori.CountUp(1)

            'クリックなどを評価する
            System.Windows.Forms.Application.DoEvents()

            'キャンセルボタンが押されたか評価
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"

                GoTo Exit_Function
            End If

            '得意先ランクマスタの初期化
            m_clsTokskRank = New CLS_M39_TokskRank(gcnnMain)

            '得意先ランクマスタデータテーブルを設定
            If m_clsTokskRank.GetTokskRank(m_lstTokskRank, PO_ErrMsg) < 0 Then
                ' Even with an empty customer-rank list, rows whose rank column is blank still
                ' pass, because CheckDataLine looks up only non-empty ranks.
                GoTo Exit_Function
            End If

            'バーを進める
            m_frmSyori.CountUp(1)

            'クリックなどを評価する
            System.Windows.Forms.Application.DoEvents()

            'キャンセルボタンが押されたか評価
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"

                GoTo Exit_Function
            End If

            '戻り値の設定
            GetMasterList_NeedAlways = Com01Def.C_OK

Exit_Function:

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st.GetMethod().ReflectedType.ToString + vbCrLf +
                        st.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 指定データラインが仕様に適しているかを判断する関数
    ''' </summary>
    ''' <param name="PI_Line">指定データ行</param>
    ''' <param name="PO_Struct"></param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckDataLine(ByVal PI_Line As String, ByRef PO_Struct As CLS_M59_KousyuTnk.gtypKousyuTnk,
                                    ByRef PO_ErrMsg As String) As Integer

        'ロック・取得結果
        Dim intRet As Integer

        '戻り値初期化
        CheckDataLine = Com01Def.C_ERR

        Dim enc As Encoding = Encoding.GetEncoding("Shift_JIS")

        ' Turns one text line into a gtypKousyuTnk record. It splits the line, strips quotes and
        ' validates each column according to its ID in m_arrID. After each rank or size column it
        ' looks the record up by the key fields filled so far. It stops at the first bad column
        ' and returns C_ERR with a message naming the column's 1-based position; otherwise it
        ' returns C_OK.
        Try
            'エラーメッセージの初期化
            PO_ErrMsg = ""

            '鋼種形状法別単価マスタレコードの新規作成
            PO_Struct.Initialize()


            '行を指定された区切り文字で分割
            Dim arrDatas As String() = Nothing
            ' 0 selects tab as the separator and any other value selects comma. Quotes are
            ' stripped only after splitting, so a separator inside a quoted value still splits it.
            If m_txtSeparator = 0 Then
                arrDatas = PI_Line.Split(vbTab)
            Else
                arrDatas = PI_Line.Split(",")
            End If

            'データ項目数の確認
            If arrDatas.Length < m_arrID.Count Then
                ' Extra trailing fields are allowed and ignored. Only the first m_arrID.Count
                ' fields are read, each interpreted by the ID at the same position.
                PO_ErrMsg = "ファイルの項目数が足りません"

                GoTo Exit_Function
            End If

            ' The prefix is rebuilt for each column with its 1-based position, e.g. the third
            ' field is reported as column 3.
            Dim strHMsg As String '先頭メッセージ
            Dim flgExist As Boolean '存在フラグ

            'データ項目ループ
            For i1 As Integer = 0 To m_arrID.Count - 1

                '前後の空白、クォートがある場合、削除する
                arrDatas(i1) = arrDatas(i1).Trim

                ' Removes at most one leading and one trailing double quote after trimming, so a
                ' cell such as "A01" in quotes becomes A01. A lone quote becomes empty, and the
                ' second emptiness check keeps Substring from running on an empty string.
                Dim strVal As String = arrDatas(i1).Trim
                If strVal <> "" Then
                    If strVal.Substring(0, 1) = """" Then
                        strVal = strVal.Substring(1)
                    End If

                    If strVal <> "" AndAlso strVal.Substring(strVal.Length - 1, 1) = """" Then
                        strVal = strVal.Substring(0, strVal.Length - 1)
                    End If
                End If

                'データの処理(指定項目ID)
                Select Case m_arrID(i1)
                    ' The office code is required and must equal one trimmed CD in the office list
                    ' exactly; under the default binary compare, case matters.
                    Case MyId.JIGYOU_CD '事業所ｺｰﾄﾞ

                        '先頭メッセージ設定
                        strHMsg = "事業所コード  (" & CStr(i1 + 1) & "列目)  "

                        '(002)未入力チェック
                        If strVal = "" Then
                            PO_ErrMsg = strHMsg & "が指定されていません"

                            GoTo Exit_Function
                        End If

                        '事業所マスタのデータテーブルに存在したら
                        flgExist = False
                        ' The search is linear and the first match ends it, so duplicate codes in
                        ' the list make no difference.
                        For i2 As Integer = 0 To m_lstJigyou.Count - 1
                            If m_lstJigyou(i2).CD.Trim = strVal Then
                                flgExist = True

                                Exit For
                            End If
                        Next
                        '未登録コードチェック
                        If flgExist = False Then
                            PO_ErrMsg = strHMsg & "に未登録のコードが指定されています     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'メンバに設定
                        PO_Struct.JIGYOU_CD = strVal


                    ' The steel-grade code follows the same rule as the office code, checked
                    ' against KOUSYU_CD of the steel-grade list.
                    Case MyId.KOUSYU_CD '鋼種ｺｰﾄﾞ

                        '先頭メッセージ設定
                        strHMsg = "鋼種コード  (" & CStr(i1 + 1) & "列目)  "

                        '(002)未入力チェック
                        If strVal = "" Then
                            PO_ErrMsg = strHMsg & "が指定されていません"

                            GoTo Exit_Function
                        End If

                        '鋼種マスタのデータテーブルに存在したら
                        flgExist = False
                        For i2 As Integer = 0 To m_lstKousyu.Count - 1
                            If m_lstKousyu(i2).KOUSYU_CD.Trim = strVal Then
                                flgExist = True

                                Exit For
                            End If
                        Next
                        '未登録コードチェック
                        If flgExist = False Then
                            PO_ErrMsg = strHMsg & "に未登録のコードが指定されています     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'メンバに設定
                        PO_Struct.KOUSYU_CD = strVal


                    ' The shape code follows the same rule, checked against KEIJOU_CD of the shape
                    ' list.
                    Case MyId.KEIJOU_CD '形状ｺｰﾄﾞ

                        '先頭メッセージ設定
                        strHMsg = "形状コード  (" & CStr(i1 + 1) & "列目)  "

                        '(002)未入力チェック
                        If strVal = "" Then
                            PO_ErrMsg = strHMsg & "が指定されていません"

                            GoTo Exit_Function
                        End If

                        '形状マスタのデータテーブルに存在したら
                        flgExist = False
                        For i2 As Integer = 0 To m_lstKeijou.Count - 1
                            If m_lstKeijou(i2).KEIJOU_CD.Trim = strVal Then
                                flgExist = True

                                Exit For
                            End If
                        Next
                        '未登録コードチェック
                        If flgExist = False Then
                            PO_ErrMsg = strHMsg & "に未登録のコードが指定されています     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'メンバに設定
                        PO_Struct.KEIJOU_CD = strVal


                    ' Only an exact P or K passes. An empty value, a lowercase letter, or spaces
                    ' kept inside quotes (such as " P") all fail.
                    Case MyId.TANKA_KBN '単価区分

                        'PK入力チェック
                        If strVal <> "P" And strVal <> "K" Then
                            PO_ErrMsg = "単価区分  (" & CStr(i1 + 1) & "列目)  に" &
                                        " P, K 以外の値が指定されています     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'メンバに設定
                        PO_Struct.TANKA_KBN = strVal


                    ' The customer rank is optional. A blank value is stored as it is, and only a
                    ' non-empty value must exist in the rank list.
                    Case MyId.TOKSK_RANK_CD '得意先ランク

                        '先頭メッセージ設定
                        strHMsg = "得意先ランクｺｰﾄﾞ  (" & CStr(i1 + 1) & "列目)  "

                        If strVal <> "" Then
                            '得意先ランクマスタのデータテーブルに存在したら
                            flgExist = False
                            For i2 As Integer = 0 To m_lstTokskRank.Count - 1
                                If m_lstTokskRank(i2).CD.Trim = strVal Then
                                    flgExist = True

                                    Exit For
                                End If
                            Next
                            '未登録コードチェック
                            If flgExist = False Then
                                PO_ErrMsg = strHMsg & "に未登録のコードが指定されています     値 = " & strVal

                                GoTo Exit_Function
                            End If
                        End If

                        'メンバに設定
                        PO_Struct.TOKSK_RANK_CD = strVal

                        '今読込中のレコードの存在チェック
                        m_existMyRec = False

                        'レコードロック
                        intRet = m_clsKousyuTnk.FncLockMyRec(PO_Struct, PO_ErrMsg, -1)
                        ' FncLockMyRec is called with the key fields filled so far: 0 means the
                        ' row exists, -150 that it does not, and any other result aborts with the
                        ' callee's message. m_existMyRec is reset just before each of these
                        ' lookups, so the rank or size column that comes last in m_arrID decides
                        ' whether Kousin inserts or updates. If none of these columns is present,
                        ' the flag keeps its value from the previous line.
                        Select Case intRet
                            Case 0
                                m_existMyRec = True
                                '成功

                                '取得
                                intRet = m_clsKousyuTnk.GetOneKousyuTnk(PO_Struct.JIGYOU_CD, PO_Struct.TANKA_KBN, PO_Struct.KOUSYU_CD, PO_Struct.KEIJOU_CD, PO_Struct.TOKSK_RANK_CD, PO_Struct.TO_SUNPOU_1, PO_Struct.TO_SUNPOU_2, PO_Struct.TO_SUNPOU_4, PO_Struct, PO_ErrMsg)
                                ' Any result of C_OK or above counts as success; only a result
                                ' below C_OK aborts the line.
                                If intRet >= Com01Def.C_OK Then
                                Else
                                    GoTo Exit_Function
                                End If

                            Case -150
                                'レコード無し
                                m_existMyRec = False

                            Case Else
                                '異常発生

                                GoTo Exit_Function
                        End Select

                    ' Each size must be numeric and lie between 0 and 999999.99 inclusive, so
                    ' 1200.5 passes while -1 and 1000000 fail.
                    Case MyId.TO_SUNPOU_1 'To寸法１

                        '先頭メッセージ設定
                        strHMsg = "To寸法１ (" & CStr(i1 + 1) & "列目) "

                        '数値チェック
                        If Not IsNumeric(strVal) Then
                            PO_ErrMsg = strHMsg & "が数値ではありません     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'バウンダリチェック
                        If CDec(strVal) < 0 Or
                            CDec(strVal) > 999999.99 Then
                            PO_ErrMsg = strHMsg & "が範囲外です(指定可能範囲　0～" & CStr(999999.99) & ")" &
                                        "     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'メンバに設定
                        PO_Struct.TO_SUNPOU_1 = CType(strVal, Decimal)

                        '今読込中のレコードの存在チェック
                        m_existMyRec = False

                        'レコードロック
                        intRet = m_clsKousyuTnk.FncLockMyRec(PO_Struct, PO_ErrMsg, -1)
                        ' This is the same lookup as after the rank column, now including
                        ' TO_SUNPOU_1 in the key.
                        Select Case intRet
                            Case 0
                                m_existMyRec = True
                                '成功

                                '取得
                                intRet = m_clsKousyuTnk.GetOneKousyuTnk(PO_Struct.JIGYOU_CD, PO_Struct.TANKA_KBN, PO_Struct.KOUSYU_CD, PO_Struct.KEIJOU_CD, PO_Struct.TOKSK_RANK_CD, PO_Struct.TO_SUNPOU_1, PO_Struct.TO_SUNPOU_2, PO_Struct.TO_SUNPOU_4, PO_Struct, PO_ErrMsg)
                                If intRet >= Com01Def.C_OK Then
                                Else
                                    GoTo Exit_Function
                                End If

                            Case -150
                                'レコード無し
                                m_existMyRec = False

                            Case Else
                                '異常発生

                                GoTo Exit_Function
                        End Select

                    ' This follows the same range rule and lookup as the first size, now with
                    ' TO_SUNPOU_2 set.
                    Case MyId.TO_SUNPOU_2 'To寸法２

                        '先頭メッセージ設定
                        strHMsg = "To寸法２ (" & CStr(i1 + 1) & "列目) "

                        '数値チェック
                        If Not IsNumeric(strVal) Then
                            PO_ErrMsg = strHMsg & "が数値ではありません     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'バウンダリチェック
                        If CDec(strVal) < 0 Or
                            CDec(strVal) > 999999.99 Then
                            PO_ErrMsg = strHMsg & "が範囲外です(指定可能範囲　0～" & CStr(999999.99) & ")" &
                                        "     値 = " & strVal

                            GoTo Exit_Function
                        End If


                        'メンバに設定
                        PO_Struct.TO_SUNPOU_2 = CType(strVal, Decimal)

                        '今読込中のレコードの存在チェック
                        m_existMyRec = False

                        'レコードロック
                        intRet = m_clsKousyuTnk.FncLockMyRec(PO_Struct, PO_ErrMsg, -1)
                        Select Case intRet
                            Case 0
                                m_existMyRec = True
                                '成功

                                '取得
                                intRet = m_clsKousyuTnk.GetOneKousyuTnk(PO_Struct.JIGYOU_CD, PO_Struct.TANKA_KBN, PO_Struct.KOUSYU_CD, PO_Struct.KEIJOU_CD, PO_Struct.TOKSK_RANK_CD, PO_Struct.TO_SUNPOU_1, PO_Struct.TO_SUNPOU_2, PO_Struct.TO_SUNPOU_4, PO_Struct, PO_ErrMsg)
                                If intRet >= Com01Def.C_OK Then
                                Else
                                    GoTo Exit_Function
                                End If

                            Case -150
                                'レコード無し
                                m_existMyRec = False

                            Case Else
                                '異常発生

                                GoTo Exit_Function
                        End Select

                    ' This follows the same range rule as the other sizes, plus an extra rule for
                    ' weight pricing.
                    Case MyId.TO_SUNPOU_4 'To寸法４

                        '先頭メッセージ設定
                        strHMsg = "To寸法４ (" & CStr(i1 + 1) & "列目) "

                        '数値チェック
                        If Not IsNumeric(strVal) Then
                            PO_ErrMsg = strHMsg & "が数値ではありません     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'バウンダリチェック
                        If CDec(strVal) < 0 Or
                            CDec(strVal) > 999999.99 Then
                            PO_ErrMsg = strHMsg & "が範囲外です(指定可能範囲　0～" & CStr(999999.99) & ")" &
                                        "     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        '単価区分が重量の場合は規定の値のみの入力を許す
                        If PO_Struct.TANKA_KBN = "K" And
                            Not CDec(strVal) = 999999.99 Then
                            ' When the unit-price kind is K (weight), this length size must be
                            ' exactly 999999.99. The check reads the TANKA_KBN already stored in
                            ' the record, so it applies only when the kind column comes before
                            ' this one in m_arrID.
                            PO_ErrMsg = strHMsg & "の単価区分は重量です。重量の場合、寸法４（長さ）は999,999.99を指定して下さい" &
                                        "     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'メンバに設定
                        PO_Struct.TO_SUNPOU_4 = CType(strVal, Decimal)

                        '今読込中のレコードの存在チェック
                        m_existMyRec = False

                        'レコードロック
                        intRet = m_clsKousyuTnk.FncLockMyRec(PO_Struct, PO_ErrMsg, -1)
                        Select Case intRet
                            Case 0
                                m_existMyRec = True
                                '成功

                                '取得
                                intRet = m_clsKousyuTnk.GetOneKousyuTnk(PO_Struct.JIGYOU_CD, PO_Struct.TANKA_KBN, PO_Struct.KOUSYU_CD, PO_Struct.KEIJOU_CD, PO_Struct.TOKSK_RANK_CD, PO_Struct.TO_SUNPOU_1, PO_Struct.TO_SUNPOU_2, PO_Struct.TO_SUNPOU_4, PO_Struct, PO_ErrMsg)
                                If intRet >= Com01Def.C_OK Then
                                Else
                                    GoTo Exit_Function
                                End If

                            Case -150
                                'レコード無し
                                m_existMyRec = False

                            Case Else
                                '異常発生

                                GoTo Exit_Function
                        End Select

                    ' The sales price must be numeric and lie between 0 and 999999999. Only the
                    ' bounds are checked, so a fractional value such as 1500.5 passes.
                    Case MyId.TANKA '単価

                        '先頭メッセージ設定
                        strHMsg = "売上単価 (" & CStr(i1 + 1) & "列目) "

                        '数値チェック
                        If Not IsNumeric(strVal) Then
                            PO_ErrMsg = strHMsg & "が数値ではありません     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'バウンダリチェック
                        If CDec(strVal) < 0 Or
                            CDec(strVal) > 999999999D Then
                            PO_ErrMsg = strHMsg & "が範囲外です(指定可能範囲　0～" & CStr(999999999D) & ")" &
                                        "     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'メンバに設定
                        PO_Struct.TANKA = CType(strVal, Decimal)

                        '単価チェック
                        If CDec(strVal) < 0 Or
                            CDec(strVal) > 999999999D Then
                            PO_ErrMsg = strHMsg & "が範囲外です(指定可能範囲　0～" & CStr(999999999D) & ")" &
                                        "     値 = " & strVal

                            GoTo Exit_Function
                        End If

                    ' The cutting price uses the same rules and range as the sales price.
                    Case MyId.CUT_TANKA '切断単価

                        '先頭メッセージ設定
                        strHMsg = "切断単価 (" & CStr(i1 + 1) & "列目) "

                        '数値チェック
                        If Not IsNumeric(strVal) Then
                            PO_ErrMsg = strHMsg & "が数値ではありません     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'バウンダリチェック
                        If CDec(strVal) < 0 Or
                            CDec(strVal) > 999999999D Then
                            PO_ErrMsg = strHMsg & "が範囲外です(指定可能範囲　0～" & CStr(999999999D) & ")" &
                                        "     値 = " & strVal

                            GoTo Exit_Function
                        End If

                        'メンバに設定
                        PO_Struct.CUT_TANKA = CType(strVal, Decimal)

                        '単価チェック
                        If CDec(strVal) < 0 Or
                            CDec(strVal) > 999999999D Then
                            PO_ErrMsg = strHMsg & "が範囲外です(指定可能範囲　0～" & CStr(999999999D) & ")" &
                                        "     値 = " & strVal

                            GoTo Exit_Function
                        End If


                    ' Any ID that is not one of the ten columns above, ListEnd included, stops the
                    ' line.
                    Case Else
                        PO_ErrMsg = "指定された項目IDが見つかりません"

                        GoTo Exit_Function

                End Select

            Next

            ' The audit fields are stamped after all columns are read. An existing row gets only
            ' the maintenance date and operator; a new row also gets the registration date. Both
            ' dates come from the server clock through GetSvrTime.
            If m_existMyRec Then
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            Else
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            End If

            '戻り値の設定
            CheckDataLine = Com01Def.C_OK

Exit_Function:

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st.GetMethod().ReflectedType.ToString + vbCrLf +
                        st.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 鋼種形状法別単価マスタを１行分更新する
    ''' </summary>
    ''' <param name="PI_Struct">１行分のテキストから作成した構造体を指定</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0正常終了</returns>
    ''' <remarks></remarks>
    Private Function Kousin(ByRef PI_Struct As CLS_M59_KousyuTnk.gtypKousyuTnk, ByRef PO_ErrMsg As String) As Integer
        '戻り値の初期化
        Kousin = Com01Def.C_ERR

        ' Writes one checked record: it inserts when CheckDataLine found no row, updates
        ' otherwise, and counts the write in m_insCnt or m_updCnt. It then makes sure a total row
        ' with the same keys exists. It reads m_existMyRec, so it must be called right after
        ' CheckDataLine for the same line.
        Dim strktKousyuTnk As New CLS_M59_KousyuTnk.gtypKousyuTnk

        Try
            'エラーメッセージの初期化
            PO_ErrMsg = ""

            '存在しない場合
            If m_existMyRec = False Then
                '新規登録
                Dim boolCommit As Boolean = False
                ' A result of C_OK or above is success, and anything else aborts with the callee's
                ' message. boolCommit is passed as False for every write in this module.
                Select Case m_clsKousyuTnk.FncInsert(PI_Struct, boolCommit, PO_ErrMsg)
                    Case Is >= Com01Def.C_OK
                    Case Else
                        GoTo Exit_Try
                End Select

                '新規挿入件数のカウントUP
                m_insCnt += 1
            Else
                '存在した場合

                '更新処理
                Dim boolCommit As Boolean = False
                Select Case m_clsKousyuTnk.FncUpdate(PI_Struct, boolCommit, PO_ErrMsg)
                    Case Is >= Com01Def.C_OK
                    Case Else
                        GoTo Exit_Try
                End Select

                '更新件数のカウントUP
                m_updCnt += 1
            End If

            '１行からこの単価マスタを作っている場合は合計行Dataも作る
            If CDbl(PI_Struct.TO_SUNPOU_1) <> 999999.99 Then
                '合計行List用構造体準備
                strktKousyuTnk.Initialize()
                ' For any row whose TO_SUNPOU_1 is not 999999.99, a row with the same five keys
                ' and all three sizes at 999999.99 must also exist. A row with TO_SUNPOU_1 = 50,
                ' for example, ensures that such a 999999.99 row exists, while a row already at
                ' 999999.99 skips this block.
                strktKousyuTnk.JIGYOU_CD = PI_Struct.JIGYOU_CD
                strktKousyuTnk.TANKA_KBN = PI_Struct.TANKA_KBN
                strktKousyuTnk.KOUSYU_CD = PI_Struct.KOUSYU_CD
                strktKousyuTnk.KEIJOU_CD = PI_Struct.KEIJOU_CD
                strktKousyuTnk.TOKSK_RANK_CD = PI_Struct.TOKSK_RANK_CD
                strktKousyuTnk.TO_SUNPOU_1 = 999999.99D
                strktKousyuTnk.TO_SUNPOU_2 = 999999.99D
                strktKousyuTnk.TO_SUNPOU_4 = 999999.99D

                '存在しているかみる
                Select Case m_clsKousyuTnk.FncLockMyRec(strktKousyuTnk, PO_ErrMsg, -1)
                    ' An existing total row is left unchanged, so this line does not change its
                    ' prices.
                    Case 0
                        '成功

                    Case -150
                        'レコード無し

                        '新規登録
                        Dim boolCommit As Boolean = False
                        ' A missing total row is inserted with only the keys and sizes set here;
                        ' every other field keeps what Initialize gave it. This insert is not
                        ' counted in m_insCnt.
                        Select Case m_clsKousyuTnk.FncInsert(strktKousyuTnk, boolCommit, PO_ErrMsg)
                            Case Is >= Com01Def.C_OK
                            Case Else
                                GoTo Exit_Try
                        End Select

                    ' Any lock result other than found or not found aborts, and the transaction
                    ' held by the caller is then rolled back.
                    Case Else
                        '異常発生

                        GoTo Exit_Try
                End Select
            End If

            '戻り値の設定
            Kousin = Com01Def.C_OK

Exit_Try:

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st.GetMethod().ReflectedType.ToString + vbCrLf +
                        st.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 鋼種形状法別単価マスタの項目を指定されたListViewに設定する
    ''' </summary>
    ''' <param name="PO_ListView">設定したいプロパティを指定する</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetListKousyuTnkItem(ByRef PO_ListView As ListView, ByRef PO_ErrMsg As String) As Integer
        '戻り値初期化
        SetListKousyuTnkItem = Com01Def.C_ERR

        ' Fills the given ListView with the columns the user can pick for this import. It walks
        ' all ten IDs but skips the seven key columns, so only customer rank, sales price and
        ' cutting price are added, each with its MyId value in Tag.
        Try
            'エラーメッセージの初期化
            PO_ErrMsg = ""

            'プロパティがNothingの場合、処理を中止する
            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                GoTo Exit_Function
            End If

            ' Clearing first means repeated calls do not duplicate items.
            PO_ListView.Items.Clear()

            '鋼種形状法別単価マスタの項目を指定されたListに追加
            For i As Integer = 0 To MyId.ListEnd - 1

                '新規リストアイテム
                Dim objLsv As New ListViewItem
                With objLsv
                    ' Key columns jump to Next_Loop, past the Add call, so their new item is
                    ' discarded.
                    Select Case i
                        Case MyId.JIGYOU_CD '事業所ｺｰﾄﾞ
                            GoTo Next_Loop
                        Case MyId.KOUSYU_CD '鋼種ｺｰﾄﾞ
                            GoTo Next_Loop
                        Case MyId.KEIJOU_CD '形状ｺｰﾄﾞ
                            GoTo Next_Loop
                        Case MyId.TANKA_KBN '単価区分
                            GoTo Next_Loop
                        Case MyId.TO_SUNPOU_1 'To寸法１
                            GoTo Next_Loop
                        Case MyId.TO_SUNPOU_2 'To寸法２
                            GoTo Next_Loop
                        Case MyId.TO_SUNPOU_4 'To寸法４
                            GoTo Next_Loop

                        ' Each ToolTipText append starts with a line break, so every hint sits on
                        ' its own line.
                        Case MyId.TOKSK_RANK_CD '得意先ランク
                            .Text = "得意先ﾗﾝｸｺｰﾄﾞ"

                            .ToolTipText &= vbCrLf & "得意先ﾗﾝｸマスタに登録済みのコードを指定"

                        Case MyId.TANKA '単価
                            .Text = "売上単価"

                            .ToolTipText &= vbCrLf & "数値を指定"
                            .ToolTipText &= vbCrLf & "0" & "～" & CStr(999999999D)

                        Case MyId.CUT_TANKA '切断単価
                            .Text = "切断単価"

                            .ToolTipText &= vbCrLf & "数値を指定"
                            .ToolTipText &= vbCrLf & "0" & "～" & CStr(999999999D)
                    End Select
                    ' Tag carries the MyId value, so a listed item keeps its column ID whatever
                    ' its position in the list.
                    .Tag = i
                End With

                'リストに追加する
                PO_ListView.Items.Add(objLsv)

Next_Loop:
            Next

            '戻り値の設定
            SetListKousyuTnkItem = Com01Def.C_OK

Exit_Function:

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st.GetMethod().ReflectedType.ToString + vbCrLf +
                        st.GetMethod().Name
        End Try
    End Function

End Module
