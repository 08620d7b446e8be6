' Defines the working record types for a monthly cost recalculation and the program's start-up
' routine. CostRecalcModule declares private structures in two families: PrdHeader owns a list of
' PrdDetail rows, and typMacHd owns two row lists, Zai of typMacZai and Bd of typMacBd. Each
' structure has an Initialize method that sets strings to "" and creates its lists, which a
' Structure left at its defaults would hold as Nothing. MDL_Main keeps shared state in public
' module fields. Its Main routine allows only one running copy through a named mutex, initialises
' application globals, runs MonthlyClosingForm and then finalises.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports System.Threading

Partial Module CostRecalcModule

    Partial Private Structure PrdDetail
        ''' <summary>
        ''' PrdDetail is a value type, so a row read from PrdHeader.Bd is a copy, and a change to it
        ''' takes effect only once the copy is stored back in the list.
        ''' </summary>
        Dim MEI_SEQ As Integer                '明細シーケンス
        Dim LINE_NO As Integer                '行№
        Dim Z_SOUKO_CD As String              '前回倉庫コード
        Dim K_SOUKO_CD As String              '倉庫コード
        Dim N_SOUKO_CD As String              '次回倉庫コード
        Dim HIN_CD As String                  '品番
        Dim Z_INSU As Decimal                 '前回員数（管理数）
        Dim K_INSU As Decimal                 '員数（管理数）
        Dim N_INSU As Decimal                 '次回員数（管理数）
        Dim Z_JUR As Decimal                  '前回重量
        Dim K_JUR As Decimal                  '重量
        Dim N_JUR As Decimal                  '次回重量
        Dim Z_G_TANKA_KBN As String          '前回原価単価区分
        Dim K_G_TANKA_KBN As String          '原価単価区分
        Dim N_G_TANKA_KBN As String          '次回原価単価区分
        Dim Z_TANKA As Decimal                '前回単価
        Dim K_TANKA As Decimal                '単価
        Dim N_TANKA As Decimal                '次回単価
        Dim Z_KIN As Decimal                  '前回金額
        Dim K_KIN As Decimal                  '金額
        Dim N_KIN As Decimal                  '次回金額
        Dim Hin_GENKA_HOU As FKDef.genmGenkaHou   '製品原価計算方法
        '自分の内部管理用
        Dim LOT_RENBAN As Integer             'ﾛｯﾄ連番
        ''' <summary>
        ''' The six _Old fields mirror Z/K/N_TANKA and Z/K/N_KIN one for one. Initialize zeroes them
        ''' together with those values, so a freshly initialised row shows no difference between a
        ''' value and its _Old copy.
        ''' </summary>
        Dim Z_TANKA_Old As Decimal            '前回単価（変更チェック用）
        Dim K_TANKA_Old As Decimal            '単価（変更チェック用）
        Dim N_TANKA_Old As Decimal            '次回単価（変更チェック用）
        Dim Z_KIN_Old As Decimal              '前回金額（変更チェック用）
        Dim K_KIN_Old As Decimal              '金額（変更チェック用）
        Dim N_KIN_Old As Decimal              '次回金額（変更チェック用）
        Dim NeedKousinFl As Boolean           '更新キーフラグ

        ''' <summary>
        ''' Resets every field, including the _Old copies and NeedKousinFl, so a reused variable
        ''' carries nothing over from an earlier row. Strings become "" rather than Nothing, and the
        ''' cost method falls back to StandardCost.
        ''' </summary>
        Public Sub Initialize()
            MEI_SEQ = 0                         '明細SEQ
            LINE_NO = 0                         '行№
            Z_SOUKO_CD = ""                     '前回倉庫コード
            K_SOUKO_CD = ""                     '倉庫コード
            N_SOUKO_CD = ""                     '次回倉庫コード
            HIN_CD = ""                         '品番
            Z_INSU = 0                          '前回員数（管理数）
            K_INSU = 0                          '員数（管理数）
            N_INSU = 0                          '次回員数（管理数）
            Z_JUR = 0                           '前回重量
            K_JUR = 0                           '重量
            N_JUR = 0                           '次回重量
            Z_G_TANKA_KBN = ""                  '前回原価単価区分
            K_G_TANKA_KBN = ""                  '原価単価区分
            N_G_TANKA_KBN = ""                  '次回原価単価区分
            Z_TANKA = 0                         '前回単価
            K_TANKA = 0                         '単価
            N_TANKA = 0                         '次回単価
            Z_KIN = 0                           '前回金額
            K_KIN = 0                           '金額
            N_KIN = 0                           '次回金額
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost    '製品原価計算方法
            LOT_RENBAN = 0                      'ロット連番
            Z_TANKA_Old = 0                     '前回単価（変更チェック用）
            K_TANKA_Old = 0                     '単価（変更チェック用）
            N_TANKA_Old = 0                     '次回単価（変更チェック用）
            Z_KIN_Old = 0                       '前回金額（変更チェック用）
            K_KIN_Old = 0                       '金額（変更チェック用）
            N_KIN_Old = 0                       '次回金額（変更チェック用）
            NeedKousinFl = False                '更新キーフラグ
        End Sub


    End Structure

    ''' <summary>
    ''' Header record whose rows live in Bd. Its LOT_RENBAN is a separate field from the LOT_RENBAN
    ''' in each PrdDetail.
    ''' </summary>
    Private Structure PrdHeader
        Dim DATA_NO As Integer                      'データNo
        Dim START_YMD As String                     '開閉期開始年月日
        Dim DEN_NO As Integer                       '伝票No
        Dim SOUKO_CD As String                      '倉庫コード
        Dim KANSEIHIN_CD As String                  '員数管理用完成品コード
        '自分の内部管理用
        Dim LOT_RENBAN As Integer                   'ロット連番
        ''' <summary>
        ''' Bd is Nothing until Initialize runs. Because PrdDetail is a Structure, Bd(i).K_TANKA = x
        ''' does not compile: copy the item, change the copy and assign it back to Bd(i).
        ''' </summary>
        Dim Bd As List(Of PrdDetail)

        ''' <summary>
        ''' Unlike PrdDetail, the header keeps separate quantity and weight unit prices, plus one
        ''' amount, for its change check.
        ''' </summary>
        Dim SUR_TANKA_Old As Decimal                      '前回数量単価　（変更チェック用）
        Dim JUR_TANKA_Old As Decimal                      '前回重量単価　（変更チェック用）
        Dim KIN_Old As Decimal                     '前回金額　（変更チェック用）
        Dim NeedKousinFl As Boolean

        ''' <summary>
        ''' Assigns a new empty list instead of clearing the old one. A header copied from this one
        ''' before the call therefore keeps the previous list, since the copy shares only the list
        ''' reference.
        ''' </summary>
        Public Sub Initialize()
            DATA_NO = 0                     'データNo
            START_YMD = ""                  '開閉期開始年月日
            DEN_NO = 0                      '伝票No
            SOUKO_CD = ""                   '倉庫コード
            KANSEIHIN_CD = ""               '完成品コード
            LOT_RENBAN = 0                  'ロット連番
            Bd = New List(Of PrdDetail)
            Bd.Clear()

            SUR_TANKA_Old = 0                     '前回数量単価　（変更チェック用）
            JUR_TANKA_Old = 0                      '前回重量単価　（変更チェック用）
            KIN_Old = 0                     '前回金額　（変更チェック用）
            NeedKousinFl = False
        End Sub


    End Structure

    ''' <summary>
    ''' Row type for the Bd list of typMacHd. It has the same fields as typMacZai plus the amount
    ''' rounding class Hin_KNG_HSU_FL.
    ''' </summary>
    Private Structure typMacBd
        Dim MEI_SEQ As Integer                'MEI_SEQ
        Dim GROUP_NO As Integer               'GROUP_NO
        Dim LINE_NO As Integer                'LINE_NO
        Dim DENKU_CD As String                'DENKU_CD
        Dim HIN_CD As String                  'HIN_CD
        Dim SUNPOU_1 As Decimal               'SUNPOU_1
        Dim SUNPOU_2 As Decimal               'SUNPOU_2
        Dim SUNPOU_3 As Decimal               'SUNPOU_3
        Dim SUNPOU_4 As Decimal               'SUNPOU_4
        Dim LOT_NO As String                  'LOT_NO
        Dim LOT_RENBAN As Integer             'LOT_RENBAN
        Dim INSU As Decimal                   'INSU
        Dim JUR As Decimal                    'JUR
        Dim SOUKO_CD As String                'SOUKO_CD
        Dim G_TANKA_KBN As String            '原価単価区分
        Dim GENTANKA As Decimal               'GENTANKA
        Dim GENKA As Decimal  '原価
        Dim Hin_KNG_HSU_FL As FKDef.genmKngHsuFl    '金額端数処理区分
        Dim NOT_RECALC_GENKA_FL As Integer    '原価再計算不一致許容 0～　
        Dim SUR_GENTANKA As Decimal
        Dim JUR_GENTANKA As Decimal
        Dim Hin_GENKA_HOU As FKDef.genmGenkaHou   '製品原価計算方法

        '自分の内部管理用
        Dim GENTANKA_Old As Decimal           '原単価　（変更チェック用）
        Dim GENKA_Old As Decimal                '原価　（変更チェック用）
        Dim NeedKousinFl As Boolean      '更新キーフラグ

        ''' <summary>
        ''' Zeroes all fields. The rounding class defaults to UpDown and the cost method to
        ''' StandardCost, so a reset row still holds valid enum members.
        ''' </summary>
        Public Sub Initialize()
            MEI_SEQ = 0
            GROUP_NO = 0
            LINE_NO = 0
            DENKU_CD = ""
            HIN_CD = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            LOT_NO = ""
            LOT_RENBAN = 0
            INSU = 0
            JUR = 0
            SOUKO_CD = ""
            G_TANKA_KBN = ""
            GENTANKA = 0
            GENKA = 0
            Hin_KNG_HSU_FL = FKDef.genmKngHsuFl.UpDown
            NOT_RECALC_GENKA_FL = 0
            SUR_GENTANKA = 0
            JUR_GENTANKA = 0
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            GENTANKA_Old = 0
            GENKA_Old = 0
            NeedKousinFl = False
        End Sub


    End Structure

    ''' <summary>
    ''' Row type for typMacHd.Zai. It lacks Hin_KNG_HSU_FL, so code that copies a typMacBd into it
    ''' has no place to put that field.
    ''' </summary>
    Private Structure typMacZai
        Dim MEI_SEQ As Integer                'MEI_SEQ
        Dim GROUP_NO As Integer               'GROUP_NO
        Dim LINE_NO As Integer                'LINE_NO
        Dim DENKU_CD As String                'DENKU_CD
        Dim HIN_CD As String                  'HIN_CD
        Dim SUNPOU_1 As Decimal               'SUNPOU_1
        Dim SUNPOU_2 As Decimal               'SUNPOU_2
        Dim SUNPOU_3 As Decimal               'SUNPOU_3
        Dim SUNPOU_4 As Decimal               'SUNPOU_4
        Dim LOT_NO As String                  'LOT_NO
        Dim LOT_RENBAN As Integer             'LOT_RENBAN
        Dim INSU As Decimal                   'INSU
        Dim JUR As Decimal                    'JUR
        Dim SOUKO_CD As String                'SOUKO_CD
        Dim G_TANKA_KBN As String            '原価単価区分
        Dim GENTANKA As Decimal               'GENTANKA
        Dim GENKA As Decimal  '原価
        Dim NOT_RECALC_GENKA_FL As Integer
        Dim SUR_GENTANKA As Decimal
        Dim JUR_GENTANKA As Decimal
        Dim Hin_GENKA_HOU As FKDef.genmGenkaHou   '製品原価計算方法
        '自分の内部管理用
        Dim GENTANKA_Old As Decimal           '原単価　（変更チェック用）
        Dim GENKA_Old As Decimal                '原価　（変更チェック用）
        Dim NeedKousinFl As Boolean      '更新キーフラグ

        ''' <summary>
        ''' Uses the same defaults as typMacBd.Initialize for every field the two types share.
        ''' </summary>
        Public Sub Initialize()
            MEI_SEQ = 0                     'MEI_SEQ
            GROUP_NO = 0                    'GROUP_NO
            LINE_NO = 0                     'LINE_NO
            DENKU_CD = ""                   'DENKU_CD
            HIN_CD = ""                     'HIN_CD
            SUNPOU_1 = 0                    'SUNPOU_1
            SUNPOU_2 = 0                    'SUNPOU_2
            SUNPOU_3 = 0                    'SUNPOU_3
            SUNPOU_4 = 0                    'SUNPOU_4
            LOT_NO = ""                     'LOT_NO
            LOT_RENBAN = 0                  'LOT_RENBAN
            INSU = 0                        'INSU
            JUR = 0                         'JUR
            SOUKO_CD = ""                   'SOUKO_CD
            G_TANKA_KBN = ""                '原価単価区分
            GENTANKA = 0                    'GENTANKA
            GENKA = 0                       '原価
            NOT_RECALC_GENKA_FL = 0
            SUR_GENTANKA = 0
            JUR_GENTANKA = 0
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost    '製品原価計算方法
            GENTANKA_Old = 0                '原単価　（変更チェック用）
            GENKA_Old = 0                       '原価　（変更チェック用）
            NeedKousinFl = False
        End Sub


    End Structure

    ''' <summary>
    ''' Header owning both row lists. Because Zai and Bd hold Structures, an edit to a row reaches
    ''' the header only when the changed copy is written back into the list.
    ''' </summary>
    Private Structure typMacHd
        Dim DATA_NO As Integer                      'データNo
        Dim DEN_YMD As String                       '伝票日付
        Dim KANRYO_YMD As String                    '完了日付
        Dim DEN_NO As Integer                       '伝票№
        Dim SCRAP_FL As FKDef.genmScrapFl   'スクラップフラグ
        Dim SCRAPJUR_GENKA_PLUS As Integer          'スクラップ重量原価按分指示
        Dim SCRAP_JUR As Decimal                    'スクラップ重量
        Dim SCRAP_GENTANKA As Decimal               '' SCRAP_GENTANKA
        Dim Zai As List(Of typMacZai)      '材料明細
        Dim Bd As List(Of typMacBd)  '部品明細

        '自分の内部管理用
        Dim NeedKousinFl As Boolean      '更新キーフラグ

        ''' <summary>
        ''' SCRAP_FL starts at None, and both lists are created empty. Without this call Zai and Bd
        ''' are Nothing, and any Add on them throws NullReferenceException.
        ''' </summary>
        Public Sub Initialize()
            DATA_NO = 0                     'データNo
            DEN_YMD = ""                    '伝票日付
            KANRYO_YMD = ""                 '完了日付
            DEN_NO = 0                      '伝票№
            SCRAP_FL = FKDef.genmScrapFl.None   'スクラップフラグ
            SCRAPJUR_GENKA_PLUS = 0         'スクラップ重量原価按分指示
            SCRAP_JUR = 0                   'スクラップ重量
            SCRAP_GENTANKA = 0              '新単価
            Zai = New List(Of typMacZai)
            Zai.Clear()
            Bd = New List(Of typMacBd)
            Bd.Clear()
            NeedKousinFl = False
        End Sub


    End Structure


