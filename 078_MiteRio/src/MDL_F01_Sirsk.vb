' Imports supplier master rows from a tab- or comma-separated text file into the database, and
' builds the list of columns a user may pick for that import. Import_Sirsk reads the whole file
' and loads the lookup masters through GetMasterList_NeedAlways and GetOtherMaster. Then, inside
' one transaction, it passes each data line to CheckDataLine, the class error check and Kousin,
' committing only when every row succeeds and rolling back otherwise. CheckDataLine maps split
' fields to columns by position through m_arrID and sets the module flag m_existMyRec, which
' Kousin reads to choose insert or update, so the two must run in that order for each row.
' SetListSirskItem fills a ListView with the selectable columns, tagging each item with its MyId
' value.
Option Strict On
Option Explicit On 

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.UpDownCellType
Imports OfficeOpenXml
Imports System.IO

''' <summary>
''' All state here is module-level, so values persist from one import to the next. Import_Sirsk
''' clears the insert and update counters, GetOtherMaster resets the two column-presence flags,
''' GetMasterList_NeedAlways recomputes both defaults, and CheckDataLine resets m_existMyRec for
''' each row that has a supplier code column.
''' </summary>
Module MDL_F01_Sirsk

    '************************************************************************************************
    '* モジュール名      : 共通関数モジュール
    '* 処理概要          : F01_Sirsk の作成の作成を行う
    '************************************************************************************************

    'DB関連
    Private m_clsSirsk As CLS_M42_Sirsk                 '仕入先マスタアクセスクラス
    ''' <summary>
    ''' Each access object is created over the shared connection gcnnMain, the same connection on
    ''' which Import_Sirsk begins and commits its transaction. The district, business site, account
    ''' and customer objects are created only when GetOtherMaster finds their column in m_arrID; the
    ''' others are created on every import.
    ''' </summary>
    Private m_clsJigyou As CLS_M20_Jigyou               '事業所マスタアクセスクラス
    Private m_clsKaisyu As CLS_M23_Kaisyu               '回収方法マスタアクセスクラス
    Private m_clsKoza As CLS_M24_Koza                   '口座マスタアクセスクラス
    Private m_clsTiku As CLS_M27_Tiku                   '地区マスタアクセスクラス
    Private m_clsTanto As CLS_M29_Tanto                 '担当マスタアクセスクラス
    Private m_clsToksk As CLS_M32_Toksk                 '得意先マスタアクセスクラス
    Private m_clsSirskBnr As CLS_M41_SirskBnr           '仕入先分類マスタアクセスクラス
    ''' <summary>
    ''' Set while the supplier code column is handled: True when the lock call reports an existing
    ''' row. Kousin reads it to choose FncUpdate over FncInsert, and the end of CheckDataLine reads
    ''' it to decide whether TRK_YMD is stamped. It therefore always describes the row most recently
    ''' checked.
    ''' </summary>
    Private m_existMyRec As Boolean                     '登録対象のレコードが存在するか
    ''' <summary>
    ''' Lookup lists filled during an import and searched by linear scan in CheckDataLine. A code
    ''' from the file is accepted only when it equals an entry's trimmed code exactly. The
    ''' collection-method, staff and supplier-class lists are loaded on every import; the other four
    ''' only when their column is selected.
    ''' </summary>
    Private m_lstJigyou As New List(Of CLS_M20_Jigyou.gtypJigyou)
    Private m_lstKaisyu As New List(Of CLS_M23_Kaisyu.gtypKaisyu)
    Private m_lstKoza As New List(Of CLS_M24_Koza.gtypKoza)
    Private m_lstTiku As New List(Of MstDef.gtypBnr)
    Private m_lstTanto As New List(Of CLS_M29_Tanto.gtypTanto)
    Private m_lstSirskBnr As New List(Of MstDef.gtypBnr)
    Private m_lstToksk As New List(Of CLS_M32_Toksk.gtypToksk)

    '仕入先関連
    Private Enum MyId
        ''' <summary>
        ''' Member order matters. Values start at zero, SetListSirskItem walks them from 0 to
        ''' ListEnd - 1 and stores each in the item Tag, and m_arrID holds these values in file
        ''' column order. The SIRSK_KBN1 To SIRSK_KBN5 range case also needs the five class members
        ''' to stay consecutive, so new members belong before ListEnd and outside that run.
        ''' </summary>
        SIRSK_CD            '仕入先コード
        SIRSK_KM            '仕入先カナ名
        SIRSK_NM1           '仕入先名１
        SIRSK_NM2           '仕入先名２
        KEISYO_NM           '敬称
        SIRSK_RM            '仕入先略名
        YAYOI_HJO           '弥生補助
        BUGYO_TORISK        '奉行取引先
        DAIJIN_HJO          '大臣補助
        TIKU_CD             '地区コード
        POST_NO             '郵便番号
        ADR1                '住所１
        ADR2                '住所２
        TELNO               '電話番号
        FAXNO               'ＦＡＸ番号
        MAIL                'メールアドレス
        URL                 'URL
        SIME_TYPE           '締切形式
        KAISYU_CD_TUDO      '決済方法都度支払用
        SIME_YMD1           '締日１決済方法
        KAISYU_CD1          '決済方法コード１
        SIME_YMD2           '締日２決済方法
        KAISYU_CD2          '決済方法コード２
        SIME_YMD3           '締日３決済方法
        KAISYU_CD3          '決済方法コード３
        GENKAKE_FL          '現掛区分
        TESUURYO_FL         '手数料負担区分
        TEGATA_SITE         '手形サイト
        KAKOU_PRN_FL        '加工指示書種類
        CHU_PRN_FL          '注文書区分
        SOKUDEN_FL          '即時発行区分
        SIRSK_SYUBETU       '仕入先種別
        SIRSK_KBN1          '仕入先区分１
        SIRSK_KBN2          '仕入先区分２
        SIRSK_KBN3          '仕入先区分３
        SIRSK_KBN4          '仕入先区分４
        SIRSK_KBN5          '仕入先区分５
        KNG_HSU_FL          '端数区分
        JIGYOU_CD           '事業所コード
        EIG_TNT_CD          '営業担当
        SIRSK_BNR_CD        '仕入先分類コード
        SIHSK_CD            '支払先コード
        TKA_SYURUI          '単価種類
        TKA_KAKE_RATE       '掛率
        TAX_PROC_FL         '税処理区分
        TAX_HSU_FL          '税端数区分
        KOZA_CD             '口座コード
        SOUSAI_TOKSK_CD     '相殺得意先コード
        BIKOU               '備考１
        BIKOU2              '備考２
        BIKOU3              '備考３
        SIYO_KBN            '使用区分
        FB_FL               'FB作成区分
        FB_BANK_CD          'FB取引銀行番号
        FB_BANK_NM          'FB銀行名
        FB_BANK_KN          'FB銀行カナ
        FB_SITEN_CD         'FB銀行支店番号
        FB_SITEN_NM         'FB銀行支店名
        FB_SITEN_KN         'FB銀行支店カナ
        FB_KOZA_NO          'FB口座番号
        FB_KOZA_SYU         'FB口座種別
        FB_KOZA_KN          'FB口座名義カナ
        FB_TAKO_FL          '自社口座との関係
        FB_TESURYO_FL       'FB手数料計算区分
        FB_TESURYO          'FB手数料
        FB_FURI_HOU_FL      'FB振込方法

        ''' <summary>
        ''' ListEnd is not a column. Its value equals the number of real members, and
        ''' SetListSirskItem uses it as the loop bound. If it ever appeared in m_arrID,
        ''' CheckDataLine would reach Case Else and reject the line.
        ''' </summary>
        ListEnd
    End Enum

    ''' <summary>
    ''' True when the short-name or YAYOI_HJO column is part of the import; GetOtherMaster sets
    ''' them. When the column is absent, CheckDataLine may derive that field from name 1 instead of
    ''' leaving the placeholder or a blank.
    ''' </summary>
    Private m_existIdRm As Boolean
    Private m_existIdYayoiHjo As Boolean


    '規定値
    Private m_defaultKaisyuCd As String = ""        '支払方法（意味なしで登録）
    ''' <summary>
    ''' These are only starting values; GetMasterList_NeedAlways recomputes both on each import. The
    ''' class default stays "9999" when that code exists in the class master and otherwise becomes
    ''' the first class code. The payment-method default becomes the first method code when its
    ''' initial value matches no entry.
    ''' </summary>
    Private m_defaultSirskBnrCd As String = "9999"  '仕入先分類コード（意味なしで登録）


    '******************************************************************************************
    '*  機能      : 仕入先マスタのインポートを行う
    '*  返り値    :  0       : 正常終了
    '*            : それ以外 : エラー有り
    '******************************************************************************************
    Public Function Import_Sirsk(ByVal PI_FilePath As String,
                                 ByVal PI_IdLineNo As Integer,
                                 ByRef PO_ErrMsg As String) As Integer

        ' Import_Sirsk starts at -255 and becomes C_OK only at the end of the Try. Every failure
        ' path uses Exit Try, which skips that assignment, so the Finally block sees a non-OK
        ' result and rolls back when a transaction is open.
        Dim wrkRtn As Integer
        Import_Sirsk = -255
        ' Records whether BeginTrans succeeded, so Finally rolls back only a transaction this call
        ' opened. It is cleared after Commit so that Finally does nothing once the rows are
        ' committed.
        Dim tranStart = False

        Try
            PO_ErrMsg = ""
            '登録件数クリア
            m_insCnt = 0
            m_updCnt = 0

            ' The counters are cleared before this check, so they never carry counts from an
            ' earlier import even when this one fails at once on an empty path.
            If PI_FilePath = "" Then
                PO_ErrMsg = "仕入先マスタインポートのファイルパスが指定されていません"
                Exit Try
            End If

            'ファイル読み込み
            m_frmSyori.SetBarValue(1, 0, 0)
            Dim line As String()
            ' The whole file is read into memory before any database work. m_txtCharactorCode 0
            ' selects code page 932 (Shift JIS); any other value selects 65001 (UTF-8). Each array
            ' element is one physical line, so a value holding a line break would be split into
            ' two records.
            If m_txtCharactorCode = 0 Then
                'Shift JIS
                line = IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(932))
            Else
                'UTF-8
                line = IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(65001))
            End If
            ' DoEvents lets the progress form process a click on its cancel button. This check,
            ' the ones in GetMasterList_NeedAlways and the one after each written row are the only
            ' places a cancel is noticed. Cancelling here happens before the transaction, so
            ' nothing needs rolling back.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If


            'マスタ展開
            wrkRtn = GetMasterList_NeedAlways(PO_ErrMsg)
            ' The always-needed masters must load first because they set the payment and class
            ' defaults that CheckDataLine copies into every row. GetOtherMaster then loads only
            ' the masters for the selected columns and sets m_existIdRm and m_existIdYayoiHjo,
            ' which CheckDataLine reads. A non-OK result from either stops the import before any
            ' transaction.
            If wrkRtn <> Com01Def.C_OK Then Exit Try
            wrkRtn = GetOtherMaster(PO_ErrMsg)
            If wrkRtn <> Com01Def.C_OK Then Exit Try


            'データ行更新
            m_frmSyori.SetBarValue(line.Length, 0, 0)
            ' One transaction covers all rows, so on any failure or cancel either every row is
            ' written or none is. A non-zero result from BeginTrans is treated as failure, and
            ' tranStart stays False so Finally does not try to roll back.
            If gcnnMain.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            tranStart = True

            ' PI_IdLineNo is the zero-based index of the first data line, so earlier lines, such
            ' as headers, are skipped. For example, with 1, line(0) is skipped and an error on
            ' line(1) is reported as row 2, because messages use lineNo + 1. If PI_IdLineNo is
            ' past the last line, the loop does nothing and an empty commit follows.
            For lineNo = PI_IdLineNo To line.Length - 1


                'データ行チェック
                Dim struSirsk As CLS_M42_Sirsk.gtypSirsk
                ' Each row gets a fresh structure. CheckDataLine receives it ByRef and may replace
                ' it entirely with the stored record when the supplier code already exists.
                struSirsk = New CLS_M42_Sirsk.gtypSirsk
                ' Any non-OK result ends the whole import, not just this row. There is no per-row
                ' skip: the first bad line stops processing, and the rollback undoes the rows
                ' written before it.
                wrkRtn = CheckDataLine(lineNo, line(lineNo), struSirsk, PO_ErrMsg)
                If wrkRtn <> Com01Def.C_OK Then
                    ' CheckDataLine returns -100 when the user answers No to a duplicate
                    ' accounting sub-code warning, and it clears the message, so no row prefix is
                    ' added. The loop still exits, the result stays -255, and Finally rolls back
                    ' every row written so far.
                    If wrkRtn <> -100 Then
                        PO_ErrMsg = CStr(lineNo + 1) & "行目" & vbCrLf & PO_ErrMsg
                    End If
                    Exit Try
                End If

                '登録前チェック
                Dim errLst = m_clsSirsk.FncErrCheck(struSirsk, PO_ErrMsg)
                ' FncErrCheck returns a list of problems for the fully built record; any entry
                ' stops the import. All messages are joined under the row number, one bulleted
                ' line each.
                If 0 <> errLst.Count Then
                    PO_ErrMsg = CStr(lineNo + 1) & "行目" & vbCrLf & "登録前チェックでエラー"
                    For idx As Integer = 0 To errLst.Count - 1
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "・" & errLst(idx).ErrMsg
                    Next
                    Exit Try
                End If

                'データ更新
                wrkRtn = Kousin(struSirsk, PO_ErrMsg)
                ' Kousin depends on the m_existMyRec value that CheckDataLine set for this same
                ' row, so no other row may be checked between these two calls.
                If wrkRtn <> Com01Def.C_OK Then
                    PO_ErrMsg = CStr(lineNo + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Try
                End If

                ' Progress advances once per written row. A cancel here exits with rows already
                ' written, and Finally rolls them back because the result is still -255.
                m_frmSyori.CountUp(3)
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            ' Commit runs only after every line from PI_IdLineNo to the end has passed all checks
            ' and been written. The C_OK assignment that follows is what stops Finally from
            ' rolling back.
            gcnnMain.Commit()
            tranStart = False

            Import_Sirsk = Com01Def.C_OK

        Catch ex As Exception

            ' GetFrame(0) of a new StackTrace is the method that creates it, so the message ends
            ' with this module's type name and Import_Sirsk. The same pattern in the other
            ' functions names each of them in turn.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            ' Runs on every exit path, including exceptions and Exit Try. A rollback happens only
            ' when the result is not C_OK and this call had started the transaction.
            If Import_Sirsk <> Com01Def.C_OK And tranStart Then
                gcnnMain.RollBack()
                tranStart = False
            End If

        End Try

    End Function

    '******************************************************************************************
    '*  機能      : 常時展開で使用予定のマスタ展開を行う。
    '*  返り値    : 0:正常終了  0以外:エラー有り
    '******************************************************************************************
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer

        Dim wrkRtn As Integer
        ' Creates the supplier access object, loads the collection-method, staff and
        ' supplier-class lists, and then derives the two defaults from those lists. A list step
        ' stops on a negative result, and also on 15, which is reported with the message that
        ' nothing is registered. Progress and cancel are checked after each step, and C_OK is
        ' returned only if the end is reached.
        GetMasterList_NeedAlways = -255

        Try
            PO_ErrMsg = ""
            m_frmSyori.SetBarValue(3, 0, 0)

            'クラス作成
            m_clsSirsk = New CLS_M42_Sirsk(gcnnMain)
            ' m_clsSirsk is rebuilt on every import. CheckDataLine, Import_Sirsk and Kousin all
            ' use this one instance for locking, loading, duplicate checks, the error check and
            ' the writes.
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '回収方法マスタ展開
            m_clsKaisyu = New CLS_M23_Kaisyu(gcnnMain)
            ' The loaded collection-method list is used twice: it supplies the default payment
            ' code, and CheckDataLine checks all four payment-code columns against it.
            wrkRtn = m_clsKaisyu.GetKaisyu(m_lstKaisyu, PO_ErrMsg, "", 0D)
            If wrkRtn < Com01Def.C_OK Then
                Exit Try
            ElseIf wrkRtn = 15 Then
                PO_ErrMsg = "回収方法が１つも登録されていないので仕入先登録はできません"
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '担当マスタ展開
            m_clsTanto = New CLS_M29_Tanto(gcnnMain)
            ' The staff list is needed only when the sales staff column is selected, but it is
            ' loaded on every import, and a result of 15 still stops the import.
            wrkRtn = m_clsTanto.GetTanto(m_lstTanto, PO_ErrMsg)
            If wrkRtn < Com01Def.C_OK Then
                Exit Try
            ElseIf wrkRtn = 15 Then
                PO_ErrMsg = "担当者が１つも登録されていないので仕入先登録はできません"
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If


            '仕入先分類マスタ展開
            m_clsSirskBnr = New CLS_M41_SirskBnr(gcnnMain)
            wrkRtn = m_clsSirskBnr.GetSirskBnr(m_lstSirskBnr, PO_ErrMsg)
            If wrkRtn < Com01Def.C_OK Then
                Exit Try
            ElseIf wrkRtn = 15 Then
                PO_ErrMsg = "仕入先分類が１つも登録されていないので商品登録はできません"
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If


            ' One flag is reused for both default searches and is reset to False before each one.
            Dim dfltExist As Boolean


            '仕入先分類規定値準備
            dfltExist = False
            ' The class default is reset to "9999" before each search, so a fallback chosen in an
            ' earlier import does not carry over. Example: with class codes 0001 and 9999 the
            ' default stays 9999; with only 0001 and 0002 it becomes 0001.
            m_defaultSirskBnrCd = "9999"
            For idx = 0 To m_lstSirskBnr.Count - 1
                If m_lstSirskBnr.Item(idx).CD.Trim = m_defaultSirskBnrCd Then
                    dfltExist = True
                    Exit For
                End If
            Next
            If dfltExist = False Then
                ' Item(0) is read without a count check. This relies on the list holding at least
                ' one entry whenever GetSirskBnr returned neither a negative value nor 15; an
                ' empty list would throw here and be reported through the Catch.
                m_defaultSirskBnrCd = m_lstSirskBnr.Item(0).CD.Trim
            End If

            '回収方法規定値準備
            dfltExist = False
            ' The same fallback applies to the payment method: when the initial value matches no
            ' collection-method code, the first code becomes the default. CheckDataLine copies
            ' this default into all three payment codes of every row before its columns are
            ' applied.
            m_defaultKaisyuCd = ""
            For idx = 0 To m_lstKaisyu.Count - 1
                If m_lstKaisyu.Item(idx).KAISYU_CD.Trim = m_defaultKaisyuCd Then
                    dfltExist = True
                    Exit For
                End If
            Next
            If dfltExist = False Then
                m_defaultKaisyuCd = m_lstKaisyu.Item(0).KAISYU_CD.Trim
            End If

            GetMasterList_NeedAlways = Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try
    End Function

    '******************************************************************************************
    '*  機能      : 他のマスタの展開を行う
    '*  返り値    : 0:正常終了  0以外:エラー有り
    '******************************************************************************************
    Private Function GetOtherMaster(ByRef PO_ErrMsg As String) As Integer

        ' Walks the selected columns in m_arrID once. It records whether the short-name and
        ' YAYOI_HJO columns are present and loads the district, business site, account and
        ' customer lists only for the columns that need them. A column that appears twice in
        ' m_arrID would create its access object and load its master a second time.
        GetOtherMaster = -255

        Try
            PO_ErrMsg = ""
            ' Reset on every import because the flags are module-level and the column selection
            ' can change between runs.
            m_existIdRm = False
            m_existIdYayoiHjo = False

            ' Presence is tested by MyId value, not by position, so the flags are True wherever
            ' the column sits in the file.
            For idx = 0 To m_arrID.Count - 1
                If m_arrID(idx) = MyId.SIRSK_RM Then
                    m_existIdRm = True
                End If
                If m_arrID(idx) = MyId.YAYOI_HJO Then
                    m_existIdYayoiHjo = True
                End If

                ' A negative result from any getter stops the walk and returns -255 with that
                ' getter's message. Column IDs that need no extra master fall through the Select
                ' without action.
                Select Case m_arrID(idx)
                    Case MyId.TIKU_CD
                        '地区マスタ展開
                        m_clsTiku = New CLS_M27_Tiku(gcnnMain)
                        If m_clsTiku.GetTiku(m_lstTiku, PO_ErrMsg) < Com01Def.C_OK Then Exit Try
                    Case MyId.JIGYOU_CD
                        '事業所マスタ展開
                        m_clsJigyou = New CLS_M20_Jigyou(gcnnMain)
                        If m_clsJigyou.GetJigyou(m_lstJigyou, PO_ErrMsg) < Com01Def.C_OK Then Exit Try
                    Case MyId.KOZA_CD
                        '口座マスタ展開
                        m_clsKoza = New CLS_M24_Koza(gcnnMain)
                        If m_clsKoza.GetKoza(m_lstKoza, PO_ErrMsg) < Com01Def.C_OK Then Exit Try
                    Case MyId.SOUSAI_TOKSK_CD
                        '得意先マスタ展開
                        m_clsToksk = New CLS_M32_Toksk(gcnnMain)
                        If m_clsToksk.GetToksk(m_lstToksk, PO_ErrMsg) < Com01Def.C_OK Then Exit Try
                End Select
            Next

            GetOtherMaster = Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try
    End Function

    '******************************************************************************************
    '*  機能      : ファイルの行データをチェックする
    '*  返り値    :  0       : 正常終了
    '*            : -100     : 取込をスキップする
    '*            : それ以外 : エラー有り
    '******************************************************************************************
    Private Function CheckDataLine(ByVal PI_LineNo As Integer,
                                   ByVal PI_Line As String,
                                   ByRef PO_Struct As CLS_M42_Sirsk.gtypSirsk,
                                   ByRef PO_ErrMsg As String) As Integer

        Dim wrkRtn As Integer
        ' Turns one text line into a supplier structure. It validates each selected column and
        ' fills PO_Struct, returning C_OK, -100 for a user-declined duplicate, or -255 with
        ' PO_ErrMsg set. Columns are processed in file column order. The supplier code column also
        ' locks the record and, for an existing supplier, loads the stored record, so values from
        ' columns handled before it are replaced by stored ones. The audit fields and the parent
        ' flag are set after all columns.
        CheckDataLine = -255

        Dim wrkTitle As String
        Dim existBnrCd As Boolean
        ' Shift_JIS is used here only to count bytes. A half-width character takes one byte and a
        ' full-width one takes two, so a GetByteCount that differs from Length means at least one
        ' full-width character. Example: "AB12" gives 4 and 4 and passes, while three half-width
        ' characters plus one full-width one give 5 against 4 and fail. Half-width katakana take
        ' one byte and pass.
        Const ZENKAKU As String = "Shift_JIS"
        Dim myEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(ZENKAKU)


        Try
            PO_ErrMsg = ""

            '出力形式準備
            PO_Struct.Initialize(False)
            PO_Struct.Initialize(True)
            ' Placeholders for the required names. NM1 and RM keep "(名称なし)" unless their columns,
            ' or the name-1 derivation, replace them. The placeholder-or-blank test in the name-1
            ' case relies on this exact text.
            PO_Struct.NM1 = "(名称なし)"
            PO_Struct.RM = "(名称なし)"
            ' The payment codes take the default chosen in GetMasterList_NeedAlways, and the sales
            ' staff takes the current operator gstrInpMan. For an existing supplier, the loaded
            ' record replaces all of these.
            PO_Struct.KAISYU_CD1 = m_defaultKaisyuCd
            PO_Struct.KAISYU_CD2 = m_defaultKaisyuCd
            PO_Struct.KAISYU_CD3 = m_defaultKaisyuCd
            PO_Struct.SIRSK_BNR_CD = m_defaultSirskBnrCd
            PO_Struct.EIG_TNT_CD = gstrInpMan

            '行分解
            Dim str As String()
            str = Nothing
            ' m_txtSeparator 0 splits on tab; any other value splits on comma. Splitting happens
            ' before quotes are removed, so a comma inside a quoted value still splits it into two
            ' fields and shifts every later column by one.
            If m_txtSeparator = 0 Then
                'タブ
                str = PI_Line.Split(CChar(vbTab))
            Else
                'カンマ
                str = PI_Line.Split(","c)
            End If

            ' Fields are matched to m_arrID by position, so the line needs at least as many fields
            ' as there are selected columns; extra trailing fields are ignored. Example: with
            ' three selected columns, the line "A1,Name" fails here.
            If str.Length < m_arrID.Count Then
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Try
            End If


            ' idx is both the field index and the m_arrID index, and idx + 1 is the one-based
            ' column number shown in messages.
            For idx As Integer = 0 To m_arrID.Count - 1

                str(idx) = str(idx).Trim

                '文字列部分取得
                Dim wrkSrc As String
                wrkSrc = str(idx).Trim
                ' After trimming, one leading and one trailing double quote are removed
                ' independently, and inner quotes stay. Example: a field written as "ABC" in
                ' quotes becomes ABC. A lone quote character becomes empty, because the second
                ' test sees an empty string and stops.
                If wrkSrc <> "" Then
                    If wrkSrc.Substring(0, 1) = ControlChars.Quote Then
                        wrkSrc = wrkSrc.Substring(1)
                    End If
                    If wrkSrc <> "" AndAlso wrkSrc.Substring(wrkSrc.Length - 1, 1) = ControlChars.Quote Then
                        wrkSrc = wrkSrc.Substring(0, wrkSrc.Length - 1)
                    End If
                End If

                ' Each selected column is handled by its MyId, and an ID without a case ends the
                ' line with an error. Every value later converted with CInt has first passed
                ' either a comparison with the CStr of the allowed enum members or an IsNumeric
                ' check.
                Select Case m_arrID(idx)
                    ' Supplier code rules, checked in this order: required, half-width only, no
                    ' single quote, none of the listed symbols, only characters accepted by
                    ' Com06.Com06_IsCdVal, and at most 14 characters. The first failure ends the
                    ' line, and the message includes the column number and value.
                    Case MyId.SIRSK_CD
                        '仕入先コード
                        wrkTitle = "仕入先コード" & " (" & CStr(idx + 1) & "列目) "

                        'チェック
                        If wrkSrc = "" Then
                            PO_ErrMsg = wrkTitle & "が指定されていません"
                            Exit Try
                        End If

                        If myEncoding.GetByteCount(wrkSrc) <> wrkSrc.Length Then
                            PO_ErrMsg = wrkTitle & "に全角文字が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        If wrkSrc.IndexOf("'") >= 0 Then
                            PO_ErrMsg = wrkTitle & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        ' Plain Or evaluates every IndexOf even after a match; only the combined
                        ' result matters.
                        If wrkSrc.IndexOf("*") >= 0 Or
                            wrkSrc.IndexOf("/") >= 0 Or
                            wrkSrc.IndexOf("!") >= 0 Or
                            wrkSrc.IndexOf("#") >= 0 Or
                            wrkSrc.IndexOf("&") >= 0 Or
                            wrkSrc.IndexOf("?") >= 0 Or
                            wrkSrc.IndexOf("@") >= 0 Or
                            wrkSrc.IndexOf("(") >= 0 Or
                            wrkSrc.IndexOf(")") >= 0 Or
                            wrkSrc.IndexOf("<") >= 0 Or
                            wrkSrc.IndexOf(">") >= 0 Or
                            wrkSrc.IndexOf("[") >= 0 Or
                            wrkSrc.IndexOf("]") >= 0 Or
                            wrkSrc.IndexOf("「") >= 0 Or
                            wrkSrc.IndexOf("」") >= 0 Or
                            wrkSrc.IndexOf("{") >= 0 Or
                            wrkSrc.IndexOf("}") >= 0 Or
                            wrkSrc.IndexOf("【") >= 0 Or
                            wrkSrc.IndexOf("】") >= 0 Or
                            wrkSrc.IndexOf("|") >= 0 Or
                            wrkSrc.IndexOf("~") >= 0 Or
                            wrkSrc.IndexOf("`") >= 0 Or
                            wrkSrc.IndexOf("^") >= 0 Or
                            wrkSrc.IndexOf("_") >= 0 Or
                            wrkSrc.IndexOf("=") >= 0 Or
                            wrkSrc.IndexOf(":") >= 0 Or
                            wrkSrc.IndexOf(";") >= 0 Then
                            PO_ErrMsg = wrkTitle & "に下記いずれかの使用禁止記号が入っています" & vbCrLf & "* / ! # & ? @  () <> [] 「」{} 【】| ~ ` ^ _ = : ; " & vbCrLf & "値 = " & wrkSrc
                            Exit Try
                        End If
                        If Not Com06.Com06_IsCdVal(wrkSrc) Then
                            PO_ErrMsg = wrkTitle & "に a～z、A～Z、0～9および、半角記号（+ - $ % \ , .）以外の文字が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        ' Full-width characters were already rejected, so Length equals the
                        ' Shift_JIS byte count here, which is why the message can speak of bytes.
                        ' A 15-character code fails; a 14-character one passes.
                        If wrkSrc.Length > 14 Then
                            PO_ErrMsg = wrkTitle & "が" & CStr(14) & "ﾊﾞｲﾄを超えています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        '仕入先マスタセット
                        PO_Struct.CD = wrkSrc


                        '呼出し値準備
                        PO_Struct.SIHSK_CD = PO_Struct.CD
                        ' Making its own code the default payer means a supplier with no payer
                        ' column becomes its own parent. m_existMyRec is reset before the lock so
                        ' each row starts out as new.
                        m_existMyRec = False

                        'レコードロック
                        wrkRtn = m_clsSirsk.FncLockMyRec(PO_Struct.CD, PO_ErrMsg, -1)
                        ' FncLockMyRec decides new versus existing. C_OK means a row exists, and
                        ' it is then loaded; -150 means no row; any other value ends the line with
                        ' the class's message. The lock is taken inside the transaction that
                        ' Import_Sirsk opened.
                        If wrkRtn = Com01Def.C_OK Then
                            '既存レコードあり
                            m_existMyRec = True

                            '既存データを取込
                            wrkRtn = m_clsSirsk.GetOneSirsk(PO_Struct.CD, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
                            If wrkRtn < Com01Def.C_OK Then
                                Exit Try
                            End If

                            ' The whole structure is replaced with the stored record, dropping the
                            ' defaults and any column already processed on this line. Later
                            ' columns then overwrite only the fields the file supplies, so an
                            ' update keeps every stored value that is not listed. Because the
                            ' loaded SIHSK_CD replaces the own-code default, an existing supplier
                            ' keeps its stored payer unless the payer column is given.
                            PO_Struct = m_clsSirsk.myData

                        ElseIf wrkRtn = -150 Then
                            '既存レコードなし
                            m_existMyRec = False
                        Else
                            Exit Try
                        End If

                    Case MyId.SIRSK_KM
                        '仕入先カナ名
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 100, "L", False)
                        PO_Struct.KM = wrkSrc

                    Case MyId.SIRSK_NM1
                        '仕入先名１
                        wrkTitle = "仕入先名１" & " (" & CStr(idx + 1) & "列目) "

                        If wrkSrc = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & wrkTitle & "は必ず値を指定してください"
                            Exit Try
                        End If

                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 100, "L", False)
                        PO_Struct.NM1 = wrkSrc

                        ' When no short-name column was selected, the short name is taken from
                        ' name 1 cut to 20, but only while it is still the placeholder or blank.
                        ' That keeps an existing supplier's stored short name. Example: a new row
                        ' with name 1 given and no short-name column gets RM equal to the cut name
                        ' 1.
                        If Not m_existIdRm And (PO_Struct.RM.Trim = "(名称なし)" Or PO_Struct.RM.Trim = "") Then
                            PO_Struct.RM = Com06_StrCut(wrkSrc, 20, "L", False)
                        End If

                        ' YAYOI_HJO is derived the same way, cut to 24, only when the software
                        ' setting is genmKaikeiSoft.Yayoi, the column is absent and the field is
                        ' blank. This derived value does not go through the FncCheckYayoiHjo
                        ' duplicate check used in the YAYOI_HJO case.
                        If Not m_existIdYayoiHjo And PO_Struct.YAYOI_HJO.Trim = "" And gunyKAIKEI_SOFT = genmKaikeiSoft.Yayoi Then
                            PO_Struct.YAYOI_HJO = Com06_StrCut(wrkSrc, 24, "L", False)
                        End If

                    Case MyId.SIRSK_NM2
                        '仕入先名２
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 100, "L", False)
                        PO_Struct.NM2 = wrkSrc

                    Case MyId.KEISYO_NM
                        '敬称
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 4, "L", False)
                        PO_Struct.KEISYO_NM = wrkSrc

                    Case MyId.SIRSK_RM
                        '仕入先略名
                        wrkTitle = "仕入先略名" & " (" & CStr(idx + 1) & "列目) "

                        ' A selected short-name column may not be blank, even for an existing
                        ' supplier. Its value wins over the name-1 derivation whatever the column
                        ' order, because m_existIdRm is True whenever this column is selected.
                        If wrkSrc = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & wrkTitle & "は必ず値を指定してください"
                            Exit Try
                        End If

                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 20, "L", False)
                        PO_Struct.RM = wrkSrc

                    Case MyId.YAYOI_HJO
                        '弥生補助
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 24, "L", False)

                        Dim existCd As String = ""
                        ' The duplicate check runs only when the software setting is
                        ' genmKaikeiSoft.Yayoi and the value is not blank. A return of -100 means
                        ' another supplier, named in existCd, already uses the value: Yes keeps
                        ' the value, and No makes this line return -100. Any other negative result
                        ' ends the line with the class's message.
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Yayoi And
                            wrkSrc <> "" Then
                            wrkRtn = m_clsSirsk.FncCheckYayoiHjo(PO_Struct.CD, wrkSrc, existCd, PO_ErrMsg)
                            If wrkRtn = -100 Then
                                If MessageBox.Show(PI_LineNo & "行目" & vbCrLf & _
                                                    "弥生補助「" & wrkSrc & "」は他の仕入先「" & existCd & "」で既に使用されていますがよろしいですか？" & vbCrLf & vbCrLf & _
                                                    "続行する場合は「はい」をクリックしてください",
                                                    "マスタインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.No Then
                                Else
                                    '取込スキップする場合はID関連エラーに設定
                                    PO_ErrMsg = ""
                                    CheckDataLine = -100
                                    Exit Try
                                End If
                            ElseIf wrkRtn < Com01Def.C_OK Then
                                Exit Try
                            End If
                        End If

                        PO_Struct.YAYOI_HJO = wrkSrc

                    Case MyId.BUGYO_TORISK
                        '奉行取引先
                        wrkTitle = "奉行取引先" & " (" & CStr(idx + 1) & "列目) "

                        ' BUGYO_TORISK must be half-width with no single quote and is cut to 13.
                        ' It is checked for duplicates only when the software setting is
                        ' genmKaikeiSoft.Bugyo_i, with the same Yes/No handling as YAYOI_HJO.
                        If myEncoding.GetByteCount(wrkSrc) <> wrkSrc.Length Then
                            PO_ErrMsg = wrkTitle & "に全角文字が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        If wrkSrc.IndexOf("'") >= 0 Then
                            PO_ErrMsg = wrkTitle & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        wrkSrc = Com06_StrCut(wrkSrc, 13, "L", False)
                        PO_Struct.BUGYO_TORISK = wrkSrc


                        Dim existCd As String = ""
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Bugyo_i And
                            wrkSrc <> "" Then
                            wrkRtn = m_clsSirsk.FncCheckBugyoTorisk(PO_Struct.CD, wrkSrc, existCd, PO_ErrMsg)
                            If wrkRtn = -100 Then
                                If MessageBox.Show(PI_LineNo & "行目" & vbCrLf & _
                                                    "奉行取引先「" & wrkSrc & "」は他の仕入先「" & existCd & "」で既に使用されていますがよろしいですか？" & vbCrLf & vbCrLf & _
                                                    "続行する場合は「はい」をクリックしてください",
                                                    "マスタインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.No Then
                                Else
                                    '取込スキップする場合はID関連エラーに設定
                                    PO_ErrMsg = ""
                                    CheckDataLine = -100
                                    Exit Try
                                End If
                            ElseIf wrkRtn < Com01Def.C_OK Then
                                Exit Try
                            End If
                        End If

                    Case MyId.DAIJIN_HJO
                        '大臣補助
                        wrkTitle = "大臣補助" & " (" & CStr(idx + 1) & "列目) "

                        ' DAIJIN_HJO follows the same pattern: half-width only, no single quote,
                        ' cut to 4, and a duplicate check only when the software setting is
                        ' genmKaikeiSoft.Daijin.
                        If myEncoding.GetByteCount(wrkSrc) <> wrkSrc.Length Then
                            PO_ErrMsg = wrkTitle & "に全角文字が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        If wrkSrc.IndexOf("'") >= 0 Then
                            PO_ErrMsg = wrkTitle & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        wrkSrc = Com06_StrCut(wrkSrc, 4, "L", False)
                        PO_Struct.DAIJIN_HJO = wrkSrc

                        Dim existCd As String = ""
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Daijin And
                            wrkSrc <> "" Then
                            wrkRtn = m_clsSirsk.FncCheckDaijinHjo(PO_Struct.CD, wrkSrc, existCd, PO_ErrMsg)
                            If wrkRtn = -100 Then
                                If MessageBox.Show(PI_LineNo & "行目" & vbCrLf & _
                                                    "大臣補助「" & wrkSrc & "」は他の仕入先「" & existCd & "」で既に使用されていますがよろしいですか？" & vbCrLf & vbCrLf & _
                                                    "続行する場合は「はい」をクリックしてください",
                                                    "マスタインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.No Then
                                Else
                                    '取込スキップする場合はID関連エラーに設定
                                    PO_ErrMsg = ""
                                    CheckDataLine = -100
                                    Exit Try
                                End If
                            ElseIf wrkRtn < Com01Def.C_OK Then
                                Exit Try
                            End If
                        End If

                    Case MyId.TIKU_CD
                        '地区コード(既存マスタチェック)
                        If wrkSrc <> "" Then
                            existBnrCd = False
                            For idx2 = 0 To m_lstTiku.Count - 1
                                If m_lstTiku(idx2).CD.Trim = wrkSrc Then
                                    existBnrCd = True
                                    Exit For
                                End If
                            Next
                            If Not existBnrCd Then
                                PO_ErrMsg = "地区コード" & " (" & CStr(idx + 1) & "列目) に未登録のコードが指定されています" & "     " & "値 = " & wrkSrc
                                Exit Try
                            End If
                        End If
                        PO_Struct.TIKU_CD = wrkSrc

                    Case MyId.POST_NO
                        '郵便番号
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 8, "L", False)
                        PO_Struct.POST_NO = wrkSrc

                    Case MyId.ADR1
                        '住所１
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 100, "L", False)
                        PO_Struct.ADR1 = wrkSrc

                    Case MyId.ADR2
                        '住所２
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 100, "L", False)
                        PO_Struct.ADR2 = wrkSrc

                    Case MyId.TELNO
                        '電話番号
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 15, "L", False)
                        PO_Struct.TELNO = wrkSrc

                    Case MyId.FAXNO
                        'ＦＡＸ番号
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 15, "L", False)
                        PO_Struct.FAXNO = wrkSrc

                    Case MyId.MAIL
                        'メールアドレス
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 50, "L", False)
                        PO_Struct.MAIL = wrkSrc

                    Case MyId.URL
                        'URL
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 50, "L", False)
                        PO_Struct.URL = wrkSrc

                    ' The value is compared with the CStr of each allowed member, so the CInt
                    ' below cannot fail, and a blank is always rejected because no member's text
                    ' is blank. The same compare-then-convert pattern serves every flag column
                    ' that follows.
                    Case MyId.SIME_TYPE
                        '締切
                        If wrkSrc <> CStr(genmSimeType.Tuki) And
                            wrkSrc <> CStr(genmSimeType.Syu) And
                            wrkSrc <> CStr(genmSimeType.Tudo) Then
                            PO_ErrMsg = "締切形式" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmSimeType.Tuki) & "," & CStr(genmSimeType.Syu) & "," & CStr(genmSimeType.Tudo) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.SIME_TYPE = CType(CInt(wrkSrc), genmSimeType)

                    Case MyId.KAISYU_CD_TUDO
                        '回収方法（都度）
                        If wrkSrc <> "" Then
                            existBnrCd = False
                            For idx2 = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu.Item(idx2).KAISYU_CD.Trim = wrkSrc Then
                                    existBnrCd = True
                                    Exit For
                                End If
                            Next
                            If Not existBnrCd Then
                                PO_ErrMsg = "決済方法コード都度支払用" & " (" & CStr(idx + 1) & "列目) に未登録のコードが指定されています" & "     " & "値 = " & wrkSrc
                                Exit Try
                            End If
                        End If
                        PO_Struct.KAISYU_CD_TUDO = wrkSrc

                    Case MyId.SIME_YMD1
                        '締日１
                        wrkTitle = "締日1" & " (" & CStr(idx + 1) & "列目) "

                        ' IsNumeric rejects a blank, so a selected closing-day column must always
                        ' carry a number.
                        If Not IsNumeric(wrkSrc) Then
                            PO_ErrMsg = wrkTitle & "が数値ではありません" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        PO_Struct.SIME_YMD1 = CInt(wrkSrc)

                    Case MyId.KAISYU_CD1
                        '回収方法１
                        If wrkSrc <> "" Then
                            existBnrCd = False
                            For idx2 = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu.Item(idx2).KAISYU_CD.Trim = wrkSrc Then
                                    existBnrCd = True
                                    Exit For
                                End If
                            Next
                            If Not existBnrCd Then
                                PO_ErrMsg = "決済方法コード１" & " (" & CStr(idx + 1) & "列目) に未登録のコードが指定されています" & "     " & "値 = " & wrkSrc
                                Exit Try
                            End If
                        End If
                        ' For the three payment codes, a blank value replaces the default set at
                        ' the start of the line with a blank, because the assignment runs whether
                        ' or not the lookup ran.
                        PO_Struct.KAISYU_CD1 = wrkSrc

                    Case MyId.SIME_YMD2
                        '締日２
                        wrkTitle = "締日2" & " (" & CStr(idx + 1) & "列目) "

                        If Not IsNumeric(wrkSrc) Then
                            PO_ErrMsg = wrkTitle & "が数値ではありません" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        ' Allowed values are 0 to 27, or 99. Example: 27 and 99 pass, while 28 and
                        ' -1 fail. CInt runs up to three times on the same text, which IsNumeric
                        ' has already accepted.
                        If (CInt(wrkSrc) < 0 Or CInt(wrkSrc) > 27) And Not CInt(wrkSrc) = 99 Then
                            PO_ErrMsg = wrkTitle & "が範囲外です(指定可能範囲　0～27または99)" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        PO_Struct.SIME_YMD2 = CInt(wrkSrc)

                    Case MyId.KAISYU_CD2
                        '回収方法２
                        If wrkSrc <> "" Then
                            existBnrCd = False
                            For idx2 = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu.Item(idx2).KAISYU_CD.Trim = wrkSrc Then
                                    existBnrCd = True
                                    Exit For
                                End If
                            Next
                            If Not existBnrCd Then
                                PO_ErrMsg = "決済方法コード２" & " (" & CStr(idx + 1) & "列目) に未登録のコードが指定されています" & "     " & "値 = " & wrkSrc
                                Exit Try
                            End If
                        End If
                        PO_Struct.KAISYU_CD2 = wrkSrc

                    Case MyId.SIME_YMD3
                        '締日３
                        wrkTitle = "締日3" & " (" & CStr(idx + 1) & "列目) "

                        If Not IsNumeric(wrkSrc) Then
                            PO_ErrMsg = wrkTitle & "が数値ではありません" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        If (CInt(wrkSrc) < 0 Or CInt(wrkSrc) > 27) And Not CInt(wrkSrc) = 99 Then
                            PO_ErrMsg = wrkTitle & "が範囲外です(指定可能範囲　0～27または99)" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        PO_Struct.SIME_YMD3 = CInt(wrkSrc)

                    Case MyId.KAISYU_CD3
                        '回収方法３
                        If wrkSrc <> "" Then
                            existBnrCd = False
                            For idx2 = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu.Item(idx2).KAISYU_CD.Trim = wrkSrc Then
                                    existBnrCd = True
                                    Exit For
                                End If
                            Next
                            If Not existBnrCd Then
                                PO_ErrMsg = "決済方法コード３" & " (" & CStr(idx + 1) & "列目) に未登録のコードが指定されています" & "     " & "値 = " & wrkSrc
                                Exit Try
                            End If
                        End If
                        PO_Struct.KAISYU_CD3 = wrkSrc

                    Case MyId.GENKAKE_FL
                        '現掛区分
                        wrkTitle = "現掛区分" & " (" & CStr(idx + 1) & "列目) "

                        ' Only the two listed members are accepted for this column.
                        If wrkSrc <> CStr(genmGenKakeFl.Kake) And
                            wrkSrc <> CStr(genmGenKakeFl.Cash) Then
                            PO_ErrMsg = wrkTitle & "に " & CStr(genmGenKakeFl.Kake) & "," & CStr(genmGenKakeFl.Cash) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.GENKAKE_FL = CType(CInt(wrkSrc), genmGenKakeFl)

                    Case MyId.TESUURYO_FL
                        '手数料負担区分
                        If wrkSrc <> CStr(genmTesuuryoFl.Touhou) And
                            wrkSrc <> CStr(genmTesuuryoFl.Senpou) Then
                            PO_ErrMsg = "手数料負担区分" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmTesuuryoFl.Touhou) & "," & CStr(genmTesuuryoFl.Senpou) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.TESUURYO_FL = CType(CInt(wrkSrc), genmTesuuryoFl)

                    Case MyId.TEGATA_SITE
                        '手形サイト
                        wrkTitle = "手形サイト" & " (" & CStr(idx + 1) & "列目) "

                        If Not IsNumeric(wrkSrc) Then
                            PO_ErrMsg = wrkTitle & "が数値ではありません" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        ' The range is 0 to 999 inclusive. The same check pattern is used for the
                        ' rate (0 to 255) and the FB fee (0 to 999999).
                        If CInt(wrkSrc) < 0 Or CInt(wrkSrc) > 999 Then
                            PO_ErrMsg = wrkTitle & "が範囲外です(指定可能範囲　0～999)" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        PO_Struct.TEGATA_SITE = CInt(wrkSrc)

                    Case MyId.KAKOU_PRN_FL
                        '加工指示書種類
                        If wrkSrc <> CStr(genmKakouPrnFl.Common) And
                            wrkSrc <> CStr(genmKakouPrnFl.Nasi) Then
                            PO_ErrMsg = "加工指示書種類" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmKakouPrnFl.Common) & "," & CStr(genmKakouPrnFl.Nasi) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.KAKOU_PRN_FL = CType(CInt(wrkSrc), genmKakouPrnFl)

                    Case MyId.CHU_PRN_FL
                        '注文書区分
                        If wrkSrc <> CStr(genmChuPrnFL.Nasi) And
                            wrkSrc <> CStr(genmChuPrnFL.Common) Then
                            PO_ErrMsg = "注文書種類" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmChuPrnFL.Nasi) & "," & CStr(genmChuPrnFL.Common) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.CHU_PRN_FL = CType(CInt(wrkSrc), genmChuPrnFL)

                    Case MyId.SOKUDEN_FL
                        '即時発行区分
                        If wrkSrc <> CStr(genmSokudenFl.Kinou) And
                            wrkSrc <> CStr(genmSokudenFl.Sokuden) Then
                            PO_ErrMsg = "即時発行区分" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmSokudenFl.Kinou) & "," & CStr(genmSokudenFl.Sokuden) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.SOKUDEN_FL = CType(CInt(wrkSrc), genmSokudenFl)

                    Case MyId.SIRSK_SYUBETU
                        '仕入先種別
                        If wrkSrc <> CStr(genmSirskSyubetu.Common) And
                            wrkSrc <> CStr(genmSirskSyubetu.Jisya) Then
                            PO_ErrMsg = "仕入先種別" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmSirskSyubetu.Common) & "," & CStr(genmSirskSyubetu.Jisya) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.SIRSK_SYUBETU = CType(CInt(wrkSrc), genmSirskSyubetu)

                    ' Each of the five class fields must be half-width and free of single quotes,
                    ' and is then cut with Com06_StrCut to length 1 rather than rejected when
                    ' longer.
                    Case MyId.SIRSK_KBN1
                        '仕入先区分１
                        wrkTitle = "仕入先区分１ " & " (" & CStr(idx + 1) & "列目) " & " "

                        If myEncoding.GetByteCount(wrkSrc) <> wrkSrc.Length Then
                            PO_ErrMsg = wrkTitle & "に全角文字が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        If wrkSrc.IndexOf("'") >= 0 Then
                            PO_ErrMsg = wrkTitle & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        wrkSrc = Com06_StrCut(wrkSrc, 1, "L", False)
                        PO_Struct.SIRSK_KBN1 = wrkSrc

                    Case MyId.SIRSK_KBN2
                        '仕入先区分２
                        wrkTitle = "仕入先区分２ " & " (" & CStr(idx + 1) & "列目) " & " "

                        If myEncoding.GetByteCount(wrkSrc) <> wrkSrc.Length Then
                            PO_ErrMsg = wrkTitle & "に全角文字が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        If wrkSrc.IndexOf("'") >= 0 Then
                            PO_ErrMsg = wrkTitle & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        wrkSrc = Com06_StrCut(wrkSrc, 1, "L", False)
                        PO_Struct.SIRSK_KBN2 = wrkSrc

                    Case MyId.SIRSK_KBN3
                        '仕入先区分３
                        wrkTitle = "仕入先区分３ " & " (" & CStr(idx + 1) & "列目) " & " "

                        If myEncoding.GetByteCount(wrkSrc) <> wrkSrc.Length Then
                            PO_ErrMsg = wrkTitle & "に全角文字が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        If wrkSrc.IndexOf("'") >= 0 Then
                            PO_ErrMsg = wrkTitle & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        wrkSrc = Com06_StrCut(wrkSrc, 1, "L", False)
                        PO_Struct.SIRSK_KBN3 = wrkSrc

                    Case MyId.SIRSK_KBN4
                        '仕入先区分４
                        wrkTitle = "仕入先区分４ " & " (" & CStr(idx + 1) & "列目) " & " "

                        If myEncoding.GetByteCount(wrkSrc) <> wrkSrc.Length Then
                            PO_ErrMsg = wrkTitle & "に全角文字が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        If wrkSrc.IndexOf("'") >= 0 Then
                            PO_ErrMsg = wrkTitle & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        wrkSrc = Com06_StrCut(wrkSrc, 1, "L", False)
                        PO_Struct.SIRSK_KBN4 = wrkSrc

                    Case MyId.SIRSK_KBN5
                        '仕入先区分５
                        wrkTitle = "仕入先区分５ " & " (" & CStr(idx + 1) & "列目) " & " "

                        If myEncoding.GetByteCount(wrkSrc) <> wrkSrc.Length Then
                            PO_ErrMsg = wrkTitle & "に全角文字が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        If wrkSrc.IndexOf("'") >= 0 Then
                            PO_ErrMsg = wrkTitle & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        wrkSrc = Com06_StrCut(wrkSrc, 1, "L", False)
                        PO_Struct.SIRSK_KBN5 = wrkSrc

                    Case MyId.KNG_HSU_FL
                        '端数区分
                        If wrkSrc <> CStr(genmKngHsuFl.Down) And
                            wrkSrc <> CStr(genmKngHsuFl.Up) And
                            wrkSrc <> CStr(genmKngHsuFl.UpDown) And
                            wrkSrc <> CStr(genmKngHsuFl.Up_2dan) And
                            wrkSrc <> CStr(genmKngHsuFl.UpDown_2dan) Then
                            PO_ErrMsg = "金額端数区分" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmKngHsuFl.Down) & "," & CStr(genmKngHsuFl.Up) & "," & CStr(genmKngHsuFl.UpDown) & "," & CStr(genmKngHsuFl.Up_2dan) & "," & CStr(genmKngHsuFl.UpDown_2dan) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.KNG_HSU_FL = CType(CInt(wrkSrc), genmKngHsuFl)

                    Case MyId.JIGYOU_CD
                        '事業所コード(既存マスタチェック)
                        If wrkSrc <> "" Then
                            existBnrCd = False
                            For idx2 = 0 To m_lstJigyou.Count - 1
                                If m_lstJigyou.Item(idx2).CD.Trim = wrkSrc Then
                                    existBnrCd = True
                                    Exit For
                                End If
                            Next
                            If Not existBnrCd Then
                                PO_ErrMsg = "事業所コード" & " (" & CStr(idx + 1) & "列目) に未登録のコードが指定されています" & "     " & "値 = " & wrkSrc
                                Exit Try
                            End If
                        End If
                        PO_Struct.JIGYOU_CD = wrkSrc

                    Case MyId.EIG_TNT_CD
                        '営業担当コード(既存マスタチェック)
                        wrkTitle = "営業担当コード" & " (" & CStr(idx + 1) & "列目) " & " "

                        ' A selected staff column must be non-blank and match a staff code. The
                        ' gstrInpMan default applies only when the column is absent and the
                        ' supplier is new; an existing supplier keeps its stored staff.
                        If wrkSrc = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & wrkTitle & "は必ず値を指定してください"
                            Exit Try
                        End If
                        existBnrCd = False
                        For idx2 = 0 To m_lstTanto.Count - 1
                            If m_lstTanto.Item(idx2).CD.Trim = wrkSrc Then
                                existBnrCd = True
                                Exit For
                            End If
                        Next
                        If Not existBnrCd Then
                            PO_ErrMsg = wrkTitle & "に未登録のコードが指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        PO_Struct.EIG_TNT_CD = wrkSrc

                    Case MyId.SIRSK_BNR_CD
                        '仕入先分類コード(既存マスタチェック)
                        wrkTitle = "仕入先分類コード" & " (" & CStr(idx + 1) & "列目) " & " "

                        ' A selected class column must also be non-blank and match a class code;
                        ' the default from GetMasterList_NeedAlways covers only rows without this
                        ' column.
                        If wrkSrc = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & wrkTitle & "は必ず値を指定してください"
                            Exit Try
                        End If
                        existBnrCd = False
                        For idx2 = 0 To m_lstSirskBnr.Count - 1
                            If m_lstSirskBnr.Item(idx2).CD.Trim = wrkSrc Then
                                existBnrCd = True
                                Exit For
                            End If
                        Next
                        If Not existBnrCd Then
                            PO_ErrMsg = wrkTitle & "に未登録のコードが指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        PO_Struct.SIRSK_BNR_CD = wrkSrc

                    Case MyId.SIHSK_CD
                        '支払先コード(既存マスタチェック)
                        wrkTitle = "支払先コード" & " (" & CStr(idx + 1) & "列目) " & " "

                        If wrkSrc = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & wrkTitle & "は必ず値を指定してください"
                            Exit Try
                        End If

                        ' A payer code equal to the row's own supplier code needs no lookup, which
                        ' lets a new supplier name itself as payer before it exists. Any other
                        ' code must be found by FK02_Search_Sihsk. The comparison uses
                        ' PO_Struct.CD, so it sees this row's code only when the supplier code
                        ' column comes earlier in the line.
                        If wrkSrc <> PO_Struct.CD.Trim Then
                            wrkRtn = FK02.FK02_Search_Sihsk(wrkSrc, False, FK02.FK02Siyokbn.SiyoAll, "")
                            If wrkRtn <> Com01Def.C_OK Then
                                PO_ErrMsg = wrkTitle & "に未登録のコードが指定されています" & "     " & "値 = " & wrkSrc
                                Exit Try
                            End If
                        End If
                        PO_Struct.SIHSK_CD = wrkSrc

                    Case MyId.TKA_SYURUI
                        '単価種類
                        If wrkSrc <> CStr(genmSirskTkaSyurui.HyojunUri) And
                            wrkSrc <> CStr(genmSirskTkaSyurui.HyojunSir) And
                            wrkSrc <> CStr(genmSirskTkaSyurui.HyojunGenka) And
                            wrkSrc <> CStr(genmSirskTkaSyurui.SaisyuSirTka) Then
                            PO_ErrMsg = "単価種類" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmSirskTkaSyurui.HyojunUri) & "," & CStr(genmSirskTkaSyurui.HyojunSir) & "," & CStr(genmSirskTkaSyurui.HyojunGenka) & "," & CStr(genmSirskTkaSyurui.SaisyuSirTka) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.TKA_SYURUI = CType(CInt(wrkSrc), genmSirskTkaSyurui)

                    Case MyId.TKA_KAKE_RATE
                        '単価掛率
                        wrkTitle = "単価掛率" & " (" & CStr(idx + 1) & "列目) "

                        If Not IsNumeric(wrkSrc) Then
                            PO_ErrMsg = wrkTitle & "が数値ではありません" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        ' The range is 0 to 255 inclusive.
                        If CInt(wrkSrc) < 0 Or CInt(wrkSrc) > 255 Then
                            PO_ErrMsg = wrkTitle & "が範囲外です(指定可能範囲　0～255)" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        PO_Struct.TKA_KAKE_RATE = CInt(wrkSrc)

                    Case MyId.TAX_PROC_FL
                        '税処理区分
                        If wrkSrc <> CStr(genmTaxProcFl.SeiqSoto) And
                            wrkSrc <> CStr(genmTaxProcFl.DenSoto) And
                            wrkSrc <> CStr(genmTaxProcFl.DenUti) And
                            wrkSrc <> CStr(genmTaxProcFl.Nasi) Then
                            PO_ErrMsg = "税処理区分" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmTaxProcFl.SeiqSoto) & "," & CStr(genmTaxProcFl.DenSoto) & "," & CStr(genmTaxProcFl.DenUti) & "," & CStr(genmTaxProcFl.Nasi) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.TAX_PROC_FL = CType(CInt(wrkSrc), genmTaxProcFl)

                    Case MyId.TAX_HSU_FL
                        '税端数区分
                        If wrkSrc <> CStr(genmTaxHsuFl.Down) And
                            wrkSrc <> CStr(genmTaxHsuFl.Up) And
                            wrkSrc <> CStr(genmTaxHsuFl.UpDown) Then
                            PO_ErrMsg = "税端数区分" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmTaxHsuFl.Down) & "," & CStr(genmTaxHsuFl.Up) & "," & CStr(genmTaxHsuFl.UpDown) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.TAX_HSU_FL = CType(CInt(wrkSrc), genmTaxHsuFl)

                    Case MyId.KOZA_CD
                        '口座コード(既存マスタチェック)
                        If wrkSrc <> "" Then
                            existBnrCd = False
                            For idx2 = 0 To m_lstKoza.Count - 1
                                If m_lstKoza.Item(idx2).CD.Trim = wrkSrc Then
                                    existBnrCd = True
                                    Exit For
                                End If
                            Next
                            If Not existBnrCd Then
                                PO_ErrMsg = "口座コード" & " (" & CStr(idx + 1) & "列目) に未登録のコードが指定されています" & "     " & "値 = " & wrkSrc
                                Exit Try
                            End If
                        End If
                        PO_Struct.KOZA_CD = wrkSrc

                    Case MyId.SOUSAI_TOKSK_CD
                        '相殺得意先コード(既存マスタチェック)
                        If wrkSrc <> "" Then
                            existBnrCd = False
                            For idx2 = 0 To m_lstToksk.Count - 1
                                If m_lstToksk.Item(idx2).CD.Trim = wrkSrc Then
                                    existBnrCd = True
                                    Exit For
                                End If
                            Next
                            If Not existBnrCd Then
                                PO_ErrMsg = "相殺得意先コード" & " (" & CStr(idx + 1) & "列目) に未登録のコードが指定されています" & "     " & "値 = " & wrkSrc
                                Exit Try
                            End If
                        End If
                        PO_Struct.SOUSAI_TOKSK_CD = wrkSrc

                    Case MyId.BIKOU
                        '備考１
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 40, "L", False)
                        PO_Struct.BIKOU = wrkSrc

                    Case MyId.BIKOU2
                        '備考２
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 40, "L", False)
                        PO_Struct.BIKOU2 = wrkSrc

                    Case MyId.BIKOU3
                        '備考３
                        wrkSrc = wrkSrc.Replace("'", "’")
                        wrkSrc = Com06_StrCut(wrkSrc, 40, "L", False)
                        PO_Struct.BIKOU3 = wrkSrc

                    Case MyId.SIYO_KBN
                        '使用区分
                        If wrkSrc <> CStr(genmSiyoKbn.SiyoOff) And
                            wrkSrc <> CStr(genmSiyoKbn.SiyoOn) Then
                            ' Accepted values are SiyoOff and SiyoOn; an existing supplier keeps
                            ' its stored value when the column is absent.
                            PO_ErrMsg = "使用区分" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmSiyoKbn.SiyoOff) & "," & CStr(genmSiyoKbn.SiyoOn) & " 以外の値が指定されています"
                            Exit Try
                        End If
                        PO_Struct.SIYO_KBN = CType(CInt(wrkSrc), genmSiyoKbn)

                    Case MyId.FB_FL
                        'FB作成区分
                        If wrkSrc <> CStr(genmFbFl.Sinai) And
                            wrkSrc <> CStr(genmFbFl.Suru) Then
                            PO_ErrMsg = "FB作成区分" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmFbFl.Sinai) & "," & CStr(genmFbFl.Suru) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.FB_FL = CType(CInt(wrkSrc), genmFbFl)

                    Case MyId.FB_BANK_CD
                        'FB取引銀行番号
                        If Not IsNumeric(wrkSrc) Then
                            PO_ErrMsg = "FB取引銀行番号" & " (" & CStr(idx + 1) & "列目) に数字以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        ' Bank number: numeric, at most 4 characters, then left-padded with zeros
                        ' to exactly 4. Example: 12 becomes 0012, and 12345 is rejected. The
                        ' branch number (3) and account number (7) follow the same rule.
                        If wrkSrc.Length > 4 Then
                            PO_ErrMsg = "FB取引銀行番号" & " (" & CStr(idx + 1) & "列目) が" & CStr(4) & "文字を超えています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        wrkSrc = wrkSrc.PadLeft(4, "0"c)
                        PO_Struct.FB_BANK_CD = wrkSrc

                    Case MyId.FB_BANK_NM
                        'FB銀行名
                        wrkSrc = Com06_StrCut(wrkSrc, 30, "L", False)
                        PO_Struct.FB_BANK_NM = wrkSrc

                    Case MyId.FB_BANK_KN
                        'FB銀行カナ
                        If Not Com06_IsZenginString(wrkSrc) Then
                            PO_ErrMsg = "FB銀行カナ" & " (" & CStr(idx + 1) & "列目) に全銀フォーマットで使用できない値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        wrkSrc = Com06_StrCut(wrkSrc, 15, "L", False)
                        PO_Struct.FB_BANK_KN = wrkSrc

                    Case MyId.FB_SITEN_CD
                        'FB銀行支店番号
                        If Not IsNumeric(wrkSrc) Then
                            PO_ErrMsg = "FB銀行支店番号" & " (" & CStr(idx + 1) & "列目) に数字以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        If wrkSrc.Length > 3 Then
                            PO_ErrMsg = "FB銀行支店番号" & " (" & CStr(idx + 1) & "列目) が" & CStr(3) & "文字を超えています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        wrkSrc = wrkSrc.PadLeft(3, "0"c)
                        PO_Struct.FB_SITEN_CD = wrkSrc

                    Case MyId.FB_SITEN_NM
                        'FB銀行支店名
                        wrkSrc = Com06_StrCut(wrkSrc, 30, "L", False)
                        PO_Struct.FB_SITEN_NM = wrkSrc

                    Case MyId.FB_SITEN_KN
                        'FB銀行支店カナ
                        If Not Com06_IsZenginString(wrkSrc) Then
                            PO_ErrMsg = "FB銀行支店カナ" & " (" & CStr(idx + 1) & "列目) に全銀フォーマットで使用できない値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        wrkSrc = Com06_StrCut(wrkSrc, 15, "L", False)
                        PO_Struct.FB_SITEN_KN = wrkSrc

                    Case MyId.FB_KOZA_NO
                        'FB口座番号
                        If Not IsNumeric(wrkSrc) Then
                            PO_ErrMsg = "FB口座番号" & " (" & CStr(idx + 1) & "列目) に数字以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        If wrkSrc.Length > 7 Then
                            PO_ErrMsg = "FB口座番号" & " (" & CStr(idx + 1) & "列目) が" & CStr(7) & "文字を超えています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        wrkSrc = wrkSrc.PadLeft(7, "0"c)
                        PO_Struct.FB_KOZA_NO = wrkSrc

                    Case MyId.FB_KOZA_SYU
                        'FB口座種別
                        If wrkSrc <> CStr(genmKozaSyu.Toza) And
                            wrkSrc <> CStr(genmKozaSyu.Futu) Then
                            PO_ErrMsg = "FB口座種別" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmKozaSyu.Toza) & "," & CStr(genmKozaSyu.Futu) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.FB_KOZA_SYU = CType(CInt(wrkSrc), genmKozaSyu)

                    Case MyId.FB_KOZA_KN
                        'FB口座名義カナ
                        If Not Com06_IsZenginString(wrkSrc) Then
                            PO_ErrMsg = "FB口座名義カナ" & " (" & CStr(idx + 1) & "列目) に全銀フォーマットで使用できない値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        wrkSrc = Com06_StrCut(wrkSrc, 30, "L", False)
                        PO_Struct.FB_KOZA_KN = wrkSrc

                    Case MyId.FB_TAKO_FL
                        '自社口座との関係
                        If wrkSrc <> "" Then
                            ' A blank means genmFbTakoFl.Tako, so the CInt below always receives
                            ' the text of an allowed member.
                            If wrkSrc <> CStr(genmFbTakoFl.DokoDoten) And
                                wrkSrc <> CStr(genmFbTakoFl.DokoTaten) And
                                wrkSrc <> CStr(genmFbTakoFl.Tako) Then
                                PO_ErrMsg = "自社口座との関係" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmFbTakoFl.DokoDoten) & "," & CStr(genmFbTakoFl.DokoTaten) & "," & CStr(genmFbTakoFl.Tako) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                                Exit Try
                            End If
                        Else
                            '未指定の場合の規定値は「他行」
                            wrkSrc = CStr(genmFbTakoFl.Tako)
                        End If
                        PO_Struct.FB_TAKO_FL = CType(CInt(wrkSrc), genmFbTakoFl)

                    Case MyId.FB_TESURYO_FL
                        'FB手数料計算区分
                        If wrkSrc <> CStr(genmFbTesuryoFl.Jido) And
                            wrkSrc <> CStr(genmFbTesuryoFl.Kotei) Then
                            PO_ErrMsg = "FB手数料計算区分" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmFbTesuryoFl.Jido) & "," & CStr(genmFbTesuryoFl.Kotei) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.FB_TESURYO_FL = CType(CInt(wrkSrc), genmFbTesuryoFl)

                    Case MyId.FB_TESURYO
                        'FB手数料
                        wrkTitle = "FB手数料" & " (" & CStr(idx + 1) & "列目) "

                        If Not IsNumeric(wrkSrc) Then
                            PO_ErrMsg = wrkTitle & "が数値ではありません" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        ' The range is 0 to 999999 inclusive.
                        If CInt(wrkSrc) < 0 Or CInt(wrkSrc) > 999999 Then
                            PO_ErrMsg = wrkTitle & "が範囲外です(指定可能範囲　0～999999)" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If

                        PO_Struct.FB_TESURYO = CInt(wrkSrc)

                    Case MyId.FB_FURI_HOU_FL
                        'FB振込方法
                        If wrkSrc <> CStr(genmFbFuriHouFl.Densin) And
                            wrkSrc <> CStr(genmFbFuriHouFl.Bunsyo) Then
                            PO_ErrMsg = "FB振込方法" & " (" & CStr(idx + 1) & "列目) に " & CStr(genmFbFuriHouFl.Densin) & "," & CStr(genmFbFuriHouFl.Bunsyo) & " 以外の値が指定されています" & "     " & "値 = " & wrkSrc
                            Exit Try
                        End If
                        PO_Struct.FB_FURI_HOU_FL = CType(CInt(wrkSrc), genmFbFuriHouFl)

                    Case Else
                        ' Reached by any ID in m_arrID that has no case, including ListEnd; the
                        ' line, and with it the import, stops.
                        PO_ErrMsg = "指定された項目IDが見つかりません"
                        Exit Try

                End Select

            Next

            '親子フラグ再セット
            If PO_Struct.CD.Trim = PO_Struct.SIHSK_CD.Trim Then
                ' The parent flag is recomputed from the final codes after all columns. When the
                ' supplier code equals the payer code it becomes Oya; otherwise Ko. Example: CD
                ' A100 with SIHSK_CD A100 gives Oya, and with B200 gives Ko. Trim keeps padded
                ' stored codes comparable.
                PO_Struct.OYA_FL = genmOyaFl.Oya
            Else
                PO_Struct.OYA_FL = genmOyaFl.Ko
            End If

            '必要項目をセット
            If m_existMyRec Then
                ' Server time from gcnnMain stamps the maintenance date in both cases. The
                ' registration date is stamped only for a new supplier, so an update keeps its
                ' stored TRK_YMD. The operator gstrInpMan is recorded either way.
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            Else
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            End If


            CheckDataLine = Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try


    End Function

    '******************************************************************************************
    '*  機能      : データの更新を行う
    '*  返り値    : 0:正常終了  0以外:エラー有り
    '******************************************************************************************
    Private Function Kousin(ByRef PI_Struct As CLS_M42_Sirsk.gtypSirsk,
                            ByRef PO_ErrMsg As String) As Integer

        ' Writes the structure built by CheckDataLine and counts the write. Which call is used
        ' depends entirely on m_existMyRec, so the two functions must run as a pair for each row.
        Kousin = -255

        Try
            PO_ErrMsg = ""

            ' False selects FncInsert, True selects FncUpdate; both are called with False as the
            ' second argument.
            If Not m_existMyRec Then
                '追加
                If m_clsSirsk.FncInsert(PI_Struct, False, PO_ErrMsg) < Com01Def.C_OK Then
                    Exit Try
                End If
                ' A row is counted only after a successful write. A negative result leaves the
                ' counters unchanged and returns -255 with the class's message.
                m_insCnt += 1
            Else
                '更新
                If m_clsSirsk.FncUpdate(PI_Struct, False, PO_ErrMsg) < Com01Def.C_OK Then
                    Exit Try
                End If
                m_updCnt += 1
            End If

            Kousin = Com01Def.C_OK


        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function

    '******************************************************************************************
    '*  機能      : インポート項目をリストビューに設定する
    '*  返り値    : 0:正常終了  0以外:エラー有り
    '******************************************************************************************
    Public Function SetListSirskItem(ByRef PO_ListView As ListView,
                                     ByRef PO_ErrMsg As String) As Integer
        ' Rebuilds the column picker. Every MyId from 0 to ListEnd - 1 becomes a ListViewItem with
        ' a display name and a tooltip of limits or allowed codes, except the supplier code, which
        ' is never offered, and items hidden by configuration. Each item's Tag holds its MyId
        ' value, so a caller can map a chosen item back to a column ID.
        SetListSirskItem = -255

        Try
            PO_ErrMsg = ""

            ' A Nothing target returns -255 with a message instead of throwing.
            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Try
            End If

            ' Cleared first so repeated calls do not duplicate items.
            PO_ListView.Items.Clear()

            'リストセット
            For idx As Integer = 0 To MyId.ListEnd - 1

                Dim newItem As ListViewItem
                newItem = New ListViewItem
                Select Case idx
                    ' Continue For skips the Tag and Add lines, so the supplier code never appears
                    ' in the list.
                    Case MyId.SIRSK_CD
                        '仕入先コード
                        Continue For
                    Case MyId.SIRSK_KM
                        '仕入先カナ名
                        newItem.Text = "仕入先カナ名"
                        newItem.ToolTipText = vbCrLf & CStr(100) & " ﾊﾞｲﾄまで"
                    Case MyId.SIRSK_NM1
                        '仕入先名１
                        newItem.Text = "仕入先名１"
                        newItem.ToolTipText = vbCrLf & CStr(100) & " ﾊﾞｲﾄまで"
                    Case MyId.SIRSK_NM2
                        '仕入先名２
                        newItem.Text = "仕入先名２"
                        newItem.ToolTipText = vbCrLf & CStr(100) & " ﾊﾞｲﾄまで"
                    Case MyId.KEISYO_NM
                        '敬称
                        newItem.Text = "敬称"
                        newItem.ToolTipText = vbCrLf & CStr(4) & " ﾊﾞｲﾄまで"
                    Case MyId.SIRSK_RM
                        '仕入先略名
                        newItem.Text = "仕入先略名"
                        newItem.ToolTipText = vbCrLf & CStr(20) & " ﾊﾞｲﾄまで"
                    ' The accounting sub-code columns appear only for the software setting they
                    ' belong to: YAYOI_HJO for genmKaikeiSoft.Yayoi, BUGYO_TORISK for Bugyo_i and
                    ' DAIJIN_HJO for Daijin. With any other setting, none of the three is listed.
                    Case MyId.YAYOI_HJO
                        '弥生補助
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Yayoi Then
                            newItem.Text = "弥生補助"
                            newItem.ToolTipText = vbCrLf & CStr(24) & " ﾊﾞｲﾄまで"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "弥生補助はシフトJISで入力可能な文字しか設定できません。シフトJIS以外の文字が指定された場合は文字化けする可能性があります"
                        Else
                            Continue For
                        End If
                    Case MyId.BUGYO_TORISK
                        '奉行取引先
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Bugyo_i Then
                            newItem.Text = "奉行取引先"
                            newItem.ToolTipText = vbCrLf & "半角文字のみ"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(13) & " ﾊﾞｲﾄまで"
                        Else
                            Continue For
                        End If
                    Case MyId.DAIJIN_HJO
                        '大臣補助
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Daijin Then
                            newItem.Text = "大臣補助"
                            newItem.ToolTipText = vbCrLf & "半角文字のみ"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(4) & " ﾊﾞｲﾄまで"
                        Else
                            Continue For
                        End If
                    Case MyId.TIKU_CD
                        '地区コード
                        newItem.Text = "地区コード"
                        ' ToolTipText starts empty on a new item, so appending gives the same
                        ' leading line break as the cases that assign directly.
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "地区マスタに登録済みのコードを指定"
                    Case MyId.POST_NO
                        '郵便番号
                        newItem.Text = "郵便番号"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(8) & " ﾊﾞｲﾄまで"
                    Case MyId.ADR1
                        '住所１
                        newItem.Text = "住所１"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(100) & " ﾊﾞｲﾄまで"
                    Case MyId.ADR2
                        '住所２
                        newItem.Text = "住所２"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(100) & " ﾊﾞｲﾄまで"
                    Case MyId.TELNO
                        '電話番号
                        newItem.Text = "電話番号   "
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(15) & " ﾊﾞｲﾄまで"
                    Case MyId.FAXNO
                        'ＦＡＸ番号
                        newItem.Text = "ＦＡＸ番号"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(15) & " ﾊﾞｲﾄまで"
                    Case MyId.MAIL
                        'メールアドレス
                        newItem.Text = "メールアドレス"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(50) & " ﾊﾞｲﾄまで"
                    Case MyId.URL
                        'URL
                        newItem.Text = "URL"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(50) & " ﾊﾞｲﾄまで"
                    Case MyId.SIME_TYPE
                        '締切
                        newItem.Text = "締切形式"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        ' Allowed codes are built from the enum values themselves, so the shown
                        ' numbers follow any change to those values, as do the checks in
                        ' CheckDataLine.
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmSimeType.Tuki) & ":" & "月締め" & "　" & CStr(genmSimeType.Syu) & ":" & "週締め" & "　" & CStr(genmSimeType.Tudo) & ":" & "都度支払"
                    Case MyId.KAISYU_CD_TUDO
                        '決済方法コード
                        newItem.Text = "決済方法都度請求用"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "回収・決済方法マスタに登録済みのコードを指定"
                    Case MyId.SIME_YMD1
                        '締日１
                        newItem.Text = "締日1"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "月締めの場合1～27または99（末日）、週締めの場合、91～97、都度の場合は0"
                    Case MyId.KAISYU_CD1
                        '決済方法コード１
                        newItem.Text = "決済方法コード1"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "回収・決済方法マスタに登録済みのコードを指定"
                    Case MyId.SIME_YMD2
                        '締日２
                        newItem.Text = "締日2"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "月締めの場合1～27または99（末日）、週締めの場合、91～97、都度の場合は0"
                    Case MyId.KAISYU_CD2
                        '決済方法コード２
                        newItem.Text = "決済方法コード2"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "回収・決済方法マスタに登録済みのコードを指定"
                    Case MyId.SIME_YMD3
                        '締日３
                        newItem.Text = "締日3"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "月締めの場合1～27または99（末日）、週締めの場合、91～97、都度の場合は0"
                    Case MyId.KAISYU_CD3
                        '決済方法コード３
                        newItem.Text = "決済方法コード3"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "回収・決済方法マスタに登録済みのコードを指定"
                    Case MyId.GENKAKE_FL
                        '現掛区分
                        newItem.Text = "現掛区分"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmGenKakeFl.Kake) & ":" & "掛仕入" & "　" & CStr(genmGenKakeFl.Cash) & ":" & "現金仕入" & "　" & CStr(genmGenKakeFl.None) & ":" & "前払仕入"
                    Case MyId.TESUURYO_FL
                        '手数料負担区分
                        newItem.Text = "手数料負担区分"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmTesuuryoFl.Touhou) & ":" & "当方" & "　" & CStr(genmTesuuryoFl.Senpou) & ":" & "先方"
                    Case MyId.TEGATA_SITE
                        '手形サイト
                        newItem.Text = "手形サイト"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数値を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "0～999"
                    Case MyId.KAKOU_PRN_FL
                        '加工指示書種類
                        newItem.Text = "加工指示書種類"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数値を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmKakouPrnFl.Nasi) & ":" & "不要" & "　" & CStr(genmKakouPrnFl.Common) & ":" & "標準"
                    Case MyId.CHU_PRN_FL
                        '注文書区分
                        newItem.Text = "注文書種類"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmChuPrnFL.Nasi) & ":" & "不要" & "　" & CStr(genmChuPrnFL.Common) & ":" & "標準"
                    Case MyId.SOKUDEN_FL
                        '即時発行区分
                        newItem.Text = "即時発行区分"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmSokudenFl.Kinou) & ":" & "伝票機能による" & "　" & CStr(genmSokudenFl.Sokuden) & ":" & "即伝発行"
                    Case MyId.SIRSK_SYUBETU
                        '仕入先種別
                        newItem.Text = "仕入先種別"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmSirskSyubetu.Common) & ":" & "通常仕入先" & "　" & CStr(genmSirskSyubetu.Jisya) & ":" & "自社"
                    ' One case covers the five class columns because their MyId values are
                    ' consecutive. The shown number is the offset from SIRSK_KBN1 plus one, so
                    ' SIRSK_KBN3 is shown as 仕入先区分3.
                    Case MyId.SIRSK_KBN1 To MyId.SIRSK_KBN5
                        '仕入先区分１～５
                        newItem.Text = "仕入先区分" & CStr(idx - MyId.SIRSK_KBN1 + 1)
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "半角1文字のみ"
                    Case MyId.KNG_HSU_FL
                        '端数区分
                        newItem.Text = "金額端数区分"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & " " & CStr(genmKngHsuFl.Down) & ":" & "切捨" & " " & CStr(genmKngHsuFl.Up) & ":" & "切上" & " " & CStr(genmKngHsuFl.UpDown) & ":" & "四捨五入"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & " " & "[2段階丸め計算]" & " " & CStr(genmKngHsuFl.Up_2dan) & ":" & "切上" & " " & CStr(genmKngHsuFl.UpDown_2dan) & ":" & "四捨五入"
                    Case MyId.JIGYOU_CD
                        '事業所コード
                        newItem.Text = "事業所コード"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "事業所マスタに登録済みのコードを指定"
                    Case MyId.EIG_TNT_CD
                        '営業担当コード
                        newItem.Text = "営業担当コード"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "担当者マスタに登録済みのコードを指定"
                    Case MyId.SIRSK_BNR_CD
                        '仕入先分類コード
                        newItem.Text = "仕入先分類コード"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "仕入先分類マスタに登録済みのコードを指定"
                    Case MyId.SIHSK_CD
                        '支払先コード
                        newItem.Text = "支払先コード"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "自仕入先コードまたは登録済みの支払先コードを指定"
                    Case MyId.TKA_SYURUI
                        '単価種類
                        newItem.Text = "単価種類"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmSirskTkaSyurui.HyojunUri) & ":" & "標準売上単価" & "　" & CStr(genmSirskTkaSyurui.HyojunSir) & ":" & "標準仕入単価" & "　" & CStr(genmSirskTkaSyurui.HyojunGenka) & ":" & "標準原価単価" & "　" & CStr(genmSirskTkaSyurui.SaisyuSirTka) & ":" & "最終仕入単価"
                    Case MyId.TKA_KAKE_RATE
                        '単価掛率
                        newItem.Text = "単価掛率"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数値を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "0～255"
                    Case MyId.TAX_PROC_FL
                        '税処理区分
                        newItem.Text = "税処理区分"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数値を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmTaxProcFl.SeiqSoto) & ":" & "支払時外税" & "　" & CStr(genmTaxProcFl.DenSoto) & ":" & "伝票毎外税" & "　" & CStr(genmTaxProcFl.DenUti) & ":" & "伝票毎内税" & "　" & CStr(genmTaxProcFl.Nasi) & ":" & "税計算なし"
                    Case MyId.TAX_HSU_FL
                        '税端数区分
                        newItem.Text = "税端数区分"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmTaxHsuFl.Down) & ":" & "切捨" & " " & CStr(genmTaxHsuFl.Up) & ":" & "切上" & " " & CStr(genmTaxHsuFl.UpDown) & ":" & "四捨五入"
                    Case MyId.KOZA_CD
                        '口座コード
                        newItem.Text = "口座コード"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "口座マスタに登録済みのコードを指定"
                    Case MyId.SOUSAI_TOKSK_CD
                        '相殺得意先コード
                        newItem.Text = "相殺得意先コード"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "得意先マスタに登録済みのコードを指定"
                    Case MyId.BIKOU
                        '備考
                        newItem.Text = "備考"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(40) & " ﾊﾞｲﾄまで"
                    Case MyId.BIKOU2
                        '備考2
                        newItem.Text = "備考2"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(40) & " ﾊﾞｲﾄまで"
                    Case MyId.BIKOU3
                        '備考3
                        newItem.Text = "備考3"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(40) & " ﾊﾞｲﾄまで"
                    Case MyId.SIYO_KBN
                        '使用区分
                        newItem.Text = "使用区分"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                        newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmSiyoKbn.SiyoOff) & ":" & "使用しない" & "　" & CStr(genmSiyoKbn.SiyoOn) & ":" & "使用する"
                    ' All FB columns are listed only when gunyMIHARAI_OPTION is
                    ' genmMiharaiOption.Ari. CheckDataLine itself does not test this option and
                    ' validates FB columns whenever they are in m_arrID.
                    Case MyId.FB_FL
                        'FB作成区分
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB作成区分"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmFbFl.Sinai) & ":" & "作成しない" & "　" & CStr(genmFbFl.Suru) & ":" & "作成する"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_BANK_CD
                        'FB取引銀行番号
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB取引銀行番号"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字のみ"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(4) & " ﾊﾞｲﾄ"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_BANK_NM
                        'FB銀行名
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB銀行名"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(30) & " ﾊﾞｲﾄまで"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_BANK_KN
                        'FB銀行カナ
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB銀行カナ"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "半角ｶﾅのみ"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(15) & " ﾊﾞｲﾄまで"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_SITEN_CD
                        'FB銀行支店番号
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB銀行支店番号"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字のみ"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(3) & " ﾊﾞｲﾄ"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_SITEN_NM
                        'FB銀行支店名
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB銀行支店名"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(30) & " ﾊﾞｲﾄまで"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_SITEN_KN
                        'FB銀行支店カナ
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB銀行支店カナ"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "半角ｶﾅのみ"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(15) & " ﾊﾞｲﾄまで"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_KOZA_NO
                        'FB口座番号
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB口座番号"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字のみ"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(7) & " ﾊﾞｲﾄ"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_KOZA_SYU
                        'FB口座種別
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB口座種別"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmKozaSyu.Toza) & ":" & "当座" & "  " & CStr(genmKozaSyu.Futu) & ":" & "普通"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_KOZA_KN
                        'FB口座名義カナ
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB口座名義カナ"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "半角ｶﾅのみ"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(30) & " ﾊﾞｲﾄまで"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_TAKO_FL
                        '自社口座との関係
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "自社口座との関係"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmFbTakoFl.DokoDoten) & ":" & "同行同店" & "、" & CStr(genmFbTakoFl.DokoTaten) & ":" & "同行他店" & "、" & CStr(genmFbTakoFl.Tako) & ":" & "他行"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "支払手数料の算出に利用されます。"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_TESURYO_FL
                        'FB手数料計算区分
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB手数料計算区分"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmFbTesuryoFl.Jido) & ":" & "自動" & "、" & CStr(genmFbTesuryoFl.Kotei) & ":" & "固定"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "手数料負担が「1:先方」の場合のみ設定できます。"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "「0:当方」の場合にFB手数料計算区分を設定しても無効です（自動になります）"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_TESURYO
                        'FB手数料
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB手数料"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数値を指定"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "0～999999"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "FB手数料計算区分が「1:固定」の場合のみ設定できます。"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "「0:自動」の場合にFB手数料を指定しても無効です（0になります）"
                        Else
                            Continue For
                        End If
                    Case MyId.FB_FURI_HOU_FL
                        'FB振込方法
                        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                            newItem.Text = "FB振込方法"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & "数字を指定"
                            newItem.ToolTipText = newItem.ToolTipText & vbCrLf & CStr(genmFbFuriHouFl.Densin) & ":" & "電信" & "、" & CStr(genmFbFuriHouFl.Bunsyo) & ":" & "文書"
                        Else
                            Continue For
                        End If
                End Select
                ' Tag stores the MyId value as an Integer, and items are added in enum order, so
                ' the list order follows MyId.
                newItem.Tag = idx
                PO_ListView.Items.Add(newItem)

            Next

            ' C_OK is returned only after every item is added; an exception leaves the list partly
            ' filled and returns -255 with the message from the Catch.
            SetListSirskItem = Com01Def.C_OK

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try
    End Function


End Module
