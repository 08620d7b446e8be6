' Declares the private enumerations and structures that OrderInputForm uses for its input mode,
' its spread column layout, its background update and launch results, and its per-order working
' data, and implements moving to the previous or next order slip. MoveDenpyo queries the order
' header table for the neighbouring order number within the current company. It asks before
' discarding input in add or edit modes, loads that header through _orderData.GetDenpyoLst into
' the header text boxes and m_Target, and then re-enters edit or delete mode through
' SubModeEdit_2. Every error ends as one message box shown from the Finally block.
Imports FarPoint.Win.Spread
Imports System.Math
Imports System.Text

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "定数宣言 (Const)"

#End Region

#Region "変数宣言"

#End Region

    '================================================================================
    '列挙体
    '================================================================================
#Region "列挙体の宣言"

    ''' <summary>
    ''' Values 1 to 3 are the states before spread input and 4 to 6 the matching states during
    ''' spread input; MoveDenpyo maps the add and edit states to Edit2 and then Edit3, and the
    ''' delete states to Delete2 and then Delete_2.
    ''' </summary>
    Private Enum MyMode

        InitErr = 0

        ' 新規入力（ｽﾌﾟﾚｯﾄﾞ入力前）
        AddNew = 1

        ' 編集中（ｽﾌﾟﾚｯﾄﾞ入力前）
        Edit2 = 2

        ' 削除中（ｽﾌﾟﾚｯﾄﾞ入力前）
        Delete2 = 3

        ' 新規入力（ｽﾌﾟﾚｯﾄﾞ入力中）
        Add2 = 4

        ' 編集中（ｽﾌﾟﾚｯﾄﾞ入力中）
        Edit3 = 5

        ' 削除中（ｽﾌﾟﾚｯﾄﾞ入力中）
        Delete_2 = 6

    End Enum

    Private Enum DoujiHtuType
        None = 0
        EachSirsk = 1
        DoujiEditHtu = 2
        DoujiDeleteHtu = 3
    End Enum

    ''' <summary>
    ''' Outcome of a background launch described by typBgKickInfo.
    ''' </summary>
    Private Enum bgKickResult
        Ok = 0
        Err = 1
    End Enum

    Private Enum bgKickType
        Empty = 0
        KickMit = 1
        KickSyukko = 2
        KickHtu = 3
        KickEditHtu = 4
        KickDeleteHtu = 5
    End Enum

    ''' <summary>
    ''' Outcome of a background update task; typBgKousinInfo.Initialize starts Result at Err, so a
    ''' task that never records a result reads as failed.
    ''' </summary>
    Private Enum bgKousinResult
        Ok = 0
        Warikomi = 1
        Err = 2
        Warning = 3
    End Enum

    ''' <summary>
    ''' Kind of database change a background update task performs, stored in
    ''' typBgKousinInfo.TaskType.
    ''' </summary>
    Private Enum bgKousinType
        Empty = 0
        DataInsert = 1
        DataUpdate = 2
        DataDelete = 3
    End Enum

    ''' <summary>
    ''' Column indexes of the order detail spread: members 0 to 40 are the displayed columns, so
    ''' Count_Dsp and JMEI_SEQ share the value 41, the first hidden column, and Count_All = 77 is
    ''' the total of columns 0 to 76.
    ''' </summary>
    Private Enum SpreadFieldId
        DelChk = 0
        CUT_KBN = 1
        DENKU_RM = 2
        SYUKKA_RM = 3
        HIN_CD = 4
        HIN_NM1 = 5
        KIKAKU = 6
        SUNPOU_1 = 7
        KOUSA_1_P = 8
        KOUSA_1_N = 9
        SUNPOU_2 = 10
        KOUSA_2_P = 11
        KOUSA_2_N = 12
        SUNPOU_3 = 13
        KOUSA_3_P = 14
        KOUSA_3_N = 15
        SUNPOU_4 = 16
        KOUSA_4_P = 17
        KOUSA_4_N = 18
        TANI_JUR = 19
        INSU = 20
        JUR = 21
        SOUKO_CD = 22
        SOUKO_RM = 23
        NOUKI_YMD = 24
        JYU_HIKIATE_FL = 25
        G_TANKA_KBN = 26
        TANKA_KBN = 27
        SUR_TANI_NM = 28
        CHOKUSO_FL = 29
        JYU_NAGASA = 30
        SUR = 31
        GENTANKA = 32
        GENKA = 33
        TANKA = 34
        KIN = 35
        BIKOU = 36
        SIRSK_RM = 37
        CHECK_MK = 38
        HIN_SYU_RM = 39
        KAZEI_RM = 40
        Count_Dsp = 41
        JMEI_SEQ = 41
        MDATA_NO = 42
        MIT_NO = 43
        MMEI_SEQ_for_JyuSumiFlUpd = 44
        RelayCutMeiCnt = 45
        RelayPrdMeiCnt = 46
        DENKU_CD = 47
        KAZEI_CD = 48
        ZEIRIT = 49
        ZEIOFF = 50
        ZEI = 51
        GEN_ZEIOFF = 52
        GEN_ZEI = 53
        HIN_SYU_CD = 54
        HIN_SYU_BNR = 55
        SIRSK_CD = 56
        HDATA_NO = 57
        SYUKKA_FL = 58
        SyukkaCnt = 59
        Hin_JIGYOU_CD = 60
        Hin_ZAIKO_YOUHI = 61
        Hin_GENKA_HOU = 62
        Hin_SUR_KANRI_KBN = 63
        Hin_KNG_HSU_FL = 64
        SurGenTnk_Standard = 65
        JurGenTnk_Standard = 66
        SurZaikoTnk = 67
        JurZaikoTnk = 68
        Hin_LOT_FL = 69
        Hin_JUR_HSU_FL = 70
        YukoZaikoListIndex = 71
        Hin_KOUSYU_CD = 72
        Hin_KEIJOU_CD = 73
        Kei_JUR_KEI_FL = 74
        Kou_HIJYU = 75
        Hyo_METUKE = 76
        Count_All = 77
    End Enum

#End Region

    '================================================================================
    '構造体
    '================================================================================
#Region "共通定義構造体"

#Region "各種処理関連構造体"

#Region "入力モード関連構造体"

    ''' <summary>
    ''' Screen permissions; Initialize sets all five flags to True, the normal fully editable state,
    ''' and callers clear individual flags to restrict the screen.
    ''' </summary>
    Private Structure typGamenKyoka

        ' True     ：編集モード可。 ＜通常はこれ＞
        ' False    ：編集モード不可。（レコードロック中、参照モード等）
        Public EditValue As Boolean

        ' 行追加
        ' True     ：行の追加削除可。 ＜通常はこれ＞
        ' False    ：行の追加削除不可。（レコードロック中、参照モード等）
        Public RowAdd As Boolean
        ''' <summary>
        ''' Governed by the row add comment above: True allows row deletion.
        ''' </summary>
        Public RowDel As Boolean

        ' 行移動
        ' True     ：行移動操作可。
        ' False    ：行移動操作不可。全ての行移動操作を不可とする場合に使用。
        Public RowMov As Boolean

        ' DB更新
        ' True     ：更新可。 ＜通常はこれ＞
        ' False    ：更新不可。（レコードロック中、参照モード等）
        Public DbKousin As Boolean

        Public Sub Initialize()

            Me.EditValue = True
            Me.RowAdd = True
            Me.RowDel = True
            Me.RowMov = True
            Me.DbKousin = True

        End Sub

    End Structure

