' Declares the form's modes, the background-launch record, the spreadsheet column indices and the
' structures for a purchase header with its detail rows and processing materials. It also holds
' the handler for the four history-navigation buttons. That handler moves the shared position
' m_nRirekiPos within m_Rireki, then calls RefreshRireki to redraw. Any error text is gathered in
' strErrMsg and shown once in the Finally block.
Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class PurchaseHistoryForm
    Inherits FRM_COM01_001

#Region "定数定義"
    ''' <summary>
    ''' The values are implicit and zero-based, so InitErr is 0 and QuickDsp is 3.
    ''' </summary>
    Private Enum MyMode
        InitErr         '初期処理失敗
        KeyInp          '入力モード
        RirekiDsp       '明細更新履歴
        QuickDsp        '明細更新日時
    End Enum

    ''' <summary>
    ''' The sender is passed ByRef, so a handler can replace the caller's reference.
    ''' </summary>
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)
#End Region

#Region "列挙体定義"
    Private Enum bgKickResult
        Ok = 0
        Err = 1
    End Enum

    Private Enum bgKickType
        Empty = 0
    End Enum

    ''' <summary>
    ''' A new instance leaves its String fields as Nothing; Initialize sets them to empty strings
    ''' and clears both success flags.
    ''' </summary>
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType '処理タスクタイプ
        Dim TargetPgId As String     '対象のprogramId(ex DR56_001)
        Dim ExeFullPath As String   '実行ドライブパス
        Dim ExeCmdLine As String    '実行コマンドオプション
        Dim IsEntryOk As Boolean    '登録処理が成功し完了
        Dim IsKickOk As Boolean     '背景起動処理が成功
        Dim ErrMsg As String        'エラー発生時メッセージ

        Public Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub

    End Structure

    ''' <summary>
    ''' The values are implicit and zero-based, not the numbers in the trailing comments. LOT_NO is
    ''' 0, HIN_CD is 2 and JLINE_NO is 27, so Count_Dsp is 28. Dummy repeats 28, which makes
    ''' Count_All 29. Adding a column before Count_Dsp shifts every later value.
    ''' </summary>
    Private Enum FieldId
        LOT_NO          '  1:ロットNO
        LOT_RENBAN      '  2:ロット連番
        HIN_CD          '  4:品　目
        GROUP_NO        '  5:ｸﾞﾙｰﾌﾟNO
        DENKU_RM        '  6:伝区
        HIN_NM1         '  7:品名
        KIKAKU          '  8:規格
        SUNPOU_1        '9:寸法1
        KOUSA_1_P       ' 10:公差1+
        KOUSA_1_N       ' 11:公差1-
        SUNPOU_2        ' 12:寸法2
        KOUSA_2_P       ' 13:公差2+
        KOUSA_2_N       ' 14:公差2-
        SUNPOU_4        ' 15:寸法4
        KOUSA_4_P       ' 16:公差4+
        KOUSA_4_N       ' 17:公差4-
        TANI_JUR        ' 18:単位重量
        SOUKO_CD        ' 19:倉庫
        SOUKO_RM        ' 20:倉庫名
        INSU            ' 21:員数
        JUR             ' 22:重量
        G_TANKA_KBN     ' 23:単価区分
        SUR_TANI_NM     ' 24:数量単位名
        GENTANKA        ' 25:原単価
        GENKA           ' 26:原　価
        BIKOU           ' 27:備　考
        JYU_NO          ' 29:受注NO
        JLINE_NO        ' 30:受行NO
        Count_Dsp       ' 表示列数　★手動設定必要
        Dummy = Count_Dsp ' 表示列数ダミー　★手動設定必要
        Count_All       '
    End Enum

    ''' <summary>
    ''' One entry per grid line. LINE_NO has no matching FieldId column; the other fields follow the
    ''' FieldId order.
    ''' </summary>
    Private Structure DetailRow
        Dim LINE_NO As Integer
        Dim LOT_NO As String
        Dim LOT_RENBAN As Integer
        Dim HIN_CD As String
        Dim GROUP_NO As Integer
        Dim DENKU_RM As String
        Dim HIN_NM1 As String
        Dim KIKAKU As String
        Dim SUNPOU_1 As Decimal
        Dim KOUSA_1_P As Decimal
        Dim KOUSA_1_N As Decimal
        Dim SUNPOU_2 As Decimal
        Dim KOUSA_2_P As Decimal
        Dim KOUSA_2_N As Decimal
        Dim SUNPOU_4 As Decimal
        Dim KOUSA_4_P As Decimal
        Dim KOUSA_4_N As Decimal
        Dim TANI_JUR As Decimal
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim INSU As Decimal
        Dim JUR As Decimal
        Dim G_TANKA_KBN As String
        Dim SUR_TANI_NM As String
        Dim GENTANKA As Decimal
        Dim GENKA As Decimal
        Dim BIKOU As String
        Dim JYU_NO As String
        Dim JLINE_NO As String
    End Structure

    ''' <summary>
    ''' Bd and Zai are List references. Copying this structure copies the references, so both copies
    ''' share the same lists. Both stay Nothing until they are assigned.
    ''' </summary>
    Private Structure HeaderRecord
        Dim KAISYA_CD As String
        Dim DATA_NO As Integer
        Dim DEN_NO As Integer
        Dim JYU_NO As String
        Dim SIRSK_CD As String
        Dim SIRSK_NM1 As String
        Dim SIRSK_NM2 As String
        Dim KAKOU_FL As FKDef.genmMacFl
        Dim DEN_YMD As String
        Dim KAKOUSYU_CD As String
        Dim KAKOUSYU_NM As String
        Dim NOUKI_YMD As String
        Dim KANRYO_YMD As String
        Dim SCRAP_FL As FKDef.genmScrapFl
        Dim TAN_CD As String
        Dim TAN_RM As String
        Dim JIGYOU_RM As String
        Dim GOTANTOU As String
        Dim NOUNYU_CD As String
        Dim NOUNYU_NM1 As String
        Dim NOUNYU_NM2 As String
        Dim REMARKS_1 As String
        Dim REMARKS_2 As String
        Dim REMARKS_3 As String
        Dim REMARKS_4 As String
        Dim REMARKS_5 As String
        Dim REMARKS_6 As String
        Dim REMARKS_7 As String
        Dim REMARKS_8 As String
        Dim REMARKS_9 As String
        Dim REMARKS_10 As String
        Dim REMARKS_11 As String
        Dim REMARKS_12 As String
        Dim HD_BIKOU As String
        Dim SCRAPJUR_GENKA_PLUS As Boolean
        Dim SCRAP_JUR As Decimal
        Dim SCRAP_GENTANKA As Decimal
        Dim SCRAP_GENKA As Decimal
        Dim LOG_FL As FKDef.genmLogKbn
        Dim MNT_PG_ID As String
        Dim MNT_PC_NM As String
        Dim MNT_YMD As String
        Dim INPMAN As String
        Dim INPMAN_RM As String
        Dim CNTER As Integer
        Dim ZAI_INSU_Sum As Decimal
        Dim ZAI_JUR_Sum As Decimal
        Dim SEI_INSU_Sum As Decimal
        Dim SEI_JUR_Sum As Decimal
        Dim Bd As List(Of DetailRow)
        Dim Zai As List(Of ProcessingMaterial)
    End Structure

    ''' <summary>
    ''' A narrower row than DetailRow, with no tolerance, unit-weight or order-number fields.
    ''' </summary>
    Private Structure ProcessingMaterial
        Dim MEI_SEQ As Integer
        Dim GROUP_NO As Integer
        Dim LOT_NO As String
        Dim LOT_RENBAN As Integer
        Dim HIN_CD As String
        Dim HIN_NM1 As String
        Dim KIKAKU As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim INSU As Decimal
        Dim JUR As Decimal
        Dim G_TANKA_KBN As String
        Dim GENTANKA As Decimal
        Dim GENKA As Decimal
        Dim BIKOU As String
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
    End Structure
