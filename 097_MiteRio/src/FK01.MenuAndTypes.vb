' Holds shared helpers for menu items and for starting other programs, plus data structures used
' elsewhere. FK01_SetMenuItemEnable finds a menu item by its text and sets its Enabled flag.
' FK01_OpenPg trims the ID and looks it up in m_dtC12. It then checks the user's rights and the
' state of any running copy, and only after all of that starts the executable. Both procedures put
' any error text in strDbgErrInfo and show it in their Finally block. The structures are plain
' records, and the last three follow the Win32 window-placement layout.
Partial Public Module FK01

    '---------------------------------- 変数定義 ----------------------------------

    '--------------------------------------------------------------------------------
    '　機能：メニューの項目の有効・無効を設定する
    '　引数：PI_MenuStrip 　--- メニューストリップ
    '　　　：PI_ItemText　　--- 項目のラベル
    '　　　：PI_Enable　　　--- Enableに設定する値
    '　備考：
    '--------------------------------------------------------------------------------
    Public Sub FK01_SetMenuItemEnable(ByRef PI_MenuStrip As MenuStrip, ByVal PI_ItemText As String, ByVal PI_Enable As Boolean)

        ' Stays empty when nothing fails, so Finally shows a message only after an exception.
        Dim strDbgErrInfo As String = ""

        Try
            ' Each top-level item is compared first, then its direct drop-down children. Deeper
            ' submenus are never searched, and only the first match is changed. If no text
            ' matches, nothing changes and no message appears.
            For idx As Integer = 0 To PI_MenuStrip.Items.Count - 1
                If PI_MenuStrip.Items(idx).Text = PI_ItemText Then
                    PI_MenuStrip.Items(idx).Enabled = PI_Enable
                    Exit For
                End If

                ' Only ToolStripMenuItem has DropDownItems, so separators and other item types are
                ' checked only at the top level.
                If TypeOf (PI_MenuStrip.Items(idx)) Is ToolStripMenuItem Then
                    Dim oParentMenu As ToolStripMenuItem

                    oParentMenu = CType(PI_MenuStrip.Items(idx), ToolStripMenuItem)
                    For idx2 As Integer = 0 To oParentMenu.DropDownItems.Count - 1
                        If oParentMenu.DropDownItems(idx2).Text = PI_ItemText Then
                            oParentMenu.DropDownItems(idx2).Enabled = PI_Enable
                            Exit Sub
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
            ' GetFrame(0) of a trace built here is this method's own frame, so the message names
            ' FK01 and this procedure.
            Dim oTrace As New StackTrace
            Dim oFrame As StackFrame = oTrace.GetFrame(0)

            '例外が発生した時の処理
            strDbgErrInfo = ex.Message _
                        & vbCrLf _
                        & vbCrLf _
                        & oFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf _
                        & oFrame.GetMethod().Name
        Finally
            ' The caption is the same fixed text used by FK01_OpenPg, whatever the calling screen
            ' is.
            If strDbgErrInfo <> "" Then
                MessageBox.Show(strDbgErrInfo, "摘要登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try

    End Sub
    '====================================================================================

    '--------------------------------------------------------------------------------
    '　機能：指定されたIDのプログラムを起動する
    '　引数：PI_PgId 　--- プログラムＩＤ
    '--------------------------------------------------------------------------------
    Public Sub FK01_OpenPg(ByVal PI_PgId As String)
        ' Every Exit Sub below still runs Finally, so any text set before leaving is shown. Exits
        ' that leave it empty, such as a blank ID, end silently.
        Dim strDbgErrInfo As String = ""        'エラー情報格納用

        Dim intKengen As Integer                '権限
        Dim hWnd As IntPtr                      '表示中画面のハンドル
        Dim strExeFile As String                '起動するEXEファイル
        Dim strExecParam As String              '起動パラメータ
        Dim strPgNm As String                   'ユーザーへの表示用プログラム名
        Dim strRegNumber As String              'PG起動記録のレジストリ番号(Key値)
        Dim strPgNmInRegistry As String         'レジストリから取得したプログラム名
        Dim booHyojiTyu As Boolean              '表示中かどうか

        Dim oRow As DataRow                     'プログラム情報テーブルの行

        Try
            strDbgErrInfo = ""
            strRegNumber = ""
            strPgNmInRegistry = ""
            ' The ID is trimmed before the empty check, so an ID of only spaces is ignored. The
            ' trimmed value is also the key used for Find.
            PI_PgId = PI_PgId.Trim()

            If PI_PgId = "" Then
                '空のIDが渡ってきた場合処理を中止する
                Exit Sub
            End If

            ' Rows.Find needs a primary key on m_dtC12; without one it throws and the Catch block
            ' reports the exception.
            oRow = m_dtC12.Rows.Find(PI_PgId)          'プログラム情報テーブルより行を取得
            If oRow Is Nothing Then
                strDbgErrInfo = "指定されたプログラム（ID：" & PI_PgId & "）のプログラム情報が見つかりません"
                Exit Sub
            End If

            strPgNm = Trim(CStr(oRow("PG_NM")))          'プログラム名を取得
            ' The file name comes from the PG_ID column, not from the argument. For example, PG_ID
            ' "A100" gives "FkHb_A100.exe".
            strExeFile = "FkHb_" & CStr(oRow("PG_ID")) & ".exe"   'プログラムIDから実行ファイル名を生成

            ' A non-zero result stops here, and any message is whatever the call left in
            ' strDbgErrInfo.
            If FK01_GetKengen(PI_PgId, gstrInpMan, intKengen, strDbgErrInfo) <> 0 Then 'プログラムＩＤに対する入力者の権限を取得
                Exit Sub
            End If

            If FK01_Kengen_CanUse(intKengen) = False Then       '権限チェック
                strDbgErrInfo = "指定された画面は権限により使用できません"
                Exit Sub
            End If

            ' When the check returns 15, the handle it fills in goes to FK01_FncToTopGamen and no
            ' new process starts.
            If FK01_FncCheckHyojiPG(PI_PgId, hWnd, strDbgErrInfo) = 15 Then
                FK01_FncToTopGamen(hWnd, strDbgErrInfo)
                Exit Sub
            End If

            '起動ファイルのパスを生成する
            Dim sPath As String = ""
            Com05.Com05_PathBuild(gstrExeDirNm, strExeFile, sPath)

            '起動パラメータを生成する
            '  "会社コード" - "入力者コード" - "端末名" - "端末表示名称"
            strExecParam = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName

            '２重起動チェック
            Dim lngRet As Integer = FK01_FncEntry_PGID(PI_PgId, strRegNumber, strPgNmInRegistry, strDbgErrInfo, booHyojiTyu)

            ' Zero lets the launch go ahead. A positive value builds one of two messages, chosen
            ' by booHyojiTyu. A negative value exits with only what the helper wrote into
            ' strDbgErrInfo.
            If lngRet <> 0 Then
                If lngRet > 0 Then
                    If booHyojiTyu = True Then
                        strDbgErrInfo = "『" & strPgNmInRegistry & "』 が表示中のため、" & vbCrLf _
                                    & "『" & strPgNm & "』 を起動することはできません。"
                    Else
                        strDbgErrInfo = "他の端末で 『" & strPgNmInRegistry & "』 が起動されているため、" & vbCrLf _
                                    & "この端末で 『" & strPgNm & "』 を起動することはできません。"
                    End If
                End If
                Exit Sub
            End If

            '指定されたIDのプログラムを起動する
            If Process.Start(sPath, strExecParam) Is Nothing Then
                ' Process.Start returns Nothing when it starts no new process. The failure line is
                ' put in front of any text already held.
                strDbgErrInfo = "プログラムの起動に失敗しました。" & vbCrLf & strDbgErrInfo
            End If

        Catch ex As Exception
            ' Same frame-0 lookup as in FK01_SetMenuItemEnable, so the message names this
            ' procedure.
            Dim oTrace As New StackTrace
            Dim oFrame As StackFrame = oTrace.GetFrame(0)

            '例外が発生した時の処理
            strDbgErrInfo = ex.Message _
                        & vbCrLf _
                        & vbCrLf _
                        & oFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf _
                        & oFrame.GetMethod().Name
        Finally
            If strDbgErrInfo <> "" Then
                MessageBox.Show(strDbgErrInfo, "摘要登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' String fields start as Nothing in a new structure, so call Initialize before comparing them
    ''' with "".
    ''' </summary>
    Public Structure gtypHanbInfo
        Public SETL_YMD As String
        Public KISU As Integer
        Public FROM_YMD As String
        Public TO_YMD As String
        Public MON_SIMYMD_1 As String
        Public MON_SIMYMD_2 As String
        Public MON_SIMYMD_3 As String
        Public MON_SIMYMD_4 As String
        Public MON_SIMYMD_5 As String
        Public MON_SIMYMD_6 As String
        Public MON_SIMYMD_7 As String
        Public MON_SIMYMD_8 As String
        Public MON_SIMYMD_9 As String
        Public MON_SIMYMD_10 As String
        Public MON_SIMYMD_11 As String
        Public MON_SIMYMD_12 As String

        ''' <summary>
        ''' Resets every field, including the twelve numbered date strings, to "" and KISU to 0.
        ''' </summary>
        Public Sub Initialize()
            SETL_YMD = ""
            KISU = 0
            FROM_YMD = ""
            TO_YMD = ""
            MON_SIMYMD_1 = ""
            MON_SIMYMD_2 = ""
            MON_SIMYMD_3 = ""
            MON_SIMYMD_4 = ""
            MON_SIMYMD_5 = ""
            MON_SIMYMD_6 = ""
            MON_SIMYMD_7 = ""
            MON_SIMYMD_8 = ""
            MON_SIMYMD_9 = ""
            MON_SIMYMD_10 = ""
            MON_SIMYMD_11 = ""
            MON_SIMYMD_12 = ""
        End Sub
    End Structure

    Public Structure gtypUnyoInfo
        Public PGID As String
        Public TAN_CD As String
        Public UNYO_KEY As String
        Public KEY_NM As String
        Public CAPTION As String
        Public UNYO_VAL As String
        Public HENKO_OK As Boolean
        Public HYOJI_OK As Boolean
        Public BIKOU_1 As String
        Public BIKOU_2 As String
        Public BIKOU_3 As String

        ''' <summary>
        ''' CAPTION is not assigned here and keeps its previous value.
        ''' </summary>
        Public Sub SetItem(ByVal PI_TanCd As String, ByVal PI_PGID As String, ByVal PI_Key As String, ByVal PI_KeyNm As String, ByVal PI_Val As String, ByVal PI_HenkoOk As Integer, ByVal PI_HyojiOk As Integer, Optional ByVal PI_Bikou1 As String = "", Optional ByVal PI_Bikou2 As String = "", Optional ByVal PI_Bikou3 As String = "")
            TAN_CD = PI_TanCd
            PGID = PI_PGID
            KEY_NM = PI_KeyNm
            UNYO_KEY = PI_Key
            UNYO_VAL = PI_Val
            ' Only exactly 1 gives True; 0, 2 or -1 all give False. The same rule applies to
            ' PI_HyojiOk below.
            If PI_HenkoOk = 1 Then
                HENKO_OK = True
            Else
                HENKO_OK = False
            End If
            If PI_HyojiOk = 1 Then
                HYOJI_OK = True
            Else
                HYOJI_OK = False
            End If
            BIKOU_1 = PI_Bikou1
            BIKOU_2 = PI_Bikou2
            BIKOU_3 = PI_Bikou3
        End Sub
    End Structure

    Public Structure gtypCdTxtEditorCharSetting
        Public Format As String
        Public ImeMode As System.Windows.Forms.ImeMode

        ''' <summary>
        ''' Half-width kana permission adds "K" and the KatakanaHalf IME mode; symbol permission
        ''' adds "#". For example, (True, False) gives "Aa9K" with KatakanaHalf, and (False, False)
        ''' gives "Aa9" with the IME disabled.
        ''' </summary>
        Public Sub New(ByVal PI_PermitKanaHalf As Boolean, ByVal PI_PermitKigo As Boolean)
            If PI_PermitKanaHalf And PI_PermitKigo Then
                Format = "Aa9#K"
                ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
            ElseIf Not PI_PermitKanaHalf And PI_PermitKigo Then
                Format = "Aa9#"
                ImeMode = System.Windows.Forms.ImeMode.Disable
            ElseIf PI_PermitKanaHalf And Not PI_PermitKigo Then
                Format = "Aa9K"
                ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
            Else
                Format = "Aa9"
                ImeMode = System.Windows.Forms.ImeMode.Disable
            End If
        End Sub
    End Structure

    Public Structure gtypSimeYmdChkArgs
        Public SIME_TYPE As FKDef.genmSimeType
        Public SIME_YMD() As String
        Public KAISYU_CD() As String
        Public KAISYU_NM() As String
        Public KET_MD() As String
        Public KET_KAISYU_CD() As String
        Public KET_KAISYU_NM() As String

        ''' <summary>
        ''' ReDim with upper bound 3 gives four elements (0 to 3) and bound 1 gives two. Every
        ''' element starts as Nothing.
        ''' </summary>
        Public Sub Initialize()
            SIME_TYPE = FKDef.genmSimeType.Tuki
            ReDim SIME_YMD(3)
            ReDim KAISYU_CD(3)
            ReDim KAISYU_NM(3)
            ReDim KET_MD(1)
            ReDim KET_KAISYU_CD(1)
            ReDim KET_KAISYU_NM(1)
        End Sub
    End Structure

    ''' <summary>
    ''' Field order and Integer widths match the Win32 POINT layout, so it can be passed to API
    ''' calls unchanged.
    ''' </summary>
    Public Structure POINTAPI
        Public x As Integer
        Public y As Integer
    End Structure

    ''' <summary>
    ''' Follows the Win32 RECT order Left, Top, Right, Bottom; reordering the fields would break
    ''' marshaling.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Length must be set to the structure's size before the Win32 GetWindowPlacement or
    ''' SetWindowPlacement call uses it. The nested field order must stay as it is.
    ''' </summary>
    Public Structure WINDOWPLACEMENT
        Public Length As Integer
        Public flags As Integer
        Public showCmd As Integer
        Public ptMinPosition As POINTAPI
        Public ptMaxPosition As POINTAPI
        Public rcNormalPosition As RECT
    End Structure

    ''' <summary>
    ''' Plain record with no initializer, so its strings start as Nothing and its Decimal rates as
    ''' 0.
    ''' </summary>
    Public Structure gtypKazei
        Public KAZEI As String
        Public ZEIBUN As Integer
        Public ZEIMEI As String
        Public ZEIRYK As String
        Public ZEIKRYK As String
        Public HUKBN As Integer
        Public SIKBN As Integer
        Public SEKOU As String
        Public ZEIRIT As Decimal
        Public TIHOURT As Decimal
    End Structure

    ''' <summary>
    ''' Every member is a String with no initializer, so each is Nothing until assigned.
    ''' </summary>
    Public Structure gtypNumEditorFormatDigit
        Public Tanka As String
        Public IriSur As String
        Public CaseSur As String
        Public Sur As String
        Public Jur As String
        Public Nagasa As String
        Public Kin As String
    End Structure

End Module
