' Declares the working types of the production history form: its modes, the display field indices,
' a header record that holds its detail lines, and a descriptor for background jobs.
' SpdResizeRowCount sizes the grid spd1_Main to the detail lines of the current history entry,
' m_Rireki(m_nRirekiPos), with DanSuu grid rows for each line. SubMoveBtnSyori moves m_nRirekiPos
' with the four navigation buttons and then redraws through RefreshRireki. Both methods depend on
' m_Rireki and m_nRirekiPos, which the rest of the partial class shares. The position must index
' an existing entry whose Bd list is set before the grid is resized.
Option Strict On



Partial Public Class ProductionHistoryForm
    Inherits FRM_COM01_001

#Region "宣言"


#End Region '宣言

#Region "列挙定数の宣言"

    ''' <summary>フォーム動作モード</summary>
    Private Enum MyMode As Integer
        InitErr = 0             '初期化エラー
        KeyInp = 1              '初期表示
        RirekiDsp = 2
        QuickDsp = 3
    End Enum

#End Region  '列挙定数の宣言

#Region "構造体の宣言"

    ''' <summary>フィールド固有値</summary>
    Private Enum FieldId
        HIN_CD = 0
        HIN_NM
        LOT_NO
        LOT_RENBAN
        Z_SOUKO_CD
        K_SOUKO_CD
        N_SOUKO_CD
        Z_SOUKO_RM
        K_SOUKO_RM
        N_SOUKO_RM
        KIKAKU
        Z_SUNPOU_1
        K_SUNPOU_1
        N_SUNPOU_1
        Z_SUNPOU_2
        K_SUNPOU_2
        N_SUNPOU_2
        Z_SUNPOU_3
        K_SUNPOU_3
        N_SUNPOU_3
        Z_SUNPOU_4
        K_SUNPOU_4
        N_SUNPOU_4
        Z_TANI_JUR
        K_TANI_JUR
        N_TANI_JUR
        K_KOUSEI_INSU
        Z_INSU
        K_INSU
        N_INSU
        Z_JUR
        K_JUR
        N_JUR
        Z_G_TANKA_KBN
        K_G_TANKA_KBN
        N_G_TANKA_KBN
        Z_TANKA
        K_TANKA
        N_TANKA
        Z_KIN
        K_KIN
        N_KIN
        BIKOU
        SIRSK_CD
        SIRSK_RM
        TANI_NM
        HIN_SYU_RM
        CHECK_MK
        Count_Dsp
        ''' <summary>
        ''' Dummy takes the value of Count_Dsp (48), so the next member continues from there. With
        ''' nothing in between, Count_All is 49. Any member added between Dummy and Count_All is
        ''' counted in Count_All but not in Count_Dsp.
        ''' </summary>
        Dummy = Count_Dsp
        '----------------------------------
        Count_All
    End Enum

    ''' <summary>明細情報構造体　　t_genm_prd_ikBd</summary>
    Private Structure BodyRecord
        Dim MEI_SEQ As Integer              '明細枝番
        Dim LINE_NO As Integer              '行№
        Dim HIN_CD As String                '品目コード
        Dim HIN_NM As String                '品目名
        Dim LOT_NO As String                'ＬＯＴ№
        Dim LOT_RENBAN As Integer           'ＬＯＴ連番
        Dim Z_SOUKO_CD As String            '材料倉庫コード
        Dim K_SOUKO_CD As String            '稼動倉庫コード
        Dim N_SOUKO_CD As String            '納品倉庫コード
        Dim Z_SOUKO_RM As String            '材料倉庫コード名
        Dim K_SOUKO_RM As String            '稼動倉庫コード名
        Dim N_SOUKO_RM As String            '納品倉庫コード名
        Dim KIKAKU As String                '規格
        Dim Z_SUNPOU_1 As Decimal           '材料寸法１
        Dim K_SUNPOU_1 As Decimal           '稼動寸法１
        Dim N_SUNPOU_1 As Decimal           '納品寸法１
        Dim Z_SUNPOU_2 As Decimal           '材料寸法２
        Dim K_SUNPOU_2 As Decimal           '稼動寸法２
        Dim N_SUNPOU_2 As Decimal           '納品寸法２
        Dim Z_SUNPOU_3 As Decimal           '材料寸法３
        Dim K_SUNPOU_3 As Decimal           '稼動寸法３
        Dim N_SUNPOU_3 As Decimal           '納品寸法３
        Dim Z_SUNPOU_4 As Decimal           '材料寸法４
        Dim K_SUNPOU_4 As Decimal           '稼動寸法４
        Dim N_SUNPOU_4 As Decimal           '納品寸法４
        Dim Z_TANI_JUR As Decimal           '材料単位重量
        Dim K_TANI_JUR As Decimal           '稼動単位重量
        Dim N_TANI_JUR As Decimal           '納品単位重量
        Dim K_KOUSEI_INSU As Decimal        '稼動構成員数
        Dim Z_INSU As Decimal               '材料員数
        Dim K_INSU As Decimal               '稼動員数
        Dim N_INSU As Decimal               '納品員数
        Dim Z_JUR As Decimal                '材料重量
        Dim K_JUR As Decimal                '稼動重量
        Dim N_JUR As Decimal                '納品重量
        Dim Z_G_TANKA_KBN As String         '材料外材単価区分
        Dim K_G_TANKA_KBN As String         '稼動外材単価区分
        Dim N_G_TANKA_KBN As String         '納品外材単価区分
        Dim Z_TANKA As Decimal              '材料単価
        Dim K_TANKA As Decimal              '稼動単価
        Dim N_TANKA As Decimal              '納品単価
        Dim Z_KIN As Decimal                '材料金額
        Dim K_KIN As Decimal                '稼動金額
        Dim N_KIN As Decimal                '納品金額
        Dim BIKOU As String                 '備考
        Dim SIRSK_CD As String              '仕入先コード
        Dim SIRSK_RM As String              '仕入先名略称
        Dim TANI_NM As String               '単位名
        Dim HIN_SYU_RM As String            '品種略称
        Dim CHECK_MK As Integer             'チェックマーク
    End Structure

    ''' <summary>ヘッダー＆明細情報構造体　　t_genm_prd_ikHd</summary>
    Private Structure HeaderRecord
        Dim KAISYA_CD As String             '会社コード
        Dim DATA_NO As Integer              'データ連番
        Dim DEN_NO As Integer               '伝票番号
        Dim KANSEIHIN_CD As String          '完成品コード
        Dim KANSEIHIN_NM1 As String         '完成品名１
        Dim KANSEIHIN_NM2 As String         '完成品名２
        Dim DEN_YMD As String               '伝票年月日
        Dim TAN_CD As String                '担当者コード
        Dim TAN_RM As String                '担当者名略称
        Dim JIGYOU_RM As String             '事業所名略称
        Dim MEMO As String                  'メモ
        Dim JYU_NO As String                '受注№
        Dim JYU_LINE_NO As Integer          '受注行№
        Dim PRD_STATE As FKDef.genmPrdState '状態区分
        Dim YOTEI_YMD As String             '予定年月日
        Dim START_YMD As String             '開始年月日
        Dim END_YMD As String               '終了年月日
        Dim SOUKO_CD As String              '倉庫コード
        Dim SOUKO_RM As String              '倉庫コード名
        Dim Hd_LOT_NO As String             'ヘッダー単位ＬＯＴ№
        Dim Hd_LOT_RENBAN As Integer        'ヘッダー単位ＬＯＴ連番
        Dim Hd_KIN As Decimal               'ヘッダー合計金額
        Dim Hd_SUNPOU_1 As Decimal          'ヘッダー単位寸法１
        Dim Hd_SUNPOU_2 As Decimal          'ヘッダー単位寸法２
        Dim Hd_SUNPOU_3 As Decimal          'ヘッダー単位寸法３
        Dim Hd_SUNPOU_4 As Decimal          'ヘッダー単位寸法４
        Dim Hd_TANI_JUR As Decimal          'ヘッダー単位単位重量
        Dim Hd_INSU As Decimal              'ヘッダー単位員数
        Dim Hd_JUR As Decimal               'ヘッダー単位重量
        Dim Hd_TANKA_INSU As Decimal        'ヘッダー単価単位員数
        Dim Hd_TANKA_JUR As Decimal         'ヘッダー単価単位重量
        Dim LOG_FL As FKDef.genmLogKbn      '生産ログフラグ
        Dim MNT_PG_ID As String             '最終更新プログラムＩＤ
        Dim MNT_PC_NM As String             '最終更新端末名
        Dim MNT_YMD As String               '最終更新年月日
        Dim INPMAN As String                'データ作成者
        Dim INPMAN_RM As String             'データ作成者略称
        Dim CNTER As Integer                '生産更新時カウンタ
        ''' <summary>
        ''' SpdResizeRowCount reads Bd.Count, so this list must be assigned for the current entry
        ''' before the grid is resized.
        ''' </summary>
        Dim Bd As List(Of BodyRecord)       '明細情報
    End Structure

#End Region '構造体の宣言


#Region "イベント定義"

    ''' <summary>バックグラウンド処理の終了を通知する</summary>
    ''' <param name="sender">[In]イベントを発生させたオブジェクト</param>
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)

#End Region 'イベント定義

#Region "列挙定数の宣言(バックグラウンド処理)"

    ''' <summary>バックグラウンド処理の動作種別</summary>
    Private Enum bgKickType
        Empty
    End Enum

    ''' <summary>バックグラウンド処理の終了種別</summary>
    Private Enum bgKickResult As Integer
        Ok = 0
        Err
    End Enum

#End Region '列挙定数の宣言

#Region "構造体の宣言(バックグラウンド処理)"

    ''' <summary>バックグラウンドでの処理起動情報</summary>
    Private Structure typBgKickInfo

        '--------------------------------------------------------------
        '起動時に設定する値

        ''' <summary>処理内容種別</summary>
        Dim TaskType As bgKickType

        ''' <summary>対象の得意先コード</summary>
        Dim TargetPgId As String

        ''' <summary>実行プログラムのフルパス名</summary>
        Dim ExeFullPath As String

        ''' <summary>実行プログラムのコマンドライン</summary>
        Dim ExeCmdLine As String

        ''' <summary>
        ''' Initialize resets this to -1, which is outside any zero-based index range.
        ''' </summary>
        Dim DoujiHtuIdx As Integer

        '--------------------------------------------------------------
        '起動後に設定する値

        ''' <summary>処理実行を受け付けた場合の値</summary>
        Dim IsEntryOk As Boolean

        ''' <summary>処理ができた場合の値</summary>
        Dim IsKickOk As Boolean

        ''' <summary>エラーメッセージ</summary>
        Dim ErrMsg As String

        ''' <summary>初期化する</summary>
        Public Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            DoujiHtuIdx = -1
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub

    End Structure

#End Region '構造体の宣言(バックグラウンド処理)

#Region "SpdResizeRowCount"

    ''' <summary>スプレッド行数を、レコードセットの明細レコードと同じになるように、行数を増減する</summary>
    ''' <param name="PO_ErrMsg">[Out]エラーメッセージ</param>
    ''' <returns>0=正常</returns>
    Private Function SpdResizeRowCount(ByRef PO_ErrMsg As String) As Integer

        ' Returned as-is when an exception skips the assignment of 0.
        Dim iFunc_ErrSts As Integer = -255

        '隙間の色
        Dim dgvPaintColor無地EntryablCell As Color = CtlDef.unfocusBackColor

        ' A light cyan for the second row of each block; the next color, a light orange, is for
        ' the third row.
        Dim dgvPaintColor原価区分 As System.Drawing.Color = System.Drawing.Color.FromArgb(CType((192), System.Int32), CType((255), System.Int32), CType((255), System.Int32))
        Dim dgvPaintColor材料倉庫 As System.Drawing.Color = System.Drawing.Color.FromArgb(CType((255), System.Int32), CType((224), System.Int32), CType((192), System.Int32))


        Try
            PO_ErrMsg = ""

            Dim iNowRowCount As Integer = spd1_Main.RowCount
            ' Example: 5 detail lines with DanSuu 4 gives a target of 20 rows.
            Dim iRowCount As Integer = (Me.m_Rireki(Me.m_nRirekiPos).Bd.Count * Me.m_SpdInfo.DanSuu)

            If iNowRowCount > iRowCount Then
                ' Setting RowCount lower drops the trailing rows, so the last detail blocks go
                ' first.
                spd1_Main.RowCount = iRowCount
            ElseIf iNowRowCount < iRowCount Then
                Dim ii As Integer = iNowRowCount
                ' AddNewRow inserts a block at row ii, and ii is then reset to the new RowCount,
                ' so the loop ends once the grid has reached or passed the target. Example: 8 rows
                ' growing to 20 adds blocks at rows 8, 12 and 16.
                Do While ii < iRowCount
                    SpdComm2.AddNewRow(m_SpdInfo, spd1_Main, ii, SpdComm2.cellBorderType.Meisai_Top, Nothing)


                    With spd1_Main
                        ' Paints four rows of the new block from column 4 to the last displayed
                        ' column: the first and fourth in the unfocused color, and the second and
                        ' third in the two fixed colors.
                        .Cells(ii, 4, ii, m_SpdInfo.ColCnt_Dsp - 1).BackColor = dgvPaintColor無地EntryablCell
                        .Cells(ii + 1, 4, ii + 1, m_SpdInfo.ColCnt_Dsp - 1).BackColor = dgvPaintColor原価区分
                        .Cells(ii + 2, 4, ii + 2, m_SpdInfo.ColCnt_Dsp - 1).BackColor = dgvPaintColor材料倉庫
                        .Cells(ii + 3, 4, ii + 3, m_SpdInfo.ColCnt_Dsp - 1).BackColor = CtlDef.unfocusBackColor
                    End With

                    ' The second and third rows of each block are shown or hidden by FK01
                    ' settings, so a block can appear as one or two rows while still taking four.
                    spd1_Main.Rows(ii + 1).Visible = FK01.gkinoPRD_INPUT_KOU_ROW
                    spd1_Main.Rows(ii + 2).Visible = FK01.gkinoPRD_INPUT_NYU_ROW

                    ii = spd1_Main.RowCount
                Loop

            End If

            iFunc_ErrSts = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Frame 0 of a new StackTrace is this method, so the message ends with this class name
            ' and this method name.
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

        Return iFunc_ErrSts
    End Function

