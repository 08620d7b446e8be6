' Declares the entry screen's private modes, working structures and field enum, and implements
' stepping to the previous or next slip. MoveDenpyo finds the neighbouring DEN_NO in D41_NYUSYU_HD
' for the current company and asks before discarding input in add or edit modes. It then loads
' that header through _nskData, fills the slip number, processing type and warehouse boxes, and
' records DATA_NO in m_Target. Finally it re-enters edit or delete mode. Messages are collected in
' strEM and shown once in Finally.
Option Strict On
Option Explicit On

Imports MiteRio.FKDef

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

#Region " 画面固有定義 "

    ''' <summary>
    ''' MoveDenpyo uses the _1 members while a slip is being located and switches to the matching _2
    ''' member through EnterEditMode once the header is loaded; that method leaves InitErr
    ''' unchanged.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Add_1
        Edit_1
        Delete_1

        Add_2
        Edit_2
        Delete_2
    End Enum

    ''' <summary>
    ''' UnKnown is 0, matching the combo index 0 that MoveDenpyo selects when no slip is found.
    ''' </summary>
    Private Enum SyoriKbnIdx
        UnKnown = 0
        Nyuuko
        Syukko
        NyuSyukko
        Kakoufuri
        Tana
    End Enum

    Private Structure typSaiban
        Dim DATA_NO As Integer
        Dim SAIBANHOU As FKDef.genmSaibanHou
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        Dim MAX_NO As Integer
    End Structure

    ''' <summary>在庫引当要素チェック済みフラグ（在庫不足確認[ｾﾝﾀｰ]）</summary>
    Private Structure typZaikoChecked
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim HIN_CD As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
    End Structure
    ''' <summary>在庫引当要素チェック済みフラグ（在庫不足確認[Lot]）</summary>
    Private Structure typZaikoChecked_Lot
        Dim LOT_NO As String
        Dim LOT_RENBAN As Integer
    End Structure

    ''' <summary>現在の在庫数</summary>
    Private Structure typGenZaiko
        Dim JituSur As Decimal
        Dim JituJur As Decimal
        Dim YukoSur As Decimal
        Dim YukoJur As Decimal

        Dim SaiteiZai_Sur As Decimal
        Dim SaidaiZai_Sur As Decimal
        Dim SaiteiZai_Jur As Decimal
        Dim SaidaiZai_Jur As Decimal
        Dim Std_Sunpou As Decimal

        ''' <summary>
        ''' Zeroes every quantity, weight and limit field so a new reading starts from zero.
        ''' </summary>
        Sub Initialize()
            JituSur = 0
            JituJur = 0
            YukoSur = 0
            YukoJur = 0
            SaiteiZai_Sur = 0
            SaidaiZai_Sur = 0
            SaiteiZai_Jur = 0
            SaidaiZai_Jur = 0
            Std_Sunpou = 0
        End Sub
    End Structure

    ''' <summary>B/Dの合計金額エリア</summary>
    Private Structure typBdTotal
        Dim LineCnt As Integer
        Dim SUR As Decimal
        Dim JUR As Decimal
        Dim SUR_FURI_SYUKKO As Decimal
        Dim JUR_FURI_SYUKKO As Decimal

        Sub Initialize()
            LineCnt = 0
            SUR = 0
            JUR = 0
            SUR_FURI_SYUKKO = 0
            JUR_FURI_SYUKKO = 0
        End Sub
    End Structure

    ''' <summary>更新レコードの主キー情報項目群</summary>
    Private Structure typTarget
        Dim DATA_NO As Integer
        Sub Initialize()
            DATA_NO = 0
        End Sub
    End Structure

    Public Structure typSouko
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim JIGYOU_CD As String
        Sub Initialize()
            SOUKO_CD = ""
            SOUKO_RM = ""
            JIGYOU_CD = ""
        End Sub
    End Structure

    Private Structure typKjnDate
        ''' <summary>起動時の日付</summary>
        Dim StartUpSysYmd As String
        ''' <summary>原価基準日付</summary>
        Dim GenkaKjnYmd As String
        ''' <summary>在庫基準日付</summary>
        Dim ZaikoKjnYmd As String
        ''' <summary>移動元入庫日（移動/振替時、Defaultは、移動/振替前の伝票の入庫日)</summary>
        Dim DefaultDenYmd As String

        Sub Initialize()
            GenkaKjnYmd = ""
            ZaikoKjnYmd = ""
            DefaultDenYmd = ""
        End Sub
    End Structure


    Private Structure typPreVal
        Dim JigyouCd As String
        ''' <summary>原価基準日付</summary>
        Dim GenkaKjnYmd As String
        ''' <summary>在庫基準日付</summary>
        Dim ZaikoKjnYmd As String
        Sub Initialize()
            JigyouCd = ""
            GenkaKjnYmd = ""
            ZaikoKjnYmd = ""
        End Sub
    End Structure

    Private Structure typBgKousinInfo
        Dim TaskType As bgKousinType   ' 処理(排他)
        Dim MntYmd As String           ' In : 更新日
        Dim Result As bgKousinResult   ' Out: 処理結果
        Dim ErrMsg As String           ' Out: Err時のMsg
        Dim SaiWrnMsg As String        ' Out: 倉庫 警告 時のMsg
        Dim FocusRow As Integer        ' In:  Err/警告時のフォーカス_行index
        Dim FocusCol As Integer        ' In:  Err/警告時のフォーカス_列index
        Dim FocusCtl As System.Windows.Forms.Control    ' In:  Err/警告時のフォーカス_コントロール

        ''' <summary>
        ''' Result starts as Err, so a task that returns without setting it reads as failed.
        ''' FocusRow and FocusCol start at -1 and FocusCtl at Nothing, meaning no focus target is
        ''' set.
        ''' </summary>
        Sub Initialize()
            TaskType = bgKousinType.Empty
            MntYmd = ""
            Result = bgKousinResult.Err
            ErrMsg = ""
            SaiWrnMsg = ""
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub
    End Structure
    Private Enum bgKousinType
        Empty
        DataInsert
        DataUpdate
        DataDelete
    End Enum
    Private Enum bgKousinResult
        Ok
        Warikomi
        Err
    End Enum
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType         ' 処理(排他)
        Dim TargetPgId As String

        Dim ExeFullPath As String      ' In : Exe FullPath
        Dim ExeCmdLine As String       ' In : Exe へのCmdLine
        Dim IsEntryOk As Boolean       ' Out: Entry可否
        Dim IsKickOk As Boolean        ' Out: Kick可否
        Dim ErrMsg As String           ' Out: Err時のMsg
        Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            ExeFullPath = ""
            ExeCmdLine = ""

            IsEntryOk = False
            IsKickOk = False

            ErrMsg = ""
        End Sub
    End Structure
    Private Enum bgKickType
        Empty
        KickXxx
    End Enum
    Private Enum bgKickResult
        Ok
        Err
    End Enum
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)

    ''' <summary>
    ''' DelChk through HIN_SYU_RM take 0 to 27, so Count_Dsp is 28. MEI_SEQ is pinned to that same
    ''' 28 and the remaining members continue from there, giving Count_All 53. Count_Dsp and MEI_SEQ
    ''' therefore share a value, and inserting a member before Count_Dsp shifts every later number.
    ''' </summary>
    Private Enum FieldId
        DelChk
        DENKU_RM
        LOT_NO
        LOT_RENBAN
        HIN_CD
        HIN_NM1
        KIKAKU
        SUNPOU_1
        SUNPOU_2
        SUNPOU_3
        SUNPOU_4
        TANI_JUR
        SOUKO_CD
        SOUKO_RM
        G_TANKA_KBN
        INSU
        SUR_TANI_NM
        JUR
        NAGASA
        SUR
        TANKA
        KIN
        BIKOU
        MILL_NO
        JYU_NO
        JLINE_NO
        CHECK_MK
        HIN_SYU_RM
        Count_Dsp

        MEI_SEQ = Count_Dsp
        JDATA_NO
        JMEI_SEQ
        DENKU_CD
        HIN_SYU_CD
        HIN_SYU_BNR
        Hin_JIGYOU_CD
        Hin_ZAIKO_YOUHI
        Hin_GENKA_HOU
        Hin_SUR_KANRI_KBN
        Hin_KNG_HSU_FL
        SurGenTnk_Standard
        JurGenTnk_Standard
        SurZaikoTnk
        JurZaikoTnk
        LotUriCnt
        LotNskCnt
        LotCutCnt
        LotPrdCnt
        LotMacCnt
        Hin_LOT_FL
        Hin_JUR_HSU_FL
        Kou_HIJYU
        Hyo_METUKE
        Kei_JUR_KEI_FL
        Count_All
    End Enum

    Private Structure typKengen
        Dim Syokai As Boolean
        Dim Add As Boolean
        Dim Edit As Boolean
        Dim Delete As Boolean
    End Structure

    Private Structure typGamenKyoka
        Dim EditValue As Boolean
        Dim RowAdd As Boolean
        Dim RowDel As Boolean
        Dim RowMov As Boolean
        Dim DbKousin As Boolean

        ''' <summary>
        ''' Starts with every permission flag True.
        ''' </summary>
        Sub Initialize()
            EditValue = True
            RowAdd = True
            RowDel = True
            RowMov = True
            DbKousin = True
        End Sub
    End Structure