#End Region

#End Region

#Region "売上日別出荷"

    ''' <summary>
    ''' One shipment total per sales date, holding quantity and weight as decimals.
    ''' </summary>
    Private Structure typSyukkaByUriYmd

        Public URI_YMD As String
        Public URI_SUR As Decimal
        Public URI_JUR As Decimal

        Public Sub Initialize()

            Me.URI_YMD = ""
            Me.URI_SUR = 0
            Me.URI_JUR = 0

        End Sub

    End Structure

#End Region

#Region "受注明細SEQ別出荷"

    ''' <summary>
    ''' Groups the per-date shipment totals of one order detail sequence; Initialize always assigns
    ''' a new list, so instances never share the Syukka list.
    ''' </summary>
    Private Structure typSyukkaByJMeiSeq

        Public JMEI_SEQ As Integer
        Public Syukka As List(Of typSyukkaByUriYmd)

        Public Sub Initialize()
            Me.JMEI_SEQ = 0
            Me.Syukka = New List(Of typSyukkaByUriYmd)
            Me.Syukka.Clear()
        End Sub

    End Structure

#End Region

#Region "現在庫関連項目"

    ''' <summary>
    ''' Stock figures for a detail line; Initialize zeroes every quantity, weight and size field.
    ''' </summary>
    Private Structure typGenZaiko

        Public JituSur As Decimal          '-------- 受注出荷における出荷実績数
        Public JituJur As Decimal          '-------- 受注出荷における出荷実績重量
        Public YukoSur As Decimal          '-------- 受注出荷における出荷有効数
        Public YukoJur As Decimal          '-------- 受注出荷における出荷有効重量

        Public SaiteiZai_Sur As Decimal    '-------- 最低在庫数
        Public SaidaiZai_Sur As Decimal    '-------- 最大在庫数
        Public SaiteiZai_Jur As Decimal    '-------- 最低在庫重量
        Public SaidaiZai_Jur As Decimal    '-------- 最大在庫重量

        Public Std_Sunpou As Decimal

        Public Sub Initialize()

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

