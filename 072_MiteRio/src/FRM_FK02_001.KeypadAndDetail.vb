' Drives the keypad, detail and pick-list parts of a lookup form. The kana, alphabet and digit
' buttons each put a set of leading characters into m_kensakuKana and rerun the search through
' btnSearch_Click. btnKanaHenko cycles which of the three key sets is shown. In product modes, a
' detail group shows the image of the active spdMain row. InitSyokeihiChk sets the two
' taxable-purchase check boxes from bit flags. m_dtHinMulti and spdSub_Sheet1 hold the picked
' products row for row: AddRow_spdSub appends to both, Delete or double-click removes the same
' index from both, and btnKettei is usable only while rows exist.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports FarPoint.Win

Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form
    '------------------------------------------------------------------------------------------------------------------------
    '   1.モジュール名
    '       FRM_FK02_001
    '   2.機能
    '       貸借検索画面
    '   3.備考
    '
    '------------------------------------------------------------------------------------------------------------------------


#Region "列挙体・構造体宣言"
    ''' <summary>
    ''' 商品列挙体
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum enmHin
        Cd      'コード
        Km      'カナ名称
        Nm      '名称
        ColEnd  '終端
    End Enum

    ''' <summary>
    ''' 得意先列挙体
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum enmToksk
        Cd              'コード
        Nm1             '名称1
        Nm2             '名称2
        Adr1            '住所1
        Adr2            '住所2
        ColEnd          '列数
    End Enum

    ''' <summary>
    ''' 仕入先列挙体
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum enmSirsk
        Cd              'コード
        Nm1             '名称1
        Nm2             '名称2
        ColEnd          '列数
    End Enum

    ''' <summary>
    ''' 請求先列挙体
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum enmSeqsk
        Cd              'コード
        Nm1             '名称1
        Nm2             '名称2
        ColEnd          '列数
    End Enum

    ''' <summary>
    ''' 支払先列挙体
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum enmSihsk
        Cd              'コード
        Nm1             '名称1
        Nm2             '名称2
        ColEnd          '列数
    End Enum

    ''' <summary>
    ''' 納入先列挙体
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum enmNounyu
        Cd              'コード
        Nm1             '名称1
        Nm2             '名称2
        ColEnd          '列数
    End Enum

    ''' <summary>
    ''' 口座列挙体
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum enmKoza
        Cd              'コード
        Nm              '名称
        KozaSyuNm       '口座
        Kanameigi       '金融機関名義
        ColEnd          '列数
    End Enum

    ''' <summary>
    ''' 現場マスタ列挙体
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum enmGenba
        TokskCd         '得意先CD
        GenbaCd         '現場CD
        Nm1             '名称1
        Nm2             '名称2
        Adr1            '住所1
        Adr2            '住所2
        ColEnd          '列数
    End Enum

    ''' <summary>
    ''' Only two choices with values 0 and 1, and no ColEnd member.
    ''' </summary>
    Private Enum enmSort
        Cd              'コード
        Km              'カナ名称
    End Enum

    Private Enum enmAimai
        Cd              'コード
        Km              'カナ名称
        Nm              '名称
    End Enum
    Private Enum enmSortType
        Asc             '昇順
        Desc            '降順
    End Enum

    Private Enum enmTeki
        Cd
        Nm
        ColEnd
    End Enum

    Private Enum enmBasyo
        Fukumu          '名称を含む
        Hajimaru        '名称ではじまる
    End Enum

    ''' <summary>
    ''' These are the spdSub column indexes AddRow_spdSub writes to: HinCd=0, HinNm=1, KanriNo=2,
    ''' with ColEnd=3 as the column count.
    ''' </summary>
    Private Enum enmHinSub
        HinCd       '品CD
        HinNm       '品名
        KanriNo     '管理NO
        ColEnd          '列数
    End Enum

#End Region

#Region "商品"
    ''' <summary>
    ''' Shows or hides the product detail group, then loads the image of the active row; any error
    ''' text, including one returned by SetSyosai_Hin, is shown once by the Finally block.
    ''' </summary>
    Private Sub chkShowSyosai_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkShowSyosai.CheckedChanged
        Dim strErrMsg As String = ""
        Dim w_intHeight As Integer

        w_intHeight = Me.Height

        Try
            ' Other lookup modes have no product detail group, so the check box does nothing
            ' there.
            If m_iniFK02Mode <> FK02.FK02Mode.Hin And
               m_iniFK02Mode <> FK02.FK02Mode.Hin_Multi Then
                Exit Sub
            End If

            ' Because of OrElse, Hin_Multi mode always shows the detail group, even when the box
            ' is unchecked.
            If chkShowSyosai.Checked OrElse
               m_iniFK02Mode = FK02.FK02Mode.Hin_Multi Then
                grpHinSyosai.Visible = True
                '先に表示しておかないと、処理が重いため時間がかかって見える
                picGazo.ImageLocation = ""
                ' With an empty list, ActiveRowIndex points at no data row, so the group stays
                ' visible with a blank image.
                If spdMain.ActiveSheet.RowCount = 0 Then
                    Exit Sub
                End If

                ' On a negative result strErrMsg already holds the message through ByRef, and the
                ' Finally block still shows it after Exit Sub.
                If SetSyosai_Hin(strErrMsg) < 0 Then
                    Exit Sub
                End If
            Else
                grpHinSyosai.Visible = False
            End If

            Exit Sub
        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStackTrace.GetFrame(0)
            ' Frame 0 is this method, so the message ends with this form's type and this handler's
            ' name.
            strErrMsg = ex.Message() & vbCrLf & vbCrLf _
                             & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                             & objStackFrame.GetMethod.Name
        Finally
            ' Finally also runs on normal exit; strErrMsg stays empty unless the Catch or
            ' SetSyosai_Hin filled it.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE,
                             MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 詳細情報表示処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、1以上:ワーニング、-1以下:エラー</returns>
    ''' <remarks>一覧選択行の詳細を表示します</remarks>
    Private Function SetSyosai_Hin(ByRef PO_ErrMsg As String) As Integer

        Dim w_ds As DataSet = Nothing
        Dim w_dr As DataRow = Nothing                 'スプレッドデータソース

        Try

            ' If an exception fires before the 0 below is set, the caller gets this negative value
            ' and treats the call as failed.
            SetSyosai_Hin = -255                    'そうそうありえないリターンコードを設定

            PO_ErrMsg = ""

            ' The active sheet row index is used directly as a row index into the first table, so
            ' this only works while spdMain rows are in the same order as m_ds.Tables(0).
            If Not m_ds Is Nothing AndAlso m_ds.Tables.Count > 0 Then
                w_dr = m_ds.Tables(0).Rows(spdMain.ActiveSheet.ActiveRowIndex)

                ' A DBNull GAZO_PATH makes CStr throw, which lands in the Catch and leaves the
                ' result at -255.
                If CStr(w_dr("GAZO_PATH")) = "" Then
                    picGazo.ImageLocation = ""
                Else
                    picGazo.ImageLocation = "file:///" & Com05.ConvertFilePath(FK01.gstrHIN_GAZO_DIR) &
                                                CStr(w_dr("GAZO_PATH")).Replace("\", "/")
                End If
            Else
                picGazo.ImageLocation = ""
            End If

            ' Focus goes back to the list, so key navigation continues in spdMain after the check
            ' box is clicked.
            Me.ActiveControl = spdMain

            SetSyosai_Hin = 0

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                             & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                             & objStackFrame.GetMethod.Name

        Finally

            Try

                If Not w_ds Is Nothing Then
                    w_ds.Dispose()
                End If

            Catch ex As Exception

            End Try

        End Try
    End Function

#End Region

#Region "検索文字キー"
    ''' <summary>
    ''' 五十音検索ボタン_Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnA_Click(sender As Object, e As EventArgs) Handles btnAa.Click, btnKa.Click, btnSa.Click, btnTa.Click, btnNa.Click, btnHa.Click, btnMa.Click, btnYa.Click, btnRa.Click, btnWa.Click

        ' The clicked button is identified by its Name. A name not listed leaves m_kensakuKana
        ' unchanged, and the search still runs again.
        Dim strBtnName As String = CType(sender, Control).Name

        Select Case strBtnName
            Case "btnAa"
                m_kensakuKana = {"あ", "い", "う", "え", "お"}

            Case "btnKa"
                ' A row includes its voiced forms, so a name starting with が is found under the か
                ' button.
                m_kensakuKana = {"か", "き", "く", "け", "こ", "が", "ぎ", "ぐ", "げ", "ご"}

            Case "btnSa"
                m_kensakuKana = {"さ", "し", "す", "せ", "そ", "ざ", "じ", "ず", "ぜ", "ぞ"}

            Case "btnTa"
                m_kensakuKana = {"た", "ち", "つ", "て", "と", "だ", "ぢ", "づ", "で", "ど"}

            Case "btnNa"
                m_kensakuKana = {"な", "に", "ぬ", "ね", "の"}

            Case "btnHa"
                ' The は row also takes voiced and half-voiced forms, which makes 15 entries.
                m_kensakuKana = {"は", "ひ", "ふ", "へ", "ほ", "ば", "び", "ぶ", "べ", "ぼ", "ぱ", "ぴ", "ぷ", "ぺ", "ぽ"}

            Case "btnMa"
                m_kensakuKana = {"ま", "み", "む", "め", "も"}

            Case "btnYa"
                m_kensakuKana = {"や", "ゆ", "よ"}

            Case "btnRa"
                m_kensakuKana = {"ら", "り", "る", "れ", "ろ"}

            Case "btnWa"
                m_kensakuKana = {"わ", "を", "ん"}


        End Select

        ' The search is rerun with no sender or event args; the new m_kensakuKana is the only
        ' input changed here.
        btnSearch_Click(Nothing, Nothing, True)

    End Sub


    ''' <summary>
    ''' アルファベット検索ボタン_Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAlphaA_Click(sender As Object, e As EventArgs) Handles btnAlphaA.Click, btnAlphaB.Click, btnAlphaC.Click, btnAlphaD.Click, btnAlphaE.Click, btnAlphaF.Click,
                                                                                btnAlphaG.Click, btnAlphaH.Click, btnAlphaI.Click, btnAlphaJ.Click, btnAlphaK.Click, btnAlphaL.Click, btnAlphaM.Click,
                                                                                btnAlphaN.Click, btnAlphaO.Click, btnAlphaP.Click, btnAlphaQ.Click, btnAlphaR.Click, btnAlphaS.Click, btnAlphaT.Click,
                                                                                btnAlphaU.Click, btnAlphaV.Click, btnAlphaW.Click, btnAlphaX.Click, btnAlphaY.Click, btnAlphaZ.Click
        ' The letter is the last character of the button name: "btnAlphaQ" has length 9, so index
        ' 8 gives "Q".
        Dim w_alpha As String
        Dim strBtnName As String = CType(sender, Control).Name
        Dim w_indexNm As Integer = strBtnName.Length - 1

        w_alpha = strBtnName.Substring(w_indexNm, 1)

        ' Both cases are kept, so "Q" and "q" are both search starts.
        m_kensakuKana = {w_alpha, w_alpha.ToLower}

        btnSearch_Click(Nothing, Nothing, True)

    End Sub



    ''' <summary>
    ''' 数値検索ボタン_Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnNum0_Click(sender As Object, e As EventArgs) Handles btnNum6.Click, btnNum5.Click, btnNum7.Click, btnNum4.Click, btnNum8.Click, btnNum3.Click, btnNum9.Click, btnNum2.Click, btnNum1.Click, btnNum0.Click
        Dim w_no As String
        Dim strBtnName As String = CType(sender, Control).Name
        Dim w_indexNm As Integer = strBtnName.Length - 1

        ' "btnNum7" gives "7", and it is the only entry in the array.
        w_no = strBtnName.Substring(w_indexNm, 1)

        m_kensakuKana = {w_no}

        btnSearch_Click(Nothing, Nothing, True)

    End Sub

    ''' <summary>
    ''' キーボード表示変更
    ''' </summary>
    ''' <param name="PI_visible"></param>
    ''' <remarks></remarks>
    Private Sub ChangeVisible_btnAa(PI_visible As Boolean)

        ' Showing a key set also makes the switch button visible, but hiding a set never hides it.
        If PI_visible And btnKanaHenko.Visible = False Then
            btnKanaHenko.Visible = True
        End If

        btnAa.Visible = PI_visible
        btnKa.Visible = PI_visible
        btnSa.Visible = PI_visible
        btnTa.Visible = PI_visible
        btnNa.Visible = PI_visible
        btnHa.Visible = PI_visible
        btnMa.Visible = PI_visible
        btnYa.Visible = PI_visible
        btnRa.Visible = PI_visible
        btnWa.Visible = PI_visible

    End Sub


    ''' <summary>
    ''' キーボード表示変更
    ''' </summary>
    ''' <param name="PI_visible"></param>
    ''' <remarks></remarks>
    Private Sub ChangeVisible_btnAlpha(PI_visible As Boolean)

        If PI_visible And btnKanaHenko.Visible = False Then
            btnKanaHenko.Visible = True
        End If

        ' The letter keys are moved to the kana row's Top, so whichever set is showing sits in the
        ' same place. btnAa keeps its Top while hidden.
        If PI_visible Then
            btnAlphaA.Top = btnAa.Top
            btnAlphaB.Top = btnAa.Top
            btnAlphaC.Top = btnAa.Top
            btnAlphaD.Top = btnAa.Top
            btnAlphaE.Top = btnAa.Top
            btnAlphaF.Top = btnAa.Top
            btnAlphaG.Top = btnAa.Top
            btnAlphaH.Top = btnAa.Top
            btnAlphaI.Top = btnAa.Top
            btnAlphaJ.Top = btnAa.Top
            btnAlphaK.Top = btnAa.Top
            btnAlphaL.Top = btnAa.Top
            btnAlphaM.Top = btnAa.Top
            btnAlphaM.Top = btnAa.Top
            btnAlphaN.Top = btnAa.Top
            btnAlphaO.Top = btnAa.Top
            btnAlphaP.Top = btnAa.Top
            btnAlphaQ.Top = btnAa.Top
            btnAlphaR.Top = btnAa.Top
            btnAlphaS.Top = btnAa.Top
            btnAlphaT.Top = btnAa.Top
            btnAlphaU.Top = btnAa.Top
            btnAlphaV.Top = btnAa.Top
            btnAlphaW.Top = btnAa.Top
            btnAlphaX.Top = btnAa.Top
            btnAlphaY.Top = btnAa.Top
            btnAlphaZ.Top = btnAa.Top
        End If

        btnAlphaA.Visible = PI_visible
        btnAlphaB.Visible = PI_visible
        btnAlphaC.Visible = PI_visible
        btnAlphaD.Visible = PI_visible
        btnAlphaE.Visible = PI_visible
        btnAlphaF.Visible = PI_visible
        btnAlphaG.Visible = PI_visible
        btnAlphaH.Visible = PI_visible
        btnAlphaI.Visible = PI_visible
        btnAlphaJ.Visible = PI_visible
        btnAlphaK.Visible = PI_visible
        btnAlphaL.Visible = PI_visible
        btnAlphaM.Visible = PI_visible
        btnAlphaM.Visible = PI_visible
        btnAlphaN.Visible = PI_visible
        btnAlphaO.Visible = PI_visible
        btnAlphaP.Visible = PI_visible
        btnAlphaQ.Visible = PI_visible
        btnAlphaR.Visible = PI_visible
        btnAlphaS.Visible = PI_visible
        btnAlphaT.Visible = PI_visible
        btnAlphaU.Visible = PI_visible
        btnAlphaV.Visible = PI_visible
        btnAlphaW.Visible = PI_visible
        btnAlphaX.Visible = PI_visible
        btnAlphaY.Visible = PI_visible
        btnAlphaZ.Visible = PI_visible

    End Sub

    ''' <summary>
    ''' キーボード表示変更
    ''' </summary>
    ''' <param name="PI_visible"></param>
    ''' <remarks></remarks>
    Private Sub ChangeVisible_btnNum(PI_visible As Boolean)

        If PI_visible And btnKanaHenko.Visible = False Then
            btnKanaHenko.Visible = True
        End If

        ' Digit keys move to the same row as the kana and letter keys.
        If PI_visible Then
            btnNum0.Top = btnAa.Top
            btnNum1.Top = btnAa.Top
            btnNum2.Top = btnAa.Top
            btnNum3.Top = btnAa.Top
            btnNum4.Top = btnAa.Top
            btnNum5.Top = btnAa.Top
            btnNum6.Top = btnAa.Top
            btnNum7.Top = btnAa.Top
            btnNum8.Top = btnAa.Top
            btnNum9.Top = btnAa.Top
        End If

        btnNum0.Visible = PI_visible
        btnNum1.Visible = PI_visible
        btnNum2.Visible = PI_visible
        btnNum3.Visible = PI_visible
        btnNum4.Visible = PI_visible
        btnNum5.Visible = PI_visible
        btnNum6.Visible = PI_visible
        btnNum7.Visible = PI_visible
        btnNum8.Visible = PI_visible
        btnNum9.Visible = PI_visible

    End Sub

    ''' <summary>
    ''' かな⇔アルファベット変換ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnKanaHenko_Click(sender As Object, e As EventArgs) Handles btnKanaHenko.Click

        ' Cycles kana → alphabet → digits → kana. If neither the kana nor the letter keys are
        ' visible, the digits are treated as showing, and the kana set comes next. Each branch
        ' hides the current set before showing the next one.
        If btnAa.Visible Then
            ChangeVisible_btnAa(False)
            ChangeVisible_btnAlpha(True)
        ElseIf btnAlphaA.Visible Then
            ChangeVisible_btnAlpha(False)
            ChangeVisible_btnNum(True)
        Else
            ChangeVisible_btnNum(False)
            ChangeVisible_btnAa(True)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' 課税仕入関連コントロールの初期設定を行う
    ''' </summary>
    ''' <param name="PI_CheckOn">バリエーションコードによるデフォルト値 KUBUN_ON</param>
    ''' <param name="PI_LockOn">債権処理科目が無の為に画面処理上でロックを設定したい項目ビットフラグ　(0,1,2)</param>
    ''' <remarks></remarks>
    Private Sub InitSyokeihiChk(PI_CheckOn As Integer, PI_LockOn As Integer)

        'Enable=true  項目を操作可能
        'Enable=false 項目は操作不能

        '課税否認が設定によりOFFとなり消費区分関連の操作不能も発生する


        '仕入課税区分設定時の初期化項目、コントロールの有効無効処理等は
        '汎用画面動作として　課税仕入の課税対象設定においてはその設定区分がそのまま初期設定値となる
        '過去データの複製モードや更新モードについては前画面の設定を引き継ぐ

        If FK01.gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then

            ' The check box panel exists only when the unpaid option is Ari; otherwise the Else
            ' branch hides it.
            lblSyokeihiTitle.Visible = True
            pnlSyokeihi.Visible = True


            ' Bit 1 is chkSyokeihiOff and bit 2 is chkSyokeihiOn. A zero argument falls back to
            ' m_init_SYOKEIHI_FL_CheckOn, and if that is also zero both boxes are checked.
            If PI_CheckOn = 0 Then                  '課税区分の初期化無しである

                If m_init_SYOKEIHI_FL_CheckOn = 0 Then  '初期設定なしであるならば　課税仕入区分初期設定項目、対象区分の初期化はせず
                    chkSyokeihiOff.Checked = True   '値は、初期値を仮設定としてFON,FOFF両方の項目を操作可能にしおくバリエーション処理は
                    chkSyokeihiOn.Checked = True    'システムリセット時にバリエーションテーブルをコード番号0=ALLON としてることによる初期値指定  FS
                Else
                    ' Clearing both boxes first means a missing bit leaves its box unchecked. For
                    ' example, a value of 2 checks only chkSyokeihiOn, and 3 checks both.
                    chkSyokeihiOff.Checked = False
                    chkSyokeihiOn.Checked = False
                    If (m_init_SYOKEIHI_FL_CheckOn And 1) > 0 Then
                        chkSyokeihiOff.Checked = True
                    End If
                    If (m_init_SYOKEIHI_FL_CheckOn And 2) > 0 Then
                        chkSyokeihiOn.Checked = True
                    End If
                End If
            Else
                ' The caller's flags follow the same bits and take priority over the stored
                ' initial value.
                chkSyokeihiOff.Checked = False
                chkSyokeihiOn.Checked = False
                If (PI_CheckOn And 1) > 0 Then
                    chkSyokeihiOff.Checked = True
                End If
                If (PI_CheckOn And 2) > 0 Then
                    chkSyokeihiOn.Checked = True
                End If
            End If

            ' Unlocking both boxes before the lock step stops a lock from an earlier call staying
            ' on when PI_LockOn no longer asks for it.
            chkSyokeihiOff.Enabled = True 'ロック処理前にEnable=Trueを設定し有効とする
            chkSyokeihiOff.BackColor = Color.Transparent
            chkSyokeihiOn.Enabled = True
            chkSyokeihiOn.BackColor = Color.Transparent

            ' PI_LockOn uses the same bits: 1 locks chkSyokeihiOff and 2 locks chkSyokeihiOn, each
            ' greyed with CtlDef.lockedBackColor. Locking does not change the checked state set
            ' above.
            If PI_LockOn <> 0 Then
                If (PI_LockOn And 1) > 0 Then
                    chkSyokeihiOff.Enabled = False   '           FALSEの場合項目は操作不能　BackColorがロック色となり変化する
                    chkSyokeihiOff.BackColor = CtlDef.lockedBackColor
                End If
                If (PI_LockOn And 2) > 0 Then
                    chkSyokeihiOn.Enabled = False
                    chkSyokeihiOn.BackColor = CtlDef.lockedBackColor
                End If
            End If

        Else

            ' With the option off, both boxes are hidden but checked, which matches the both-on
            ' default used when no flags are given.
            lblSyokeihiTitle.Visible = False
            pnlSyokeihi.Visible = False
            chkSyokeihiOff.Checked = True
            chkSyokeihiOn.Checked = True
        End If

    End Sub

    '''<summary>
    '''スプレッドデータ行追加
    '''</summary>
    '''<param name="PI_hinDr"></param>
    '''<remarks>
    '''</remarks>
    Private Sub AddRow_spdSub(ByRef PI_hinDr As DataRow, ByRef PI_tanpinList As List(Of FK02.gtypTanpin_Rec))
        ' Appends one product to the pick list as one or more rows, then copies only the new rows
        ' into spdSub. Errors show a message and set DialogResult to Abort.
        Dim w_ErrMsg As String = ""


        Try
            btnKettei.Enabled = True

            ' The count before importing marks where the new rows start, so rows already on the
            ' sheet are not rewritten.
            Dim w_tmpRowCount As Integer = m_dtHinMulti.Rows.Count

            ' With no list, one row is added with a blank KANRI_NO. Otherwise one copy of the
            ' product row is added per list entry, each with its own KANRI_NO; for example, three
            ' entries give three rows with the same HIN_CD. An empty list adds no rows.
            If PI_tanpinList Is Nothing Then
                m_dtHinMulti.ImportRow(PI_hinDr)
                m_dtHinMulti.Rows(m_dtHinMulti.Rows.Count - 1)("KANRI_NO") = ""
            Else
                For ii As Integer = 0 To PI_tanpinList.Count - 1
                    m_dtHinMulti.ImportRow(PI_hinDr)
                    m_dtHinMulti.Rows(m_dtHinMulti.Rows.Count - 1)("KANRI_NO") = PI_tanpinList(ii).KANRI_NO

                Next
            End If

            Dim w_rowCount As Integer = m_dtHinMulti.Rows.Count - 1
            Dim j As Integer

            ' The sheet row count is set to the table row count, so sheet index n and table row n
            ' stay the same item; spdSub_KeyDown depends on this.
            spdSub_Sheet1.RowCount = m_dtHinMulti.Rows.Count

            'データを追加する
            With spdSub_Sheet1
                ' Example: the table had 2 rows and 3 were imported, so w_tmpRowCount is 2,
                ' w_rowCount is 4, and sheet rows 2 to 4 are filled. A DBNull value makes CStr
                ' throw into the Catch.
                For j = w_tmpRowCount To w_rowCount
                    .Cells(j, enmHinSub.HinCd).Text = CStr(m_dtHinMulti.Rows(j)("HIN_CD")).Trim
                    .Cells(j, enmHinSub.HinNm).Text = CStr(m_dtHinMulti.Rows(j)("HIN_NM")).Trim
                    .Cells(j, enmHinSub.KanriNo).Text = CStr(m_dtHinMulti.Rows(j)("KANRI_NO")).Trim
                Next

            End With


        Catch ex As Exception

            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStackTrace.GetFrame(0)
            w_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                             & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                             & objStackFrame.GetMethod.Name

        Finally
            If w_ErrMsg <> "" Then
                MessageBox.Show(w_ErrMsg, C_MSGBOX_TITLE,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Setting DialogResult on a form shown with ShowDialog closes it, so a failed add
                ' ends the dialog with Abort.
                Me.DialogResult = Windows.Forms.DialogResult.Abort

            End If
        End Try
    End Sub

    ''' <summary>
    ''' スプレッドダブルクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdSub_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdSub.CellDoubleClick
        ' Double-clicking reuses the Delete key path, so it removes the active row.
        If 0 <= Me.spdSub_Sheet1.ActiveRowIndex Then
            Me.spdSub_KeyDown(sender, New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.Delete))
        End If
    End Sub
    ''' <summary>
    ''' スプレッドキーイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdSub_KeyDown(sender As Object, e As KeyEventArgs) Handles spdSub.KeyDown
        Dim w_ErrMsg As String = ""

        Try

            Select Case (e.KeyCode)
                Case Keys.Delete
                    Dim w_rowIndex As Integer
                    '選択行の削除
                    w_rowIndex = Me.spdSub_Sheet1.ActiveRowIndex
                    ' The same index is removed from the table and from the sheet, which keeps
                    ' them aligned. An out-of-range index removes nothing.
                    If 0 <= w_rowIndex AndAlso w_rowIndex < m_dtHinMulti.Rows.Count Then
                        m_dtHinMulti.Rows.RemoveAt(w_rowIndex)
                        Me.spdSub_Sheet1.Rows.Remove(w_rowIndex, 1)
                    End If

                    ' Removing the last row disables btnKettei; AddRow_spdSub enables it again.
                    If m_dtHinMulti.Rows.Count = 0 Then
                        Me.btnKettei.Enabled = False
                    End If
                    ' Marked handled so the spread does not also act on the Delete key.
                    e.Handled = True
            End Select

        Catch ex As Exception

            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStackTrace.GetFrame(0)
            w_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                             & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                             & objStackFrame.GetMethod.Name

        Finally
            If w_ErrMsg <> "" Then
                MessageBox.Show(w_ErrMsg, C_MSGBOX_TITLE,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' As in AddRow_spdSub, a failure closes a modal dialog with Abort.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

End Class