#End Region

#Region " 変数 "

#End Region

#Region " コントロール "
#End Region

#Region " 補助ボタン制御 "

    ''' <summary>移動ボタン 制御用Procedure - Enter イベント時 </summary>
    Private Sub MoveDenpyo(ByVal PI_ZengoFl As Integer)
        ' strEM carries the message to Finally. Every Exit Sub inside Try still passes through
        ' Finally, so setting strEM before leaving is enough to have it shown.
        Dim strEM As String = ""

        Try
            '【前の伝票へ移動】    0
            '【次の伝票へ移動】    1

            Dim intRtn As Integer
            Dim typList As New List(Of CLS_D41_Nsk.gtypNskHd)
            Dim strSql As New System.Text.StringBuilder
            Dim ds As DataSet = Nothing

            '移動開始キー値
            Dim StartDENNO As String
            StartDENNO = Me.txtDenNo.Text
            ' With an empty box the search starts from 999999999, so the previous-slip query
            ' returns the highest DEN_NO below that value.
            If StartDENNO.Trim = "" Then
                StartDENNO = "999999999"
            End If

            '移動ボタン（前の伝票へ移動）
            Dim NextDENNO As String = ""

            '次の伝票を検索する
            If PI_ZengoFl = 0 Then
                ' PI_ZengoFl 0 looks backward: the first row of DEN_NO below the start, in
                ' descending order, is the nearest lower number. Any other value takes the branch
                ' below, which returns the nearest higher number in ascending order. Quotes in
                ' both values are doubled before they are embedded in the SQL text.
                strSql.Length = 0
                strSql.AppendLine("SELECT ")
                strSql.AppendLine("DEN_NO ")
                strSql.AppendLine("FROM ")
                strSql.AppendLine("D41_NYUSYU_HD ")
                strSql.AppendLine("WHERE ")
                strSql.AppendLine("DEN_NO < '" & Replace(StartDENNO, "'", "''") & "' AND ")
                strSql.AppendLine("KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
                strSql.AppendLine("ORDER BY ")
                strSql.AppendLine("DEN_NO DESC ")

                ds = New DataSet
                ' Ok reads only row 0. Inv is reported as reaching the first slip, and only
                ' through strEM; other results are reported as a read failure.
                Select Case gcnnMain.ExecuteAdapter(strSql.ToString, ds, "")
                    Case Com01Def.Com01Err.Ok
                        NextDENNO = CStr(ds.Tables(0).Rows(0)("DEN_NO"))
                    Case Com01Def.Com01Err.Inv
                        strEM = "一番前の伝票です。"
                        Exit Sub
                    Case Else
                        strEM = "入出庫データの読み込みに失敗しました。"
                        Exit Sub
                End Select

            Else

                strSql.Length = 0
                strSql.AppendLine("SELECT ")
                strSql.AppendLine("DEN_NO ")
                strSql.AppendLine("FROM ")
                strSql.AppendLine("D41_NYUSYU_HD ")
                strSql.AppendLine("WHERE ")
                strSql.AppendLine("DEN_NO > '" & Replace(StartDENNO, "'", "''") & "' AND ")
                strSql.AppendLine("KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
                strSql.AppendLine("ORDER BY ")
                strSql.AppendLine("DEN_NO ASC ")

                ds = New DataSet
                Select Case gcnnMain.ExecuteAdapter(strSql.ToString, ds, "")
                    Case Com01Def.Com01Err.Ok
                        NextDENNO = CStr(ds.Tables(0).Rows(0)("DEN_NO"))
                    Case Com01Def.Com01Err.Inv
                        strEM = "一番後の伝票です。"
                        Exit Sub
                    Case Else
                        strEM = "入出庫データの読み込みに失敗しました。"
                        Exit Sub
                End Select
            End If

            ' In add or edit modes, an enabled F5 button triggers the discard confirmation, and
            ' any answer but Yes leaves the screen untouched. Both add and edit then become
            ' Edit_1, and either delete mode becomes Delete_1.
            If m_Mode = MyMode.Add_1 OrElse m_Mode = MyMode.Edit_1 OrElse _
               m_Mode = MyMode.Add_2 OrElse m_Mode = MyMode.Edit_2 Then
                If Me.btnF5.Enabled Then
                    ' 入力内容を破棄しても良いか？
                    If MessageBox.Show("入力内容を破棄し、伝票を移動します。よろしいですか？" _
                                       , C_GAMEN_NAME _
                                       , MessageBoxButtons.YesNo _
                                       , MessageBoxIcon.Question _
                                       ) <> System.Windows.Forms.DialogResult.Yes Then
                        Exit Sub
                    End If
                End If
                m_Mode = MyMode.Edit_1
            ElseIf m_Mode = MyMode.Delete_1 OrElse m_Mode = MyMode.Delete_2 Then
                m_Mode = MyMode.Delete_1
            End If

            ' Setting DenNo_Fr and DenNo_To to the same number limits the search to that slip.
            ' Ordering by date and then DATA_NO, both descending, puts the newest header first.
            With _nskData.m_Joken
                .Initialize()
                .DenNo_Fr = NextDENNO
                .DenNo_To = NextDENNO
                .OrderBy = "NSH.DEN_YMD DESC, NSH.DATA_NO DESC"
            End With
            intRtn = _nskData.GetDenpyoLst(typList, strEM, True)
            If Com01Def.Com01Err.Ok = intRtn Then
                Dim itmIdx As Integer = 0
                ' itmIdx stays 0 when one header matches. With several, ShowSansyoForDenNo is
                ' given the list and itmIdx, whose value then selects the row used below.
                If 1 < typList.Count Then
                    ShowSansyoForDenNo(typList, itmIdx)
                End If
                With typList(itmIdx)
                    Me.txtDenNo.Text = CStr(.DEN_NO)
                    Me.cboSyoriKbn.SelectedIndex = CInt(GetSyoriKbnIdx(.DENKU_CD))
                    Me.ChangeSoukoVisible(.DENKU_CD)
                    Me.txtNyuSoukoCd.Text = .NYUSOUKO_CD
                    ' Modified is cleared after each programmatic assignment so code that checks
                    ' it does not take these values for user edits.
                    Me.txtNyuSoukoCd.Modified = False
                    Me.lblNyuSoukoRm.Text = .NYUSOUKO_RM
                    Me.txtSyuSoukoCd.Text = .SYUSOUKO_CD
                    Me.txtSyuSoukoCd.Modified = False
                    Me.lblSyuSoukoRm.Text = .SYUSOUKO_RM
                End With
                ' The chosen header's DATA_NO becomes the key held in m_Target.
                Me.m_Target.DATA_NO = CInt(typList(itmIdx).DATA_NO)
            Else
                Me.txtDenNo.Text = ""
                Me.cboSyoriKbn.SelectedIndex = 0
                Me.ChangeSoukoVisible("")
                Me.txtNyuSoukoCd.Text = ""
                Me.txtNyuSoukoCd.Modified = False
                Me.lblNyuSoukoRm.Text = ""
                Me.txtSyuSoukoCd.Text = ""
                Me.txtSyuSoukoCd.Modified = False
                Me.lblSyuSoukoRm.Text = ""
                Me.m_Target.Initialize()
                ' For Inv the fields are cleared without a message. Other failures show strEM
                ' here, and strEM is then emptied so Finally does not show it a second time.
                If intRtn <> Com01Def.Com01Err.Inv Then
                    MessageBox.Show(strEM, C_GAMEN_NAME, _
                                              MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                strEM = ""
            End If
            Me.txtDenNo.Modified = False
            Me.lblDenNo_Title.Text = "伝票No"

            'スーパーまでレコードが取得できてからモードを変遷(入力内容を維持したい)
            Select Case m_Mode
                ' Edit_1 moves on to Edit_2 and Delete_1 to Delete_2; InitErr matches no case, so
                ' the mode stays as it was.
                Case MyMode.Add_1, MyMode.Edit_1, MyMode.Add_2, MyMode.Edit_2
                    Call Me.EnterEditMode(MyMode.Edit_2)
                Case MyMode.Delete_1, MyMode.Delete_2
                    Call Me.EnterEditMode(MyMode.Delete_2)
            End Select

        Catch ex As Exception
            ' GetFrame(0) is this method, so the message names the declaring class and MoveDenpyo.
            Dim stkTrace As New System.Diagnostics.StackTrace()
            Dim stkFrame As System.Diagnostics.StackFrame = stkTrace.GetFrame(0)
            strEM = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString _
                           & vbCrLf & stkFrame.GetMethod().Name
        Finally
            If strEM <> "" Then
                MessageBox.Show(strEM, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#End Region

End Class
