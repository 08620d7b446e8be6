Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO

Partial Public Module FK01

    '操作ログファイルの接頭辞
    Public Const GC_PREFIX_OPE_LOG As String = "Ope"
    'ShowWindowの表示状態
    Private Const SW_SHOWMINIMIZED As Integer = 2
    ''' <summary>
    ''' Win32 ShowWindow values. When another process's window is minimized (2), this value (9) is
    ''' written into its placement so that the window comes back at its previous size and position.
    ''' </summary>
    Private Const SW_RESTORE As Integer = 9

    ''' <summary>
    ''' 会社マスタから会社名、会社略名を取得する
    ''' </summary>
    ''' <param name="PO_ErrMsg">失敗の場合、エラーメッセージが設定される</param>
    ''' <returns>0:正常 それ以外:異常</returns>
    Public Function FK01_SetKaisyaNm(ByRef PO_ErrMsg As String) As Integer
        ' Starts as Nothing so the Finally block disposes the DataSet only if ExecuteAdapter
        ' actually created one.
        Dim ds As DataSet = Nothing
        Dim typErrInfo As Com01Def.Com01Err
        Try
            PO_ErrMsg = ""
            ' The company code is sent as a parameter. The result code separates "no such row"
            ' (Inv) from a read failure, and each gets its own message.
            typErrInfo = gcnnMain.ExecuteAdapter("SELECT KAISYA_NM, KAISYA_RM FROM M02_KAISYA WHERE KAISYA_CD = @KAISYA_CD", ds, "", _
                                                 New SqlParameter() {New SqlParameter("@KAISYA_CD", gstrKaiCd)})
            If typErrInfo = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "会社マスタにデータがありません。(会社コード：" & gstrKaiCd & ")"
                Return -255
            ElseIf typErrInfo <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "会社マスタの読み込みに失敗しました。" & vbCrLf & gcnnMain.ErrorMessage
                Return -255
            End If
            ' Only the first row is read, and the names are trimmed before they go into the
            ' globals. Inv has already returned, so this point is reached only when a row exists.
            gstrKaiMei = Trim(ds.Tables(0).Rows(0).Item("KAISYA_NM").ToString)
            gstrKaiRyk = Trim(ds.Tables(0).Rows(0).Item("KAISYA_RM").ToString)
            Return 0
        Catch ex As Exception
            ' Any unexpected exception becomes the message text. The caller gets the same -255 as
            ' for a database error, so it cannot tell the two apart by the return value.
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            ' Runs on every exit path, including the early Returns, so the DataSet is released
            ' whether or not a row was found.
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' 操作ログを出力する(ログフォルダの Ope_yyyyMM.log)
    ''' </summary>
    ''' <param name="PI_Syori">処理(起動、終了、登録、出力...)</param>
    ''' <param name="PI_Naiyou">内容</param>
    Public Sub FK01_WriteOpeLog(ByVal PI_Syori As String, Optional ByVal PI_Naiyou As String = "")
        Dim strFilePath As String = ""
        Try
            ' The invariant culture keeps the yyyyMM part in Gregorian ASCII digits, so each
            ' calendar month gets one file named Ope_ + year + two-digit month + .log. If the path
            ' cannot be built, nothing is logged.
            If Com05_PathBuild(gstrMyLogDirNm, GC_PREFIX_OPE_LOG & "_" & Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & ".log", strFilePath) <> 0 Then
                Exit Sub
            End If
            ' Append mode creates the file if needed and adds to the end. The Using block closes
            ' the file after each line, so no handle is held between calls.
            Using sw As New StreamWriter(strFilePath, True)
                ' Writes one tab-separated line per call, in this column order: timestamp,
                ' company, input person, terminal, program ID, action, detail. An omitted detail
                ' gives a trailing empty column.
                sw.WriteLine(Now.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) & vbTab & gstrKaiCd & vbTab & gstrInpMan & vbTab & gstrTanmatu & vbTab & gstrPgID & vbTab & PI_Syori & vbTab & PI_Naiyou)
            End Using
        Catch ex As Exception
            'エラーは発生させない。
        End Try
    End Sub

    ''' <summary>
    ''' 起動中プログラムにウィンドウハンドルを登録する(メインメニューが起動完了を確認する)
    ''' </summary>
    ''' <returns>0:正常 -255:異常</returns>
    Public Function FK01_UpdateActivePG(ByVal PI_PgId As String, ByVal PI_Handle As IntPtr, ByRef PO_ErrMsg As String) As Integer
        Dim intCnt As Integer
        Try
            PO_ErrMsg = ""
            ' Terminals with the no-licence ID do not take part in the active-program table, so
            ' the method reports success without touching the database.
            If gstrTanmatu = GC_NO_LICENCE_TANMATU_ID Then Return 0
            ' Updates the row that already exists for company, terminal and program; it never
            ' inserts. The handle is stored as a 64-bit number so it fits on both 32- and 64-bit
            ' processes.
            If gcnnMain.RunSql("UPDATE C14_ACTIVE_PG SET HWND = @HWND, MNT_YMD = GETDATE() WHERE KAISYA_CD = @KAISYA_CD AND TANID = @TANID AND PG_ID = @PG_ID", intCnt, _
                               New SqlParameter() {New SqlParameter("@HWND", PI_Handle.ToInt64), New SqlParameter("@KAISYA_CD", gstrKaiCd), _
                                                   New SqlParameter("@TANID", gstrTanmatu), New SqlParameter("@PG_ID", Trim(PI_PgId))}) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "起動PGテーブルの更新に失敗しました。"
                Return -255
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 表示中のプログラムを調べる(PI_PgIdが空白なら、この端末のいずれかのプログラム)
    ''' </summary>
    ''' <param name="PO_Handle">表示中のプログラムのウィンドウハンドル</param>
    ''' <returns>0:表示中でない 15:表示中 -255:異常</returns>
    Public Function FK01_FncCheckHyojiPG(ByVal PI_PgId As String, ByRef PO_Handle As IntPtr, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        Dim strSQL As String
        Dim typErrInfo As Com01Def.Com01Err
        Try
            PO_ErrMsg = ""
            PO_Handle = IntPtr.Zero
            ' The HWND <> 0 condition skips rows that are registered but have no window handle
            ' recorded yet, so such programs are not treated as shown.
            strSQL = "SELECT HWND FROM C14_ACTIVE_PG WHERE HWND <> 0 AND KAISYA_CD = @KAISYA_CD AND TANID = @TANID"
            ' With a blank program ID, no PG_ID filter is added, so any program of this company on
            ' this terminal counts. The @PG_ID parameter is still supplied but is not referenced.
            If Trim(PI_PgId) <> "" Then strSQL &= " AND PG_ID = @PG_ID"
            typErrInfo = gcnnMain.ExecuteAdapter(strSQL, ds, "", _
                                                 New SqlParameter() {New SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlParameter("@TANID", gstrTanmatu), _
                                                                     New SqlParameter("@PG_ID", Trim(PI_PgId))})
            ' Inv, meaning no matching row, is the normal "not shown" result; PO_Handle stays
            ' IntPtr.Zero.
            If typErrInfo = Com01Def.Com01Err.Inv Then Return 0
            If typErrInfo <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Return -255
            End If
            ' Reads the first returned row back through CLng, the reverse of the ToInt64 used when
            ' the handle was stored.
            PO_Handle = New IntPtr(CLng(ds.Tables(0).Rows(0).Item("HWND")))
            Return 15
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' ウィンドウを前面に表示する
    ''' </summary>
    ''' <returns>0:正常 -255:異常</returns>
    Public Function FK01_FncToTopGamen(ByRef PI_Handle As IntPtr, ByRef PO_ErrMsg As String) As Integer
        ' The message is cleared before the Try block because every path in this method returns 0.
        PO_ErrMsg = ""
        Try
            'このプロセスのフォームならフォームとして前面に出す
            For Each frm As Form In Application.OpenForms
                ' IsHandleCreated is checked first because reading Handle on a form without one
                ' would create a new window handle just for the comparison.
                If frm.IsHandleCreated AndAlso frm.Handle = PI_Handle Then
                    ' A minimized form must be restored first, or BringToFront and Activate would
                    ' leave it on the taskbar.
                    If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
                    frm.BringToFront()
                    frm.Activate()
                    Return 0
                End If
            Next
            '他のプロセスのウィンドウ
            Dim wp As New WINDOWPLACEMENT
            ' GetWindowPlacement requires the length field to hold the structure size before the
            ' call.
            wp.length = System.Runtime.InteropServices.Marshal.SizeOf(wp)
            ' A non-zero return means the placement was read. Only a minimized window is restored;
            ' maximized or normal windows keep their state.
            If GetWindowPlacement(PI_Handle, wp) <> 0 AndAlso wp.showCmd = SW_SHOWMINIMIZED Then
                wp.showCmd = SW_RESTORE
                SetWindowPlacement(PI_Handle, wp)
            End If
            ' Raises the window in the z-order first, then asks for it to become the foreground
            ' window.
            BringWindowToTop(PI_Handle)
            SetForegroundWindow(PI_Handle)
            Return 0
        Catch ex As Exception
            'ウィンドウ操作のAPIが使用できない環境では前面表示を行わない
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' ウィンドウを前面に表示する(呼び出し元の画面など、値渡しのハンドル)
    ''' </summary>
    Public Function FK01_FncToTopGamenEx(ByVal PI_Handle As IntPtr, ByRef PO_ErrMsg As String) As Integer
        ' This wrapper takes the handle by value, so callers can pass an expression such as a
        ' form's Handle property and FK01_FncToTopGamen cannot change the caller's variable.
        Return FK01_FncToTopGamen(PI_Handle, PO_ErrMsg)
    End Function

    '******************************************************************************************
    ' 以下、呼び出し元が使用している FK01 のメンバー(運用設定、機能設定、書式、単品マスタの現在倉庫)
    '******************************************************************************************

    '--- 運用設定マスタ(C15_UNYO PG_ID='' TAN_CD='')から FK01_GetUnyoInfoComm で読む設定(キーはコメントの括弧内)
    ''' <summary>寸法３を使用する(USE_SUNPOU_3)</summary>
    Public gunyUSE_SUNPOU_3 As FKDef.genmKyokaKbn
    ''' <summary>公差を使用する(USE_KOUSA)</summary>
    Public gunyUSE_KOUSA As FKDef.genmKyokaKbn
    ''' <summary>WebReportオプション(WR_OPTION: 運用設定画面が書くキー)</summary>
    Public gunyWEB_REPORT_OPTION As FKDef.genmWebReportOption
    ''' <summary>WebReport契約者ID(WR_KEIYAKU_ID)</summary>
    Public gunyWR_KEIYAKU_ID As String
    ''' <summary>検収から直接売上を作成する(KENSYU_DIRECT_URI)</summary>
    Public gunyKENSYU_DIRECT_URI As FKDef.genmKyokaKbn
    ''' <summary>伝票の表示設定を担当者ごとに持つ(HYOJI_SETTEI_TANTO)</summary>
    Public gunyHYOJI_SETTEI_TANTO As FKDef.genmKyokaKbn
    ''' <summary>検収で整備済数量を入力する(KENSYU_SEIBI_SUMI_SUR)</summary>
    Public gunyKENSYU_SEIBI_SUMI_SUR As FKDef.genmKyokaKbn
    ''' <summary>検収の検収日を空白で始める(KENSYU_INIT_KENSYU_YMD_BLANK)</summary>
    Public gunyKENSYU_INIT_KENSYU_YMD_BLANK As FKDef.genmKyokaKbn
    ''' <summary>検索画面の抜粋を前方一致の初期値にする(KNSK_SIYO_HAJIMARU 0/1)</summary>
    Public gunyKNSK_SIYO_HAJIMARU As Boolean
    ''' <summary>伝票検索画面を開いた時に検索する(DENPYO_KENSAKU_INIT_ON)</summary>
    Public gunyDENPYO_KENSAKU_INIT_ON As FKDef.genmKyokaKbn
    ''' <summary>伝票検索の開始日(今月1日からの月数: -1,-2,-3)(DEN_SEARCH_DEFAULT_YMD)</summary>
    Public gunyDEN_SEARCH_DEFAULT_YMD As Integer
    ''' <summary>日割単価の端数処理(0:単価/30を表示桁で丸める それ以外:丸めない)(HIWARI_TNK_HSU_HOU)</summary>
    Public gunyHIWARI_TNK_HSU_HOU As Integer
    ''' <summary>FB引落入金オプション(0:なし 1:あり)(FB_HIKI_NYUKIN_OPTION)</summary>
    Public gunyFB_HIKI_NYUKIN_OPTION As Integer
    ''' <summary>ラベルプリンタを使用する(0:しない 1:する)(USE_LABEL_PRINTER)</summary>
    Public gunyUSE_LABEL_PRINTER As Integer
    ''' <summary>社内整備１～３の名称(空白は使用しない)(SYANAI_SEIBI1_TITLE～SYANAI_SEIBI3_TITLE)</summary>
    Public gstrSYANAI_SEIBI1_TITLE As String
    ''' <summary>
    ''' Same rule as the first title: blank means this in-house maintenance item is not used.
    ''' </summary>
    Public gstrSYANAI_SEIBI2_TITLE As String
    Public gstrSYANAI_SEIBI3_TITLE As String
    ''' <summary>整備商品コード(SEIBI_HIN_CD)</summary>
    Public gstrSEIBI_HIN_CD As String
    ''' <summary>商品画像のフォルダ(HIN_GAZO_DIR、既定は Img フォルダ)</summary>
    Public gstrHIN_GAZO_DIR As String

    '--- 機能運用設定(C15_UNYO PG_ID='Kinou')から FK01_GetKinou で読む設定
    ''' <summary>生産伝票_工程行を入力する(PRD_INPUT_KOU_ROW)</summary>
    Public gkinoPRD_INPUT_KOU_ROW As Boolean
    ''' <summary>生産伝票_入庫行を入力する(PRD_INPUT_NYU_ROW)</summary>
    Public gkinoPRD_INPUT_NYU_ROW As Boolean
    ''' <summary>生産伝票_有効在庫引当デフォルト(PRD_PRIORITY_YUKOZAIKO)</summary>
    Public gkinoPRD_PRIORITY_YUKOZAIKO As Boolean

    ''' <summary>公差の表示書式(公差は小数３桁: S9.3)</summary>
    Public gstrFmtKousaSyosuDisp As String = "#,##0." & New String("0"c, 3)

    ''' <summary>整備売上入力(D57)のプログラムID(更新PG_IDとして記録)</summary>
    Public Const FORMID_D57 As String = "D57"

    ''' <summary>
    ''' Holds the input-person code whose role was last loaded. Nothing means no role has been
    ''' loaded yet.
    ''' </summary>
    Private m_strInpYakuTanCd As String = Nothing
    Private m_strInpYaku As String = ""

    ''' <summary>
    ''' 入力担当者の役(FKDef.genmYaku の値)。運用設定マスタの担当者別の行
    ''' (PG_ID='' TAN_CD=担当者コード UNYO_KEY='YAKU')から読む。行がなければ None(他事業所の入力不可)。
    ''' </summary>
    Public ReadOnly Property gstrInpYaku As String
        Get
            ' The role is read again only when nothing is cached or gstrInpMan has changed since
            ' the last read, so repeated property reads do not query the database.
            If m_strInpYakuTanCd Is Nothing OrElse m_strInpYakuTanCd <> gstrInpMan Then
                Dim strErrMsg As String = ""
                ' If the read fails or the stored value is blank, the role falls back to the
                ' numeric text of genmYaku.None instead of raising an error.
                If FK01_GetUnyoInfoOne("", gstrInpMan, "YAKU", m_strInpYaku, strErrMsg) <> 0 OrElse Trim(m_strInpYaku) = "" Then
                    m_strInpYaku = CInt(FKDef.genmYaku.None).ToString
                End If
                ' The code is recorded even after a fallback, so a person without a role row is
                ' not re-queried on every access.
                m_strInpYakuTanCd = gstrInpMan
            End If
            ' Trimmed on return because the cached value keeps whatever padding the setting row
            ' had.
            Return Trim(m_strInpYaku)
        End Get
    End Property

    ''' <summary>
    ''' 単品マスタ(M57_TANPIN)の現在倉庫(SOUKO_CD_NOW)を倉庫別商品累計(R31_SOUKO_HIN、管理No=明細の規格)から求め直す。
    ''' 累計がなければ登録時の倉庫、累計の残数が正の倉庫(複数なら入出庫日の新しい方)、どこにも残っていなければ空白。
    ''' </summary>
    ''' <param name="PI_HinCd">商品コード(空白なら会社の全単品)</param>
    ''' <param name="PI_KanriNo">管理No(明細の規格)</param>
    ''' <param name="PI_DenNm">呼び出し元の伝票名(メッセージ用)</param>
    ''' <param name="PI_DataNo">呼び出し元の伝票のデータNo(メッセージ用)</param>
    ''' <returns>0:正常 -255:異常</returns>
    Public Function FK01_Update_M57_TANPIN_SoukoNow(ByVal PI_HinCd As String, ByVal PI_KanriNo As String, ByRef PO_ErrMsg As String, _
                                                    ByVal PI_DenNm As String, ByVal PI_DataNo As Integer) As Integer
        ' Correlated WHERE clause shared by both subqueries. It ties each R31 row to the current
        ' M57 row by company, product and management number.
        Const C_R31_WHERE As String = " FROM R31_SOUKO_HIN AS R31 WHERE R31.KAISYA_CD = M57_TANPIN.KAISYA_CD AND R31.HIN_CD = M57_TANPIN.HIN_CD AND R31.KANRI_NO = M57_TANPIN.KANRI_NO "
        Dim strSQL As String
        Try
            PO_ErrMsg = ""
            ' Example: the unit has R31 rows for warehouse A (+1, -1, total 0) and warehouse B
            ' (+1). Only B has a positive total, so SOUKO_CD_NOW becomes B. If A and B both had
            ' positive totals, the one with the later maximum INOUT_YMD wins. With no positive
            ' total anywhere, ISNULL gives ''.
            strSQL = "UPDATE M57_TANPIN SET SOUKO_CD_NOW = CASE WHEN NOT EXISTS (SELECT *" & C_R31_WHERE & ") THEN SOUKO_CD " & _
                     "ELSE ISNULL((SELECT TOP 1 R31.SOUKO_CD" & C_R31_WHERE & "GROUP BY R31.SOUKO_CD HAVING SUM(R31.SUR) > 0 ORDER BY MAX(R31.INOUT_YMD) DESC), '') END " & _
                     "WHERE KAISYA_CD = @KAISYA_CD"
            ' With a blank product code, no product filter is added, so every unit of the company
            ' is recalculated and PI_KanriNo is ignored.
            If Trim(PI_HinCd) <> "" Then strSQL &= " AND HIN_CD = @HIN_CD AND KANRI_NO = @KANRI_NO"
            If gcnnMain.RunSql(strSQL, 0, New SqlParameter() {New SqlParameter("@KAISYA_CD", gstrKaiCd), _
                                                             New SqlParameter("@HIN_CD", Trim(PI_HinCd)), New SqlParameter("@KANRI_NO", Trim(PI_KanriNo))}) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "単品マスタの現在倉庫の更新に失敗しました。" & vbCrLf
                ' The message names the calling slip and its data number when one is given;
                ' otherwise it names the product and management number.
                If PI_DenNm <> "" Then
                    PO_ErrMsg &= "(" & PI_DenNm & "　データNo[" & PI_DataNo & "])"
                Else
                    PO_ErrMsg &= "(商品コード[" & Trim(PI_HinCd) & "]　管理No[" & Trim(PI_KanriNo) & "])"
                End If
                Return -255
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 検収の登録・修正後に単品マスタの現在倉庫を求め直す(検収から外れた明細の単品もあるため全単品)
    ''' </summary>
    ''' <returns>0:正常 -255:異常</returns>
    Public Function FK01_Update_M57_TANPIN_SoukoNow_Kensyu(ByVal PI_KensyuDataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Passes a blank product code on purpose, so every unit of the company is recalculated.
        Return FK01_Update_M57_TANPIN_SoukoNow("", "", PO_ErrMsg, "検収", PI_KensyuDataNo)
    End Function

    ''' <summary>
    ''' 曜日名(月～日)から曜日番号(91:月 ～ 97:日)の曜日までの日数(0～6)。不明な番号は0
    ''' </summary>
    Private Function FK01_GetDateGap_Youbi_and_YoubiNo(ByVal PI_KijyunYoubi As String, ByVal PI_TargetYoubiNo As String) As Integer
        ' Val turns non-numeric text into 0, giving an index of -91, which the range check then
        ' rejects. For example, "93" gives index 2, the third day in the string below.
        Dim intIdx As Integer = CInt(Val(PI_TargetYoubiNo)) - 91
        If intIdx < 0 OrElse intIdx > 6 Then Return 0
        ' Converts the number to the matching single-character day name and lets the day-name
        ' overload work out the gap.
        Return FK01_GetDateGap_Youbi_and_Youbi(PI_KijyunYoubi, "月火水木金土日".Substring(intIdx, 1))
    End Function

    ''' <summary>
    ''' FAQページ(マニュアルフォルダの FAQ.htm)のURL。バージョンNoと利用者IDを問い合わせ文字列で渡す
    ''' </summary>
    Public Function GetFAQ_Url(ByVal PI_VerNo As String, ByVal PI_UserId As String) As String
        Dim strPath As String = ""
        ' If the manual path cannot be built, an empty string is returned instead of a URL.
        If Com05_PathBuild(gstrManualDirNm, "FAQ.htm", strPath) <> 0 Then Return ""
        Return "file:///" & strPath.Replace("\", "/").TrimStart("/"c) & "?ver=" & Uri.EscapeDataString(Trim(PI_VerNo)) & "&user=" & Uri.EscapeDataString(Trim(PI_UserId))
    End Function

    '加工指示のリマークス見出し(運用設定 KAKOU_REMARKS_1_TITLE～KAKOU_REMARKS_12_TITLE)
    Public gstrKAKOU_REMARKS_1_TITLE As String = ""
    ''' <summary>
    ''' Like the first title, every heading defaults to an empty string rather than Nothing, so an
    ''' unset heading reads as blank.
    ''' </summary>
    Public gstrKAKOU_REMARKS_2_TITLE As String = ""
    Public gstrKAKOU_REMARKS_3_TITLE As String = ""
    Public gstrKAKOU_REMARKS_4_TITLE As String = ""
    Public gstrKAKOU_REMARKS_5_TITLE As String = ""
    Public gstrKAKOU_REMARKS_6_TITLE As String = ""
    Public gstrKAKOU_REMARKS_7_TITLE As String = ""
    Public gstrKAKOU_REMARKS_8_TITLE As String = ""
    Public gstrKAKOU_REMARKS_9_TITLE As String = ""
    Public gstrKAKOU_REMARKS_10_TITLE As String = ""
    Public gstrKAKOU_REMARKS_11_TITLE As String = ""
    Public gstrKAKOU_REMARKS_12_TITLE As String = ""

End Module
