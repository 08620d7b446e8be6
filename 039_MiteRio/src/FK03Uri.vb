' Opens a search dialog for sales slips and gives the caller the slips picked in it; it also reads
' slips from the database without the dialog. ShowSansyo and EndSansyo share two module fields:
' one dialog instance that is kept between calls, and an info structure that ShowSansyo resets
' before the dialog opens and reads after it closes. GetOneDenpyoWithLog and GetDenpyoLstWithLog
' each run the query built by MakeSqlRead, which joins current rows and history rows into one
' ordered result. Each result row then goes through SetToStruct into a gtypFK03Uri value. Callers
' get back integer codes: 0 is success, and other values are a cancel or a failure.
Option Explicit On

Public Module FK03Uri

    Private Const C_MODULE_NAME As String = "FK03Uri"

    ''' <summary>
    ''' The one dialog instance. It is built only when this is Nothing. It survives a return of 0 or
    ''' 100 and is reused by the next ShowSansyo, so several calls share one form. It is cleared
    ''' only by EndSansyo or by a failed ShowSansyo.
    ''' </summary>
    Public m_SansyoForm As FRM_FK03_URI
    ''' <summary>
    ''' State shared with the dialog. ShowSansyo re-initializes it at the start of every call and
    ''' reads IsSelected and SelLst once ShowDialog returns. Nothing in this module sets IsSelected
    ''' to True or fills SelLst.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03UriInfo

    ''' <summary>
    ''' The result channel between the dialog and this module. ShowSansyo reads SelLst and
    ''' IsSelected. EndSansyo sets LetFormClose to True just before it closes the form, and nothing
    ''' in this module reads that flag back.
    ''' </summary>
    Public Structure gtypFK03UriInfo
        Dim SelLst As List(Of gtypFK03Uri)
        Dim IsSelected As Boolean
        Dim LetFormClose As Boolean
        ''' <summary>
        ''' Gives SelLst a new list object on every call rather than emptying the old one. A list
        ''' already handed to a caller by ShowSansyo is therefore not reused by the next call.
        ''' </summary>
        Public Sub Initialize()
            Me.SelLst = New List(Of FK03Uri.gtypFK03Uri)
            Me.SelLst.Clear()
            Me.IsSelected = False
            Me.LetFormClose = False
        End Sub
    End Structure

    ''' <summary>
    ''' Any (-1) is the default in ShowSansyo. Like the other initial conditions, the value only
    ''' reaches the dialog through its constructor.
    ''' </summary>
    Public Enum genmFK03InitialCond_KeijoFl
        Unposted = 0
        Sumi = 1
        Any = -1
    End Enum

    ''' <summary>
    ''' OutOfUse is ShowSansyo's default. The value is passed to the dialog unchanged and is not
    ''' used by the queries in this module.
    ''' </summary>
    Public Enum genmFK03UriInitialCond_LogData
        OutOfUse = 0
        Include = 1
        Declude = 2
    End Enum

    ''' <summary>売上参照の初期条件</summary>
    Public Structure gtypFK03UriInitialCond
        ''' <summary>最初に表示するのが計上済みデータか未計上データか</summary>
        Dim Default_KeijoFl As genmFK03InitialCond_KeijoFl
        ''' <summary>複継可能か</summary>
        Dim CanMultiSelect As Boolean
        ''' <summary>伝票表示可能か (売上伝票画面の入力サポートから参照するとき用)</summary>
        Dim CanUseDenpyoHyouji As Boolean
        ''' <summary>ログデータを含むか可能か</summary>
        Dim Default_LogData As genmFK03UriInitialCond_LogData
    End Structure

    ''' <summary>売上データ:参照表示のみに利用する項目 ファイルから読み込んで設定する項目を含む)</summary>
    Public Structure gtypFK03Uri
        ''' <summary>
        ''' The fields below match, by name, the columns that MakeSqlRead selects. SetToStruct reads
        ''' each one by that name, so adding a field means adding it to both SELECT branches and to
        ''' SetToStruct.
        ''' </summary>
        Public KAISYA_CD As String '会社コード D11_URI_HD.KAISYA_CD

        '以下D11_URI_HD用項目

        ''' <summary>データNo. (D11_URI_HD.DATA_NO)</summary>
        Public DATA_NO As Integer
        ''' <summary>支払決済年月日  (D11_URI_HD.SETL_YMD)</summary>
        Public SETL_YMD As String
        ''' <summary>月末締処理年月日  (D11_URI_HD.MON_SIMYMD)</summary>
        Public MON_SIMYMD As String
        ''' <summary>売上伝票年月日  (D11_URI_HD.DEN_YMD)</summary>
        Public DEN_YMD As String 'DB:D11_URI_HD   売上伝票年月日  (D11_URI_HD.DEN_YMD)
        ''' <summary>売上配日  (D11_URI_HD.HAIT_YMD)</summary>
        Public HAIT_YMD As String
        ''' <summary>納期年月日  (D11_URI_HD.NOUKI_YMD)</summary>
        Public NOUKI_YMD As String
        ''' <summary>甚コード  (D11_URI_HD.TIKU_CD)</summary>
        Public TIKU_CD As String
        ''' <summary>売上日付+No. (D11_URI_HD.DEN_NO)</summary>
        Public DEN_NO As Integer 'DB:D11_URI_HD   売上日付+No. (D11_URI_HD.DEN_NO)
        ''' <summary>請求先コード  (D11_URI_HD.SEQSK_CD)</summary>
        Public SEQSK_CD As String
        ''' <summary>得意先コード  (D11_URI_HD.TOKSK_CD)</summary>
        Public TOKSK_CD As String
        ''' <summary>得意先名１  (D11_URI_HD.TOKSK_NM1)</summary>
        Public TOKSK_NM1 As String
        ''' <summary>得意先名２  (D11_URI_HD.TOKSK_NM2)</summary>
        Public TOKSK_NM2 As String
        ''' <summary>運送便コード  (D11_URI_HD.UNSOU_CD)</summary>
        Public UNSOU_CD As String
        ''' <summary>送付先コード  (D11_URI_HD.SOUFU_CD)</summary>
        Public SOUFU_CD As String
        ''' <summary>個数 (D11_URI_HD.KOSUU)</summary>
        Public KOSUU As Integer 'DB:D11_URI_HD   個数 (D11_URI_HD.KOSUU)
        ''' <summary>枚数 (D11_URI_HD.MAISUU)</summary>
        Public MAISUU As Integer
        ''' <summary>御担当  (D11_URI_HD.GOTANTOU)</summary>
        Public GOTANTOU As String
        ''' <summary>現掛区分  (D11_URI_HD.GENKAKE_FL)</summary>
        Public GENKAKE_FL As FKDef.genmGenKakeFl
        ''' <summary>消費税処理区分  (D11_URI_HD.TAX_PROC_FL)</summary>
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        ''' <summary>受注データNo.  (D11_URI_HD.JDATA_NO)</summary>
        Public JDATA_NO As Integer
        ''' <summary>受注No.  (D11_URI_HD.JYU_NO)</summary>
        Public JYU_NO As String
        ''' <summary>取引先担当者  (D11_URI_HD.TOKSK_TNO)</summary>
        Public TOKSK_TNO As String
        ''' <summary>従業員コード  (D11_URI_HD.TAN_CD)</summary>
        Public TAN_CD As String
        ''' <summary>部課コード  (D11_URI_HD.BUKA_CD)</summary>
        Public BUKA_CD As String
        ''' <summary>事業所コード (D11_URI_HD.JIGYOU_CD)</summary>
        Public JIGYOU_CD As String 'DBI:D11_URI_HD   事業所コード (D11_URI_HD.JIGYOU_CD)
        ''' <summary>プロジェクトコード (D11_URI_HD.PROJ_CD)</summary>
        Public PROJ_CD As String 'DBI:D11_URI_HD プロジェクトコード (D11_URI_HD.PROJ_CD)
        ''' <summary>件名  (D11_URI_HD.KENMEI)</summary>
        Public KENMEI As String
        ''' <summary>納入先コード  (D11_URI_HD.NOUNYU_CD)</summary>
        Public NOUNYU_CD As String
        ''' <summary>納入先名１  (D11_URI_HD.NOUNYU_NM1)</summary>
        Public NOUNYU_NM1 As String
        ''' <summary>納入先名２  (D11_URI_HD.NOUNYU_NM2)</summary>
        Public NOUNYU_NM2 As String
        ''' <summary>郵便番号  (D11_URI_HD.POST_NO)</summary>
        Public POST_NO As String
        ''' <summary>住所１  (D11_URI_HD.ADR1)</summary>
        Public ADR1 As String
        ''' <summary>住所２  (D11_URI_HD.ADR2)</summary>
        Public ADR2 As String
        ''' <summary>電話番号  (D11_URI_HD.TELNO)</summary>
        Public TELNO As String
        ''' <summary>締処理年月日  (D11_URI_HD.SIME_YMD)</summary>
        Public SIME_YMD As String
        ''' <summary>計上済区分  (D11_URI_HD.KEIJO_FL)</summary>
        Public KEIJO_FL As FKDef.genmKeijoFl
        ''' <summary>摘要コード  (D11_URI_HD.TEKI_CD)</summary>
        Public TEKI_CD As String
        ''' <summary>摘要名１  (D11_URI_HD.TEKI_NM1)</summary>
        Public TEKI_NM1 As String
        ''' <summary>摘要名２  (D11_URI_HD.TEKI_NM2)</summary>
        Public TEKI_NM2 As String
        ''' <summary>備考  (D11_URI_HD.MEMO)</summary>
        Public MEMO As String
        ''' <summary>チェックマーク  (D11_URI_HD.CHECK_FL)</summary>
        Public CHECK_FL As Integer
        ''' <summary>伝票発行  (D11_URI_HD.DEN_FL)</summary>
        Public DEN_FL As Integer
        ''' <summary>送り状発行  (D11_URI_HD.OKURI_FL)</summary>
        Public OKURI_FL As Integer
        ''' <summary>ラベル発行  (D11_URI_HD.RABEL_FL)</summary>
        Public RABEL_FL As Integer
        ''' <summary>転送処理区分  (D11_URI_HD.TENSO_FL)</summary>
        Public TENSO_FL As FKDef.genmTensoFl
        ''' <summary>請求発行済区分  (D11_URI_HD.SEIQ_FL)</summary>
        Public SEIQ_FL As Integer
        ''' <summary>登録年月日時刻  (D11_URI_HD.TRK_YMD)</summary>
        Public TRK_YMD As String
        ''' <summary>前更新年月日時刻  (D11_URI_HD.MNT_YMD)</summary>
        Public MNT_YMD As String
        ''' <summary>更新年月日時刻  (D11_URI_HD.CHG_YMD)</summary>
        Public CHG_YMD As String
        ''' <summary>入力者  (D11_URI_HD.INPMAN)</summary>
        Public INPMAN As String ' 型の置き換え不要
        ''' <summary>カウンタ  (D11_URI_HD.CNTER)</summary>
        Public CNTER As Integer
        ''' <summary>ログ区分  (D11_URI_HD.LOG_FL)</summary>
        Public LOG_FL As FKDef.genmLogKbn

        '以下 ファイルから読み込んで設定する項目

        ''' <summary>M27_TIKU の TIKU_NM の値</summary>
        Public TIKU_NM As String
        ''' <summary>M32_TOKSK の TOKSK_RM の値</summary>
        Public TOKSK_RM As String
        ''' <summary>M29_TANTO の TAN_RM の値</summary>
        Public TAN_RM As String
        ''' <summary>M20_JIGYOUSYO の JIGYOU_RM の値</summary>
        Public JIGYOU_RM As String

        ''' <summary>
        ''' Sets every field to a fixed starting value. SetToStruct calls this before it fills the
        ''' structure, so an exception part way through leaves the remaining fields at these values,
        ''' not at values from an earlier row. CNTER starts at -1. LOG_FL starts at 0, the same
        ''' value the current-table branch of the query gives.
        ''' </summary>
        Public Sub Initialize()
            Me.KAISYA_CD = "" '会社コード D11_URI_HD.KAISYA_CD
            'D11_URI_HD用項目の初期化
            Me.DATA_NO = 0
            Me.SETL_YMD = ""
            Me.MON_SIMYMD = ""
            Me.DEN_YMD = ""
            Me.HAIT_YMD = ""
            Me.NOUKI_YMD = ""
            Me.TIKU_CD = ""
            Me.DEN_NO = 0
            Me.SEQSK_CD = ""
            Me.TOKSK_CD = ""
            Me.TOKSK_NM1 = ""
            Me.TOKSK_NM2 = ""
            Me.UNSOU_CD = ""
            Me.SOUFU_CD = ""
            Me.KOSUU = 0
            Me.MAISUU = 0
            Me.GOTANTOU = ""
            Me.GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            Me.TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            Me.JDATA_NO = 0
            Me.JYU_NO = ""
            Me.TOKSK_TNO = ""
            Me.TAN_CD = ""
            Me.BUKA_CD = ""
            Me.JIGYOU_CD = ""
            Me.PROJ_CD = ""
            Me.KENMEI = ""
            Me.NOUNYU_CD = ""
            Me.NOUNYU_NM1 = ""
            Me.NOUNYU_NM2 = ""
            Me.POST_NO = ""
            Me.ADR1 = ""
            Me.ADR2 = ""
            Me.TELNO = ""
            Me.SIME_YMD = ""
            Me.KEIJO_FL = FKDef.genmKeijoFl.Mi
            Me.TEKI_CD = ""
            Me.TEKI_NM1 = ""
            Me.TEKI_NM2 = ""
            Me.MEMO = ""
            Me.CHECK_FL = 0
            Me.DEN_FL = 0
            Me.OKURI_FL = 0
            Me.RABEL_FL = 0
            Me.TENSO_FL = FKDef.genmTensoFl.Mi
            Me.SEIQ_FL = 0
            Me.TRK_YMD = ""
            Me.MNT_YMD = ""
            Me.CHG_YMD = ""
            Me.INPMAN = ""
            Me.CNTER = -1
            Me.LOG_FL = CType(0, FKDef.genmLogKbn)
            '以下 ファイルから読み込んで設定する項目
            Me.TIKU_NM = ""
            Me.TOKSK_RM = ""
            Me.TAN_RM = ""
            Me.JIGYOU_RM = ""
        End Sub
    End Structure

    ''' <summary>売上参照の呼出function</summary>
    ''' <param name="PI_OwnerForm">親Formオブジェクト</param>
    ''' <param name="PO_SelLst">出力　選択した伝票のデータ</param>
    ''' <param name="PI_CanMultiSelect">複数選択可能ならばtrue</param>
    ''' <returns>エラーの場合 0以外</returns>
    ''' <remarks></remarks>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form _
                               , ByRef PO_SelLst As List(Of FK03Uri.gtypFK03Uri) _
                               , Optional PI_InitialCond_KeijoFl As genmFK03InitialCond_KeijoFl = genmFK03InitialCond_KeijoFl.Any _
                               , Optional ByVal PI_CanMultiSelect As Boolean = False _
                               , Optional ByVal PI_CanUseDenpyoHyouji As Boolean = False _
                               , Optional ByVal PI_InitialCond_LogData As genmFK03UriInitialCond_LogData = genmFK03UriInitialCond_LogData.OutOfUse _
                               ) As Integer

        '戻り値の意味
        '   0: 成功 1件以上伝票が選択されている
        '   100: 中断 1件も選択されなかった
        '   0以外: エラー

        Dim WW_ErrMsg As String = ""
        ' Starts negative, so any Exit Try or exception before a success path leaves a negative
        ' code. The Finally block takes a negative code as the signal to dispose the form.
        Dim WW_rtn As Integer = -255

        Try
            WW_ErrMsg = ""
            ' The caller must pass an existing list. Passing Nothing throws here, and the call
            ' ends with -255 and a message box.
            PO_SelLst.Clear()

            '共通.参照情報の作成（初期化）
            m_SansyoInfo.Initialize()

            ' The initial-condition parameters are used only when the form is created. If a form
            ' is still alive from an earlier call, a different KeijoFl, multi-select, slip-display
            ' or log setting in this call has no effect.
            If m_SansyoForm Is Nothing Then
                Dim WW_InitialCond As FK03Uri.gtypFK03UriInitialCond
                WW_InitialCond.Default_KeijoFl = PI_InitialCond_KeijoFl
                WW_InitialCond.CanMultiSelect = PI_CanMultiSelect
                WW_InitialCond.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                WW_InitialCond.Default_LogData = PI_InitialCond_LogData
                m_SansyoForm = New FRM_FK03_URI(WW_InitialCond)

                ' The constructor can leave DialogResult set to Abort. This path returns -255
                ' without a message because WW_ErrMsg stays empty, and the Finally block disposes
                ' the half-built form.
                If m_SansyoForm.DialogResult = DialogResult.Abort Then
                    Exit Try
                End If
            End If

            'フォームの呼び出し方を変更(form1.ShowをやめてShowDialogでも出来ることを確認しました）
            'Modal化で使用中にユーザーが他Formを操作出来ない状態となる
            'オーナーの設定では、親FormがDisposeされた場合、子供のフォームもDisposeされるので
            'オーナーの設定は行わなず、共有も無し
            m_SansyoForm.ShowDialog(PI_OwnerForm)
            'Mono: 隠して閉じたダイアログの後も呼び出し元の画面を使えるようにする
            PI_OwnerForm.Enabled = True

            '共通.参照情報を取得（選択された伝票を取得）
            If m_SansyoInfo.IsSelected = True Then
                '戻り値の変換（選択されたデータの取得（ポイントを渡して変更す）
                PO_SelLst = m_SansyoInfo.SelLst
                ' The caller's variable now points at the same list object as m_SansyoInfo.SelLst.
                ' The next call replaces that list inside Initialize. However, the next call also
                ' clears whatever list the caller passes in, so passing this same variable again
                ' empties the earlier selection.
                WW_rtn = 0
            Else
                ' 100 means the dialog closed without a selection. The form is kept for reuse
                ' because the code is not negative.
                WW_rtn = 100
            End If

        Catch ex As Exception
            WW_ErrMsg &= ex.Message & Environment.NewLine & Environment.NewLine
            ' Frame 0 of a new StackTrace is this method itself. The message therefore ends with
            ' the module's type name and the method name after the exception text.
            Dim WW_Frame As StackFrame = New StackTrace().GetFrame(0)
            WW_ErrMsg &= WW_Frame.GetMethod().ReflectedType.ToString() & Environment.NewLine
            WW_ErrMsg &= WW_Frame.GetMethod().Name '現在実行中のメソッド名を取得する
        Finally
            ' Only a negative code disposes the form. Both 0 and 100 keep it alive so the next
            ' ShowSansyo reuses it.
            If WW_rtn < 0 Then
                'エラーの場合、form自体をDisposeする
                Try
                    ' If the form was never created, for example because the list argument was
                    ' Nothing, this call throws and the empty Catch swallows it. The field still
                    ' ends as Nothing.
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing
                Catch ex As Exception
                    '何もしない
                End Try
            End If
            ' A message box appears only when an exception was caught. The Abort path returns -255
            ' silently.
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return WW_rtn
    End Function

    ''' <summary>
    ''' 売上参照の終了
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EndSansyo()

        Try
            ' Does nothing when no form is alive. Calling it twice is therefore harmless.
            If (m_SansyoForm Is Nothing) = False Then
                '共通.ロンオフ　OFF
                m_SansyoInfo.LetFormClose = True
                'Form終了
                m_SansyoForm.Close()
                ' The next ShowSansyo builds a new form with that call's initial conditions. If
                ' Close throws, the empty Catch skips this line and the old form stays referenced.
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>売上データの読み込み  D11_URI_HD,D11_URI_HD_LOG テーブルを読む</summary>
    ''' <param name="PI_DataNo">読み込む DATA_NO の値</param>
    ''' <param name="PO_Struct">読み込んだデータ</param>
    ''' <returns>エラーの場合 0以外</returns>
    ''' <remarks></remarks>
    Public Function GetOneDenpyoWithLog(ByVal PI_DataNo As Integer _
                                        , ByRef PO_Struct As gtypFK03Uri _
                                        , ByRef PO_ErrMsg As String) As Integer

        '戻り値の意味
        'o: 成功 1件読み込んだ
        'o以外: 失敗 エラー

        Dim WW_ErrMsg As String = ""
        ' Return codes: 0 means one row was read into PO_Struct, 15 means ExecuteAdapter reported
        ' Com01Err.Inv, and -255 means any other failure. PO_ErrMsg is left empty on the 15 path.
        Dim WW_rtn As Integer = -255
        Dim WW_RtnSQL As Com01Def.Com01Err
        Dim WW_SQLstr As String
        Dim WW_Ds As DataSet = Nothing
        Dim WW_Dr As DataRow

        Try
            PO_ErrMsg = ""

            ' DEN_NO 0 leaves the slip-number filter out. If PI_DataNo is also 0, no data-number
            ' filter is added either, the query returns every row of the company, and the first
            ' row of that list is taken.
            WW_SQLstr = MakeSqlRead(PI_DataNo, 0)

            WW_Ds = New DataSet
            WW_RtnSQL = FK01.gcnnMain.ExecuteAdapter(WW_SQLstr, WW_Ds, "")
            ' The DataSet is built before the call, so the Finally block can dispose it on every
            ' path, including these early exits.
            If CInt(WW_RtnSQL) <> 0 Then
                If WW_RtnSQL = Com01Def.Com01Err.Inv Then
                    WW_rtn = 15 '既に削除されている

                    Exit Try

                Else
                    PO_ErrMsg = "売上データ、売上履歴データの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            ' Takes the first row in the query's order: latest MNT_YMD, then DEN_YMD, then
            ' highest DATA_NO, across current and history rows alike. A query that
            ' succeeds with no rows makes Rows(0) throw, which ends as -255 with the exception
            ' text in PO_ErrMsg.
            WW_Dr = WW_Ds.Tables(0).Rows(0)
            ' PO_Struct is filled directly. If a column conversion throws part way through, the
            ' caller keeps a partly filled structure while the return code is -255.
            SetToStruct(WW_Dr, PO_Struct)

            WW_rtn = 0

        Catch ex As Exception
            WW_ErrMsg &= ex.Message & Environment.NewLine & Environment.NewLine
            Dim WW_Frame As StackFrame = New StackTrace().GetFrame(0)
            WW_ErrMsg &= WW_Frame.GetMethod().ReflectedType.ToString() & Environment.NewLine
            WW_ErrMsg &= WW_Frame.GetMethod().Name '現在実行中のメソッド名を取得する
            ' Unlike ShowSansyo, this function shows no message. The text goes back to the caller
            ' only through PO_ErrMsg.
            PO_ErrMsg = WW_ErrMsg

        Finally
            ' The disposal sits inside its own Try, so an error while cleaning up cannot replace
            ' the return code set above.
            Try
                If Not (WW_Ds Is Nothing) Then
                    WW_Ds.Dispose()
                    WW_Ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return WW_rtn
    End Function


    ''' <summary>
    ''' 売上データの検索　D11_URI_HD,D11_URI_HD_LOG テーブルを読む
    ''' </summary>
    ''' <param name="PI_DenNo">検索する DEN_NO の値</param>
    ''' <param name="PO_DataList">見つかったレコードのリスト</param>
    ''' <returns>エラーの場合 0以外</returns>
    ''' <remarks></remarks>
    Public Function GetDenpyoLstWithLog(ByVal PI_DenNo As Integer _
                                        , ByRef PO_DataList As List(Of gtypFK03Uri) _
                                        , ByRef PO_ErrMsg As String) As Integer

        '戻り値の意味
        'o: 成功 1件以上見つかった
        'o以外: エラー

        Dim WW_ErrMsg As String = ""
        ' Return codes: 0 means the query succeeded, even with zero rows, in which case the list
        ' is empty. 15 means Com01Err.Inv. -255 covers a Nothing list, any other query failure, or
        ' a row conversion error.
        Dim WW_rtn As Integer = -255
        Dim WW_RtnSQL As Com01Def.Com01Err
        Dim WW_SQLstr As String
        Dim WW_Ds As DataSet = Nothing
        Dim WW_Dt As DataTable
        Dim WW_Dr As DataRow
        Dim WW_Struct As gtypFK03Uri = Nothing

        Try
            PO_ErrMsg = ""

            ' This guard is needed because the list is cleared and then filled in place. A Nothing
            ' list gets -255 and a message instead of an exception.
            If (PO_DataList Is Nothing) Then
                PO_ErrMsg = "売上データを設定するリストがNothingです"
                Exit Try
            End If
            ' Clearing before the query means that any failure after this point returns an empty
            ' list, or one holding only the rows added before the error.
            PO_DataList.Clear()
            ' Data number 0 keeps only the slip-number filter. A PI_DenNo of 0 leaves out both
            ' filters and lists every current and history row of the company.
            WW_SQLstr = MakeSqlRead(0, PI_DenNo)

            WW_Ds = New DataSet
            WW_RtnSQL = FK01.gcnnMain.ExecuteAdapter(WW_SQLstr, WW_Ds, "")
            If CInt(WW_RtnSQL) <> 0 Then
                If WW_RtnSQL = Com01Def.Com01Err.Inv Then
                    WW_rtn = 15 '既に削除されている

                    Exit Try

                Else
                    PO_ErrMsg = "売上データ、売上履歴データの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            WW_Dt = WW_Ds.Tables(0)
            ' Rows arrive in the query's order: newest DEN_YMD first, then highest DATA_NO, then
            ' newest MNT_YMD. A current row and its history rows for one data number lie next to
            ' each other only when their DEN_YMD values are equal.
            For WW_ind As Integer = 0 To WW_Dt.Rows.Count - 1
                WW_Dr = WW_Dt.Rows(WW_ind)
                ' SetToStruct re-initializes WW_Struct on every pass, so no value carries over
                ' from the previous row. Because gtypFK03Uri is a structure, Add stores a copy,
                ' and reusing WW_Struct does not change entries already in the list.
                SetToStruct(WW_Dr, WW_Struct)
                PO_DataList.Add(WW_Struct)
            Next
            WW_Dt = Nothing

            WW_rtn = 0

        Catch ex As Exception
            WW_ErrMsg &= ex.Message & Environment.NewLine & Environment.NewLine
            Dim WW_Frame As StackFrame = New StackTrace().GetFrame(0)
            WW_ErrMsg &= WW_Frame.GetMethod().ReflectedType.ToString() & Environment.NewLine
            WW_ErrMsg &= WW_Frame.GetMethod().Name '現在実行中のメソッド名を取得する
            PO_ErrMsg = WW_ErrMsg

        Finally
            Try
                If Not (WW_Ds Is Nothing) Then
                    WW_Ds.Dispose()
                    WW_Ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return WW_rtn
    End Function

    ''' <summary>SQL文の作成(売上データの検索、単複切替有り)</summary>
    ''' <returns>作成したSQL文</returns>
    ''' <param name="PI_DenNo">検索する伝票No.</param>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(ByVal PI_DataNo As Integer _
                                 , ByVal PI_DenNo As Integer _
                                 ) As String
        Dim WW_SQLstr As String = ""
        WW_SQLstr = ""
        ''-------------------------------------------------------
        ''検索条件
        ''-------------------------------------------------------
        WW_SQLstr &= "SELECT "
        ' The outer SELECT wraps the two branches in a derived table named UHA, so the ORDER BY
        ' can sort current and history rows together.
        WW_SQLstr &= " UHA.* "
        WW_SQLstr &= "FROM "
        WW_SQLstr &= " ("
        WW_SQLstr &= "(" '通常データ
        WW_SQLstr &= "SELECT "
        WW_SQLstr &= " UH.KAISYA_CD, "
        WW_SQLstr &= " UH.DATA_NO, "
        WW_SQLstr &= " UH.SETL_YMD, "
        WW_SQLstr &= " UH.MON_SIMYMD, "
        WW_SQLstr &= " UH.DEN_YMD, "
        WW_SQLstr &= " UH.HAIT_YMD, "
        WW_SQLstr &= " UH.NOUKI_YMD, "
        WW_SQLstr &= " UH.TIKU_CD, "
        WW_SQLstr &= " UH.DEN_NO, "
        WW_SQLstr &= " UH.SEQSK_CD, "
        WW_SQLstr &= " UH.TOKSK_CD, "
        WW_SQLstr &= " UH.TOKSK_NM1, "
        WW_SQLstr &= " UH.TOKSK_NM2, "
        WW_SQLstr &= " UH.UNSOU_CD, "
        WW_SQLstr &= " UH.SOUFU_CD, "
        WW_SQLstr &= " UH.KOSUU, "
        WW_SQLstr &= " UH.MAISUU, "
        WW_SQLstr &= " UH.GOTANTOU, "
        WW_SQLstr &= " UH.GENKAKE_FL, "
        WW_SQLstr &= " UH.TAX_PROC_FL, "
        WW_SQLstr &= " UH.JDATA_NO, "
        WW_SQLstr &= " UH.JYU_NO, "
        WW_SQLstr &= " UH.TOKSK_TNO, "
        WW_SQLstr &= " UH.TAN_CD, "
        WW_SQLstr &= " UH.BUKA_CD, "
        WW_SQLstr &= " UH.JIGYOU_CD, "
        WW_SQLstr &= " UH.PROJ_CD, "
        WW_SQLstr &= " UH.KENMEI, "
        WW_SQLstr &= " UH.NOUNYU_CD, "
        WW_SQLstr &= " UH.NOUNYU_NM1, "
        WW_SQLstr &= " UH.NOUNYU_NM2, "
        WW_SQLstr &= " UH.POST_NO, "
        WW_SQLstr &= " UH.ADR1, "
        WW_SQLstr &= " UH.ADR2, "
        WW_SQLstr &= " UH.TELNO, "
        WW_SQLstr &= " UH.SIME_YMD, "
        WW_SQLstr &= " UH.KEIJO_FL, "
        WW_SQLstr &= " UH.TEKI_CD, "
        WW_SQLstr &= " UH.TEKI_NM1, "
        WW_SQLstr &= " UH.TEKI_NM2, "
        WW_SQLstr &= " UH.MEMO, "
        WW_SQLstr &= " UH.CHECK_FL, "
        WW_SQLstr &= " UH.DEN_FL, "
        WW_SQLstr &= " UH.OKURI_FL, "
        WW_SQLstr &= " UH.RABEL_FL, "
        WW_SQLstr &= " UH.TENSO_FL, "
        WW_SQLstr &= " UH.SEIQ_FL, "
        WW_SQLstr &= " UH.TRK_YMD, "
        WW_SQLstr &= " UH.MNT_YMD, "
        WW_SQLstr &= " UH.CHG_YMD, "
        WW_SQLstr &= " UH.INPMAN, "
        WW_SQLstr &= " UH.CNTER, "
        ' Current rows have no LOG_FL column in this query and are given 0. History rows carry
        ' their own LOG_FL, which the filter below limits to 4. The LOG_FL field therefore tells
        ' the two sources apart.
        WW_SQLstr &= " 0 AS LOG_FL, "
        ' The master-table joins are LEFT JOINs, so a code with no master row still returns the
        ' sales row. ISNULL turns the missing name into '', because SetToStruct's CStr cannot
        ' convert a DBNull.
        WW_SQLstr &= " ISNULL(TI.TIKU_NM, '') AS TIKU_NM, "
        WW_SQLstr &= " ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, "
        WW_SQLstr &= " ISNULL(TN.TAN_RM, '') AS TAN_RM, "
        WW_SQLstr &= " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "
        WW_SQLstr &= "FROM "
        WW_SQLstr &= " D11_URI_HD AS UH "
        WW_SQLstr &= " LEFT JOIN M27_TIKU AS TI ON "
        WW_SQLstr &= "  (UH.KAISYA_CD = TI.KAISYA_CD AND "
        WW_SQLstr &= "   UH.TIKU_CD = TI.TIKU_CD) "
        WW_SQLstr &= " LEFT JOIN M32_TOKSK AS TK ON "
        WW_SQLstr &= "  (UH.KAISYA_CD = TK.KAISYA_CD AND "
        WW_SQLstr &= "   UH.TOKSK_CD = TK.TOKSK_CD) "
        WW_SQLstr &= " LEFT JOIN M29_TANTO AS TN ON "
        WW_SQLstr &= "  (UH.KAISYA_CD = TN.KAISYA_CD AND "
        WW_SQLstr &= "   UH.TAN_CD = TN.TAN_CD) "
        WW_SQLstr &= " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        WW_SQLstr &= "  (UH.KAISYA_CD = JG.KAISYA_CD AND "
        WW_SQLstr &= "   UH.JIGYOU_CD = JG.JIGYOU_CD) "
        WW_SQLstr &= "WHERE "
        ' Each optional filter ends in AND, and the company clause always follows, so the WHERE is
        ' always complete. For example, data number 12 and slip number 0 give "WHERE UH.DATA_NO =
        ' 12 AND UH.KAISYA_CD = '...'".
        If PI_DataNo <> 0 Then
            WW_SQLstr &= " UH.DATA_NO = " & PI_DataNo & " AND "
        End If
        If PI_DenNo <> 0 Then
            WW_SQLstr &= " UH.DEN_NO = " & PI_DenNo & " AND "
        End If
        ' The company code has its single quotes doubled before it goes inside a quoted literal.
        ' The two numbers above are integers and are concatenated as they are.
        WW_SQLstr &= " UH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
        WW_SQLstr &= ")"
        ' UNION ALL pairs columns by position, not by name. This branch must list the same columns
        ' in the same order as the one above, or values land under the wrong names in SetToStruct.
        WW_SQLstr &= " UNION ALL "
        WW_SQLstr &= "(" '履歴データ
        WW_SQLstr &= "SELECT "
        WW_SQLstr &= " UHL.KAISYA_CD, "
        WW_SQLstr &= " UHL.DATA_NO, "
        WW_SQLstr &= " UHL.SETL_YMD, "
        WW_SQLstr &= " UHL.MON_SIMYMD, "
        WW_SQLstr &= " UHL.DEN_YMD, "
        WW_SQLstr &= " UHL.HAIT_YMD, "
        WW_SQLstr &= " UHL.NOUKI_YMD, "
        WW_SQLstr &= " UHL.TIKU_CD, "
        WW_SQLstr &= " UHL.DEN_NO, "
        WW_SQLstr &= " UHL.SEQSK_CD, "
        WW_SQLstr &= " UHL.TOKSK_CD, "
        WW_SQLstr &= " UHL.TOKSK_NM1, "
        WW_SQLstr &= " UHL.TOKSK_NM2, "
        WW_SQLstr &= " UHL.UNSOU_CD, "
        WW_SQLstr &= " UHL.SOUFU_CD, "
        WW_SQLstr &= " UHL.KOSUU, "
        WW_SQLstr &= " UHL.MAISUU, "
        WW_SQLstr &= " UHL.GOTANTOU, "
        WW_SQLstr &= " UHL.GENKAKE_FL, "
        WW_SQLstr &= " UHL.TAX_PROC_FL, "
        WW_SQLstr &= " UHL.JDATA_NO, "
        WW_SQLstr &= " UHL.JYU_NO, "
        WW_SQLstr &= " UHL.TOKSK_TNO, "
        WW_SQLstr &= " UHL.TAN_CD, "
        WW_SQLstr &= " UHL.BUKA_CD, "
        WW_SQLstr &= " UHL.JIGYOU_CD, "
        WW_SQLstr &= " UHL.PROJ_CD, "
        WW_SQLstr &= " UHL.KENMEI, "
        WW_SQLstr &= " UHL.NOUNYU_CD, "
        WW_SQLstr &= " UHL.NOUNYU_NM1, "
        WW_SQLstr &= " UHL.NOUNYU_NM2, "
        WW_SQLstr &= " UHL.POST_NO, "
        WW_SQLstr &= " UHL.ADR1, "
        WW_SQLstr &= " UHL.ADR2, "
        WW_SQLstr &= " UHL.TELNO, "
        WW_SQLstr &= " UHL.SIME_YMD, "
        WW_SQLstr &= " UHL.KEIJO_FL, "
        WW_SQLstr &= " UHL.TEKI_CD, "
        WW_SQLstr &= " UHL.TEKI_NM1, "
        WW_SQLstr &= " UHL.TEKI_NM2, "
        WW_SQLstr &= " UHL.MEMO, "
        WW_SQLstr &= " UHL.CHECK_FL, "
        WW_SQLstr &= " UHL.DEN_FL, "
        WW_SQLstr &= " UHL.OKURI_FL, "
        WW_SQLstr &= " UHL.RABEL_FL, "
        WW_SQLstr &= " UHL.TENSO_FL, "
        WW_SQLstr &= " UHL.SEIQ_FL, "
        WW_SQLstr &= " UHL.TRK_YMD, "
        WW_SQLstr &= " UHL.MNT_YMD, "
        WW_SQLstr &= " UHL.CHG_YMD, "
        WW_SQLstr &= " UHL.INPMAN, "
        WW_SQLstr &= " UHL.CNTER, "
        WW_SQLstr &= " UHL.LOG_FL, "
        WW_SQLstr &= " ISNULL(TI.TIKU_NM, '') AS TIKU_NM, "
        WW_SQLstr &= " ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, "
        WW_SQLstr &= " ISNULL(TN.TAN_RM, '') AS TAN_RM, "
        WW_SQLstr &= " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "
        WW_SQLstr &= "FROM "
        ' The history branch joins the same four master tables with the same ISNULL defaults, so
        ' both kinds of row have identical name columns.
        WW_SQLstr &= " DR11_URI_HD_LOG AS UHL "
        WW_SQLstr &= " LEFT JOIN M27_TIKU AS TI ON "
        WW_SQLstr &= "  (UHL.KAISYA_CD = TI.KAISYA_CD AND "
        WW_SQLstr &= "   UHL.TIKU_CD = TI.TIKU_CD) "
        WW_SQLstr &= " LEFT JOIN M32_TOKSK AS TK ON "
        WW_SQLstr &= "  (UHL.KAISYA_CD = TK.KAISYA_CD AND "
        WW_SQLstr &= "   UHL.TOKSK_CD = TK.TOKSK_CD) "
        WW_SQLstr &= " LEFT JOIN M29_TANTO AS TN ON "
        WW_SQLstr &= "  (UHL.KAISYA_CD = TN.KAISYA_CD AND "
        WW_SQLstr &= "   UHL.TAN_CD = TN.TAN_CD) "
        WW_SQLstr &= " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        WW_SQLstr &= "  (UHL.KAISYA_CD = JG.KAISYA_CD AND "
        WW_SQLstr &= "   UHL.JIGYOU_CD = JG.JIGYOU_CD) "
        WW_SQLstr &= "WHERE "
        If PI_DataNo <> 0 Then
            WW_SQLstr &= " UHL.DATA_NO = " & PI_DataNo & " AND "
        End If
        If PI_DenNo <> 0 Then
            WW_SQLstr &= " UHL.DEN_NO = " & PI_DenNo & " AND "
        End If
        ' Only history rows whose LOG_FL is 4 are included. Other history rows never appear in
        ' either read function.
        WW_SQLstr &= " UHL.LOG_FL = " & 4 & " AND "
        WW_SQLstr &= " UHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
        WW_SQLstr &= ")"
        ' The same two filters and the same company are applied to both branches. One call
        ' therefore returns one data number or slip number from both tables at once.
        WW_SQLstr &= " ) AS UHA "
        WW_SQLstr &= "ORDER BY "
        ' For one DATA_NO with equal DEN_YMD, rows come out with the newest MNT_YMD first. A read
        ' of one data number puts the last update first.
        If PI_DataNo <> 0 Then
            WW_SQLstr &= " UHA.MNT_YMD DESC, UHA.DEN_YMD DESC, UHA.DATA_NO DESC "
        Else
            ' A slip-number search lists the newest slip dates first. Within one date, higher data
            ' numbers come first, and MNT_YMD only decides ties between versions of the same data
            ' number.
            WW_SQLstr &= " UHA.DEN_YMD DESC, UHA.DATA_NO DESC, UHA.MNT_YMD DESC "
        End If
        Return WW_SQLstr
    End Function

    ''' <summary>読み込んだDataRowのデータを構造体に設定する</summary>
    ''' <param name="PI_dr">読み込んだDataRow</param>
    ''' <param name="PO_Struct">売上データを読み込んで設定する構造体</param>
    ''' <remarks></remarks>
    Public Sub SetToStruct(ByRef PI_dr As DataRow _
                           , ByRef PO_Struct As gtypFK03Uri)

        ' Resets the whole structure first, so any field whose conversion throws keeps its
        ' Initialize value.
        PO_Struct.Initialize()

        ' Every column is read by name. A NULL in any non-ISNULL column makes CStr, CInt or CDate
        ' throw, and the calling function turns that into -255 with the exception text.
        PO_Struct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim '会社コード
        'D11_URI_HD用項目の読み込み
        PO_Struct.DATA_NO = CInt(PI_dr("DATA_NO")) 'データNo.
        PO_Struct.SETL_YMD = CStr(PI_dr("SETL_YMD")).Trim '支払決済年月日
        PO_Struct.MON_SIMYMD = CStr(PI_dr("MON_SIMYMD")).Trim ' 月末締処理年月日
        PO_Struct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim ' 売上伝票年月日
        PO_Struct.HAIT_YMD = CStr(PI_dr("HAIT_YMD")).Trim '売上配日
        PO_Struct.NOUKI_YMD = CStr(PI_dr("NOUKI_YMD")).Trim '納期年月日
        PO_Struct.TIKU_CD = CStr(PI_dr("TIKU_CD")).Trim '甚コード
        PO_Struct.DEN_NO = CInt(PI_dr("DEN_NO")) '売上日付+No.
        PO_Struct.SEQSK_CD = CStr(PI_dr("SEQSK_CD")).Trim '請求先コード
        PO_Struct.TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim '得意先コード
        PO_Struct.TOKSK_NM1 = CStr(PI_dr("TOKSK_NM1")).Trim '得意先名１
        PO_Struct.TOKSK_NM2 = CStr(PI_dr("TOKSK_NM2")).Trim '得意先名２
        PO_Struct.UNSOU_CD = CStr(PI_dr("UNSOU_CD")).Trim '運送便コード
        PO_Struct.SOUFU_CD = CStr(PI_dr("SOUFU_CD")).Trim '送付先コード
        PO_Struct.KOSUU = CInt(PI_dr("KOSUU")) '個数
        PO_Struct.MAISUU = CInt(PI_dr("MAISUU")) '枚数
        PO_Struct.GOTANTOU = CStr(PI_dr("GOTANTOU")).Trim '御担当
        ' The integer is cast to the enumeration without a range check. A stored value that
        ' matches no member is kept as that bare number.
        PO_Struct.GENKAKE_FL = CType(CInt(PI_dr("GENKAKE_FL")), FKDef.genmGenKakeFl) '現掛区分
        PO_Struct.TAX_PROC_FL = CType(CInt(PI_dr("TAX_PROC_FL")), FKDef.genmTaxProcFl) '消費税処理区分
        PO_Struct.JDATA_NO = CInt(PI_dr("JDATA_NO")) '受注データNo.
        PO_Struct.JYU_NO = CStr(PI_dr("JYU_NO")).Trim '受注No.
        PO_Struct.TOKSK_TNO = CStr(PI_dr("TOKSK_TNO")).Trim '取引先担当者
        PO_Struct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim '従業員コード
        PO_Struct.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim '部課コード
        PO_Struct.JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim '事業所コード
        PO_Struct.PROJ_CD = CStr(PI_dr("PROJ_CD")).Trim 'プロジェクトコード
        PO_Struct.KENMEI = CStr(PI_dr("KENMEI")).Trim '件名
        PO_Struct.NOUNYU_CD = CStr(PI_dr("NOUNYU_CD")).Trim '納入先コード
        PO_Struct.NOUNYU_NM1 = CStr(PI_dr("NOUNYU_NM1")).Trim '納入先名１
        PO_Struct.NOUNYU_NM2 = CStr(PI_dr("NOUNYU_NM2")).Trim '納入先名２
        PO_Struct.POST_NO = CStr(PI_dr("POST_NO")).Trim '郵便番号
        PO_Struct.ADR1 = CStr(PI_dr("ADR1")).Trim '住所１
        PO_Struct.ADR2 = CStr(PI_dr("ADR2")).Trim '住所２
        PO_Struct.TELNO = CStr(PI_dr("TELNO")).Trim '電話番号
        PO_Struct.SIME_YMD = CStr(PI_dr("SIME_YMD")).Trim '締処理年月日
        PO_Struct.KEIJO_FL = CType(CInt(PI_dr("KEIJO_FL")), FKDef.genmKeijoFl) '計上済区分
        PO_Struct.TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim '摘要コード
        PO_Struct.TEKI_NM1 = CStr(PI_dr("TEKI_NM1")).Trim '摘要名１
        PO_Struct.TEKI_NM2 = CStr(PI_dr("TEKI_NM2")).Trim '摘要名２
        PO_Struct.MEMO = CStr(PI_dr("MEMO")).Trim '備考
        PO_Struct.CHECK_FL = CInt(PI_dr("CHECK_FL")) 'チェックマーク
        PO_Struct.DEN_FL = CInt(PI_dr("DEN_FL")) '伝票発行
        PO_Struct.OKURI_FL = CInt(PI_dr("OKURI_FL")) '送り状発行
        PO_Struct.RABEL_FL = CInt(PI_dr("RABEL_FL")) 'ラベル発行
        PO_Struct.TENSO_FL = CType(CInt(PI_dr("TENSO_FL")), FKDef.genmTensoFl) '転送処理区分
        PO_Struct.SEIQ_FL = CInt(PI_dr("SEIQ_FL")) '請求発行済区分
        ' All three timestamps become text in a fixed 19-character yyyy/MM/dd HH:mm:ss form, using
        ' the invariant culture. The string is the same on any machine, so the values can be
        ' compared as text.
        PO_Struct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo) '登録年月日時刻
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo) '前更新年月日時刻
        PO_Struct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo) '更新年月日時刻
        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim ' 入力者
        PO_Struct.CNTER = CInt(PI_dr("CNTER")) 'カウンタ
        ' This is 0 for a row from the current table and 4 for a history row, taken from the two
        ' branches of MakeSqlRead's query.
        PO_Struct.LOG_FL = CType(CInt(PI_dr("LOG_FL")), FKDef.genmLogKbn) 'ログ区分
        'ファイルから読み込んで設定する項目
        PO_Struct.TIKU_NM = CStr(PI_dr("TIKU_NM")).Trim
        PO_Struct.TOKSK_RM = CStr(PI_dr("TOKSK_RM")).Trim
        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim
        PO_Struct.JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim
    End Sub
End Module
