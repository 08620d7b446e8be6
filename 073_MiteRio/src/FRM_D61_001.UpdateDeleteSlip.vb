' Starts the update or delete of the shown production slip and hands the database work to the
' bgwKousin background worker. SubDataUpdate and SubDataDelete both reset the shared sokuden type,
' simultaneous-order flag and list, disable the form, log the operation, load m_BgKousin with a
' task type and server time, clear m_BgKick, then start the worker. Before that, an update reads
' the spread, checks it, fills m_PrdNew through ReadHdControlsToStruct and builds the B/D list.
' Any step that stops before the worker starts leaves blnFlg False, so Finally reloads m_BgKousin
' as an Err result and passes it to SubAfterKousinBtn.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

Imports FK01 = MiteRio.FK01
Imports FK02 = MiteRio.FK02
Imports FK03 = MiteRio.FK03

Imports FK09 = MiteRio.FK09
Imports FK25 = MiteRio.FK25
Imports FK26 = MiteRio.FK26
Imports FK27 = MiteRio.FK27

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

    '======================================================================
    '   定数(Const)定義
    '======================================================================

    '======================================================================
    '   グローバル(Mod)定数(Const)定義
    '======================================================================
    '  -----  処理モード  -----

    '更新処理のパラメータ

    '更新処理内で再フォーカス時に入る BKICK 処理

    '更新処理内で再フォーカス時に、起動中の別画面に BKICK を入れる事を許可する

    '生産入力 フォーム用

    ' 前伝票削除処理内で使う「同時発注」データリスト

    Private Sub SubDataUpdate()
        Dim strErrMsg As String = ""                            'エラーメッセージ
        Dim ctlErr As Control = Nothing               'エラーが発生した項目
        Dim rowErr As Integer = -1                              'エラーが発生したGRID行(スプレッド用)
        Dim colErr As Integer = -1                              'エラーが発生したGRID列(スプレッド用)

        ' blnFlg turns True only after RunWorkerAsync returns; every Exit Sub or exception before
        ' that still runs Finally, which then treats the run as failed.
        Dim blnFlg As Boolean
        blnFlg = False

        Try

            '即電のタイプをクリア
            m_nSokudenType = enmSokudenType.None
            ' Reset at every start so values left by a previous run are not seen by this one;
            ' UpdateBdList below runs while m_nSokudenType is still None.
            m_bLetDoujiHtu = False

            '同時発注指示リストを初期化（ひとつめの要素は既存データ用）
            ReDim m_DoujiHtuSiji(0)

            CellUpdateFromEditor(btnF5)

            '画面を入力禁止にする
            Me.Enabled = False

            ' The log is written before any read or check, so an attempt that fails validation is
            ' still logged as a modification.
            Call FK01.FK01_WriteOpeLog("修正", "生産No: " & txtDenNo.Text & ", 完成品コード: " & txtKanseihinCd.Text & ", 伝票日付: " & txtDenYmd.Text.Trim)

            'データ入力情報をスプレッドから取得
            If ReadSpdToList(strErrMsg) <> 0 Then
                'エラーMSGボックス
                Exit Sub
            End If

            'エラーチェック
            If ErrCheck_2(ctlErr, rowErr, colErr, strErrMsg) <> 0 Then
                'エラーメッセージはErrCheck内で設定済のため
                'ここでは何もしない
                Exit Sub
            End If

            ' 伝票情報コントロールから伝票構造体へセット(更新時)
            If ReadHdControlsToStruct(strErrMsg) <> 0 Then
                'エラーMSGボックス
                Exit Sub
            End If

            ' 2016/12/19 Add Start -------------------------------------------------
            'データ更新スレッド引数の設定
            ' 即電連動対応のため、UPDATEでは伝票B/D と 即電連動データを生成
            If UpdateBdList(strErrMsg) <> 0 Then
                'エラーMSGボックス
                Exit Sub
            End If
            ' 2016/12/19 Add End ---------------------------------------------------

            ' 2019/06/20 Add Start -------------------------------------------------
            If chkSokuden_PrdSiji.Checked Then
                ' Set only after UpdateBdList has run, so that call still sees None; an unchecked
                ' box leaves the type at None.
                m_nSokudenType = enmSokudenType.PrdLst
            End If
            ' 2019/06/20 Add End ---------------------------------------------------

            With m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataUpdate

                '非同期処理の外でSQL実行すると次のレコードの編集中状態になるため、あらかじめ時刻取得
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With

            '再フォーカス時に入るBKICKの情報をクリア
            m_BgKick.Initialize()

            ' If the worker is already busy, RunWorkerAsync throws InvalidOperationException;
            ' Catch builds the message and Finally reports it as an error.
            Call bgwKousin.RunWorkerAsync()
            blnFlg = True
        Catch ex As Exception
            Dim StMsg As New System.Diagnostics.StackTrace
            ' Frame 0 of a fresh StackTrace is the current method, so the message is the exception
            ' text, a blank line, this class name and then the method name.
            Dim StFrame As System.Diagnostics.StackFrame = StMsg.GetFrame(0)

            strErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        StFrame.GetMethod().ReflectedType.ToString & _
                        Chr(13) & Chr(10) & StFrame.GetMethod().Name
        Finally
            If blnFlg = False Then
                '失敗時

                '更新処理の実行に必要な情報を設定
                With m_BgKousin
                    .Initialize()

                    .TaskType = bgKousinType.DataUpdate
                    ' Result Err, the message and the focus row, column and control tell
                    ' SubAfterKousinBtn what failed and where; rowErr and colErr stay -1 and
                    ' ctlErr Nothing unless ErrCheck_2 changed them.
                    .Result = bgKousinResult.Err

                    .ErrMsg = strErrMsg
                    .FocusRow = rowErr
                    .FocusCol = colErr
                    .FocusCtl = ctlErr
                End With

                'エラーMSGボックス
                Call SubAfterKousinBtn()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the slip after a Yes/No confirmation; unlike the update there is no spread read or
    ''' check, and the focus values passed on failure always stay -1 and Nothing because nothing
    ''' here changes them.
    ''' </summary>
    Private Sub SubDataDelete()
        Dim strErrMsg As String = ""                            'エラーメッセージ

        Dim strMsg As String
        strMsg = ""

        Dim ctlErr As Control = Nothing               'エラーが発生した項目
        Dim rowErr As Integer = -1                              'エラーが発生したGRID行(スプレッド用)
        Dim colErr As Integer = -1                              'エラーが発生したGRID列(スプレッド用)

        Dim blnFlg As Boolean
        blnFlg = False

        Try
            '即電のタイプをクリア
            m_nSokudenType = enmSokudenType.None
            m_bLetDoujiHtu = False

            '同時発注指示リストを初期化（ひとつめの要素は既存データ用）
            ReDim m_DoujiHtuSiji(0)

            '画面を入力禁止にする
            Me.Enabled = False

            ' The log and the Del instruction on m_PrdOld both come before the confirmation, so a
            ' No answer leaves m_PrdOld.KousinSiji at Del.
            Call FK01.FK01_WriteOpeLog("削除", "生産No: " & txtDenNo.Text & ", 完成品コード: " & txtKanseihinCd.Text & ", 伝票日付: " & txtDenYmd.Text.Trim)

            'データ削除処理
            m_PrdOld.KousinSiji = CLS_D61_Prd.enmKouSiji.Del

            '表示文字列の作成
            'この伝票を削除してもよろしいですか？
            If MessageBox.Show(strMsg & "この伝票を削除してもよろしいですか？", _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then

                '操作をキャンセル
                Exit Sub
            End If

            '非同期処理の外でSQL実行すると次のレコードの編集中状態になるため、あらかじめ時刻取得
            'データ更新スレッドに必要な情報を設定
            With m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataDelete
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With

            '再フォーカス時に入るBKICKの情報をクリア
            m_BgKick.Initialize()

            'データ削除処理
            Call bgwKousin.RunWorkerAsync()
            blnFlg = True

        Catch ex As Exception
            Dim StMsg As New System.Diagnostics.StackTrace
            Dim StFrame As System.Diagnostics.StackFrame = StMsg.GetFrame(0)

            'システムエラー
            strErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        StFrame.GetMethod().ReflectedType.ToString & _
                        Chr(13) & Chr(10) & StFrame.GetMethod().Name

        Finally
            ' A No answer also reaches here with blnFlg False and an empty strErrMsg, so
            ' SubAfterKousinBtn is called with an Err result and no message text.
            If blnFlg = False Then
                '失敗時

                '更新処理の実行に必要な情報を設定
                With m_BgKousin
                    .Initialize()

                    .TaskType = bgKousinType.DataDelete
                    .Result = bgKousinResult.Err

                    .ErrMsg = strErrMsg
                    .FocusRow = rowErr
                    .FocusCol = colErr
                    .FocusCtl = ctlErr
                End With

                'エラーMSGボックス
                Call SubAfterKousinBtn()
            End If
        End Try
    End Sub


    ' 2017/02/22 Chg (START) -------------------------------------------------------------------------
    Private Function ReadHdControlsToStruct(ByRef PO_ErrMsg As String) As Integer

        ' 機能　：　見出し入力項目を伝票構造体(new)へセットする（update時）
        ' 返り値：　正常＝0, 異常＝-255
        Const C_MY_FNC_NAME As String = "ReadHdControlsToStruct"
        ' Starts at -255 so any early Return or caught exception returns failure; only reaching
        ' the end of the Try sets 0, and SubDataUpdate exits on any nonzero value.
        Dim WW_FncResult As Integer = -255
        Try
            PO_ErrMsg = ""

            Dim ww_IntRes As Integer

            ' '// '確定データ部項目
            With m_PrdNew
                ' '/* 会社コード */
                .KAISYA_CD = FK01.gstrKaiCd

                ' //'決算年月
                ww_IntRes = FK01.FK01_CalcKessanYmd(txtDenYmd.Text, .SETL_YMD)
                ' Only a -100 result gets a message; any other nonzero result from
                ' FK01_CalcKessanYmd returns -255 with PO_ErrMsg left empty.
                If ww_IntRes <> 0 Then
                    If ww_IntRes = -100 Then
                        PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" + vbCrLf _
                            + "生産日に入力することはできません。"
                    End If
                    Return WW_FncResult '伝票日付でエラー
                End If

                ' '/* 月初年月日 */ '// 期末日付は設定しない
                FK01.FK01_CalcMonSimYmd(txtDenYmd.Text, .MON_SIMYMD)

                ' '/* 伝票日付       */
                .DEN_YMD = txtDenYmd.Text

                ' /* 完成品コード    */
                .KANSEIHIN_CD = Trim(txtKanseihinCd.Text)


                ' '/* データ№        */
                .JDATA_NO = m_Target.JDATA_NO
                ' JDATA_NO and JMEI_SEQ come from m_Target, while JYU_NO is taken from the text
                ' box as typed, untrimmed.
                .JYU_NO = txtJyuNo.Text
                .JMEI_SEQ = m_Target.JMEI_SEQ

                ' /* 担当者コード   */
                .TAN_CD = txtTanCd.Text

                ' '/* 部課コード   */① m_tantoのセットはSubFRM_Tanto_Closingにて実施している
                .BUKA_CD = m_Tanto.BUKA_CD
                ' '/* 事業所コード */　 m_tantoのセットはSubFRM_Tanto_Closingにて実施している
                .JIGYOU_CD = m_Tanto.JIGYOU_CD

                ' '/* 生産状態 */
                Select Case True
                    ' Select Case True takes the first radio button found checked; if neither Mi
                    ' nor Start is checked, Finish is stored, including when no button is checked
                    ' at all.
                    Case radPrdState_Mi.Checked
                        .PRD_STATE = FKDef.genmPrdState.Mi
                    Case radPrdState_Start.Checked
                        .PRD_STATE = FKDef.genmPrdState.Start
                    Case Else
                        .PRD_STATE = FKDef.genmPrdState.Finish
                End Select

                ' '/* 予定日         */
                .YOTEI_YMD = txtYoteiYmd.Text

                ' '/* 開始日         */
                .START_YMD = txtStartYmd.Text

                ' '/* 終了日         */
                .END_YMD = txtEndYmd.Text


                ' '/* 倉庫コード     */
                .SOUKO_CD = Trim(txtSoukoCd.Text)

                ' '/* LOT No         */
                .LOT_NO = Trim(txtLotNo.Text) 'ADD 2016/02/02 LOT管理対応
                ' '/* LOT連番         */
                If IsNumeric(lblLotRenban.Text) = True Then
                    ' IsNumeric also accepts decimals, and CInt rounds half to even, so "2.5"
                    ' gives 2 and "3.5" gives 4; blank or non-numeric text gives 0.
                    .LOT_RENBAN = CInt(lblLotRenban.Text)
                Else
                    .LOT_RENBAN = 0
                End If

                ' '/* 数量（算法数）   */
                .SUNPOU_1 = CDec(txtSunpou_1.Value)
                ' A value these CDec calls cannot convert, or non-numeric text in the price and
                ' amount labels below, throws; Catch turns it into the system message and the
                ' function returns -255.
                .SUNPOU_2 = CDec(txtSunpou_2.Value)
                .SUNPOU_3 = CDec(txtSunpou_3.Value)
                .SUNPOU_4 = CDec(txtSunpou_4.Value)

                ' '/* 単位重量       */
                .TANI_JUR = CDec(txtTaniJur.Value)

                ' '/* 入数           */
                .INSU = CDec(txtInsu.Value)

                ' '/* 重量T　│   │   */
                .JUR = CDec(txtJur.Value)

                ' '/* 単価            */
                .SUR_TANKA = CDec(lblUkeireTanka_Insu.Text)  '*** 20200311 lblUkeireTanka_Suu.Text 変更 ***

                ' '/* 重量単価        */
                .JUR_TANKA = CDec(lblUkeireTanka_Jur.Text)

                ' '/* 金額            */
                .KIN = CDec(lblUkeireKin.Text)

                ' '/* メモ            */
                .MEMO = m_Target.MEMO

                ' '/* 伝票ﾌﾗｸﾞ */
                .DEN_FL = 0

                ' '/* 生産品LOT管理対応 */
                .Kanseihin_LOT_FL = m_Kanseihin.LOT_FL

                ' '/* 入力者コード   */
                .INPMAN = FK01.gstrInpMan

                ' '/* 担当者名（FK02.gusTanto_RecのRMになる）　⇒　コントロールから取得*/
                .TAN_RM = lblTanRm.Text

                ' '/* 事業所名（FK02.gusJigyou_RecのRMになる）　⇒　コントロールから取得 */
                .JIGYOU_RM = lblJigyouRm.Text


                ' Only Add_2 and Edit_2 set DATA_NO, DEN_NO and KousinSiji; in any other mode
                ' these fields keep whatever m_PrdNew already held.
                Select Case m_Mode
                    ' CInt on txtDenNo throws for blank or non-numeric text, which Catch reports
                    ' with a -255 result.
                    Case MyMode.Add_2
                        ' 追加モード

                        ' '追番
                        .DATA_NO = 0

                        ' '/* 伝票番号       */
                        .DEN_NO = CInt(txtDenNo.Text)

                        ' '/* データ更新指示 追加:0 更新:1 削除:9 */
                        .KousinSiji = CLS_D61_Prd.enmKouSiji.Add

                    ' An edit keeps DATA_NO and DEN_NO from m_PrdOld, so a changed txtDenNo does
                    ' not renumber the slip here.
                    Case MyMode.Edit_2
                        ' 補正モード

                        ' '追番
                        .DATA_NO = m_PrdOld.DATA_NO 'データ№補正では書き換え

                        ' '/* 伝票番号       */
                        .DEN_NO = m_PrdOld.DEN_NO 'データ№補正では書き換え

                        ' '/* データ更新指示 追加:0 更新:1 削除:9 */
                        .KousinSiji = CLS_D61_Prd.enmKouSiji.Upd

                End Select

            End With

            WW_FncResult = 0
        Catch ex As Exception
            Dim stMsg As New System.Diagnostics.StackTrace
            ' Frame 0 is this function, so the system message ends with this class and
            ' ReadHdControlsToStruct.
            Dim stFrame As System.Diagnostics.StackFrame = stMsg.GetFrame(0)

            'システムエラー
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        stFrame.GetMethod().ReflectedType.ToString & _
                        Chr(13) & Chr(10) & stFrame.GetMethod().Name
        End Try

        Return WW_FncResult

    End Function
    ' 2017/02/22 Chg (END) ---------------------------------------------------------------------------

End Class