#End Region

    ''' <summary>
    ''' Buttons are matched by Name against each navigation button; any other button exits without a
    ''' refresh.
    ''' </summary>
    Private Sub SubMoveBtnSyori(ByVal PI_Button As Button)
        Dim strErrMsg As String = ""
        Try
            Select Case PI_Button.Name
                Case btnMoveFirst.Name
                    ' First, and Previous below, beep and exit when the position is already 0.
                    ' Exiting skips RefreshRireki.
                    If m_nRirekiPos > 0 Then
                        m_nRirekiPos = 0
                    Else
                        Beep()
                        Exit Sub
                    End If
                Case btnMovePrevious.Name
                    If m_nRirekiPos > 0 Then
                        m_nRirekiPos -= 1
                    Else
                        Beep()
                        Exit Sub
                    End If
                ' With m_Rireki.Count = 3 and the position at 2, the test 2 < 2 fails, so the
                ' handler beeps. With an empty list the limit is -1, so 0 < -1 fails and the
                ' handler also beeps.
                Case btnMoveNext.Name
                    If m_nRirekiPos < m_Rireki.Count - 1 Then
                        m_nRirekiPos += 1
                    Else
                        Beep()
                        Exit Sub
                    End If
                Case btnMoveLast.Name
                    ' Last beeps when the position is already at the final entry, even if the list
                    ' holds a single entry.
                    If m_nRirekiPos < m_Rireki.Count - 1 Then
                        m_nRirekiPos = m_Rireki.Count - 1
                    Else
                        Beep()
                        Exit Sub
                    End If
                Case Else
                    Exit Sub
            End Select
            ' Runs only after the position has actually changed. Any message left in strErrMsg
            ' after the call is shown by the Finally block.
            RefreshRireki(strErrMsg)
        Catch ex As Exception
            ' Frame 0 of a stack trace built here is this method, so the message names this class
            ' and method.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
            ' The Finally block still runs after this exit and displays the collected message.
            Exit Sub
        Finally
            ' Stays empty on the boundary-beep exits, so those exits show no dialog.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
