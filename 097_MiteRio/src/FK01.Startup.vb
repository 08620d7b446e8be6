Option Strict Off
Option Explicit On

Partial Public Module FK01
    ''' <summary>
    ''' Reads the start-up arguments or clears them, builds and creates the working folders and
    ''' per-terminal subfolders, sets default colours, opens the main DB settings, then loads
    ''' permissions, fiscal dates and program data. Returns 0 on success or -255 with PO_ErrMsg set.
    ''' </summary>
    Public Function FK01_Initialize(ByVal PI_ParamCheck As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim IntRet As Integer
        Dim strArgs() As String
        Dim intArgCnt As Integer
        Dim intIdx As Integer
        ' Stays -255 on every early exit and in the Catch; it becomes 0 only after all steps have
        ' passed.
        Dim IntResult As Integer = -255
        '
        Try
            ' Cleared first because many later failure paths return without writing a message, for
            ' example the FK02_Search_Tanto branch when its code is not 15.
            PO_ErrMsg = ""
            '
            '-追加パラメータを初期化
            ReDim gstrAddParam(0)
            '
            '=====================================================================================
            '共通モジュールの使用のため、準備

            '-共通クラスを生成し、クラス変数に格納(変数は常に使用可能としておく)
            gcnnMain = New Com01
            '=====================================================================================
            '=====================================================================================
            'プログラム引数(文字列配列）のチェック
            'パラメータは必須となり、なくてはいけない
            '開始プログラム名
            '会社コード
            '担当者コード
            '端末ID
            '端末名
            '追加パラメータ...
            '=====================================================================================
            '-グローバル変数をクリアー
            If PI_ParamCheck = True Then
                ' With PI_ParamCheck True, every session global is reset before the arguments are
                ' read, so values from an earlier call cannot leak into this one.
                gstrKaiCd = ""                  '会社コード(必須)
                gstrSetlYmd = ""                '決算年月日(必須)
                gstrSyoriYmd = ""               '処理年月(必須)
                gstrSyoriYear = ""
                gstrSyoriMonth = ""
                gstrSyoriDay = ""

                gstrInpMan = ""                 '担当者コード(必須)
                gstrTanmatu = ""                '端末ID(必須)
                gstrTanmatuName = ""            '両方とも必須パラメータ
                glngMainMenu_hWnd = 0           'MainMenuのハンドル(任意)

                gstrInpBuka = ""
                gstrInpJigyou = ""

                '-プログラム引数の取得
                strArgs = Environment.GetCommandLineArgs()
                ' GetCommandLineArgs puts the executable path at index 0, so intArgCnt is the
                ' number of real arguments. For example, "exe A B C D" gives a length of 5 and a
                ' count of 4.
                intArgCnt = strArgs.Length - 1
                ' Company code, person code, terminal ID and terminal name are positional and all
                ' required; fewer than four arguments stops start-up.
                If intArgCnt < 4 Then
                    PO_ErrMsg = "メインメニューから起動して下さい。"
                    Return IntResult
                End If
                gstrKaiCd = strArgs(1)
                gstrInpMan = strArgs(2)
                gstrTanmatu = strArgs(3)
                gstrTanmatuName = strArgs(4)
                ' Resets the extra parameters so that only this launch's arguments remain when
                ' there are exactly four.
                ReDim gstrAddParam(0)
                If intArgCnt > 4 Then
                    ReDim gstrAddParam(intArgCnt - 4)
                    ' Extra arguments fill the array from index 1, and index 0 stays empty. With 6
                    ' arguments, ReDim(2) is called and slots 1 and 2 receive strArgs(5) and
                    ' strArgs(6).
                    For intIdx = 1 To intArgCnt - 4
                        gstrAddParam(intIdx) = strArgs(intIdx + 4)
                    Next
                End If
            Else
                ' Without the argument check, gstrTanmatu and gstrTanmatuName are not cleared, so
                ' the per-terminal folder names built later use whatever values they already hold.
                gstrKaiCd = ""                  '会社コード(必須)
                gstrSetlYmd = ""                '決算年月日(必須)
                gstrSyoriYmd = ""               '処理年月(必須)
                gstrSyoriYear = ""
                gstrSyoriMonth = ""
                gstrSyoriDay = ""
                gstrInpMan = ""                 '担当者コード(必須)
                glngMainMenu_hWnd = 0           'MainMenuのハンドル(任意)

                gstrInpBuka = ""
                gstrInpJigyou = ""
            End If
            ' This sets the full permission mask before any database access. Any other code starts
            ' at 0 and can only gain rights through FK01_GetKengen further down.
            If gstrInpMan = "9999" Then '※便宜上、担当者コードが9999の時は、システム管理者とする。
                glngKyokaKbn = GC_KENGEN_MASK_ALL
            Else
                glngKyokaKbn = 0  'FK01_GetKengenで取得
            End If
            '
            '-実行パス取得
            '宣言は基本Moduleにて
            '
            IntRet = Com05.Com05_PathSeparate(Application.StartupPath, gstrDirNm, "")
            ' gstrDirNm comes from the executable's start-up path and is the base for every folder
            ' built below, so a failure here aborts start-up.
            If IntRet <> 0 Then
                PO_ErrMsg = "基本フォルダの設定に失敗しました。"
                Return IntResult
            End If
            '実行パスの設定
            '宣言は基本Moduleにて
            IntRet = Com05.Com05_PathBuild(gstrDirNm, GC_AVI_FOLDERNM, gstrAviDirNm)
            ' Each folder step checks for a nonzero return and exits at once with its own message.
            ' Later paths depend on the earlier ones, so the order must be kept.
            If IntRet <> 0 Then
                PO_ErrMsg = "動画ファイルのフォルダ設定に失敗しました。"
                Return IntResult
            End If
            IntRet = Com05.Com05_PathBuild(gstrDirNm, GC_VBEXE_FOLDERNM, gstrExeDirNm)
            If IntRet <> 0 Then
                PO_ErrMsg = "実行形式ファイルのフォルダ設定に失敗しました。"
                Return IntResult
            End If
            '
            '※Logを残す場所は、Errとともに、個人の経歴が残るので、個人のフォルダとする※
            'エラーログファイルのフォルダ
            IntRet = Com05.Com05_PathBuild(gstrDirNm, GC_ERRLOG_FOLDERNM, gstrLogDirNm)
            If IntRet <> 0 Then
                PO_ErrMsg = "ログファイルのフォルダ設定に失敗しました。"
                Return IntResult
            End If

            ' The shared log folder is created before the per-terminal log folder is built inside
            ' it.
            IntRet = Com05.Com05_CheckFolderExist(gstrLogDirNm, True)
            If IntRet <> 0 Then
                PO_ErrMsg = "フォルダ（" + gstrLogDirNm + "）の作成に失敗しました。"
                Return IntResult
            End If

            ' The log folder is split by terminal name, so each terminal writes its logs under its
            ' own subfolder.
            IntRet = Com05.Com05_PathBuild(gstrLogDirNm, gstrTanmatuName, gstrMyLogDirNm)
            If IntRet <> 0 Then
                PO_ErrMsg = "ログファイルのフォルダ設定に失敗しました。"
                Return IntResult
            End If

            IntRet = Com05.Com05_CheckFolderExist(gstrMyLogDirNm, True)
            If IntRet <> 0 Then
                PO_ErrMsg = "フォルダ（" + gstrMyLogDirNm + "）の作成に失敗しました。"
                Return IntResult
            End If

            '-各フォルダ設定
            '画像ファイルのフォルダ
            IntRet = Com05.Com05_PathBuild(gstrDirNm, GC_IMAGE_FOLDERNM, gstrImgDirNm)
            ' The image, settings, Excel and skin paths are only built and are not created here;
            ' only the log, per-terminal, temp and manual folders go through CheckFolderExist.
            If IntRet <> 0 Then
                PO_ErrMsg = "画像ファイルのフォルダ設定に失敗しました。"
                Return IntResult
            End If
            'フォルダの作成必要なし
            '設定情報ファイルのフォルダ
            IntRet = Com05.Com05_PathBuild(gstrDirNm, GC_REGIST_FOLDERNM, gstrRegDirNm)
            If IntRet <> 0 Then
                PO_ErrMsg = "設定情報ファイルのフォルダ設定に失敗しました。"
                Return IntResult
            End If
            '-追加設定情報取得
            '共通スキンファイルの格納場所のログインID・PWD（プログラムには持たない）
            Com05.Com05_IniGet(gstrRegDirNm & "\" & "ExtraConfig.ini", "FTP", "LoginUser", gstrFtpLoginUser)
            ' The return codes of both FTP reads are ignored, so a missing key leaves these
            ' globals as they were.
            Com05.Com05_IniGet(gstrRegDirNm & "\" & "ExtraConfig.ini", "FTP", "LoginPass", gstrFtpLoginPass)
            Dim strCommonRegDir As String = ""
            ' All three settings are read from ExtraConfig.ini in the default settings folder,
            ' before any override below can change gstrRegDirNm.
            IntRet = Com05.Com05_IniGet(gstrRegDirNm & "\" & "ExtraConfig.ini", "Path", "CommonRegDir", strCommonRegDir)
            ' The override applies only when the read succeeds and gives a non-empty path. From
            ' then on, the per-terminal settings folder, both ini files and MainDB.udl are
            ' resolved under the shared folder.
            If IntRet = 0 And strCommonRegDir <> "" Then
                '設定されている場合、フォルダパスを更新
                gstrRegDirNm = strCommonRegDir
            End If
            'フォルダの作成必要なし

            '-使用中
            IntRet = Com05.Com05_PathBuild(gstrRegDirNm, gstrTanmatuName, gstrMyRegDirNm)
            ' The per-terminal settings folder is built from the possibly overridden gstrRegDirNm
            ' and created if needed.
            If IntRet <> 0 Then
                PO_ErrMsg = "設定情報ファイルのフォルダ設定に失敗しました。"
                Return IntResult
            End If

            IntRet = Com05.Com05_CheckFolderExist(gstrMyRegDirNm, True)
            If IntRet <> 0 Then
                PO_ErrMsg = "フォルダ（" + gstrMyRegDirNm + "）の作成に失敗しました。"
                Return IntResult
            End If
            '一時ファイルのフォルダ
            '★個人の経歴が残らいようフォルダを分ける★
            IntRet = Com05.Com05_PathBuild(gstrDirNm, GC_TEMP_FOLDERNM, gstrTmpDirNm)
            ' The temp folder also gets a per-terminal subfolder, built after the manual folder
            ' but from gstrTmpDirNm.
            If IntRet <> 0 Then
                PO_ErrMsg = "一時ファイルのフォルダ設定に失敗しました。"
                Return IntResult
            End If
            IntRet = Com05.Com05_CheckFolderExist(gstrTmpDirNm, True)
            If IntRet <> 0 Then
                PO_ErrMsg = "フォルダ（" + gstrTmpDirNm + "）の作成に失敗しました。"
                Return IntResult
            End If

            'マニュアルファイルのフォルダ
            IntRet = Com05.Com05_PathBuild(gstrDirNm, GC_MANUAL_FOLDERNM, gstrManualDirNm)
            If IntRet <> 0 Then
                PO_ErrMsg = "マニュアルファイルのフォルダ設定に失敗しました。"
                Return IntResult
            End If
            IntRet = Com05.Com05_CheckFolderExist(gstrManualDirNm, True)
            If IntRet <> 0 Then
                PO_ErrMsg = "フォルダ（" + gstrManualDirNm + "）の作成に失敗しました。"
                Return IntResult
            End If


            '-使用中
            IntRet = Com05.Com05_PathBuild(gstrTmpDirNm, gstrTanmatuName, gstrMyTmpDirNm)
            ' gstrMyTmpDirNm depends on gstrTmpDirNm having been built and created above.
            If IntRet <> 0 Then
                PO_ErrMsg = "一時ファイルのフォルダ設定に失敗しました。"
                Return IntResult
            End If

            IntRet = Com05.Com05_CheckFolderExist(gstrMyTmpDirNm, True)
            If IntRet <> 0 Then
                PO_ErrMsg = "フォルダ（" + gstrMyTmpDirNm + "）の作成に失敗しました。"
                Return IntResult
            End If
            'Excelファイルのフォルダ
            IntRet = Com05.Com05_PathBuild(gstrDirNm, GC_XLS_FOLDERNM, gstrXlsDirNm)
            If IntRet <> 0 Then
                PO_ErrMsg = "Excelファイルのフォルダ設定に失敗しました。"
                Return IntResult
            End If
            'IQSベースのCustomスキンのフォルダ
            IntRet = Com05.Com05_PathBuild(gstrDirNm, GC_SKIN_FOLDERNM, gstrSkinDirNm)
            If IntRet <> 0 Then
                PO_ErrMsg = "スプレッドのカスタムシートスキンのフォルダ設定に失敗しました。"
                Return IntResult
            End If

            '-各ファイル設定
            '-Iniファイルパス
            '基本iniファイルのフルパス設定
            IntRet = Com05.Com05_PathBuild(gstrMyRegDirNm, GC_MAIN_INI_FILENM, gstrMyIniFullPath)
            ' Both ini files live in the per-terminal settings folder and are checked with the
            ' create flag True before any reads from them.
            If IntRet <> 0 Then
                PO_ErrMsg = "基本iniファイルのフルパス設定に失敗しました。"
                Return IntResult
            End If

            IntRet = Com05.Com05_CheckFileExist(gstrMyIniFullPath, True)
            If IntRet <> 0 Then
                PO_ErrMsg = "ファイル（" + gstrMyIniFullPath + "）の作成に失敗しました。"
                Return IntResult
            End If

            'プログラムiniファイルのフルパス設定
            IntRet = Com05.Com05_PathBuild(gstrMyRegDirNm, GC_PG_INI_FILENM, gstrMyPgIniFullPath)
            If IntRet <> 0 Then
                PO_ErrMsg = "プログラムiniファイルのフルパス設定に失敗しました。"
                Return IntResult
            End If

            IntRet = Com05.Com05_CheckFileExist(gstrMyPgIniFullPath, True)
            If IntRet <> 0 Then
                PO_ErrMsg = "ファイル（" + gstrMyPgIniFullPath + "）の作成に失敗しました。"
                Return IntResult
            End If

            '-各種ログファイル作成
            If gstrPgID Is Nothing Then
                ' A Nothing program ID is written as a placeholder in the start-up log line.
                FK01_WriteJikkoLog("(PG_IDなし)を起動しました。端末ID:" + gstrTanmatu + " 担当者コード:" & gstrInpMan)
            Else
                FK01_WriteJikkoLog(gstrPgID + "を起動しました。端末ID:" + gstrTanmatu + " 担当者コード:" & gstrInpMan)
            End If
            '=====================================================================================
            '以下は必要なシステムの為のデフォルト環境

            '=====================================================================================
            '- フォーム色、タイトルバー色、ラベル色、ボタン色等を設定します。
            '※IQS116デフォルト色に変更


            'デフォルトフォーム色設定
            gcolorFormBack = System.Drawing.Color.FromArgb(240, 245, 240)
            ' These global colours are the defaults that forms and grids read; they are reassigned
            ' on every call.
            gcolorFormFore = System.Drawing.Color.Black
            '

            'デフォルトタイトル色設定
            gcolorTitleBack = System.Drawing.Color.FromArgb(51, 153, 153)
            gcolorTitleFore = System.Drawing.Color.White
            '

            'デフォルトラベル色設定
            gcolorLabelBack = System.Drawing.Color.FromArgb(153, 221, 187)
            gcolorLabelFore = System.Drawing.Color.Black
            '

            'デフォルトツールバーボタン色設定
            gcolorButtonBack = System.Drawing.Color.FromArgb(51, 153, 153)
            gcolorButtonFore = System.Drawing.Color.White
            '

            '合計欄の色設定
            gcolorGokeiBack = System.Drawing.Color.FromArgb(232, 249, 78)
            gcolorGokeiFore = System.Drawing.Color.Black

            gcolorChangeRow = System.Drawing.Color.AliceBlue

            gcolorLightBlue = System.Drawing.Color.FromArgb(188, 248, 233)

            '状態バーの色設定
            gcolorModeNew = System.Drawing.Color.MediumSeaGreen
            gcolorModeEdt = System.Drawing.Color.DeepSkyBlue
            gcolorModeDel = System.Drawing.Color.IndianRed

            'ロックコントロール色
            glngColorUnLock = System.Drawing.Color.White 'アンロックセル色
            glngColorLock = System.Drawing.Color.PaleGreen 'ロックセル(読み込み専用セル)色
            '=====================================================================================
            '共通モジュールの使用のため、準備
            '-共通クラスにて、データベース、テーブルのOpen
            '
            IntRet = gcnnMain.SetConnectionString("", gstrRegDirNm & "\MainDB.udl")
            ' The connection settings are read from MainDB.udl in gstrRegDirNm, which may be the
            ' shared folder from ExtraConfig.ini. A negative return passes the connection object's
            ' own message to the caller.
            If IntRet < 0 Then
                PO_ErrMsg = gcnnMain.ErrorMessage
                Return IntResult
            End If
            'ログファイル出力場所の設定
            gcnnMain.m_logDir = gstrMyLogDirNm
            'プログラム、担当者コードから権限を取得
            If gstrPgID <> "" And gstrInpMan <> "" Then
                ' This runs only when both values are non-empty. A Nothing gstrPgID compares equal
                ' to "" in VB, so it skips the lookup and leaves glngKyokaKbn at 0 or the full
                ' mask set above.
                IntRet = FK01_GetKengen(gstrPgID, gstrInpMan, glngKyokaKbn, PO_ErrMsg)
                If IntRet <> 0 Then
                    Return IntResult
                End If
            End If
            'プログラム起動チェック
            If PI_ParamCheck = True Then
                '-会社マスタから決算開始月日、決算終了月日、会社名の取得
                IntRet = FK01_SetKaisyaNm(PO_ErrMsg)
                ' From here on, database steps run only when the arguments were checked, because
                ' they need the company and person codes taken from the arguments.
                If IntRet <> 0 Then
                    Return IntResult
                End If
                '-運用設定から決算開始月日、決算終了月日取得、決算年月日取得
                IntRet = FK01_GetUnyoInfoComm(PO_ErrMsg)
                If IntRet <> 0 Then
                    Return IntResult
                End If
                ' The fiscal month-day from the operation settings must be present before the
                ' closing date can be worked out from today's date.
                If gunyKESSAN_MD = "" Then
                    PO_ErrMsg = "運用設定マスタに決算月日が設定されていません"
                    Return IntResult
                End If
                ' Today's date is formatted with the invariant culture so that the string is
                ' always eight ASCII digits, whatever the regional settings.
                IntRet = FK01_CalcKessanYmd(Today.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo), gstrSetlYmd)
                If IntRet <> 0 Then
                    PO_ErrMsg = "決算年月日の設定に失敗しました。"
                    Return IntResult
                End If
                ' The return code of this call is not checked, unlike the other steps around it.
                FK01_CalcSyoriYmd(Today.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo), gstrSyoriYmd)
                ' If gstrSyoriYmd holds eight characters in yyyyMMdd form, characters 1-4 give the
                ' year, 5-6 the month and the last two the day.
                gstrSyoriYear = Left(gstrSyoriYmd, 4)
                gstrSyoriMonth = Mid(gstrSyoriYmd, 5, 2)
                gstrSyoriDay = Right(gstrSyoriYmd, 2)

                '-起動できる機能の取得
                IntRet = FK01_GetKinou(PO_ErrMsg)
                ' Loads which functions the program may start; a failure aborts start-up using the
                ' message it returned.
                If IntRet <> 0 Then
                    Return IntResult
                End If

                '-メニュー開始時点での担当者（開始時点のログオン者）取得
                '-担当者の使用区分が０(使用不可)の場合は、異常終了
                IntRet = FK02.FK02_Search_Tanto(gstrInpMan, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                ' FK02_Search_Tanto is called with SiyoAll. Return 15 gets a message saying the
                ' logged-on person's master row is missing; other failures return only the message
                ' already held.
                If IntRet <> 0 Then
                    If IntRet = 15 Then
                        PO_ErrMsg = "システムエラーです。" & vbCrLf & "ログオン担当者のマスタデータが削除されています。"
                    End If
                    Return IntResult
                End If
                ' The department and business codes come from the person record that
                ' FK02_Search_Tanto has just loaded.
                gstrInpBuka = FK02.gusrFK02_Tanto.BUKA_CD
                gstrInpJigyou = FK02.gusrFK02_Tanto.JIGYOU_CD

                ' Only a negative return counts as failure here. This fills the cached program
                ' table that other code looks up by PG_ID.
                IntRet = FK01_GetC12ProgramTable(PO_ErrMsg)
                If IntRet < 0 Then
                    Return IntResult
                End If

            End If

            ' フォームキャプションに表示する文字列を作成
            gstrFormCaption = gstrKaiCd & " " & Trim(gstrKaiMei) & " / 決算期 : " & gstrSetlYmd & " / 処理年度 : " & gstrSyoriYear & "年" & gstrSyoriMonth & "月度 / 端末ID : " & Trim(gstrTanmatu)


            '=====================================================================================
            IntResult = 0
            ' The form caption is built even when PI_ParamCheck is False; in that case the
            ' company, year and month parts are empty strings.
            Return IntResult
            '
        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message ends with the module
            ' type and method name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & st.GetMethod().Name

            Return IntResult
            '
        Finally
            ' Runs on every exit, success or failure, so the main connection object is closed
            ' again once start-up ends.
            gcnnMain.Close()
        End Try
        ''
    End Function

    ''' <summary>
    ''' Shutdown counterpart of FK01_Initialize: it releases the main common object, logs the end of
    ''' the program, then removes log files older than six months.
    ''' </summary>
    Public Sub FK01_Finalize()
        '閉じる処理
        '
        Dim strRetMsg As String = ""
        '
        '-共通クラスをクローズ、廃棄
        If gcnnMain IsNot Nothing Then
            ' The program ID is cleared only if the connection had opened successfully, because
            ' the clearing step needs the database.
            If gcnnMain.m_OpenSucceeded Then FK01.FK01_FncClear_PGID(gstrPgID, strRetMsg)
            ' Close and Dispose each have their own empty Catch, so a failure in either still lets
            ' the end log and the log cleanup run.
            Try
                gcnnMain.Close()
            Catch ex As Exception
            End Try
            Try
                gcnnMain.Dispose()
            Catch ex As Exception
            End Try
        End If

        ' The end log line uses the same placeholder as the start log when the program ID is
        ' Nothing.
        If gstrPgID Is Nothing Then
            FK01_WriteJikkoLog("(PG_IDなし)を終了します。端末ID:" + gstrTanmatu + " 担当者コード:" & gstrInpMan)
        Else
            FK01_WriteJikkoLog(gstrPgID + "を終了します。端末ID:" + gstrTanmatu + " 担当者コード:" & gstrInpMan)
        End If

        '-古い定型エラーログファイル廃棄
        FK01_KillOldLog(GC_PREFIX_ERR_LOG)

        '-古い定型実行ログファイル廃棄
        FK01_KillOldLog(GC_PREFIX_JIKKO_LOG)

    End Sub
    '
    '-古い定型ファイル削除
    '
    Public Sub FK01_KillOldLog(ByVal PI_LogPrefix As String)
        '変数宣言
        '
        Try
            ' Deletes files in the per-terminal log folder named prefix, underscore and six
            ' characters with a .log extension, when that six-character part sorts before the
            ' month six months ago.
            Dim strOldYm As String
            Dim strFileNm As String

            ' The cutoff uses yyyyMM in the invariant culture; two six-digit strings of this form
            ' compare in the same order as the months they hold.
            strOldYm = Now.AddMonths(-6).ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            ' Dir with a pattern starts the listing; each later Dir() with no argument returns the
            ' next match, and "" ends the loop.
            strFileNm = Dir(gstrMyLogDirNm & "\" & PI_LogPrefix & "_??????.log")
            Do While strFileNm <> ""
                ' For a three-character prefix, the month part starts at position 3 + 2 = 5, just
                ' after the underscore, and is 6 characters long.
                If Mid(strFileNm, PI_LogPrefix.Length + 2, 6) < strOldYm Then
                    ' Kill needs the full path, because Dir returns only the file name.
                    Kill(gstrMyLogDirNm & "\" & strFileNm)
                End If
                ' Any error, such as a locked file, leaves the Try, and the empty Catch stops the
                ' cleanup without telling the caller.
                strFileNm = Dir()
            Loop
        Catch ex As Exception

        End Try
    End Sub
    '
    '決算年月日指定時の販売年度情報を取得
    '
    Public Function FK01_GetHanbInfo(ByVal PI_SetlYmd As String, ByRef PO_HanbInfo As gtypHanbInfo, ByRef PO_ErrMsg As String) As Integer
        '変数宣言
        Dim if_ErrorStatus As Com01Def.Com01Err
        ' Reads the sales-year row for one closing date and the current company into PO_HanbInfo.
        ' Returns 0 on success, 15 when no row exists, and -255 on other failures.
        Dim str_Sql As String
        Dim ds_Rec As DataSet = Nothing
        '
        Dim IntRet As Integer = -255
        '
        Try
            PO_ErrMsg = ""
            '
            PO_HanbInfo.Initialize()
            ' The record is reset and given the requested date first, so callers still see that
            ' date when the read fails.
            PO_HanbInfo.SETL_YMD = PI_SetlYmd
            '
            str_Sql = ""
            str_Sql = str_Sql & "SELECT "
            str_Sql = str_Sql & " * "
            str_Sql = str_Sql & "FROM "
            str_Sql = str_Sql & " C02_HANB_NDO AS HND "
            str_Sql = str_Sql & "WHERE"
            ' Single quotes are doubled so that each value stays inside its SQL string literal.
            str_Sql = str_Sql & " SETL_YMD = '" & Replace(PI_SetlYmd, "'", "''") & "' AND"
            str_Sql = str_Sql & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'"

            ds_Rec = New DataSet
            if_ErrorStatus = gcnnMain.ExecuteAdapter(str_Sql, ds_Rec, "")
            If if_ErrorStatus <> Com01Def.Com01Err.Ok Then
                ' The Inv status from ExecuteAdapter is treated here as "no matching row" and
                ' gives the distinct code 15.
                If if_ErrorStatus = Com01Def.Com01Err.Inv Then
                    IntRet = 15
                    PO_ErrMsg = "販売年度マスタに指定年度のデータがありません。"
                Else
                    PO_ErrMsg = "販売年度マスタの読み込みに失敗しました。"
                End If
                Return IntRet
            End If
            '
            PO_HanbInfo.SETL_YMD = ds_Rec.Tables(0).Rows(0).Item("SETL_YMD")
            PO_HanbInfo.KISU = ds_Rec.Tables(0).Rows(0).Item("KISU")
            PO_HanbInfo.FROM_YMD = ds_Rec.Tables(0).Rows(0).Item("FROM_YMD")
            PO_HanbInfo.TO_YMD = ds_Rec.Tables(0).Rows(0).Item("TO_YMD")
            PO_HanbInfo.MON_SIMYMD_1 = ds_Rec.Tables(0).Rows(0).Item("MON_SIMYMD_1")
            PO_HanbInfo.MON_SIMYMD_2 = ds_Rec.Tables(0).Rows(0).Item("MON_SIMYMD_2")
            PO_HanbInfo.MON_SIMYMD_3 = ds_Rec.Tables(0).Rows(0).Item("MON_SIMYMD_3")
            PO_HanbInfo.MON_SIMYMD_4 = ds_Rec.Tables(0).Rows(0).Item("MON_SIMYMD_4")
            PO_HanbInfo.MON_SIMYMD_5 = ds_Rec.Tables(0).Rows(0).Item("MON_SIMYMD_5")
            PO_HanbInfo.MON_SIMYMD_6 = ds_Rec.Tables(0).Rows(0).Item("MON_SIMYMD_6")
            PO_HanbInfo.MON_SIMYMD_7 = ds_Rec.Tables(0).Rows(0).Item("MON_SIMYMD_7")
            PO_HanbInfo.MON_SIMYMD_8 = ds_Rec.Tables(0).Rows(0).Item("MON_SIMYMD_8")
            PO_HanbInfo.MON_SIMYMD_9 = ds_Rec.Tables(0).Rows(0).Item("MON_SIMYMD_9")
            PO_HanbInfo.MON_SIMYMD_10 = ds_Rec.Tables(0).Rows(0).Item("MON_SIMYMD_10")
            PO_HanbInfo.MON_SIMYMD_11 = ds_Rec.Tables(0).Rows(0).Item("MON_SIMYMD_11")
            PO_HanbInfo.MON_SIMYMD_12 = ds_Rec.Tables(0).Rows(0).Item("MON_SIMYMD_12")

            ' The dataset is disposed on the success path, and the Finally disposes it again when
            ' an early exit left it set.
            ds_Rec.Dispose()
            ds_Rec = Nothing
            '
            IntRet = 0
            Return IntRet
            '
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & st.GetMethod().Name
            Return IntRet
            '
        Finally
            Try
                If ds_Rec IsNot Nothing Then
                    ds_Rec.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try
        '
    End Function
    '
    '全ての年度の販売年度マスタ情報を取得
    '
    Public Function FK01_GetHanbInfoAll(ByVal PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        '変数宣言
        Dim if_ErrorStatus As Com01Def.Com01Err
        Dim str_Sql As String
        Dim IntRet As Integer = -255
        '
        Try
            PO_ErrMsg = ""
            '
            If PO_ds Is Nothing Then
                ' Exit Try jumps past the Catch to the final Return, so IntRet is still -255.
                PO_ErrMsg = "販売年度情報格納先がNothingです"
                Exit Try
            End If
            '
            str_Sql = ""
            str_Sql = str_Sql & "SELECT * FROM C02_HANB_NDO "
            str_Sql = str_Sql & "WHERE"
            str_Sql = str_Sql & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'"
            str_Sql = str_Sql & "ORDER BY SETL_YMD DESC"

            ' PO_ds is passed by value, but it is a reference, so the caller's DataSet receives
            ' every sales-year row for the company, newest closing date first.
            if_ErrorStatus = gcnnMain.ExecuteAdapter(str_Sql, PO_ds, "")
            If if_ErrorStatus <> Com01Def.Com01Err.Ok Then
                If if_ErrorStatus = Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = "販売年度マスタにデータがありません。"
                Else
                    PO_ErrMsg = "販売年度マスタの読み込みに失敗しました。"
                End If
                Exit Try
            End If
            '
            IntRet = 0
            '
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & st.GetMethod().Name
            '
        End Try
        ' One Return covers all paths: 0 only after a successful fill, -255 otherwise, including
        ' when there is no data.
        Return IntRet
        '
    End Function
    '
    'プログラムID、担当者より権限情報を取得
    'プログラムID、担当者をキーとし、担当者の区分（0管理者、1一般）、プログラム使用の可不可を判定する
    'メニューから、担当者、実行するプログラムで取得する
    '同じプリケーションでも、プログラムによって、権限が存在するかを取得
    '
    'C12、M30 を取得
    '
    Public Function FK01_GetKengen(ByVal PI_PgId As String, ByVal PI_TanCd As String, ByRef PO_KyokaKbn As Integer, ByRef PO_ErrMsg As String) As Integer
        '変数宣言
        Dim if_ErrorStatus As Com01Def.Com01Err
        ' Works out the permission bits for one program and person. First it checks that the
        ' program is active in C12_PROGRAM, then it reads M30_KENGEN, where a blank TAN_CD gives a
        ' company-wide default.
        Dim str_Sql As String
        Dim ds_Rec As DataSet = Nothing
        Dim ds_Rec_1 As DataSet = Nothing
        '
        Dim IntRet As Integer = -255
        '
        Try
            PO_ErrMsg = ""
            '
            PI_PgId = Trim(PI_PgId)
            PI_TanCd = Trim(PI_TanCd)
            ' Set to 0 first, so every failure path leaves the caller with no rights.
            PO_KyokaKbn = 0
            '
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Return IntRet
            End If
            '
            If PI_TanCd = "" Then
                PO_ErrMsg = "担当者コードが指定されていません。"
                Return IntRet
            End If
            'プログラム名取得
            str_Sql = ""
            str_Sql = str_Sql & "SELECT "
            str_Sql = str_Sql & " PG_NM, "
            str_Sql = str_Sql & " SIYO_KBN "
            str_Sql = str_Sql & "FROM"
            str_Sql = str_Sql & " C12_PROGRAM "
            str_Sql = str_Sql & "WHERE"
            str_Sql = str_Sql & " SIYO_KBN = 1 AND "
            str_Sql = str_Sql & " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            str_Sql = str_Sql & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "
            '
            ds_Rec = New DataSet
            if_ErrorStatus = gcnnMain.ExecuteAdapter(str_Sql, ds_Rec, "")
            ' Inv here means no active program row. It is not an error: the method returns 0 with
            ' no rights and clears gstrPgNm when the ID is the running program's own.
            If if_ErrorStatus <> Com01Def.Com01Err.Ok And if_ErrorStatus <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "プログラムテーブルの読み込みに失敗しました。"
                Return IntRet
            End If
            '
            If if_ErrorStatus = Com01Def.Com01Err.Inv Then
                '対象のPG_IDが存在しない
                PO_KyokaKbn = 0 '使用不可
                '自身のプログラム名は存在する時
                If gstrPgID = PI_PgId Then gstrPgNm = ""
                '-Fn98_PgEndへ処理が移った場所で"PGは元々許可がないPGIDを処理していることになる
                '  Fn98_PgEndの確認メッセージまで, PG_NM項目はクリアの状態になるようにし, 確認メッセージは出力されないようにする
                IntRet = 0
                ' Success with rights 0 lets the caller keep running, but every permission check
                ' fails.
                Return IntRet
            Else
                '自身のプログラム名は存在する時'

                If gstrPgID = PI_PgId Then gstrPgNm = ds_Rec.Tables(0).Rows(0).Item("PG_NM")
            End If

            '最上位者判定'

            If PI_TanCd = "9999" Then
                ' The "9999" code skips the M30 lookup and gets the full mask, but only after the
                ' program row has been found active.
                PO_KyokaKbn = GC_KENGEN_MASK_ALL
                IntRet = 0
                Return IntRet
            End If
            ' The first dataset is released before the second query; the Finally covers the early
            ' returns above.
            ds_Rec.Dispose()
            ds_Rec = Nothing
            '

            str_Sql = ""
            str_Sql = str_Sql & "SELECT "
            str_Sql = str_Sql & " M30.KYOKA_KBN "

            str_Sql = str_Sql & "FROM"
            str_Sql = str_Sql & " M30_KENGEN AS M30 "
            str_Sql = str_Sql & " INNER JOIN C12_PROGRAM AS C12 ON "
            str_Sql = str_Sql & " C12.PG_ID = M30.PG_ID AND "
            str_Sql = str_Sql & " C12.SIYO_KBN = 1 AND "
            str_Sql = str_Sql & " C12.KAISYA_CD = M30.KAISYA_CD "

            str_Sql = str_Sql & "WHERE"
            str_Sql = str_Sql & " M30.PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            ' A row with an empty TAN_CD applies to every person, and a row with this person's
            ' code applies to them alone.
            str_Sql = str_Sql & " (M30.TAN_CD = '' OR M30.TAN_CD = '" & Replace(PI_TanCd, "'", "''") & "') AND "
            str_Sql = str_Sql & " M30.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ' Sorting TAN_CD descending puts a non-empty personal code before the empty default,
            ' so the personal row wins when both exist.
            str_Sql = str_Sql & "ORDER BY TAN_CD DESC"
            '
            ds_Rec_1 = New DataSet
            if_ErrorStatus = gcnnMain.ExecuteAdapter(str_Sql, ds_Rec_1, "")
            ' Inv is accepted again, so with no matching rows the rights stay 0.
            If if_ErrorStatus <> Com01Def.Com01Err.Ok And if_ErrorStatus <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "担当者権限マスタの読み込みに失敗しました。"
                Return IntRet
            End If
            '
            If ds_Rec_1.Tables(0).Rows.Count <> 0 Then
                ' Only the first row, the most specific one after sorting, decides the rights.
                PO_KyokaKbn = ds_Rec_1.Tables(0).Rows(0).Item("KYOKA_KBN")
            End If
            '
            ds_Rec_1.Dispose()
            ds_Rec_1 = Nothing
            '
            IntRet = 0
            Return IntRet
            '
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & st.GetMethod().Name
            ' The Finally disposes whichever datasets are still set, each in its own Try.
            Return IntRet
            '
        Finally
            Try
                If ds_Rec IsNot Nothing Then
                    ds_Rec.Dispose()
                End If
            Catch ex As Exception
            End Try
            Try
                If ds_Rec_1 IsNot Nothing Then
                    ds_Rec_1.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    'C12_PROGRAM.PG_NM取得
    Public Function FK01_GetC12ProgramTable(ByRef PO_ErrMsg As String) As Integer
        ' Loads every C12_PROGRAM row of the current company into m_dtC12. Returns 0 on success
        ' and -255 on failure.
        Dim if_ErrorStatus As Com01Def.Com01Err
        Dim str_Sql As String
        Dim ds_Rec As DataSet = Nothing

        '
        Dim IntRet As Integer = -255
        '
        Try
            PO_ErrMsg = ""
            str_Sql = ""
            str_Sql = str_Sql & "SELECT "
            str_Sql = str_Sql & " PG_ID, "
            str_Sql = str_Sql & " PG_NM, "
            str_Sql = str_Sql & " BUNRUI_NO, "
            str_Sql = str_Sql & " HYOJI_ITI, "
            str_Sql = str_Sql & " PG_TYPE, "
            str_Sql = str_Sql & " KINOU_MAX, "
            str_Sql = str_Sql & " SIYO_KBN "
            str_Sql = str_Sql & "FROM"
            str_Sql = str_Sql & " C12_PROGRAM "
            str_Sql = str_Sql & "WHERE"
            str_Sql = str_Sql & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ds_Rec = New DataSet
            ' Inv (no rows) is not treated as a failure, so m_dtC12 may hold an empty table.
            if_ErrorStatus = gcnnMain.ExecuteAdapter(str_Sql, ds_Rec, "")
            If if_ErrorStatus <> Com01Def.Com01Err.Ok And if_ErrorStatus <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "プログラムテーブルの読み込みに失敗しました。"
                Return IntRet
            End If
            ' m_dtC12 keeps the table after the method ends; the DataSet in the Finally is
            ' disposed, but this reference is not cleared.
            m_dtC12 = ds_Rec.Tables(0)
            ' PG_ID is made the primary key so that rows can be looked up by program ID; duplicate
            ' PG_IDs for one company would make this line throw.
            m_dtC12.PrimaryKey = New DataColumn() {m_dtC12.Columns("PG_ID")}
            '
            IntRet = 0
            Return IntRet
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & st.GetMethod().Name
            Return IntRet
            '
        Finally
            Try
                If ds_Rec IsNot Nothing Then
                    ds_Rec.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    'プログラムの使用可否を判断します
    Public Function FK01_Kengen_CanUse(Optional PO_KyokaVal As Integer = -1) As Boolean
        ' Each check tests one bit of the rights value. -1 means "use glngKyokaKbn", so an
        ' explicit -1 also falls back to the global value.
        If PO_KyokaVal = -1 Then PO_KyokaVal = glngKyokaKbn
        ' Bit 1 means the program may be used. For example, 5 = 1 + 4 passes this check and the
        ' add check, but fails the execute and edit checks.
        Return (PO_KyokaVal And 1) > 0
    End Function
    'プログラム内処理の実行可否を判断します
    Public Function FK01_Kengen_CanExecute(Optional PO_KyokaVal As Integer = -1) As Boolean
        If PO_KyokaVal = -1 Then PO_KyokaVal = glngKyokaKbn
        ' Bit 2 controls whether processing inside the program may run.
        Return (PO_KyokaVal And 2) > 0
    End Function
    'データの新規追加の操作の実行可否を判断します
    Public Function FK01_Kengen_CanAdd(Optional PO_KyokaVal As Integer = -1) As Boolean
        If PO_KyokaVal = -1 Then PO_KyokaVal = glngKyokaKbn
        ' Bit 4 controls adding new data.
        Return (PO_KyokaVal And 4) > 0
    End Function
    'データの修正の操作の実行可否を判断します
    Public Function FK01_Kengen_CanEdit(Optional PO_KyokaVal As Integer = -1) As Boolean
        If PO_KyokaVal = -1 Then PO_KyokaVal = glngKyokaKbn
        ' Bit 8 controls editing data; 0, which every failure path of FK01_GetKengen gives, fails
        ' all four checks.
        Return (PO_KyokaVal And 8) > 0
    End Function


End Module
