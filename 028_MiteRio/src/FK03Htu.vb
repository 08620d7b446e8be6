' Provides a selection dialog and database reads for order header records. ShowSansyo opens a
' modal selection form that is created once and kept in a module field for reuse, then reads the
' chosen rows back through the shared m_SansyoInfo, which EndSansyo also uses when it closes that
' form. GetOneDenpyoWithLog and GetDenpyoLstWithLog build one query with MakeSqlRead. The query
' unions the current header table with rows from its log table. Each result row is copied into a
' gtypFK03Htu by SetToStruct. The database calls report back through a numeric code and an
' error-message string; the dialog reports back through a return code and the caller's list.
Imports Com01Def


Public Module FK03Htu
#Region "機 能 : 定数定義"

    ''' <summary>
    ''' Used as the caption of the message box that ShowSansyo shows when it catches an exception.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK03Htu"

#End Region

#Region "機 能 : 公開変数宣言"
    ''' <summary>
    ''' Holds the one form instance between calls: ShowSansyo creates it only while this is Nothing
    ''' and keeps it after a normal close, so later calls reuse it until EndSansyo or an error path
    ''' clears it.
    ''' </summary>
    Public m_SansyoForm As FRM_FK03_HTU             '参照フォームインスタンス
    ''' <summary>
    ''' Shared between ShowSansyo and the form: ShowSansyo resets it before showing the dialog and
    ''' reads IsSelected and SelLst after ShowDialog returns; EndSansyo sets LetFormClose before
    ''' closing.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03HtuInfo          '参照情報
#End Region


#Region "機 能 : 列挙体定義"

    ''' <summary>
    ''' FKHB独自定型：発注項目の参照フォーム画面表示時に、入荷定型状態の値を初期値として
    '''                 設定する場合に使用する列挙体定義
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum genmFK03InitialCond_NyuukaFl
        ''' <summary>
        ''' Mi and All are real conditions, while Any (-1) is the default ShowSansyo passes when the
        ''' caller gives no condition.
        ''' </summary>
        Mi = 0      ' 未入荷のみ
        All = 1     ' 入荷・未入荷にかかわらず全て
        Any = -1    ' 初期条件としては、どれでもよい
    End Enum

    ''' <summary>
    ''' FKHB独自定型：発注項目の参照フォーム画面表示時に、発注状態の値を初期値として
    '''                 設定する場合に使用する列挙体定義
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum genmFK03HtuStateBit
        ''' <summary>
        ''' Values are single bits so they can be OR-combined into the Integer Default_HtuState.
        ''' </summary>
        Mit = &H2
        Htu = &H4
        Sit = &H8
        ''' <summary>
        ''' Any is 0x2 Or 0x4 Or 0x8 = 0xE (14), the default state mask in ShowSansyo; Lock (0x80)
        ''' is deliberately outside it.
        ''' </summary>
        Any = Mit Or Htu Or Sit
        Lock = &H80
    End Enum

    ''' <summary>
    ''' FKHB独自定型：発注項目の参照フォーム画面表示時に、ログ情報の読み込みを
    '''                 初期状態でどのようにするか設定する場合に使用する列挙体定義
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum genmFK03HtuInitialCond_LogData
        ''' <summary>
        ''' OutOfUse is the ShowSansyo default, so callers that pass nothing leave the log-data
        ''' condition unset.
        ''' </summary>
        OutOfUse = 0    ' ログデータは初期条件の対象としない
        Include = 1     ' ログデータを含める
        Declude = 2     ' ログデータを含めない
    End Enum

#End Region


#Region "機 能 : 構造体定義"

    ''' <summary>
    ''' 発注項目の参照フォーム表示時に設定する初期条件
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK03HtuInitialCond
        ''' <summary>
        ''' Filled only in ShowSansyo, and only when a new form is built, then handed to the form
        ''' constructor.
        ''' </summary>
        Public Default_NyuukaFl As genmFK03InitialCond_NyuukaFl ' 表にどのような状態のものを表示するか（入荷定型状態フラグ）
        Public Default_HtuState As Integer                      ' 表にどのような状態のものを表示するか（発注状態フラグ）
        Public CanMultiSelect As Boolean                        ' 複数選択可か？
        Public CanUseDenpyoHyouji As Boolean                     ' 伝票表示OnOff機能を使用可能とするかどうか
        Public Default_LogData As genmFK03HtuInitialCond_LogData    ' 初期表示時にログデータデータをどう扱うかのパラメータ
    End Structure

    ''' <summary>
    ''' 発注伝票項目参照から呼ばれる発注項目参照フォーム情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK03HtuInfo
        ''' <summary>
        ''' After a selection, ShowSansyo hands this same list object to the caller rather than a
        ''' copy.
        ''' </summary>
        Public SelLst As List(Of gtypFK03Htu)    ' 発注項目リスト
        Public IsSelected As Boolean            ' 選択済みか？
        Public LetFormClose As Boolean          ' フォームクローズＢＹプログラム
        Public Sub Initialize()
            ' A fresh list each time means a list already returned to a caller is not emptied by
            ' the next ShowSansyo call.
            SelLst = New List(Of gtypFK03Htu)
            SelLst.Clear()
            IsSelected = False
            LetFormClose = False
        End Sub
    End Structure


    ''' <summary>
    ''' D21_HTU_HD （発注ヘッダーデータ）用の構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK03Htu
        ''' <summary>
        ''' Field order and names match the column aliases of MakeSqlRead, which SetToStruct reads
        ''' by name.
        ''' </summary>
        Public KAISYA_CD As String                  '会社コード
        Public HDATA_NO As Integer                  'ヘッダーデータNo 
        Public HTU_NO As String                     '発注番号
        Public HTU_STATE As FKDef.genmHtuState      '発注状態フラグ
        Public JDATA_NO As Integer                  '事業所データNo
        Public JYU_NO As String                     '受注番号
        Public SETL_YMD As String                   '精算ＹＭ
        Public DEN_YMD As String                    '伝票日付
        Public NOUKI_YMD As String                  '納期日付
        Public TIKU_CD As String                    '地区コード
        Public SIHSK_CD As String                   '仕入先コード
        Public SIRSK_CD As String                   '仕出先コード
        Public SIRSK_NM1 As String                  '仕出先名１
        Public SIRSK_NM2 As String                  '仕出先名２
        Public GOTANTOU As String                   '御担当
        Public KAKOU_FL As FKDef.genmKakouFl        '加工ＯＫフラグ
        Public GENKAKE_FL As FKDef.genmGenKakeFl    '現金掛区分フラグ
        Public TAX_PROC_FL As FKDef.genmTaxProcFl   '消費税処理区分
        Public TAN_CD As String                     '担当者コード
        Public BUKA_CD As String                    '部課コード
        Public JIGYOU_CD As String                  '事業所コード
        Public PROJ_CD As String                    'プロジェクトコード
        Public KENMEI As String                     '件名
        Public CHOKUSO_CD As String                 '直送先コード
        Public CHOKUSO_NM1 As String                '直送先名称１
        Public CHOKUSO_NM2 As String                '直送先名称２
        Public POST_NO As String                    '郵便番号
        Public ADR1 As String                       '住所１
        Public ADR2 As String                       '住所２
        Public TELNO As String                      '電話番号
        Public TEKI_CD As String                    '摘要コード
        Public TEKI_NM1 As String                   '摘要名１
        Public TEKI_NM2 As String                   '摘要名２
        Public MEMO As String                       'メモ
        Public CHECK_FL As Integer                  'チェックフラグ
        Public DENHA_FL As Integer                  '伝票発行済フラグ
        Public TRK_YMD As String                    '登録日付
        Public MNT_YMD As String                    'メンテナンス日付
        Public CHG_YMD As String                    '変更日付
        Public INPMAN As String                     '入力者
        ''' <summary>
        ''' Initialize sets this to -1, so a struct that never went through SetToStruct can be told
        ''' from a loaded one.
        ''' </summary>
        Public CNTER As Integer                     'カウンダ
        ''' <summary>
        ''' Zero for rows from the current table (MakeSqlRead selects a literal 0) and the stored
        ''' LOG_FL value for rows from the log table.
        ''' </summary>
        Public LOG_FL As FKDef.genmLogKbn           'ログデータフラグ

        ''' <summary>
        ''' These four name fields come from LEFT JOINed master tables, not from the header table
        ''' itself.
        ''' </summary>
        Public TIKU_NM As String                    '地区名称
        Public SIRSK_RM As String                   '仕出先略名
        Public TAN_RM As String                     '担当者略名
        Public JIGYOU_RM As String                  '事業所略名

        ''' <summary>
        ''' メンバー初期化関数
        ''' </summary>
        ''' <remarks></remarks>

        Public Sub Initialize()
            ' Resets every field so that a value from an earlier row cannot survive when
            ' SetToStruct reuses the same struct variable.
            KAISYA_CD = ""          '会社コード
            HDATA_NO = 0            'ヘッダーデータNo 
            HTU_NO = ""             '発注番号
            ' Enum fields get fixed non-zero defaults rather than 0; SetToStruct overwrites them
            ' from the row.
            HTU_STATE = FKDef.genmHtuState.Htu  '発注状態フラグ
            JDATA_NO = 0            '事業所データNo
            JYU_NO = ""             '受注番号
            SETL_YMD = ""           '精算ＹＭ
            DEN_YMD = ""            '伝票日付
            NOUKI_YMD = ""          '納期日付
            TIKU_CD = ""            '地区コード
            SIHSK_CD = ""           '仕入先コード
            SIRSK_CD = ""           '仕出先コード
            SIRSK_NM1 = ""          '仕出先名１
            SIRSK_NM2 = ""          '仕出先名２
            GOTANTOU = ""           '御担当
            KAKOU_FL = FKDef.genmKakouFl.Sir    '加工ＯＫフラグ
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake   '現金掛区分フラグ
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto  '消費税処理区分
            TAN_CD = ""             '担当者コード
            BUKA_CD = ""            '部課コード
            JIGYOU_CD = ""          '事業所コード
            PROJ_CD = ""            'プロジェクトコード
            KENMEI = ""             '件名
            CHOKUSO_CD = ""         '直送先コード
            CHOKUSO_NM1 = ""        '直送先名称１
            CHOKUSO_NM2 = ""        '直送先名称２
            POST_NO = ""            '郵便番号
            ADR1 = ""               '住所１
            ADR2 = ""               '住所２
            TELNO = ""              '電話番号
            TEKI_CD = ""            '摘要コード
            TEKI_NM1 = ""           '摘要名１
            TEKI_NM2 = ""           '摘要名２
            MEMO = ""               'メモ
            CHECK_FL = 0            'チェックフラグ
            DENHA_FL = 0            '伝票発行済フラグ
            TRK_YMD = ""            '登録日付
            MNT_YMD = ""            'メンテナンス日付
            CHG_YMD = ""            '変更日付
            INPMAN = ""             '入力者
            ' -1 rather than 0, unlike the other numeric fields.
            CNTER = -1              'カウンダ
            LOG_FL = 0              'ログデータフラグ

            TIKU_NM = ""            '地区名称
            SIRSK_RM = ""           '仕出先略名
            TAN_RM = ""             '担当者略名
            JIGYOU_RM = ""          '事業所略名
        End Sub

    End Structure
#End Region


#Region "機 能 : 参照フォーム表示関数"

    ''' <summary>
    ''' 発注項目参照一覧フォームを表示する
    ''' </summary>
    ''' <param name="PI_OwnerForm">親タイトルメニューフォームインスタンス</param>
    ''' <param name="PO_SelLst">選択結果を返すリスト出力用インスタンス</param>
    ''' <param name="PI_InitialCond_NyuukaFl">入荷定型状態の初期条件を渡す場合に設定</param>
    ''' <param name="PI_InitialCond_HtuState">発注状態の初期条件を渡す場合に設定</param>
    ''' <returns>0：参照データ有り、100：参照データなし、-255：エラー発生</returns>
    ''' <remarks></remarks>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form,
                               ByRef PO_SelLst As List(Of FK03Htu.gtypFK03Htu),
                               Optional PI_InitialCond_NyuukaFl As FK03Htu.genmFK03InitialCond_NyuukaFl = genmFK03InitialCond_NyuukaFl.Any,
                               Optional PI_InitialCond_HtuState As Integer = genmFK03HtuStateBit.Any,
                               Optional PI_CanMultiSelect As Boolean = False,
                               Optional PI_CanUseDenpyoHyouji As Boolean = False,
                               Optional PI_InitialCond_LogData As genmFK03HtuInitialCond_LogData = genmFK03HtuInitialCond_LogData.OutOfUse) As Integer

        ' Declared but not referenced; the catch block takes the method name from the stack frame
        ' instead.
        Const C_FUNCTION_NAME As String = "ShowSansyo"
        Dim ErrMsg As String = ""
        ' Stays -255 unless a normal path sets 0 or 100; Finally uses any negative value to
        ' dispose the form.
        Dim rtn As Integer = -255

        Try
            ' Result codes: 0 when the form reports a selection, 100 when it does not, -255 on
            ' abort or exception.
            ErrMsg = ""

            '選択リストと、内部情報の初期化
            PO_SelLst.Clear()
            ' Resetting here clears IsSelected, so a selection from an earlier call cannot be read
            ' back as this call's result.
            m_SansyoInfo.Initialize()

            'フォーム新規作成
            If m_SansyoForm Is Nothing Then
                ' The initial conditions reach the form only here, so when a form from an earlier
                ' call is reused the optional parameters of this call have no effect.
                Dim typInitialCond As gtypFK03HtuInitialCond
                typInitialCond.Default_NyuukaFl = PI_InitialCond_NyuukaFl
                typInitialCond.Default_HtuState = PI_InitialCond_HtuState
                typInitialCond.CanMultiSelect = PI_CanMultiSelect
                typInitialCond.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                typInitialCond.Default_LogData = PI_InitialCond_LogData
                ' The form is given the initial conditions at construction; if it already set
                ' DialogResult to Abort during construction, the call ends at -255 and Finally
                ' disposes it.
                m_SansyoForm = New FRM_FK03_HTU(typInitialCond)
                If m_SansyoForm.DialogResult = DialogResult.Abort Then
                    ' No message is shown on this path because ErrMsg stays empty.
                    Exit Try
                End If
            End If

            'フォーム表示-----+
            m_SansyoForm.ShowDialog(PI_OwnerForm)        '   |
            'Mono: 隠して閉じたダイアログの後も呼び出し元の画面を使えるようにする
            PI_OwnerForm.Enabled = True
            '               |
            '               ↓

            If m_SansyoInfo.IsSelected = True Then
                '選択されたデータを外部へ
                PO_SelLst = m_SansyoInfo.SelLst
                ' PO_SelLst is ByRef, so the caller's variable now refers to m_SansyoInfo.SelLst;
                ' the caller's original list was only cleared.
                rtn = 0
            Else
                '選択されなかったら、中止
                rtn = 100
            End If

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method itself, so the message ends with the
            ' module type and the ShowSansyo name.
            Dim objStkFrm As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        objStkFrm.GetMethod.ReflectedType.ToString + vbCrLf + _
                        objStkFrm.GetMethod.Name

        Finally
            ' Only the abort and exception paths dispose the form; results 0 and 100 keep it
            ' hidden for the next call.
            If rtn < 0 Then
                '正常処理以外なら、フォームの解放処理
                Try
                    ' Wrapped in its own Try because m_SansyoForm can be Nothing here if the
                    ' constructor itself threw.
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing
                Catch ex As Exception

                End Try
            End If

            ' Only the catch block fills ErrMsg, so a message box appears only after an exception.
            If ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The caller gets 0 with PO_SelLst pointing at the selection, 100 with an empty list, or
        ' -255.
        ShowSansyo = rtn

    End Function

    ''' <summary>
    ''' 発注項目参照一覧フォームを閉じる
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EndSansyo()

        ' Any exception from closing is swallowed, so calling this when nothing is open or the
        ' form is already gone has no visible effect.
        Try

            ' フォームを閉じる
            If Not m_SansyoForm Is Nothing Then
                ' クローズ指示
                m_SansyoInfo.LetFormClose = True
                ' LetFormClose is set first, so it is already True while Close runs. The field is
                ' cleared without Dispose, so the next ShowSansyo builds a new form and applies
                ' its own initial conditions again.
                m_SansyoForm.Close()

                ' 解放
                m_SansyoForm = Nothing
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "機 能 : データ取得関数"

    ''' <summary>
    ''' ログ情報を含めて、単一伝票分データを発注ヘッダーデータテーブル（D21）と発注履歴ヘッダデータテーブル（DR21）
    ''' から読み込む
    ''' </summary>
    ''' <param name="PI_DataNo"></param>
    ''' <param name="PO_Struct"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOneDenpyoWithLog(PI_DataNo As Integer, ByRef PO_Struct As gtypFK03Htu, ByRef PO_ErrMsg As String) As Integer
        ' Declared but not referenced; the error text takes the method name from the stack frame.
        Const C_FUNCTION_NAME As String = "GetOneDenpyoWithLog"
        ' Returns 0 when a row was loaded, 15 when ExecuteAdapter reports Inv, otherwise -255 with
        ' PO_ErrMsg set; PO_Struct is written only on success.
        Dim rtn As Integer = -255
        Dim typSqlErr As Com01Def.Com01Err
        Dim Sql As String

        ' Kept outside Try so Finally can dispose it on every path.
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            '******************************************************************************************************
            '       ログ情報を含めた発注ヘッダーデータテーブル（D21、DR21）からのデータを取得するＳＱＬ文の作成
            '******************************************************************************************************

            Sql = MakeSqlRead(PI_DataNo, "")

            '発注ヘッダーデータテーブルからデータ取得
            ds = New DataSet
            ' An empty HTU_NO argument to MakeSqlRead leaves only the HDATA_NO filter, so the
            ' query returns the current row plus matching log rows for that data number.
            typSqlErr = gcnnMain.ExecuteAdapter(Sql, ds, "")
            ' Inv gives 15 with no message; any other non-zero code gives -255 with a message;
            ' both leave PO_Struct untouched.
            If typSqlErr <> 0 Then
                If typSqlErr = Com01Def.Com01Err.Inv Then
                    rtn = 15     ' 参照データなし
                Else
                    PO_ErrMsg = "発注データ、発注履歴データの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            ' Only the first row is taken. With the ORDER BY of MakeSqlRead (DEN_YMD, HDATA_NO,
            ' MNT_YMD, all descending), when the current and log rows share a date and data
            ' number, the one with the latest MNT_YMD wins.
            Dim dr As DataRow = ds.Tables(0).Rows(0)
            SetToStruct(dr, PO_Struct)
            ' Set only after SetToStruct returns, so a conversion error in a column leaves the
            ' result at -255 with the exception text.
            rtn = 0

        Catch ex As Exception
            Dim objStkFrm As StackFrame = New StackTrace().GetFrame(0)
            ' Same message layout as ShowSansyo, but returned to the caller instead of displayed.
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        objStkFrm.GetMethod.ReflectedType.ToString + vbCrLf +
                        objStkFrm.GetMethod.Name

        Finally
            ' Disposal errors are swallowed so they cannot replace the result already decided.
            Try
                If ds Is Nothing = False Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

        ' The caller must check this code before reading PO_Struct.
        GetOneDenpyoWithLog = rtn

    End Function

    ''' <summary>
    ''' ログ情報を含めて、単一発注番号に属する複数伝票分のデータを発注ヘッダーデータテーブル（D21）と
    ''' 発注履歴ヘッダデータテーブル（DR21）から読み込む
    ''' v3.1.1.2で現在は伝票発行済でデータ抽出を行うが、削除も対象とする
    '''     （発注状態テーブル参照時点で削除ステータスを拾うとSAT_Dをひっかけるため）
    ''' </summary>
    ''' <param name="PI_HtuNo"></param>
    ''' <param name="PO_DataList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDenpyoLstWithLog(PI_HtuNo As String, ByRef PO_DataList As List(Of gtypFK03Htu), ByRef PO_ErrMsg As String) As Integer
        ' Declared but not referenced.
        Const C_FUNCTION_NAME As String = "GetDenpyoLstWithLog"
        ' Same codes as GetOneDenpyoWithLog: 0 loaded, 15 when ExecuteAdapter reports Inv, -255
        ' with PO_ErrMsg otherwise.
        Dim rtn As Integer = -255
        Dim typSqlErr As Com01Def.Com01Err
        Dim Sql As String
        Dim ds As DataSet = Nothing
        ' One struct variable is reused for every row; because it is a Structure, each Add stores
        ' a separate copy.
        Dim SelStruct As New gtypFK03Htu

        Try
            PO_ErrMsg = ""

            ' The list must be created by the caller; a Nothing list ends with -255 and a message,
            ' and no query runs.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "発注データを設定するリストがNothingです"
                Exit Try
            End If
            ' Cleared before the query, so on 15 or -255 the caller gets an empty list rather than
            ' old entries.
            PO_DataList.Clear()

            '******************************************************************************************************
            '       ログ情報を含めた発注ヘッダーデータテーブル（D21、DR21）からのデータを取得するＳＱＬ文の作成
            '******************************************************************************************************
            Sql = MakeSqlRead(0, PI_HtuNo)

            '発注ヘッダーデータテーブルからデータ取得
            ds = New DataSet
            ' Passing 0 as the data number drops the HDATA_NO filter, so every current and log row
            ' with this order number is returned. An empty order number would drop that filter too
            ' and return every row for the company.
            typSqlErr = gcnnMain.ExecuteAdapter(Sql, ds, "")
            If typSqlErr <> 0 Then
                If typSqlErr = Com01Def.Com01Err.Inv Then
                    rtn = 15     ' 参照データなし
                Else
                    PO_ErrMsg = "発注データ、発注履歴データの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            '結果の音訳
            With ds.Tables(0)
                ' The list keeps the query order, newest DEN_YMD first, and can hold both the
                ' current row and log rows for the same HDATA_NO, because UNION ALL keeps them
                ' all.
                For ii As Integer = 0 To .Rows.Count - 1
                    Dim dr As DataRow = .Rows(ii)
                    ' SetToStruct calls Initialize first, so no field carries over from the
                    ' previous row.
                    SetToStruct(dr, SelStruct)
                    PO_DataList.Add(SelStruct)
                Next
            End With

            ' An empty result that does not come back as an ExecuteAdapter error still returns 0,
            ' with an empty list.
            rtn = 0

        Catch ex As Exception
            Dim objStkFrm As StackFrame = New StackTrace().GetFrame(0)
            ' Rows added before a failing row stay in the list, but the result is -255.
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        objStkFrm.GetMethod.ReflectedType.ToString + vbCrLf +
                        objStkFrm.GetMethod.Name

        Finally
            Try
                If ds Is Nothing = False Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

        ' The caller must check this code before trusting PO_DataList.
        GetDenpyoLstWithLog = rtn

    End Function


    ''' <summary>
    ''' カレントログデータテーブルから、発注データを抽出するＳＱＬを返します。
    ''' データ抽出時には、データテーブル側にも履歴テーブル側にも同じシーケンス番号を持つデータが存在することを
    ''' 防ぐため、カレントログデータ取得SQL文を以下のような構造にします。
    '''	  SELECT HHA.*
    '''	  FROM
    '''	   (
    '''	    (カレントデータテーブルSELECT文)
    '''	  	    UNION ALL
    '''	    (カレントデータ履歴テーブルSELECT文)
    '''    ) AS HHA
    ''' </summary>
    ''' <param name="PI_DataNo">データ№</param>
    ''' <returns>カレントログデータテーブルから、発注取得するためのＳＱＬ文</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(PI_DataNo As Integer, PI_HtuNo As String) As String

        ' The two SELECT branches must list the same columns in the same order, since UNION ALL
        ' matches columns by position and SetToStruct reads the outer HHA.* by name.
        Dim rtn As String = ""

        rtn = ""

        'ＳＱＬ文組み立て
        rtn = rtn & "SELECT "
        rtn = rtn & " HHA.* "
        rtn = rtn & "FROM "
        rtn = rtn & " ("
        ' The first parenthesis closes before UNION ALL and the outer one closes as the HHA
        ' derived table, so the ORDER BY at the end applies to the combined rows.
        rtn = rtn & "("

        '---------------------------------------------
        '  カレントデータテーブルから取得するＳＱＬ
        '---------------------------------------------
        rtn = rtn & "SELECT "
        rtn = rtn & " HH.KAISYA_CD, "           '   会社コード
        rtn = rtn & " HH.HDATA_NO, "
        rtn = rtn & " HH.HTU_NO, "              '   発注番号
        rtn = rtn & " HH.HTU_STATE, "           '   発注状態フラグ
        rtn = rtn & " HH.JDATA_NO, "
        rtn = rtn & " HH.JYU_NO, "
        rtn = rtn & " HH.SETL_YMD, "
        rtn = rtn & " HH.DEN_YMD, "
        rtn = rtn & " HH.NOUKI_YMD, "
        rtn = rtn & " HH.TIKU_CD, "
        rtn = rtn & " HH.SIHSK_CD, "
        rtn = rtn & " HH.SIRSK_CD, "
        rtn = rtn & " HH.SIRSK_NM1, "
        rtn = rtn & " HH.SIRSK_NM2, "
        rtn = rtn & " HH.GOTANTOU, "
        rtn = rtn & " HH.KAKOU_FL, "
        rtn = rtn & " HH.GENKAKE_FL, "
        rtn = rtn & " HH.TAX_PROC_FL, "
        rtn = rtn & " HH.TAN_CD, "
        rtn = rtn & " HH.BUKA_CD, "
        rtn = rtn & " HH.JIGYOU_CD, "
        rtn = rtn & " HH.PROJ_CD, "
        rtn = rtn & " HH.KENMEI, "
        rtn = rtn & " HH.CHOKUSO_CD, "
        rtn = rtn & " HH.CHOKUSO_NM1, "
        rtn = rtn & " HH.CHOKUSO_NM2, "
        rtn = rtn & " HH.POST_NO, "
        rtn = rtn & " HH.ADR1, "
        rtn = rtn & " HH.ADR2, "
        rtn = rtn & " HH.TELNO, "
        rtn = rtn & " HH.TEKI_CD, "
        rtn = rtn & " HH.TEKI_NM1, "
        rtn = rtn & " HH.TEKI_NM2, "
        rtn = rtn & " HH.MEMO, "
        rtn = rtn & " HH.CHECK_FL, "
        rtn = rtn & " HH.DENHA_FL, "
        rtn = rtn & " HH.TRK_YMD, "
        rtn = rtn & " HH.MNT_YMD, "
        rtn = rtn & " HH.CHG_YMD, "
        rtn = rtn & " HH.INPMAN, "
        rtn = rtn & " HH.CNTER, "

        ' The current table gives a literal 0 here, so it lines up with the log table's LOG_FL
        ' column and its rows can be told apart after the union.
        rtn = rtn & " 0 AS LOG_FL, "        ' ログフラグは０

        ' LEFT JOIN plus ISNULL keeps a header row even when a master record is missing and gives
        ' '' instead of NULL, which SetToStruct's CStr needs.
        rtn = rtn & " ISNULL(TI.TIKU_NM, '') AS TIKU_NM, "          '   地区名称
        rtn = rtn & " ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, "        '   仕入先略名
        rtn = rtn & " ISNULL(TN.TAN_RM, '') AS TAN_RM, "            '   担当者略名
        rtn = rtn & " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "       '   事業所略名

        ' 発注データテーブル
        rtn = rtn & "FROM "
        rtn = rtn & " D21_HTU_HD AS HH "

        ' 地区マスタテーブル
        rtn = rtn & " LEFT JOIN M27_TIKU AS TI ON "
        ' Each master join matches on the company code as well as the code itself, so master rows
        ' of another company are never picked up.
        rtn = rtn & "  (HH.KAISYA_CD = TI.KAISYA_CD AND "
        rtn = rtn & "   HH.TIKU_CD = TI.TIKU_CD) "

        ' 仕入先マスタテーブル
        rtn = rtn & " LEFT JOIN M42_SIRSK AS SR ON "
        rtn = rtn & "  (HH.KAISYA_CD = SR.KAISYA_CD AND "
        rtn = rtn & "   HH.SIRSK_CD = SR.SIRSK_CD) "

        ' 担当者マスタテーブル
        rtn = rtn & " LEFT JOIN M29_TANTO AS TN ON "
        rtn = rtn & "  (HH.KAISYA_CD = TN.KAISYA_CD AND "
        rtn = rtn & "   HH.TAN_CD = TN.TAN_CD) "

        ' 事業所マスタテーブル
        rtn = rtn & " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        rtn = rtn & "  (HH.KAISYA_CD = JG.KAISYA_CD AND "
        rtn = rtn & "   HH.JIGYOU_CD = JG.JIGYOU_CD) "

        ' Each optional filter ends with AND, and the company condition always comes last, so the
        ' WHERE clause is valid with any combination of filters.
        rtn = rtn & "WHERE "
        ' Zero means no data-number filter; GetDenpyoLstWithLog relies on this by passing 0.
        If PI_DataNo <> 0 Then
            rtn = rtn & " HH.HDATA_NO = " & PI_DataNo & " AND "
        End If
        If PI_HtuNo <> "" Then
            ' The number is trimmed, right-aligned to 9 characters and its quotes doubled; for
            ' example "123" becomes six spaces followed by "123". SetToStruct trims the value
            ' again when reading it back.
            rtn = rtn & " HH.HTU_NO = '" & PI_HtuNo.Trim.PadLeft(9).Replace("'", "''") & "' AND "
        End If

        ' gstrKaiCd is inserted as is, without the quote doubling used for the order number.
        rtn = rtn & " HH.KAISYA_CD = '" & gstrKaiCd & "' "

        'カレントテーブルからのＳＱＬと、カレントログテーブルからのＳＱＬをUNION ALL で結合します。
        rtn = rtn & ")"
        rtn = rtn & " UNION ALL "
        rtn = rtn & "("

        '---------------------------------------------
        '  カレントデータ履歴テーブルから取得するＳＱＬ
        '---------------------------------------------
        rtn = rtn & "SELECT "
        ' Must stay in the same order as the current-table branch above.
        rtn = rtn & " HHL.KAISYA_CD, "          '   会社コード
        rtn = rtn & " HHL.HDATA_NO, "
        rtn = rtn & " HHL.HTU_NO, "             '   発注番号
        rtn = rtn & " HHL.HTU_STATE, "          '   発注状態フラグ
        rtn = rtn & " HHL.JDATA_NO, "
        rtn = rtn & " HHL.JYU_NO, "
        rtn = rtn & " HHL.SETL_YMD, "
        rtn = rtn & " HHL.DEN_YMD, "
        rtn = rtn & " HHL.NOUKI_YMD, "
        rtn = rtn & " HHL.TIKU_CD, "
        rtn = rtn & " HHL.SIHSK_CD, "
        rtn = rtn & " HHL.SIRSK_CD, "
        rtn = rtn & " HHL.SIRSK_NM1, "
        rtn = rtn & " HHL.SIRSK_NM2, "
        rtn = rtn & " HHL.GOTANTOU, "
        rtn = rtn & " HHL.KAKOU_FL, "
        rtn = rtn & " HHL.GENKAKE_FL, "
        rtn = rtn & " HHL.TAX_PROC_FL, "
        rtn = rtn & " HHL.TAN_CD, "
        rtn = rtn & " HHL.BUKA_CD, "
        rtn = rtn & " HHL.JIGYOU_CD, "
        rtn = rtn & " HHL.PROJ_CD, "
        rtn = rtn & " HHL.KENMEI, "
        rtn = rtn & " HHL.CHOKUSO_CD, "
        rtn = rtn & " HHL.CHOKUSO_NM1, "
        rtn = rtn & " HHL.CHOKUSO_NM2, "
        rtn = rtn & " HHL.POST_NO, "
        rtn = rtn & " HHL.ADR1, "
        rtn = rtn & " HHL.ADR2, "
        rtn = rtn & " HHL.TELNO, "
        rtn = rtn & " HHL.TEKI_CD, "
        rtn = rtn & " HHL.TEKI_NM1, "
        rtn = rtn & " HHL.TEKI_NM2, "
        rtn = rtn & " HHL.MEMO, "
        rtn = rtn & " HHL.CHECK_FL, "
        rtn = rtn & " HHL.DENHA_FL, "
        rtn = rtn & " HHL.TRK_YMD, "
        rtn = rtn & " HHL.MNT_YMD, "
        rtn = rtn & " HHL.CHG_YMD, "
        rtn = rtn & " HHL.INPMAN, "
        rtn = rtn & " HHL.CNTER, "

        ' Read from the log table itself rather than a literal, so log rows keep their stored flag
        ' value.
        rtn = rtn & " HHL.LOG_FL, "         ' ログフラグ（DR21_HTU_HD_LOGのカラム）

        rtn = rtn & " ISNULL(TI.TIKU_NM, '') AS TIKU_NM, "          '   地区名称
        rtn = rtn & " ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, "        '   仕入先略名
        rtn = rtn & " ISNULL(TN.TAN_RM, '') AS TAN_RM, "            '   担当者略名
        rtn = rtn & " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "       '   事業所略名

        ' 発注履歴データテーブル
        rtn = rtn & "FROM "
        ' Joined to the same four master tables as the current branch.
        rtn = rtn & " DR21_HTU_HD_LOG AS HHL "

        ' 地区マスタテーブル
        rtn = rtn & " LEFT JOIN M27_TIKU AS TI ON "
        rtn = rtn & "  (HHL.KAISYA_CD = TI.KAISYA_CD AND "
        rtn = rtn & "   HHL.TIKU_CD = TI.TIKU_CD) "

        ' 仕入先マスタテーブル
        rtn = rtn & " LEFT JOIN M42_SIRSK AS SR ON "
        rtn = rtn & "  (HHL.KAISYA_CD = SR.KAISYA_CD AND "
        rtn = rtn & "   HHL.SIRSK_CD = SR.SIRSK_CD) "

        ' 担当者マスタテーブル
        rtn = rtn & " LEFT JOIN M29_TANTO AS TN ON "
        rtn = rtn & "  (HHL.KAISYA_CD = TN.KAISYA_CD AND "
        rtn = rtn & "   HHL.TAN_CD = TN.TAN_CD) "

        ' 事業所マスタテーブル
        rtn = rtn & " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        rtn = rtn & "  (HHL.KAISYA_CD = JG.KAISYA_CD AND "
        rtn = rtn & "   HHL.JIGYOU_CD = JG.JIGYOU_CD) "

        rtn = rtn & "WHERE "
        ' The same optional filters as the current branch, so both halves select the same data
        ' number or order number.
        If PI_DataNo <> 0 Then
            rtn = rtn & " HHL.HDATA_NO = " & PI_DataNo & " AND "
        End If
        If PI_HtuNo <> "" Then
            rtn = rtn & " HHL.HTU_NO = '" & PI_HtuNo.Trim.PadLeft(9).Replace("'", "''") & "' AND "
        End If

        ' Only log rows with this flag value join the union; other log rows are never returned by
        ' either Get function.
        rtn = rtn & " HHL.LOG_FL = " & 4 & " AND "
        rtn = rtn & " HHL.KAISYA_CD = '" & gstrKaiCd & "' "

        rtn = rtn & ")"
        rtn = rtn & " ) AS HHA "
        rtn = rtn & "ORDER BY "
        ' Newest slip date first, then highest data number, then latest maintenance time.
        ' GetOneDenpyoWithLog depends on this order because it keeps only the first row.
        rtn = rtn & " HHA.DEN_YMD DESC, HHA.HDATA_NO DESC, HHA.MNT_YMD DESC "

        MakeSqlRead = rtn

    End Function

    ''' <summary>
    ''' 構造体に値を設定する
    ''' </summary>
    ''' <param name="PI_dr">読み込みデータレコード（DataRow）</param>
    ''' <param name="PO_Struct">設定対象構造体</param>
    ''' <remarks></remarks>
    Public Sub SetToStruct(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypFK03Htu)

        ' Reset first, so every field not read below keeps its Initialize default.
        PO_Struct.Initialize()

        ' Every column is read without a DBNull check, so each must be non-null in both tables;
        ' only the four name columns are protected by ISNULL in the query.
        PO_Struct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim                     '会社コード
        PO_Struct.HDATA_NO = CInt(PI_dr("HDATA_NO"))                            'ヘッダーデータNo
        PO_Struct.HTU_NO = CStr(PI_dr("HTU_NO")).Trim                           '発注番号
        ' The Integer is stored straight into the enum field, so unknown state values pass through
        ' unchecked.
        PO_Struct.HTU_STATE = CInt(PI_dr("HTU_STATE"))                          '発注状態フラグ
        PO_Struct.JDATA_NO = CInt(PI_dr("JDATA_NO"))                            '事業所データNo
        PO_Struct.JYU_NO = CStr(PI_dr("JYU_NO")).Trim                           '受注番号
        PO_Struct.SETL_YMD = CStr(PI_dr("SETL_YMD")).Trim                       '精算ＹＭ
        PO_Struct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim                         '伝票日付
        PO_Struct.NOUKI_YMD = CStr(PI_dr("NOUKI_YMD")).Trim                     '納期日付
        PO_Struct.TIKU_CD = CStr(PI_dr("TIKU_CD")).Trim                         '地区コード
        PO_Struct.SIHSK_CD = CStr(PI_dr("SIHSK_CD")).Trim                       '仕入先コード
        PO_Struct.SIRSK_CD = CStr(PI_dr("SIRSK_CD")).Trim                       '仕出先コード
        PO_Struct.SIRSK_NM1 = CStr(PI_dr("SIRSK_NM1")).Trim                     '仕出先名１
        PO_Struct.SIRSK_NM2 = CStr(PI_dr("SIRSK_NM2")).Trim                     '仕出先名２
        PO_Struct.GOTANTOU = CStr(PI_dr("GOTANTOU")).Trim                       '御担当
        PO_Struct.KAKOU_FL = CInt(PI_dr("KAKOU_FL"))                            '加工ＯＫフラグ
        PO_Struct.GENKAKE_FL = CInt(PI_dr("GENKAKE_FL"))                        '現金掛区分フラグ
        PO_Struct.TAX_PROC_FL = CInt(PI_dr("TAX_PROC_FL"))                      '消費税処理区分
        PO_Struct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim                           '担当者コード
        PO_Struct.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim                         '部課コード
        PO_Struct.JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim                     '事業所コード
        PO_Struct.PROJ_CD = CStr(PI_dr("PROJ_CD")).Trim                     'プロジェクトコード
        PO_Struct.KENMEI = CStr(PI_dr("KENMEI")).Trim                       '件名
        PO_Struct.CHOKUSO_CD = CStr(PI_dr("CHOKUSO_CD")).Trim               '直送先コード
        PO_Struct.CHOKUSO_NM1 = CStr(PI_dr("CHOKUSO_NM1")).Trim             '直送先名称１
        PO_Struct.CHOKUSO_NM2 = CStr(PI_dr("CHOKUSO_NM2")).Trim             '直送先名称２
        PO_Struct.POST_NO = CStr(PI_dr("POST_NO")).Trim                     '郵便番号
        PO_Struct.ADR1 = CStr(PI_dr("ADR1")).Trim                           '住所１
        PO_Struct.ADR2 = CStr(PI_dr("ADR2")).Trim                           '住所２
        PO_Struct.TELNO = CStr(PI_dr("TELNO")).Trim                         '電話番号
        PO_Struct.TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim                     '摘要コード
        PO_Struct.TEKI_NM1 = CStr(PI_dr("TEKI_NM1")).Trim                   '摘要名１
        PO_Struct.TEKI_NM2 = CStr(PI_dr("TEKI_NM2")).Trim                   '摘要名２
        PO_Struct.MEMO = CStr(PI_dr("MEMO")).Trim                           'メモ
        PO_Struct.CHECK_FL = CInt(PI_dr("CHECK_FL"))                        'チェックフラグ
        PO_Struct.DENHA_FL = CInt(PI_dr("DENHA_FL"))                        '伝票発行済フラグ

        ' Dates are stored as text, not DateTime. The invariant format keeps "/" and ":" fixed on
        ' any machine culture; for example, month 3, day 5 at 14:07:09 gives "…/03/05 14:07:09".
        PO_Struct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)         '入力年月日
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)         'メンテナンス日付
        PO_Struct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)         '変更日付

        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim                           '入力者
        PO_Struct.CNTER = CInt(PI_dr("CNTER"))                              'カウンダ
        ' 0 for current-table rows and the stored log value for log-table rows, as set in
        ' MakeSqlRead.
        PO_Struct.LOG_FL = CInt(PI_dr("LOG_FL"))                            'ログデータフラグ

        ' Trim works here because ISNULL in the query turns a missing master name into '' rather
        ' than NULL.
        PO_Struct.TIKU_NM = CStr(PI_dr("TIKU_NM")).Trim                     '地区名称
        PO_Struct.SIRSK_RM = CStr(PI_dr("SIRSK_RM")).Trim                   '仕入先略名
        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim                       '担当者略名
        PO_Struct.JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim                 '事業所略名

    End Sub

#End Region


End Module
