' Supplies the processing input form's slip navigation, its scrap-price dropdown handler, two
' delegates, and the private enums and structures that hold its mode, permissions, stock figures,
' target key and background-task results. MoveDenpyo queries D65_KAKOU_HD for the next lower or
' higher slip number within company gstrKaiCd. It then loads that slip through
' m_clsMac.GetDenpyoLst and fills the header controls and m_Target. Finally it passes the form to
' EnterEditMode. State is shared through m_Mode, m_Target and m_clsMac.m_Joken, so the condition
' reset must happen before the search and the mode reset after it.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Excel
Imports FarPoint.Win.Spread


Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region " クラス定数定義 "

#End Region

#Region " メンバー変数 "

#End Region

#Region " コントロール "
#End Region

#Region " メソッド(Private) "
    ''' <summary>
    ''' アクティブ伝票の切り替え
    ''' </summary>
    ''' <param name="PI_ZengoFl">0=前 Not0=後</param>
    ''' <remarks></remarks>
    Private Sub MoveDenpyo(ByVal PI_ZengoFl As Integer)
        Const _THIS_PROC_NAME As String = "MoveDenpyo"
        Dim strErrMsg As String = ""
        Dim iRet As Integer

        ' Receives every header row matching the chosen slip number; more than one row can share a
        ' DEN_NO, which is why a selection index is kept below.
        Dim typLst As New List(Of CLS_D65_Mac.gtypMacHd)

        Dim strSQL As New System.Text.StringBuilder()
        Dim ds As DataSet = Nothing
        Dim strTarNo As String = ""
        Dim strNewNo As String = ""
        Try
            strTarNo = txtDenNo.Text
            ' A blank slip number is treated as 999999999 so that stepping backwards from an empty
            ' screen starts from the top of the range; stepping forwards only finds a slip whose
            ' number compares above it.
            If strTarNo.Trim = "" Then
                strTarNo = "999999999"
            End If

            '対象の伝票番号の存在確認＆次の伝票番号の取得
            If PI_ZengoFl = 0 Then
                'SQL組み立て
                strSQL.Length = 0
                ' Previous slip: rows below the current number sorted descending, so the first row
                ' returned is the closest lower number.
                strSQL.AppendLine("SELECT ")
                strSQL.AppendLine("DEN_NO ")
                strSQL.AppendLine("FROM ")
                strSQL.AppendLine("D65_KAKOU_HD ")
                strSQL.AppendLine("WHERE ")
                ' Single quotes are doubled so the value stays inside the quoted SQL literal.
                strSQL.AppendLine("DEN_NO < '" & Replace(strTarNo, "'", "''") & "' AND ")
                strSQL.AppendLine("KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
                strSQL.AppendLine("ORDER BY ")
                strSQL.AppendLine("DEN_NO DESC ")

                'SQL発行
                ds = New DataSet
                ' Ok means a neighbour was found, Inv means none exists in that direction; any
                ' other result is a read failure. Both non-Ok branches leave through Exit Sub with
                ' strErrMsg set, and the Finally block shows that message.
                Select Case gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
                    Case Com01Def.Com01Err.Ok
                        ' Only the first row is read; the ORDER BY makes it the adjacent slip
                        ' number.
                        strNewNo = CStr(ds.Tables(0).Rows(0).Item("DEN_NO"))
                    Case Com01Def.Com01Err.Inv
                        strErrMsg = "一番前の伝票です。"
                        Exit Sub
                    Case Else
                        strErrMsg = "加工データの読み込みに失敗しました。"
                        Exit Sub
                End Select
            Else
                'SQL組み立て
                strSQL.Length = 0
                ' Next slip: the mirror of the backward query, using rows above the current number
                ' sorted ascending so the first row is the closest higher number.
                strSQL.AppendLine("SELECT ")
                strSQL.AppendLine("DEN_NO ")
                strSQL.AppendLine("FROM ")
                strSQL.AppendLine("D65_KAKOU_HD ")
                strSQL.AppendLine("WHERE ")
                strSQL.AppendLine("DEN_NO > '" & Replace(strTarNo, "'", "''") & "' AND ")
                strSQL.AppendLine("KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
                strSQL.AppendLine("ORDER BY ")
                strSQL.AppendLine("DEN_NO ASC ")

                'SQL発行
                ds = New DataSet
                Select Case gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
                    Case Com01Def.Com01Err.Ok
                        strNewNo = CStr(ds.Tables(0).Rows(0).Item("DEN_NO"))
                    Case Com01Def.Com01Err.Inv
                        strErrMsg = "一番後の伝票です。"
                        Exit Sub
                    Case Else
                        strErrMsg = "加工データの読み込みに失敗しました。"
                        Exit Sub
                End Select
            End If

            'モードの再構築
            Select Case m_Mode
                ' Add, edit and their second steps collapse to Edit_1, and the two delete steps
                ' collapse to Delete_1. Any other mode, such as InitErr or the Quick modes, is
                ' left unchanged here and is also skipped by the mode reset at the end.
                Case MyMode.Add_1, MyMode.Edit_1, MyMode.Add2, MyMode.Edit2
                    '表示中の内容を破棄するので確認を行う
                    If btnF5.Enabled = True Then
                        ' The discard confirmation appears only while btnF5 is enabled. Answering
                        ' No exits before any control or state is touched, and strErrMsg is still
                        ' empty, so no message follows.
                        If MessageBox.Show("入力内容を破棄し、伝票を移動します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                            Exit Sub
                        End If
                    End If
                    m_Mode = MyMode.Edit_1
                Case MyMode.Delete_1, MyMode.Delete_2
                    m_Mode = MyMode.Delete_1
            End Select

            '検索場所入力項目の値が変わっていることも稀にあるので全クリア
            With m_clsMac.m_Joken
                ' Every search condition is cleared first, then From and To are set to the same
                ' number, so the search can match only the target slip.
                .Initialize()
                .DenNo_Fr = strNewNo
                .DenNo_To = strNewNo
                ' When several headers share the slip number, they are listed newest date first
                ' and then by highest DATA_NO.
                .OrderBy = "D65.DEN_YMD DESC, D65.DATA_NO DESC"
            End With

            '検索実行
            iRet = m_clsMac.GetDenpyoLst(typLst, strErrMsg, True)
            If iRet = 0 Then
                Dim intSelNo As Integer = 0
                ' A reference list is opened only when the number is ambiguous. Index 0 is used
                ' unless ShowSansyoForDenNo changes intSelNo.
                If typLst.Count > 1 Then
                    ShowSansyoForDenNo(typLst, intSelNo)
                End If
                With typLst(intSelNo)
                    '画面表示
                    txtDenNo.Text = CStr(.DEN_NO)
                    txtSirskCd.Text = .SIRSK_CD
                    txtSirskCd.Modified = False
                    txtSirskNm1.Text = .SIRSK_NM1
                    txtSirskNm2.Text = .SIRSK_NM2
                End With
                '対象アイテムの確定
                With m_Target
                    ' DATA_NO and JDATA_NO from the chosen row become the key of the slip now
                    ' being worked on; KAKOU_FL is not updated here.
                    .DATA_NO = typLst(intSelNo).DATA_NO
                    .JDATA_NO = typLst(intSelNo).JDATA_NO
                End With
            Else
                '画面クリア
                txtDenNo.Text = ""
                ' On failure the order number box is cleared too, though the success path never
                ' sets it.
                OrderNoTextBox.Text = ""
                OrderNoTextBox.Modified = False
                txtSirskCd.Text = ""
                txtSirskCd.Modified = False
                txtSirskNm1.Text = ""
                txtSirskNm2.Text = ""
                '対象アイテムのクリア
                Call m_Target.Initialize()

                'エラー時のメッセージ表示
                If iRet <> 15 Then
                    ' A return of 15 clears the screen without a dialog; any other nonzero result
                    ' shows the message from GetDenpyoLst.
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                ' Cleared after display so the Finally block does not show the same message a
                ' second time.
                strErrMsg = ""
            End If
            '伝票Noの値が変わることがあるので取得したものに揃える
            txtDenNo.Modified = False
            ' The caption is reset to the plain slip-number title whatever the search result was.
            lblDenNo_Title.Text = "伝票No"
            'モード再設定
            Select Case m_Mode
                ' The interim Edit_1 or Delete_1 set above is turned into the second-step mode by
                ' EnterEditMode, giving Edit2 for the edit group and Delete_2 for the delete
                ' group.
                Case MyMode.Add_1, MyMode.Edit_1, MyMode.Add2, MyMode.Edit2
                    EnterEditMode(MyMode.Edit2)
                Case MyMode.Delete_1, MyMode.Delete_2
                    EnterEditMode(MyMode.Delete_2)
            End Select

            Exit Sub
        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message names this class and
            ' MoveDenpyo.
            Dim trace As New StackTrace()
            Dim method As StackFrame = trace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & method.GetMethod().ReflectedType.ToString & vbCrLf & method.GetMethod.Name
            Exit Sub
        Finally
            ' The Finally block runs even after Exit Sub inside the Try. It is the single place
            ' that shows messages set by the Inv branch, the failure branch and the Catch block.
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, C_GAMEN_NAME,
                                                     System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region " コントロールイベント "
    ''' <summary>
    ''' The editor's own dropdown is replaced by a modal price-setting dialog, after which focus
    ''' moves on past btnSyosai.
    ''' </summary>
    Private Sub txtScrapGentanka_DropDownOpening(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtScrapGentanka.DropDownOpening
        Const _THIS_PROC_NAME As String = "txtScrapGentanka_DropDownOpening"
        Dim strErrMsg As String = ""
        Dim Dlg As ScrapPriceSettingForm = Nothing

        Try
            ' Cancelling the event stops the built-in dropdown from opening, so only the dialog
            ' appears.
            e.Cancel = True

            'ダイアログ表示
            Dlg = New ScrapPriceSettingForm
            ' The dialog is shown modally with this form as owner; its result is not read here.
            Dlg.ShowDialog(Me)
            'ダイアログ消滅
            Dlg.Dispose()
            ' Setting Dlg to Nothing after Dispose keeps the Finally block from disposing it
            ' again; Finally disposes it only when an exception skipped these lines.
            Dlg = Nothing

            '次コントロールへ
            Com09.SetFocusToNextControl(Me, btnSyosai, True, True, True)

            Exit Sub
        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim method As StackFrame = trace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & method.GetMethod().ReflectedType.ToString & vbCrLf & method.GetMethod.Name
            Exit Sub
        Finally
            ' Errors thrown while disposing in cleanup are swallowed so they cannot hide the
            ' original message.
            If Dlg IsNot Nothing Then
                Try
                    Dlg.Dispose()
                    Dlg = Nothing
                Catch ex As Exception
                End Try
            End If

            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, C_GAMEN_NAME,
                                                     System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region " デリゲート "
    ''' <summary>
    ''' Both delegates take sender ByRef, so a handler can replace the caller's reference.
    ''' </summary>
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)
#End Region