#End Region 'SpdResizeRowCount

#Region "SubMoveBtnSyori"
    ''' <summary>
    ''' Matches the clicked button by Name against the four navigation buttons. At the first or last
    ''' entry it beeps and returns without redrawing. Finally still runs, but the empty wkErrMsg
    ''' shows nothing.
    ''' </summary>
    Private Sub SubMoveBtnSyori(ByVal PI_Button As System.Windows.Forms.Button)
        Dim wkErrMsg As String = ""

        Try
            Select Case PI_Button.Name
                Case btnMoveFirst.Name      '先頭ヘボタン押下時
                    If Me.m_nRirekiPos > 0 Then
                        Me.m_nRirekiPos = 0
                    Else
                        Beep()
                        Exit Sub
                    End If

                Case btnMovePrevious.Name   '１つ前ボタン押下時
                    If Me.m_nRirekiPos > 0 Then
                        Me.m_nRirekiPos -= 1
                    Else
                        Beep()
                        Exit Sub
                    End If

                Case btnMoveNext.Name       '１つ次ボタン押下時
                    ' Count - 1 is the last index. With 3 entries at position 2, Next beeps. With
                    ' no entries, 0 < -1 is False, so it also beeps.
                    If Me.m_nRirekiPos < Me.m_Rireki.Count - 1 Then
                        Me.m_nRirekiPos += 1
                    Else
                        Beep()
                        Exit Sub
                    End If

                Case btnMoveLast.Name       '最終ボタン押下時
                    If Me.m_nRirekiPos < Me.m_Rireki.Count - 1 Then
                        Me.m_nRirekiPos = Me.m_Rireki.Count - 1
                    Else
                        Beep()
                        Exit Sub
                    End If

                ' Any other button leaves the position unchanged and does not redraw.
                Case Else
                    Exit Sub
            End Select

            ' Redraws the screen for the new position; an error message it reports is shown by the
            ' Finally block.
            RefreshRireki(wkErrMsg)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wkErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        Finally
            If wkErrMsg <> "" Then
                MessageBox.Show(wkErrMsg, "生産更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region 'SubMoveBtnSyori

End Class
