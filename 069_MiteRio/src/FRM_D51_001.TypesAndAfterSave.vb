' Declares the private record types, enums and delegates behind a detail-grid entry form, and
' handles what happens after a background launch and a background database update finish. When the
' launch callback fires, it clears a launch registration that succeeded without an actual launch.
' It then always hands off to SubAfterKousinBtn. That method uses the update result to reset the
' mode, carry the entered date forward and advance the document number. It then restores the
' window and focus, and shows the update, launch and local errors.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics.CodeAnalysis
Imports System.Windows.Forms

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_D51_001
    Inherits FRM_COM01_001

    Private Structure typGamenKyoka
        Dim EditValue As Boolean '・値の編集（入力・変更）：可／不可
        Dim DbKousin As Boolean 'DB更新機能：可／不可

        ''' <summary>
        ''' A new structure's Boolean fields start False, so without this call both editing and
        ''' database updating would read as not allowed.
        ''' </summary>
        Public Sub Initialize()
            EditValue = True
            DbKousin = True
        End Sub
    End Structure

    '明細行１行分(string形式のもの）
    Private Structure typMeisai
        ''' <summary>
        ''' The fields from here to BIKOU mirror the grid columns listed in fldId. The later fields
        ''' hold per-item attributes, unit prices and totals that are not shown as columns.
        ''' </summary>
        Dim HIN_CD As String
        Dim HIN_NM1 As String
        Dim KIKAKU As String
        Dim SUR_TANI_NM As String
        Dim HAZAI_FL As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim LOT_NO As String
        Dim LOT_RENBAN As Integer
        Dim TYOUBO_SUR As Decimal
        Dim TYOUBO_JUR As Decimal
        Dim TANA_SUR As Decimal
        Dim TANA_JUR As Decimal
        Dim GAP_SUR As Decimal
        Dim GAP_JUR As Decimal
        Dim TANA_HOU_NM As String
        Dim BIKOU As String

        Dim CHECK_MK As Boolean
        Dim HIN_SYU_CD As String
        Dim TANI_JUR As Decimal
        Dim Hin_SUR_HGEN_TNK_NUKI As Decimal
        Dim Hin_JUR_HGEN_TNK_NUKI As Decimal
        Dim Hin_JUR_LOT_GENTANKA As Decimal
        Dim Hin_SUR_LOT_GENTANKA As Decimal
        Dim Hin_TANA_HOU As FKDef.genmTanaHou
        ' 棚卸のみ
        Dim Kei_JUR_KEI_FL As FKDef.genmJurKeiFl

        ' 共通
        Dim Hin_SUR_KANRI_KBN As FKDef.genmSurKanriKbn
        Dim Hin_G_TANKA_KBN As String
        Dim Hin_KNG_HSU_FL As FKDef.genmKngHsuFl
        Dim Hin_LOT_FL As FKDef.genmLotFl
        Dim Kou_HIJYU As Decimal                ' 高比重
        Dim Hyo_METUKE As Decimal               ' 標目付

        ' 副数・重量副数 対応
        Dim Hin_JUR_HSU_FL As FKDef.genmJurHsuFl


        Dim Hin_SUR_ZAI_TNK As Decimal
        Dim Hin_JUR_ZAI_TNK As Decimal

        ' 集計結果
        Dim Shr_RUIKEI_SUR As Decimal       ' 数量集計 2013.06.27 追加
        Dim Shr_RUIKEI_JUR As Decimal       ' 重量集計 2013.06.27 追加
        Dim Shr_RUIKEI_NAGASA As Decimal
        Dim Shr_RUIKEI_ZEIOFF As Decimal

        ''' <summary>
        ''' Resets every text to empty and every number to zero. Enum fields get explicit members
        ''' rather than the enum's zero value, and Hin_G_TANKA_KBN gets the literal "P".
        ''' </summary>
        Sub Initialize()
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            SUR_TANI_NM = ""
            HAZAI_FL = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            Kou_HIJYU = 0                                           ' 高比重
            Hyo_METUKE = 0                                          ' 標目付
            LOT_NO = ""
            LOT_RENBAN = 0
            TYOUBO_SUR = 0
            TYOUBO_JUR = 0
            TANA_SUR = 0
            TANA_JUR = 0
            GAP_SUR = 0
            GAP_JUR = 0
            TANA_HOU_NM = ""
            BIKOU = ""
            CHECK_MK = False
            HIN_SYU_CD = ""
            TANI_JUR = 0
            Hin_SUR_HGEN_TNK_NUKI = 0
            Hin_JUR_HGEN_TNK_NUKI = 0
            Hin_JUR_LOT_GENTANKA = 0
            Hin_SUR_LOT_GENTANKA = 0
            Hin_TANA_HOU = FKDef.genmTanaHou.StandardCost
            Kei_JUR_KEI_FL = FKDef.genmJurKeiFl.NotNeed
            Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur
            Hin_G_TANKA_KBN = "P"
            Hin_KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            Hin_LOT_FL = FKDef.genmLotFl.Normal
            Shr_RUIKEI_SUR = 0                                      ' 数量集計 2013.06.27 追加
            Shr_RUIKEI_JUR = 0                                      ' 重量集計 2013.06.27 追加
            Shr_RUIKEI_NAGASA = 0
            Shr_RUIKEI_ZEIOFF = 0
        End Sub
    End Structure

    ''' <summary>
    ''' InitErr is 0, so a mode variable left at its default reads as InitErr. Add_1 and Add_2
    ''' follow as 1 and 2.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Add_1
        Add_2
    End Enum

    ' 権限区分
    Private Structure typKengen
        Dim Syokai As Boolean       '初期表示
        Dim Add As Boolean          '登録
        Dim Edit As Boolean         '編集更新
        Dim Delete As Boolean       '削除
    End Structure

    '採番情報
    Private Structure typSaiban
        ''' <summary>
        ''' Per the existing note, this is the ID of the matching numbering row in the table. DEN_NO
        ''' is the running document number that SubAfterKousinBtn advances after a successful
        ''' insert.
        ''' </summary>
        Dim DATA_NO As Integer                          '該当採番行を指すﾃｰﾌﾞﾙ上のID
        Dim SAIBANHOU As FKDef.genmSaibanHou
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        Dim MAX_NO As Integer
    End Structure
    ''採番情報


    'データベース更新処理の状態
    Private Structure typBgKousinInfo
        ''' <summary>
        ''' Holds one background update's request and outcome. SubAfterKousinBtn reads it to decide
        ''' mode, focus and the error message.
        ''' </summary>
        Dim TaskType As bgKousinType
        Dim MntYmd As String
        Dim Result As bgKousinResult
        Dim ErrMsg As String
        Dim SaiWrnMsg As String 'DimがONのときに限り、ErrMsg発生時点で採番データの内容との不一致があった場合のみon
        Dim FocusRow As Integer
        Dim FocusCol As Integer
        Dim FocusCtl As Control
        Sub Initialize()
            TaskType = bgKousinType.Empty
            MntYmd = ""
            ' Result starts as Err, so an update that never records a result counts as failed.
            ' SubAfterKousinBtn acts only on Ok or Warikomi.
            Result = bgKousinResult.Err
            ErrMsg = ""
            SaiWrnMsg = ""
            ' -1 means no grid cell to return to. SubAfterKousinBtn then falls back to FocusCtl if
            ' that control is set and enabled.
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub
    End Structure
    Private Enum bgKousinType
        Empty = 0
        DataInsert 'データの追加
    End Enum
    ''' <summary>
    ''' Warikomi is handled like Ok for resetting the mode. Only Ok carries the date forward and
    ''' advances DEN_NO.
    ''' </summary>
    Private Enum bgKousinResult
        Ok = 0
        Warikomi
        Err
    End Enum
    ''' <summary>
    ''' The sender is passed ByRef, matching the Handles clause on FRM_D51_001_AfterBgwKick.
    ''' </summary>
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)

    'データベース起動処理の状態
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType
        Dim TargetPgId As String '立ち上げるパーツID
        Dim ExeFullPath As String
        Dim ExeCmdLine As String
        ''' <summary>
        ''' IsEntryOk True with IsKickOk False is the case AfterBgwKick treats as a registration to
        ''' be cleared.
        ''' </summary>
        Dim IsEntryOk As Boolean
        Dim IsKickOk As Boolean
        Dim ErrMsg As String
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
        Empty = 0
        KickXxx
    End Enum
    Private Enum bgKickResult
        Ok = 0
        Err
    End Enum
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)

    ''' <summary>
    ''' Column indexes for the grid run from HIN_CD=0 through GAP_JUR=15. The explicit 16 on
    ''' TANA_HOU_NM matches that sequence, so BIKOU is 17. Count_Dsp is 18, the number of displayed
    ''' columns (0 to 17). DUMMY shares the value 18, and Count_All is 19.
    ''' </summary>
    Private Enum fldId
        HIN_CD = 0                       ' 品コード
        HIN_NM1                          ' 品名
        KIKAKU                          ' 規格
        SUNPOU_1                          ' 寸法1
        SUNPOU_2                          ' 寸法2
        SUNPOU_3                          ' 寸法3
        SUNPOU_4                          ' 寸法4
        LOT_NO                    ' ロットno
        LOT_RENBAN                    ' 連番
        TANI_JUR                      '　単位重量
        TYOUBO_SUR                  'ひねり前帳簿数量
        TYOUBO_JUR                  'ひねり前帳簿重量
        TANA_SUR                    'ひねり前棚卸数量
        TANA_JUR                    'ひねり前棚卸重量
        GAP_SUR                     'ひねり前数量差異
        GAP_JUR                     'ひねり前重量差異
        TANA_HOU_NM = 16               '棚卸方法
        BIKOU              '備考
        Count_Dsp          '表示桁数
        DUMMY = 18         'ダミー
        Count_All          '総桁数
    End Enum

    ''' <summary>
    ''' Runs when the background launch reports back. Its own errors are added to m_BgKick.ErrMsg,
    ''' and the Finally block passes control on to SubAfterKousinBtn.
    ''' </summary>
    Private Sub FRM_D51_001_AfterBgwKick(ByRef sender As Object) Handles Me.AfterBgwKick
        Dim sErr As String = ""
        Dim bCancel As Boolean = False
        Try
            ' The registration succeeded but the launch did not. Both flags are reset and the
            ' registration for TargetPgId is cleared. Any error from clearing is appended to
            ' ErrMsg, with a blank line between messages.
            If m_BgKick.IsEntryOk AndAlso Not m_BgKick.IsKickOk Then
                m_BgKick.IsKickOk = False
                m_BgKick.IsEntryOk = False
                FK01.FK01_FncClear_PGID(m_BgKick.TargetPgId, sErr)
                If sErr <> "" Then
                    If m_BgKick.ErrMsg <> "" Then
                        m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                    End If
                    m_BgKick.ErrMsg &= sErr
                    sErr = ""
                End If
            End If
            Select Case m_BgKick.TaskType
            End Select
        Catch ex As Exception
            ' Builds the message from the exception text plus the declaring type and name of the
            ' current method. This helps the user report where the failure happened.
            Dim oFrame As StackFrame = (New StackTrace()).GetFrame(0)
            sErr = ex.Message & vbCrLf & vbCrLf & oFrame.GetMethod().ReflectedType.ToString() & vbCrLf & oFrame.GetMethod().Name
        Finally
            If sErr <> "" Then
                If m_BgKick.ErrMsg <> "" Then
                    m_BgKick.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg &= sErr
            End If
            ' This call sits in Finally, so the update flow is completed even when an exception
            ' was caught above.
            If Not bCancel Then
                SubAfterKousinBtn()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Completes a background update. It applies the result, then restores the window and focus,
    ''' and finally shows the messages.
    ''' </summary>
    Private Sub SubAfterKousinBtn()
        Dim sErr As String = ""
        Try
            Select Case m_BgKousin.Result
                Case bgKousinResult.Ok, bgKousinResult.Warikomi
                    Select Case m_BgKousin.TaskType
                        Case bgKousinType.DataInsert
                            ' After an insert, the form returns to the first add mode and focus is
                            ' queued for txtSoukoCd.
                            SubChangeMode(MyMode.Add_1)
                            m_BgKousin.FocusCtl = txtSoukoCd
                            ' Only a clean Ok keeps txtDenYmd as the new default date and shows it
                            ' as the previous date. It also advances DEN_NO, for example from 1005
                            ' to 1006, unless the numbering method is Nyuryoku, where the number
                            ' is typed in.
                            If m_BgKousin.Result = bgKousinResult.Ok Then
                                m_sTanaYmd_Def = txtDenYmd.Text
                                lblZenTanaYmd.Text = txtDenYmd.DisplayText
                                With m_Saiban
                                    If .SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                                        .DEN_NO += 1
                                    End If
                                End With
                            End If
                    End Select
            End Select
        Catch ex As Exception
            Dim oFrame As StackFrame = (New StackTrace()).GetFrame(0)
            sErr = ex.Message & vbCrLf & vbCrLf & oFrame.GetMethod().ReflectedType.ToString() & vbCrLf & oFrame.GetMethod().Name
        Finally
            ' Runs even after an error. It brings the form to the front, shows it again and
            ' re-enables it so the user can continue.
            FK01.FK01_FncToTopGamen(Me.Handle, "")
            MyBase.Show()
            Me.Enabled = True
            Try
                ' A grid cell takes priority over a control. The editor is hidden before the grid
                ' takes focus and is then reopened at the saved row and column. Focus errors are
                ' swallowed so the messages below still appear.
                If m_BgKousin.FocusRow <> -1 Then
                    HideEditor(False)
                    spd1.Focus()
                    ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True, False)
                ElseIf m_BgKousin.FocusCtl IsNot Nothing AndAlso m_BgKousin.FocusCtl.Enabled Then
                    m_BgKousin.FocusCtl.Focus()
                End If
                ' Cleared so a later run cannot refocus a stale control.
                m_BgKousin.FocusCtl = Nothing
            Catch ex2 As Exception
            End Try
            ' The update error gets its own box first. The launch error and this method's own
            ' error follow together, launch error first, separated by a blank line.
            If m_BgKousin.ErrMsg <> "" Then
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If sErr = "" Then
                sErr = m_BgKick.ErrMsg
            ElseIf m_BgKick.ErrMsg <> "" Then
                sErr = m_BgKick.ErrMsg & vbCrLf & vbCrLf & sErr
            End If
            If sErr <> "" Then
                MessageBox.Show(sErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The display button switches the form into the second add mode.
    ''' </summary>
    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        SubModeAdd_2()
    End Sub

End Class