#Region "＜内部Structure＞"
    '================================================================
    '   変数型
    '================================================================
    ''' <summary>
    ''' 処理中ステータス
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum MyMode
        ''' <summary>
        ''' InitErr is 0 and the rest number on from it, from Add_1 = 1 to QuickDeleteWithAutoUnload
        ''' = 8. The _1 and 2 members pair a first and a second step of add, edit and delete.
        ''' </summary>
        InitErr = 0
        Add_1
        Edit_1
        Delete_1
        Add2
        Edit2
        Delete_2
        QuickEditWithAutoUnload
        QuickDeleteWithAutoUnload
    End Enum

    ''' <summary>
    ''' 画面入力可否状態
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typGamenKyoka
        ''' <summary>入力行にて表示(入力不可含む)項目のText編集可否(案件データ表示中は全て否)</summary>
        Dim EditValue As Boolean
        ''' <summary>行追加の許可</summary>
        Dim RowAdd As Boolean
        ''' <summary>行削除の許可</summary>
        Dim RowDel As Boolean
        ''' <summary>行移動(追加・挿入・並び替え)/上書転送の許可</summary>
        Dim RowMov As Boolean
        ''' <summary>DB登録実行の許可</summary>
        Dim DbKousin As Boolean
        ''' <summary>工程変更の許可</summary>
        Dim KakouFl_Henko As Boolean

        '<summary>Struct初期化処理</summary>
        Sub Initialize()
            ' Initialize grants every permission, so restrictions must be applied after it is
            ' called.
            Me.EditValue = True
            Me.RowAdd = True
            Me.RowDel = True
            Me.RowMov = True
            Me.DbKousin = True
            Me.KakouFl_Henko = True
        End Sub
    End Structure

    ''' <summary>
    ''' Sur and Jur fields come in pairs, one for each of the two quantity measures, for actual
    ''' stock, available stock and the lower and upper limits.
    ''' </summary>
    Private Structure typGenZaiko
        '現在庫テーブルからの取得値 実数（理論在庫数）
        Dim JituSur As Decimal
        Dim JituJur As Decimal
        '現在庫テーブルから取得した数値(予約などを差し引いた在庫数) 有効数
        Dim YukoSur As Decimal
        Dim YukoJur As Decimal
        '在庫下限数・上限数
        Dim SaiteiZai_Sur As Decimal
        Dim SaidaiZai_Sur As Decimal
        Dim SaiteiZai_Jur As Decimal
        Dim SaidaiZai_Jur As Decimal
        '標準寸法
        Dim Std_Sunpou As Decimal

        '<summary>Struct初期化処理</summary>
        Sub Initialize()
            Me.JituSur = 0
            Me.JituJur = 0
            Me.YukoSur = 0
            Me.YukoJur = 0
            Me.SaiteiZai_Sur = 0
            Me.SaidaiZai_Sur = 0
            Me.SaiteiZai_Jur = 0
            Me.SaidaiZai_Jur = 0
            Me.Std_Sunpou = 0
        End Sub
    End Structure

    ''' <summary>
    ''' 校正時の原紙の算法と受払情報の差分
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typBdTotal
        ''' <summary>
        ''' Running totals: a line count plus summed INSU and JUR, all reset to zero by Initialize.
        ''' </summary>
        Dim LineCnt As Integer
        Dim INSU As Decimal
        Dim JUR As Decimal

        '<summary>Struct初期化処理</summary>
        Sub Initialize()
            Me.LineCnt = 0
            Me.INSU = 0
            Me.JUR = 0
        End Sub
    End Structure

    ''' <summary>
    ''' 対象アイテムキー
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typTarget
        Dim DATA_NO As Integer
        Dim JDATA_NO As Integer
        Dim KAKOU_FL As FKDef.genmMacFl

        '<summary>Struct初期化処理</summary>
        Sub Initialize()
            Me.DATA_NO = 0
            Me.JDATA_NO = 0
            ' The process flag resets to Irai rather than to a numeric zero.
            Me.KAKOU_FL = FKDef.genmMacFl.Irai
        End Sub
    End Structure

    ''' <summary>
    ''' アイテム初期表示後、変更が無いと判ってる領域の一時格納用(選択操作毎に常時上書き)
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typKjnDate
        '<Summary>起動時のシステム日付</Summary>
        Dim StartUpSysYmd As String
        ''' <summary>在庫基準日付(freeで確定したら裏で更新)</summary>
        Dim ZaikoKjnYmd As String
        ''' <summary>デフォルト伝票日付</summary>
        Dim DefaultDenYmd As String

        '<summary>Struct初期化処理</summary>
        Sub Initialize()
            ' Only the stock reference date and the default slip date are reset; StartUpSysYmd
            ' keeps its value.
            Me.ZaikoKjnYmd = ""
            Me.DefaultDenYmd = ""
        End Sub
    End Structure

    ''' <summary>
    ''' 任意の変更を検出する項目で現在値を保存する項目（項目変更時に常時上書き）
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typPreVal
        ''' <summary>在庫基準日付</summary>
        Dim ZaikoKjnYmd As String

        '<summary>Struct初期化処理</summary>
        Sub Initialize()
            Me.ZaikoKjnYmd = ""
        End Sub
    End Structure

    ''' <summary>
    ''' 披仕品初期検索時に使った事業と品管理区分の情報
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typHinKnskInitJoken
        ''' <summary>検討品の事業コード</summary>
        Dim JigyouCd As String
        ''' <summary>品の得意先コード</summary>
        Dim SirskCd As String

        ''' <summary>
        ''' Both strings reset to empty, which is the state before any initial item search has run.
        ''' </summary>
        Sub Initialize()
            Me.JigyouCd = ""
            Me.SirskCd = ""
        End Sub
    End Structure

    ''' <summary>
    ''' 単語ではとても表現できないが、
    ''' 一時保管テーブルの为体への更新処理の仕切り
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum bgKousinType
        ''' <summary>
        ''' Empty = 0 is also the default value of the field in a new structure.
        ''' </summary>
        [Empty] = 0
        DataInsert = 1
        DataUpdate = 2
        DataDelete = 3
    End Enum

    ''' <summary>
    ''' 単語ではとても表現できないが、
    ''' 一時保管テーブルの为体への更新処理の結果
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum bgKousinResult
        ''' <summary>
        ''' Warikomi lies between success and error as a separate outcome of the temporary-table
        ''' update.
        ''' </summary>
        Ok = 0
        Warikomi = 1
        Err = 2
    End Enum

    ''' <summary>
    ''' 一時保管テーブルの为体への更新処理に関する格納領域
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typBgKousinInfo
        ''' <summary>
        ''' TaskType selects insert, update or delete; the other fields carry the result, messages
        ''' and the control or grid cell to focus afterwards.
        ''' </summary>
        Dim TaskType As bgKousinType
        Dim MntYmd As String
        Dim Result As bgKousinResult
        Dim ErrMsg As String
        Dim SaiWrnMsg As String
        Dim FocusRow As Integer
        Dim FocusCol As Integer
        Dim FocusCtl As System.Windows.Forms.Control

        '<summary>Struct初期化処理</summary>
        Sub Initialize()
            Me.TaskType = bgKousinType.Empty
            Me.MntYmd = ""
            ' Result starts as Err, so a task that never reports back reads as failed.
            Me.Result = bgKousinResult.Err
            Me.ErrMsg = ""
            Me.SaiWrnMsg = ""
            ' Row and column start at -1, outside any grid index, meaning no cell is to be
            ' focused.
            Me.FocusRow = -1
            Me.FocusCol = -1
            Me.FocusCtl = Nothing
        End Sub
    End Structure

    ''' <summary>
    ''' 出庫指示処理実行戻りの状態
    ''' </summary>
    Private Enum bgKickResult
        ''' <summary>正常完了</summary>
        Ok
        ''' <summary>異常発生、リトライ要望</summary>
        Err
    End Enum

    ''' <summary>
    ''' 単語ではとても表現できないが、
    ''' 出庫指示処理などの実行要否
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum bgKickType
        ''' <summary>
        ''' Empty = 0 means no launch is needed; KickSijisyo requests the instruction-document
        ''' launch.
        ''' </summary>
        [Empty] = 0
        KickSijisyo = 1
    End Enum

    ''' <summary>
    ''' 出庫指示処理の各戻り値
    ''' </summary>
    Private Structure typBgKickInfo
        ''' <summary>何をキックしようとしているのか</summary>
        Dim TaskType As bgKickType

        ''' <summary>起動対象プロセスIDの頭文字</summary>
        Dim TargetPgId As String
        ''' <summary>起動実体(フルPATH)</summary>
        Dim ExeFullPath As String
        ''' <summary>起動コマンドライン</summary>
        Dim ExeCmdLine As String
        ''' <summary>キック可能にする為DB格納が済んだか？</summary>
        Dim IsEntryOk As Boolean
        ''' <summary>キック完遂の成否</summary>
        Dim IsKickOk As Boolean

        ''' <summary>エラー内容</summary>
        Dim ErrMsg As String

        '<summary>Struct初期化処理</summary>
        Sub Initialize()
            ' Both flags start False, so the database entry and the launch count as done only once
            ' each is set explicitly.
            Me.TaskType = bgKickType.Empty
            Me.TargetPgId = ""
            Me.ExeFullPath = ""
            Me.ExeCmdLine = ""
            Me.IsEntryOk = False
            Me.IsKickOk = False
            Me.ErrMsg = ""
        End Sub
    End Structure

    '''<summary>Grid項目An番号定義</summary>
    '''<remarks> 2017/05/12 Grid項目変更</remarks>
    Private Enum FieldId
        '表示項目
        DelChk = 0
        ''' <summary>
        ''' Members are grid column indexes in display order: DelChk is 0, DENKU_RM is 1, and so on
        ''' up to JLINE_NO at 28.
        ''' </summary>
        DENKU_RM
        LOT_NO
        LOT_RENBAN
        HIN_CD
        GNO
        HIN_NM1
        KIKAKU
        SUNPOU_1
        KOUSA_1_P
        KOUSA_1_N
        SUNPOU_2
        KOUSA_2_P
        KOUSA_2_N
        SUNPOU_4
        KOUSA_4_P
        KOUSA_4_N
        TANI_JUR
        SOUKO_CD
        SOUKO_RM
        INSU
        JUR
        G_TANKA_KBN
        TANI_NM
        GENTANKA
        GENKA
        BIKOU
        JYU_NO
        JLINE_NO

        ''' <summary>
        ''' Count_Dsp is 29, the number of visible columns.
        ''' </summary>
        Count_Dsp
        '非表示項目
        MEI_SEQ = Count_Dsp
        DENKU_CD
        Hin_JIGYOU_CD
        Hin_ZAIKO_YOUHI
        Hin_LOT_FL
        Hin_JUR_HSU_FL
        Kou_HIJYU
        Hyo_METUKE
        Kei_JUR_KEI_FL
        Hin_GENKA_HOU
        Hin_KNG_HSU_FL
        SurGenTnk_Standard
        JurGenTnk_Standard
        SurZaikoTnk
        JurZaikoTnk
        LotCutCnt
        LotUriCnt
        LotPrdCnt
        LotNskCnt
        LotMacCnt
        JDATA_NO
        JMEI_SEQ

        ''' <summary>
        ''' Count_All is 51, the total column count: 29 visible plus 22 hidden.
        ''' </summary>
        Count_All
    End Enum

    ''' <summary>
    ''' 検索、削除権限
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typKengen
        '検索権限
        Dim Syokai As Boolean
        '追加権限
        Dim Add As Boolean
        '修正権限権限
        Dim Edit As Boolean
        '削除権限権限
        Dim Delete As Boolean
    End Structure

    ''' <summary>
    ''' Numbering settings: DEN_NO is meant to fall between MIN_NO and MAX_NO under the given
    ''' numbering method.
    ''' </summary>
    Private Structure typSaiban
        ''' <summary>DATA_NO</summary>
        Dim DATA_NO As Integer
        ''' <summary>採番方式</summary>
        Dim SAIBANHOU As FKDef.genmSaibanHou
        ''' <summary>伝票No</summary>
        Dim DEN_NO As Integer
        ''' <summary>有効な伝票No下限</summary>
        Dim MIN_NO As Integer
        ''' <summary>有効な伝票No上限</summary>
        Dim MAX_NO As Integer
    End Structure

    ''' <summary>
    ''' 適切に在庫金額などが作り代えられた済みかをメモする
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typZaikoChecked
        '入力変更で、在庫下限上限の再取得を必要とする項目の現在値
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim HIN_CD As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
    End Structure

    ''' <summary>
    ''' 直近の在庫金額計算処理の情報などを格納
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typZaikoChecked_Lot
        '1、(LOT_NO)Gno違い、(LOT_RENBAN)枝、は値が変わる場合もある
        Dim LOT_NO As String
        ''' <summary>
        ''' The lot key last used for the stock amount calculation; a change in LOT_NO or LOT_RENBAN
        ''' means that result no longer applies.
        ''' </summary>
        Dim LOT_RENBAN As Integer
    End Structure

#End Region
End Class
