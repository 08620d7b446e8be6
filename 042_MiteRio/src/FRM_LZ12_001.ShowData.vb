' Builds one spreadsheet sheet per balance row of m_dsZan, filling it with rows from the detail
' table in m_ds that share its SOUKO_CD and HIN_CD. For each balance row, ShowData finds the first
' matching detail row and applies the exclusion flags in m_Joken. A row that passes gets a copy of
' hidden template sheet 0, filled through AddRowKurikosi, AddRowMeisai and AddRowHinKei, while its
' quantities are summed into m_hinKei. Both datasets must be loaded before ShowData runs, and any
' error or cancel ends in a message box and a -255 return. SubChangeMode sets the form's mode by
' toggling pnl1, spdMain and the F5 to F11 buttons, then stores the mode in m_mode.
#Region "インポート"
Imports System.Collections.ObjectModel              'コレクション操作を定義する基本クラスを提供
Imports System.IO                                   'ファイル処理関連
Imports FarPoint.Win
Imports FarPoint.Win.Spread

#End Region

Partial Public Class FRM_LZ12_001
    Inherits MiteRio.FRM_COM01_001

#Region "定数"

#End Region


#Region "内部変数"

#End Region

#Region "画面表示メソッド(Sub)"

    '---------------------------------------------------------------------
    '   機能  :表示メソッド
    '   返り値:処理結果
    '   機能説明  出力設定に基づきデータを表示する
    '   備考  :
    '---------------------------------------------------------------------
    Private Function ShowData() As Integer

        ' Non-empty text here at the end marks failure or cancel: the Finally block shows it in a
        ' message box, and WW_Ret then stays at -255.
        Dim WW_OUT As String = ""

        ' Detail table, expected to hold every row for one SOUKO_CD/HIN_CD pair next to each
        ' other, because the summing loop stops at the first row that does not match.
        Dim WW_SyosaiDt As DataTable
        Dim WW_SyosaiDr As DataRow

        ' First detail row matching the current balance row; Nothing means the pair has no detail
        ' rows at all.
        Dim WW_SyosaiDr1 As DataRow

        Dim WW_ZanDt As DataTable

        ' Stays -255 on every path that leaves through Exit Try or an exception; only the final
        ' success line sets it to 0.
        Dim WW_Ret As Integer = -255

        Try
            ' Number of bottom rows frozen on every sheet after the loop: 2 when
            ' gunyUSE_IRISU_CASE is Ari, otherwise 1.
            If gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
                m_spdRows = 2
            Else
                m_spdRows = 1
            End If

            WW_SyosaiDt = m_ds.Tables(0)
            WW_ZanDt = m_dsZan.Tables(0)

            With spdMain.ActiveSheet

                '------------------------------------------------------------------
                '商品計
                '------------------------------------------------------------------
                m_hinKei.HinCd = "123456789012345678900"

                '進捗(プログレス)表示
                m_frmSyori.SetBarValue(WW_ZanDt.Rows.Count, 0, 0)


                '商品計データテーブルループ
                For i As Integer = 0 To WW_ZanDt.Rows.Count - 1

                    WW_SyosaiDr1 = Nothing

                    '詳細データテーブルループ
                    For iRow As Integer = 0 To WW_SyosaiDt.Rows.Count - 1

                        ' Linear search per balance row, so the work is about balance rows times
                        ' detail rows; both sides are trimmed so padded codes still match.
                        If Trim(WW_ZanDt.Rows(i)("SOUKO_CD")) = Trim(WW_SyosaiDt.Rows(iRow)("SOUKO_CD")) And
                                Trim(WW_ZanDt.Rows(i)("HIN_CD")) = Trim(WW_SyosaiDt.Rows(iRow)("HIN_CD")) Then

                            ' The first hit is enough, because the later summing loop starts from
                            ' this row's index and walks forward.
                            WW_SyosaiDr1 = WW_SyosaiDt.Rows(iRow)
                            Exit For

                        End If

                    Next

                    '除外条件判定
                    If m_Joken.Jogai_StartZan0 = True And
                        CDec(WW_ZanDt.Rows(i)("START_ZAN_SUR")) = 0 And
                        CDec(WW_ZanDt.Rows(i)("START_ZAN_JUR")) = 0 Then

                        '対象外

                    ElseIf m_Joken.Jogai_Hassei0 = True AndAlso
                        WW_SyosaiDr1 Is Nothing Then

                        '対象外

                    ElseIf m_Joken.Jogai_EndZan0 = True And
                        CDec(WW_ZanDt.Rows(i)("END_ZAN_SUR")) = 0 And
                        CDec(WW_ZanDt.Rows(i)("END_ZAN_JUR")) = 0 Then

                        '対象外

                    ElseIf m_Joken.Jogai_All0 = True AndAlso
                        WW_SyosaiDr1 Is Nothing AndAlso
                        CDec(WW_ZanDt.Rows(i)("START_ZAN_SUR")) = 0 And
                        CDec(WW_ZanDt.Rows(i)("START_ZAN_JUR")) = 0 And
                        CDec(WW_ZanDt.Rows(i)("END_ZAN_SUR")) = 0 And
                        CDec(WW_ZanDt.Rows(i)("END_ZAN_JUR")) = 0 Then

                        '対象外

                    Else

                        'KEI構造体初期化
                        m_hinKei.Initialize()

                        ' The current balance starts equal to the opening balance; the trimmed
                        ' SoukoCd and HinCd set here are what the summing loop compares against.
                        With m_hinKei
                            .SoukoCd = Trim(WW_ZanDt.Rows(i)("SOUKO_CD"))
                            .SoukoRm = Trim(WW_ZanDt.Rows(i)("SOUKO_RM"))
                            .HinCd = Trim(WW_ZanDt.Rows(i)("HIN_CD"))
                            .HinNm = Trim(WW_ZanDt.Rows(i)("HIN_NM"))
                            .HinKm = Trim(WW_ZanDt.Rows(i)("HIN_KM"))
                            .Kikaku = Trim(WW_ZanDt.Rows(i)("KIKAKU"))
                            .HinRm = Trim(WW_ZanDt.Rows(i)("HIN_RM"))

                            .StartZanSur = CDec(WW_ZanDt.Rows(i)("START_ZAN_SUR"))
                            .StartZanJur = CDec(WW_ZanDt.Rows(i)("START_ZAN_JUR"))
                            .CurrentZanSur = .StartZanSur
                            .CurrentZanJur = .StartZanJur

                        End With

                        'シートに商品のシートを追加する。コピーを追加する為、雛形は表示されないシート(非表示シート)
                        Dim objSheet As SheetView = Nothing

                        ' Deep copy of the template by serializing sheet 0 to XML and loading it
                        ' back as a new SheetView, so the template itself is never changed.
                        objSheet = CType(FarPoint.Win.Serializer.LoadObjectXml(GetType(SheetView), FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(0), "CopySheet"), "CopySheet"), FarPoint.Win.Spread.SheetView)

                        ' A failed copy ends the whole run here; sheets already added for earlier
                        ' products stay in spdMain.
                        If objSheet Is Nothing Then

                            ' A failed copy ends the run, and the Finally block shows this
                            ' message.
                            WW_OUT = "シートのコピーに失敗しました"

                            Exit Try

                        End If

                        With objSheet
                            ' The name is built from SoukoRm and HinRm joined by an underscore,
                            ' for example "A_B", and passed through SpdComm.CheckSameSheetNm
                            ' against the sheets already in spdMain.
                            .SheetName = SpdComm.CheckSameSheetNm(spdMain, m_hinKei.SoukoRm & "_" & m_hinKei.HinRm, False, 0)
                            .Visible = True
                        End With

                        ' The new sheet becomes the active one and is emptied, so the AddRow
                        ' methods that follow write to it from row 0.
                        spdMain.Sheets.Add(objSheet)
                        spdMain.ActiveSheet = spdMain.Sheets(spdMain.Sheets.Count - 1)
                        spdMain.ActiveSheet.RowCount = 0

                        ''行データの追加
                        If AddRowKurikosi(WW_OUT) < 0 Then Exit Try

                        '商品台帳データ取得
                        If Not WW_SyosaiDr1 Is Nothing Then

                            ' Starts at the first match found earlier and stops at the first row
                            ' with a different key. For example, if rows 3 to 5 belong to the pair
                            ' and row 6 does not, rows 3, 4 and 5 are added and summed.
                            For iRow As Integer = WW_SyosaiDt.Rows.IndexOf(WW_SyosaiDr1) To WW_SyosaiDt.Rows.Count - 1
                                ' Compares the trimmed keys stored in m_hinKei with the trimmed
                                ' detail keys, the same rule as the search above.
                                If (m_hinKei.SoukoCd = Trim(WW_SyosaiDt.Rows(iRow)("SOUKO_CD")) And
                                        m_hinKei.HinCd = Trim(WW_SyosaiDt.Rows(iRow)("HIN_CD"))) Then

                                    ' Each matching detail row is written to the sheet first and
                                    ' then added into the totals.
                                    WW_SyosaiDr = WW_SyosaiDt.Rows(iRow)

                                    ''行データの追加
                                    If AddRowMeisai(WW_SyosaiDr, WW_OUT) < 0 Then Exit Try

                                    '資材以外
                                    If CStr(WW_SyosaiDt.Rows(iRow)("KAKOU_FL")) <> "1" Then
                                        ' SIR quantities count toward the total only when KAKOU_FL
                                        ' is not "1"; every other column below is summed for all
                                        ' matching rows.
                                        If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("SIR_SUR")) Then
                                            m_hinKei.SirSur += CDec(WW_SyosaiDt.Rows(iRow)("SIR_SUR"))
                                        End If

                                        If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("SIR_JUR")) Then
                                            m_hinKei.SirJur += CDec(WW_SyosaiDt.Rows(iRow)("SIR_JUR"))
                                        End If
                                    End If

                                    ' DBNull cells are skipped instead of treated as zero, so a
                                    ' column with no values leaves its running total unchanged.
                                    If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("URI_SUR")) Then
                                        m_hinKei.UriSur += CDec(WW_SyosaiDt.Rows(iRow)("URI_SUR"))
                                    End If

                                    If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("URI_JUR")) Then
                                        m_hinKei.UriJur += CDec(WW_SyosaiDt.Rows(iRow)("URI_JUR"))
                                    End If

                                    If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("NYU_SUR")) Then
                                        m_hinKei.NyuSur += CDec(WW_SyosaiDt.Rows(iRow)("NYU_SUR"))
                                    End If

                                    If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("NYU_JUR")) Then
                                        m_hinKei.NyuJur += CDec(WW_SyosaiDt.Rows(iRow)("NYU_JUR"))
                                    End If

                                    If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("SYU_SUR")) Then
                                        m_hinKei.SyuSur += CDec(WW_SyosaiDt.Rows(iRow)("SYU_SUR"))
                                    End If

                                    If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("SYU_JUR")) Then
                                        m_hinKei.SyuJur += CDec(WW_SyosaiDt.Rows(iRow)("SYU_JUR"))
                                    End If

                                    If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("CUT_SUR")) Then
                                        m_hinKei.CutSur += CDec(WW_SyosaiDt.Rows(iRow)("CUT_SUR"))
                                    End If

                                    If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("CUT_JUR")) Then
                                        m_hinKei.CutJur += CDec(WW_SyosaiDt.Rows(iRow)("CUT_JUR"))
                                    End If

                                    If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("PRD_SUR")) Then
                                        m_hinKei.PrdSur += CDec(WW_SyosaiDt.Rows(iRow)("PRD_SUR"))
                                    End If

                                    If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("PRD_JUR")) Then
                                        m_hinKei.PrdJur += CDec(WW_SyosaiDt.Rows(iRow)("PRD_JUR"))
                                    End If

                                    If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("MAC_SUR")) Then
                                        m_hinKei.MacSur += CDec(WW_SyosaiDt.Rows(iRow)("MAC_SUR"))
                                    End If

                                    If Not IsDBNull(WW_SyosaiDt.Rows(iRow)("MAC_JUR")) Then
                                        m_hinKei.MacJur += CDec(WW_SyosaiDt.Rows(iRow)("MAC_JUR"))
                                    End If

                                Else
                                    ' Leaving at the first non-matching row relies on the
                                    ' grouping; rows for the same pair further down the table are
                                    ' not written or summed.
                                    Exit For
                                End If
                            Next

                        End If

                        '商品計データ出力
                        If AddRowHinKei(WW_OUT) < 0 Then Exit Try

                    End If

                    '進捗(プログレス)表示
                    m_frmSyori.CountUp(1)
                    ' DoEvents lets the progress form handle a click on its cancel button before
                    ' CancelClicked is checked.
                    System.Windows.Forms.Application.DoEvents()
                    If m_frmSyori.CancelClicked = True Then
                        '中止ボタン押下後はメッセージだけを表示
                        WW_OUT = "処理を中止しました。"
                        ' After a cancel, sheets already built stay visible, but the method
                        ' returns -255.
                        Exit Try
                    End If

                    '寸法３を使用しない場合、該当列を非表示にする
                    If FK01.gunyUSE_SUNPOU_3 = 0 Then
                        ' Runs once per balance row on the active sheet. That is the sheet just
                        ' added, or the previous one when the row was excluded.
                        spdMain.ActiveSheet.Columns(6).Visible = False
                    End If

                Next

            End With

            'スクロール固定
            For i As Integer = 0 To spdMain.Sheets.Count - 1
                ' Applies to every sheet, template included, using the row count chosen at the
                ' start.
                spdMain.Sheets(i).FrozenTrailingRowCount = m_spdRows
            Next

            '雛形シートは非表示
            spdMain.Sheets(0).Visible = False
            ' Selects the first copied sheet when at least one product was output; otherwise only
            ' the hidden template remains.
            If spdMain.Sheets.Count > 1 Then
                spdMain.ActiveSheetIndex = 1
            End If

            ' Reached only when every balance row was processed without an error or a cancel.
            WW_Ret = 0

            Exit Try

        Catch ex As Exception
            ' Inside the catch, frame 0 of a new stack trace is this method, so the message names
            ' ShowData and its class.
            Dim WW_Frame As StackFrame = (New StackTrace).GetFrame(0)
            Dim WW_MSG As String
            WW_MSG = ex.Message & _
                       ControlChars.CrLf & _
                       vbCrLf & _
                       WW_Frame.GetMethod().ReflectedType.ToString() & _
                       ControlChars.CrLf & _
                       WW_Frame.GetMethod().Name
            WW_OUT = WW_MSG
        Finally
            ' Empty on success, so no box is shown; the caption is C_XLS_SHEET_NM.
            If WW_OUT <> "" Then
                '異常終了（Msgboxにて表示）
                MessageBox.Show(WW_OUT, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return WW_Ret
    End Function

    '---------------------------------------------------------------------
    '   機能  :変更メソッド
    '   返り値:無し
    '   機能説明  引数のフォームモードに変更する
    '   備考  :フォーム上の操作制限を行う
    '---------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim WW_ErrMsg As String = ""

        Try
            ' InitErr and Init disable F5 to F11 and differ only in whether pnl1 is shown; Hyoji
            ' also disables F5 to F9 but enables F10 and F11.
            Select Case PI_Mode
                Case MyMode.InitErr                                             '総前綴異常
                    pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)      'F5実行ボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init        '初期

                    pnl1.Visible = True

                    '------------------------------------------------------------------
                    '操作ボタン制御
                    '------------------------------------------------------------------
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)      'F5実行ボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Hyoji                                               '一覧
                    '------------------------------------------------------------------
                    '操作ボタン制御
                    '------------------------------------------------------------------
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)      'F5実行ボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    ' Only Hyoji makes spdMain visible and gives it focus; the other modes leave
                    ' it as it is.
                    spdMain.Visible = True
                    Me.ActiveControl = spdMain

                Case Else
                    ' An unknown mode changes no control, and the message names the value
                    ' received.
                    WW_ErrMsg = "入力パラメータが不正です。" & ControlChars.CrLf &
                                 "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"

            End Select

            ' Set after the Select, so the Case Else path also stores PI_Mode; an exception in a
            ' case skips this line.
            m_mode = PI_Mode

            Exit Try

        Catch ex As Exception
            ' The same reporting pattern as ShowData: frame 0 names SubChangeMode and its class in
            ' the message.
            Dim WW_Frame As StackFrame = (New StackTrace).GetFrame(0)
            Dim WW_MSG As String
            WW_MSG = ex.Message & _
                       ControlChars.CrLf & _
                       vbCrLf & _
                       WW_Frame.GetMethod().ReflectedType.ToString() & _
                       ControlChars.CrLf & _
                       WW_Frame.GetMethod().Name
            WW_ErrMsg = WW_MSG
        Finally
            ' Shown only for an unknown mode or an exception.
            If Not WW_ErrMsg = "" Then
                MessageBox.Show(WW_ErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Exit Sub
    End Sub

#End Region

End Class