End Module
''' <summary>
''' Program-wide state lives in public module fields, so every form and module in the project reads
''' and writes the same values.
''' </summary>
Public Module MDL_Main
    '20190106
    Public Enum UpType
        WorkTypeUnitPrice = 1
        HinM_UriTnk = 2
        LotUnitPrice = 3
        ProductPurchaseUnitPrice = 4
    End Enum
    Public Const C_MSGBOX_TITLE As String = "月次処理"
    Public Const ProgramId As String = "F10"
    Public Const C_NOTICE_RECALC_GENKA As String = "【原価の再計算】"
    Public Const C_NOTICE_RECALC_SOUHEIKIN As String = "【総平均単価の算出】"
    ''' <summary>
    ''' Module-level storage keeps the Mutex referenced for the whole run, so the named object stays
    ''' owned while the form is open.
    ''' </summary>
    Dim m_mutex As Mutex
    Public g_strKikanFrom As String = ""
    Public g_strKikanTo As String = ""
    Public PeriodYearMonth As String = ""
    Public m_frmSyori As FRM_COM09_001 = Nothing
    Public m_CalcGenkaTaisyo As FKDef.genmKanseihinFl
    Public m_CalcGenkaSoukoAVG_Only As Boolean = False
    ''' <summary>
    ''' Created when the module is first used, so it is never Nothing, but it starts with no tables.
    ''' </summary>
    Public ProductMasterDataSet As DataSet = New DataSet       'ひとまず全件読む　製品更新用 欠番なのかもしれない。
    ''' <summary>
    ''' The six update lists have no initialiser and stay Nothing until a new List is assigned;
    ''' calling Add on one first throws NullReferenceException.
    ''' </summary>
    Public m_UpdCutDataNo As List(Of Integer)
    Public m_UpdNskDataNo As List(Of Integer)
    Public m_UpdUriDataNo As List(Of Integer)
    Public m_UpdPrdDataNo As List(Of Integer)
    Public m_UpdMacZaiDataNo As List(Of Integer)
    Public m_UpdMacBdDataNo As List(Of Integer)

    Public nCALC_GENKA_KAISUU As Integer

    ''' <summary>
    ''' Windows Forms needs the main thread in a single-threaded apartment for COM-based features
    ''' such as the clipboard and drag and drop.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()

        'メッセージボックスに表示するエラーメッセージ
        Dim sMessage As String = ""

        'アプリケーションパス
        Dim appPath As String

        'ミューテックスの所有権を要求する
        Dim hasHandle As Boolean = False

        ' Every exit path passes through Finally, including the Exit Sub after a failed
        ' initialisation. Finally shows any pending message and releases the mutex only if this
        ' process owns it.
        Try
            hasHandle = False

            'Mutexオブジェクトを作成する
            appPath = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New Mutex(False, appPath)

            'ミューテックスの所有権を要求する
            If m_mutex.WaitOne(0, False) = False Then
                'すでに起動していると判断する
                hasHandle = False
                ' WaitOne(0) returned at once without ownership, so another process holds this
                ' name. hasHandle stays False, so Finally skips ReleaseMutex, which throws on a
                ' mutex the caller does not own.
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Main then continues to the Finally block and ends.
                Application.Exit()
            Else
                'ミューテックスの所有権を得た
                hasHandle = True

                ' Both calls must come before any form is created;
                ' SetCompatibleTextRenderingDefault throws InvalidOperationException once a window
                ' exists.
                System.Windows.Forms.Application.EnableVisualStyles()
                System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)


                gstrPgID = ProgramId
                'AppGlobals初期化
                If FK01_Initialize(True, sMessage) <> 0 Then
                    ' A nonzero result ends Main before the start-up log entry or any form.
                    ' FK01_Finalize is not called on this path, but Finally still runs.
                    Exit Sub
                End If

                '起動ログ
                Call FK01_WriteOpeLog("起動", "")

                Dim vFrm As New MonthlyClosingForm
                ' A newly constructed form has DialogResult None unless its constructor set it.
                ' Abort here therefore means the form gave up during construction, and it is
                ' disposed without starting a message loop.
                If vFrm.DialogResult = DialogResult.Abort Then
                    vFrm.Dispose()
                    vFrm = Nothing
                Else
                    ' Blocks until the form closes.
                    Application.Run(vFrm)
                End If

                ' Reached after the form closes or after an aborted form is disposed, but not when
                ' initialisation failed or an exception was thrown.
                FK01_Finalize()


            End If


        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is Main itself, so the message shows Main's
            ' signature rather than the method that threw.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ' The message is the exception text, a blank line, then that signature; the Finally
            ' block displays it.
            sMessage = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod().ToString()

        Finally
            'アプリケーションの終了
            If sMessage <> "" Then
                ' Shown whenever sMessage ends non-empty, as it does after a caught exception.
                MessageBox.Show(sMessage, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If


            'ミューテックスを解放する
            If hasHandle Then
                ' ReleaseMutex must run on the owning thread, and Main stays on one thread from
                ' WaitOne through to here.
                m_mutex.ReleaseMutex()
            End If
        End Try


    End Sub


End Module