#End Region

#Region "明細合計"

    ''' <summary>
    ''' Running totals over the detail lines; Initialize resets the line count and all amounts to
    ''' zero.
    ''' </summary>
    Private Structure typBdTotal

        Public LineCnt As Integer      '-------- 行数
        Public GENKA As Decimal        '-------- 原価額
        Public KIN As Decimal          '-------- 金額
        Public ZEIOFF As Decimal
        Public ZEI As Decimal          '-------- 税額

        Public Sub Initialize()

            Me.LineCnt = 0
            Me.GENKA = 0
            Me.KIN = 0
            Me.ZEIOFF = 0
            Me.ZEI = 0

        End Sub

    End Structure

#End Region

#Region "検索、新規入力、追加、編集、削除の対象を指定するための構造体"

    ''' <summary>
    ''' Identifies the order being searched, added, edited or deleted; MoveDenpyo overwrites all
    ''' five fields from the loaded header, or calls Initialize when loading fails.
    ''' </summary>
    Private Structure typTarget

        Public JDATA_NO As Integer                        '-------- 受注データ番号
        Public MDATA_NO As Integer                        '-------- 見積データ番号
        Public GENKAKE_FL As FKDef.genmGenKakeFl    '-------- 現金掛区分F
        Public TAX_PROC_FL As FKDef.genmTaxProcFl   '-------- 税計算区分F
        Public MEMO As String                             '-------- 見積摘要

        ''' <summary>
        ''' Defaults to the Kake cash/credit value and the SeiqSoto tax processing value when no
        ''' header is loaded.
        ''' </summary>
        Public Sub Initialize()
            Me.JDATA_NO = 0
            Me.MDATA_NO = 0
            Me.GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            Me.TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            Me.MEMO = ""
        End Sub

    End Structure

#End Region

#Region "基準日付"

    ''' <summary>
    ''' Base dates used for tax, cost, stock and the default slip date.
    ''' </summary>
    Private Structure typKjnDate

        Public StartUpSysYmd As String
        Public TaxKjnYmd As String
        Public GenkaKjnYmd As String
        Public ZaikoKjnYmd As String
        Public DefaultDenYmd As String

        ''' <summary>
        ''' StartUpSysYmd is not reset here, so a value assigned before Initialize is kept.
        ''' </summary>
        Public Sub Initialize()
            Me.TaxKjnYmd = ""
            Me.GenkaKjnYmd = ""
            Me.ZaikoKjnYmd = ""
            Me.DefaultDenYmd = ""
        End Sub

    End Structure

#End Region

#Region "基準日付項目チェンジ前値保持"

    ''' <summary>
    ''' Holds the previous values of the three base dates from typKjnDate, so a change to one of
    ''' them can be compared with its earlier value.
    ''' </summary>
    Private Structure typPreVal

        Public TaxKjnYmd As String
        Public GenkaKjnYmd As String
        Public ZaikoKjnYmd As String

        Public Sub Initialize()
            Me.TaxKjnYmd = ""
            Me.GenkaKjnYmd = ""
            Me.ZaikoKjnYmd = ""
        End Sub

    End Structure

#End Region

#Region "納入先検索の初期条件"

    Private Structure typNounyuKnskInitJoken

        Public JigyouCd As String
        Public TokskCd As String

        Public Sub Initialize()
            Me.JigyouCd = ""
            Me.TokskCd = ""
        End Sub

    End Structure

#End Region

#Region "品目検索の初期条件"

    Private Structure typHinKnskInitJoken

        Public JigyouCd As String
        Public TokskCd As String

        Public Sub Initialize()
            Me.JigyouCd = ""
            Me.TokskCd = ""
        End Sub

    End Structure

#End Region

#Region "各明細関連存在フラグ"

    ''' <summary>
    ''' One existence flag per kind of related record; Initialize clears every flag to False.
    ''' </summary>
    Private Structure typKanrenExist

        Public JyuSyukka As Boolean
        Public HtuHdBd As Boolean
        Public UriHdBd As Boolean
        Public SirHdBd As Boolean
        Public NskHdBd As Boolean
        Public CutHdBd As Boolean
        Public PrdHdBd As Boolean
        Public MacHdBd As Boolean

        Public Sub Initialize()
            Me.JyuSyukka = False
            Me.HtuHdBd = False
            Me.UriHdBd = False
            Me.SirHdBd = False
            Me.NskHdBd = False
            Me.CutHdBd = False
            Me.PrdHdBd = False
            Me.MacHdBd = False
        End Sub

    End Structure

#End Region

#Region "非同期更新情報格納構造体"

    ''' <summary>
    ''' Result of one background update task, including where focus should go afterwards.
    ''' </summary>
    Private Structure typBgKousinInfo

        ' 更新タスク種別
        Public TaskType As bgKousinType

        ' 対象レコードの年月
        Public MntYmd As String

        ' 更新結果
        Public Result As bgKousinResult

        ' エラーメッセージ
        Public ErrMsg As String

        ' 警告メッセージ
        Public SaiWrnMsg As String

        ' フォーカス
        Public FocusRow As Integer
        Public FocusCol As Integer
        Public FocusCtl As Control

        Public Sub Initialize()
            Me.TaskType = bgKousinType.Empty
            Me.MntYmd = ""
            Me.Result = bgKousinResult.Err
            Me.ErrMsg = ""
            Me.SaiWrnMsg = ""
            ' -1 for row and column and Nothing for the control mean that no focus target has been
            ' recorded.
            Me.FocusRow = -1
            Me.FocusCol = -1
            Me.FocusCtl = Nothing
        End Sub

    End Structure

#End Region

#Region "非同期起動情報格納構造体"

    ''' <summary>
    ''' Describes one background program launch: what to run, the command line, and whether
    ''' preparation and the launch succeeded.
    ''' </summary>
    Private Structure typBgKickInfo

        ' 実行種別
        Public TaskType As bgKickType

        Public TargetPgId As String

        ' 実行コマンド
        Public ExeFullPath As String
        Public ExeCmdLine As String

        ' 同時発注情報格納用インデックス
        Public DoujiHtuIdx As Integer
        Public DoujiEditHtuIdx As Integer
        Public DoujiDeleteHtuIdx As Integer

        ' 起動準備完了
        Public IsEntryOk As Boolean

        ' 起動成功
        Public IsKickOk As Boolean

        ' エラーメッセージ
        Public ErrMsg As String

        Public Sub Initialize()
            Me.TaskType = bgKickType.Empty
            Me.TargetPgId = ""
            Me.ExeFullPath = ""
            Me.ExeCmdLine = ""
            ' The three index fields start at -1, a value outside any list index range, so zero
            ' stays a valid index.
            Me.DoujiHtuIdx = -1
            Me.DoujiEditHtuIdx = -1
            Me.DoujiDeleteHtuIdx = -1
            Me.IsEntryOk = False
            Me.IsKickOk = False
            Me.ErrMsg = ""
        End Sub

    End Structure

#End Region

#Region "その他構造体"

    Private Structure ConcurrentShipment
        Public SIRSK_CD As String
        Public SIRSK_RM As String
    End Structure

    Private Structure typDoujiHtuEdit
        Public HDATA_NO As Integer
        Public SIRSK_CD As String
        Public SIRSK_RM As String
    End Structure

    Private Structure typKengen
        Public Syokai As Boolean
        Public Add As Boolean
        Public Edit As Boolean
        Public Delete As Boolean
    End Structure

    ''' <summary>
    ''' Numbering settings: data number, numbering method, slip number and the MIN_NO to MAX_NO
    ''' bounds.
    ''' </summary>
    Private Structure typSaiban
        Public DATA_NO As Integer
        Public SAIBANHOU As FKDef.genmSaibanHou
        Public DEN_NO As Integer
        Public MIN_NO As Integer
        Public MAX_NO As Integer
    End Structure

    Private Structure typZaikoChecked
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public HIN_CD As String
        Public KJN_YMD As String
        Public SUNPOU_1 As Decimal
        Public SUNPOU_2 As Decimal
        Public SUNPOU_3 As Decimal
        Public SUNPOU_4 As Decimal
    End Structure

#End Region

#End Region

    ' 更新イベント 
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)
    ''' <summary>
    ''' Both delegates take sender ByRef, so a handler can replace the object the caller passed in.
    ''' </summary>
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)

#Region "伝票移動"

    ''' <summary>
    ''' Moves to the previous slip when PI_ZengoFl is 0 and to the next slip for any other value,
    ''' comparing order numbers only within the company in FK01.gstrKaiCd.
    ''' </summary>
    Private Sub MoveDenpyo(ByVal PI_ZengoFl As Integer)

        Dim strErrMsg As String = ""
        Dim intRet As Integer
        Dim lstJyuHd As New List(Of CLS_D06_Jyu.gtypJyuHd)
        Dim sbSql As New StringBuilder
        Dim dsJyu As DataSet = Nothing
        Dim strJyuNo As String = ""
        Dim strMoveJyuNo As String = ""

        Try
            strJyuNo = OrderNoEditor.Text
            ' A blank order number becomes "999999999", so a previous search returns the highest
            ' order number and a next search finds nothing above it and reports the last slip.
            If strJyuNo.Trim = "" Then
                strJyuNo = "999999999"
            End If

            If PI_ZengoFl = 0 Then
                ' 前の伝票
                sbSql.Length = 0
                sbSql.AppendLine("SELECT ")
                sbSql.AppendLine("JYU_NO ")
                sbSql.AppendLine("FROM ")
                sbSql.AppendLine("D06_JYU_HD ")
                sbSql.AppendLine("WHERE ")
                ' PadLeft(9) pads with spaces, so "123" becomes six spaces followed by 123 before
                ' the string comparison; descending order puts the nearest smaller number in row
                ' 0.
                sbSql.AppendLine("JYU_NO < '" & Com06.Com06_ForSql(strJyuNo.Trim.PadLeft(9), False) & "' AND ")
                sbSql.AppendLine("KAISYA_CD = '" & Com06.Com06_ForSql(FK01.gstrKaiCd, False) & "' ")
                sbSql.AppendLine("ORDER BY ")
                sbSql.AppendLine("JYU_NO DESC ")
                dsJyu = New DataSet
                ' Only row 0 is read; the Inv result is treated as no matching row, meaning this
                ' is already the first slip.
                Select Case FK01.gcnnMain.ExecuteAdapter(sbSql.ToString, dsJyu, "")
                    Case Com01Def.Com01Err.Ok
                        strMoveJyuNo = CStr(dsJyu.Tables(0).Rows(0)("JYU_NO"))
                    Case Com01Def.Com01Err.Inv
                        strErrMsg = "一番前の伝票です。"
                        ' Exit Sub inside Try still runs Finally, which shows strErrMsg.
                        Exit Sub
                    Case Else
                        strErrMsg = "受注データの読み込みに失敗しました。"
                        Exit Sub
                End Select
            Else
                ' 次の伝票
                sbSql.Length = 0
                sbSql.AppendLine("SELECT ")
                sbSql.AppendLine("JYU_NO ")
                sbSql.AppendLine("FROM ")
                sbSql.AppendLine("D06_JYU_HD ")
                sbSql.AppendLine("WHERE ")
                sbSql.AppendLine("JYU_NO > '" & Com06.Com06_ForSql(strJyuNo.Trim.PadLeft(9), False) & "' AND ")
                sbSql.AppendLine("KAISYA_CD = '" & Com06.Com06_ForSql(FK01.gstrKaiCd, False) & "' ")
                sbSql.AppendLine("ORDER BY ")
                ' Ascending order puts the nearest larger order number in row 0.
                sbSql.AppendLine("JYU_NO ASC ")
                dsJyu = New DataSet
                Select Case FK01.gcnnMain.ExecuteAdapter(sbSql.ToString, dsJyu, "")
                    Case Com01Def.Com01Err.Ok
                        strMoveJyuNo = CStr(dsJyu.Tables(0).Rows(0)("JYU_NO"))
                    Case Com01Def.Com01Err.Inv
                        strErrMsg = "一番後の伝票です。"
                        Exit Sub
                    Case Else
                        strErrMsg = "受注データの読み込みに失敗しました。"
                        Exit Sub
                End Select
            End If

            ' The discard prompt appears only while btnF5 is enabled; answering anything but Yes
            ' leaves the form and mode unchanged. The mode is set to Edit2 or Delete2 before
            ' loading, and any other mode, such as InitErr, is left as it is.
            Select Case m_Mode
                Case MyMode.AddNew, MyMode.Edit2, MyMode.Add2, MyMode.Edit3
                    If btnF5.Enabled AndAlso MessageBox.Show("入力内容を破棄し、伝票を移動します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                        Exit Sub
                    End If
                    m_Mode = MyMode.Edit2
                Case MyMode.Delete2, MyMode.Delete_2
                    m_Mode = MyMode.Delete2
            End Select

            ' Search bounds are set to the same order number on both ends, so only headers with
            ' exactly that number are returned.
            With _orderData.m_Joken
                .Initialize()
                .JyuNo_Fr = strMoveJyuNo
                .JyuNo_To = strMoveJyuNo
                .OrderBy = "JH.DEN_YMD DESC, JH.JDATA_NO DESC"
            End With

            ' A return of 0 means success; when several headers share the number,
            ' ShowSansyoForJyuNo receives the list and intIdx, and the header at intIdx afterwards
            ' is the one loaded.
            intRet = _orderData.GetDenpyoLst(lstJyuHd, strErrMsg, True)
            If intRet = 0 Then
                Dim intIdx As Integer = 0
                If lstJyuHd.Count > 1 Then
                    ShowSansyoForJyuNo(lstJyuHd, intIdx)
                End If
                With lstJyuHd(intIdx)
                    OrderNoEditor.Text = .JYU_NO
                    txtMitNo.Text = .MIT_NO
                    ' Modified is cleared after each programmatic assignment so the loaded value
                    ' is not flagged as a user edit.
                    CType(txtMitNo, GrapeCity.Win.Editors.EditBase).Modified = False
                    txtTokskCd.Text = .TOKSK_CD
                    CType(txtTokskCd, GrapeCity.Win.Editors.EditBase).Modified = False
                    txtTokskNm1.Text = .TOKSK_NM1
                    txtTokskNm2.Text = .TOKSK_NM2
                End With
                With m_Target
                    .JDATA_NO = lstJyuHd(intIdx).JDATA_NO
                    .MDATA_NO = lstJyuHd(intIdx).MDATA_NO
                    .GENKAKE_FL = lstJyuHd(intIdx).GENKAKE_FL
                    .TAX_PROC_FL = lstJyuHd(intIdx).TAX_PROC_FL
                    .MEMO = lstJyuHd(intIdx).MEMO
                End With
            Else
                OrderNoEditor.Text = ""
                txtMitNo.Text = ""
                CType(txtMitNo, GrapeCity.Win.Editors.EditBase).Modified = False
                txtTokskCd.Text = ""
                CType(txtTokskCd, GrapeCity.Win.Editors.EditBase).Modified = False
                txtTokskNm1.Text = ""
                txtTokskNm2.Text = ""
                m_Target.Initialize()
                ' Any failure code other than 15 is shown at once and strErrMsg is then cleared,
                ' so Finally does not show the same message again.
                If intRet <> 15 Then
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strErrMsg = ""
                End If
            End If

            CType(OrderNoEditor, GrapeCity.Win.Editors.EditBase).Modified = False
            lblJyuNo_Title.Text = "受注No"

            ' After Edit2 or Delete2 was set above, this switches to Edit3 or Delete_2 through
            ' SubModeEdit_2; a mode outside these cases skips the switch.
            Select Case m_Mode
                Case MyMode.AddNew, MyMode.Edit2, MyMode.Add2, MyMode.Edit3
                    SubModeEdit_2(MyMode.Edit3)
                Case MyMode.Delete2, MyMode.Delete_2
                    SubModeEdit_2(MyMode.Delete_2)
            End Select

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is MoveDenpyo itself, so the message names this class
            ' and method after the exception text.
            Dim sfErr As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sfErr.GetMethod.ReflectedType.ToString & vbCrLf & sfErr.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Class
