Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine
Imports System.ComponentModel
Imports GrapeCity.Win.Editors.Fields

Partial Public Class FRM_D57_001
    Inherits FRM_COM01_001

    'Spread用の構造体(内部専用)
    '「m_SpdHideFldLst」には「SpdComm2.gtypSpdHideFld」構造体の情報に追加して
    '_Spd1_Main_WkCntrSet_or_ChkSet()で必要なデータを格納している。

    '売上データを初期化した際にTrue
    '「_BatchKousin()」で一括更新後にTrueとなる
    '_BatchEdit_PreSet()で設定した各種データはどこにも更新されず、「売上データ」から再構築される。

    '更新情報構造体

    '**************************************************************************
    '機能      : 削除Button_Click上で呼ばれる削除処理
    '
    '機能説明  : ※削除処理内でエラーが発生するとクリティカルな問題が発生するため、
    '            　エラーメッセージをここで構築しユーザーに知らせた後は
    '            　Exceptionはキャッチせずにそのままアプリケーションエラーとする。
    '            　正しく処理が行われないと、入金配分を逸脱している場合の回収前入金へのロールバックが
    '            　正しく行われない事で不整合が発生する。
    '返り値    : なし
    '**************************************************************************
    Private Sub SubDataDelete()
        ' strErrMsg starts empty and is written to m_BgKousin.ErrMsg only when the delete is not
        ' started. The Catch below replaces it with the exception text, so after a failure it
        ' holds that text rather than anything gathered earlier.
        Dim strErrMsg As String = ""
        ' strQuestion is built before the confirmation box and goes in front of the fixed Yes/No
        ' prompt. When DENHA_FL of the loaded record is 1, it gains the invoice-issued warning,
        ' wrapped in line breaks so the prompt starts on its own line.
        Dim strQuestion As String = ""

        ' Holds the return code of WarningCheck_2. It is only compared with zero, so the exact
        ' nonzero value makes no difference here.
        Dim warningCheckResult As Integer

        '削除処理中止MSGの表示の元となる変数
        'ユーザーが変更を中止する場合にSetFocusする
        Dim iFocusRow As Integer = -1
        ' The focus row and column start at -1 and FocusCtl at Nothing. This method assigns them
        ' nowhere else, so the Err result built in Finally always carries these empty focus
        ' values.
        Dim iFocusCol As Integer = -1
        Dim FocusCtl As Control = Nothing

        ' The single switch between the two outcomes of this method: False means the Finally block
        ' reports the stop itself, True means the background worker took over.
        Dim bRet As Boolean = False

        ' The Finally block runs on every path through this Try: a normal end, either Exit Sub and
        ' the Catch.
        Try
            '「売上データ初期化フラグ」初期化
            m_BgSeibiUri = False
            ' Both flags are cleared at the start of every delete attempt. This includes attempts
            ' that later stop at the warning check or at a "No" answer, so a value left over from
            ' an earlier read of the grid is dropped.
            m_BgUnchinHanbaiUri = False

            '########################################################################################################################
            '#####
            '#####       警告表示チェック
            '#####
            If m_KensyuOld.DENHA_FL = 1 Then strQuestion &= vbCrLf & "伝票発行済みですので、通常は削除すべきではありません。" & vbCrLf

            ' Any nonzero result stops the delete before the user is asked. The Yes/No question
            ' includes the warning text gathered above.
            warningCheckResult = WarningCheck_2(strQuestion, strErrMsg)

            If warningCheckResult <> 0 Then
                Exit Sub
            End If

            '########################################################################################################################
            '#####
            '#####       問い合わせ
            '#####
            If MessageBox.Show(strQuestion & "この伝票を削除してもよろしいですか？" & vbCrLf, _
                               C_GAMEN_NAME,
                               MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button2
                               ) <> Windows.Forms.DialogResult.Yes Then
                ' MessageBoxDefaultButton.Button2 makes "No" the default, so pressing Enter does
                ' not delete. Any result other than Yes, including closing the box, takes this
                ' Exit Sub and so reaches the Err report in Finally.
                Exit Sub
            End If

            '========================================================================================================================
            '========================================================================================================================
            '=====
            '=====       更新: データパック
            '=====
            '更新情報の初期化
            With m_BgKousin
                ' Initialize clears m_BgKousin before TaskType and the server-time MntYmd are set.
                ' If anything after this point throws, Finally initializes the structure again, so
                ' only TaskType, Result, ErrMsg and the focus values remain for SubAfterKousinBtn.
                .Initialize()

                '更新処理開始
                .TaskType = bgKousinType.DataDelete

                '----------------------------------------------------------------
                '-----
                '-----      更新: データパック: 保守日時
                '-----
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With

            '========================================================================================================================
            '========================================================================================================================
            '=====
            '=====       Backgroundで更新
            '=====

            Call m_BgKick_WithWait.Initialize()

            ' RunWorkerAsync throws InvalidOperationException if the worker is already busy. That
            ' exception lands in the Catch below and is reported as an Err result.
            Call bgwKousin.RunWorkerAsync()

            ' bRet only becomes True after the background worker has been started. From then on
            ' the Finally block no longer reports an error result itself. Anything that can throw
            ' must stay above this line so that its failure is still reported below.
            bRet = True

        Catch ex As Exception
            ' GetFrame(0) of a StackTrace built inside the Catch is this method. The message names
            ' the method that caught the exception, not where it was thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The error text is laid out as the exception message, a blank line, the full name of
            ' the type that declares the catching method, and then the method name. The same
            ' layout is used in every method of this file.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' Exit Sub inside the Try still runs this Finally block. A nonzero warning check and a
            ' "No" answer therefore both arrive here with bRet False, and SubAfterKousinBtn is
            ' called with an Err result. The ErrMsg is whatever WarningCheck_2 left in strErrMsg,
            ' or is empty after a plain "No".
            If bRet = False Then
                '----------------------------------------------------------------
                '-----
                '-----      戻り
                '-----
                With m_BgKousin
                    ' This second Initialize throws away whatever the Try block had set, such as
                    ' MntYmd. The result therefore describes only a stopped delete: task type,
                    ' Err, message and focus.
                    .Initialize()
                    '更新処理開始
                    .TaskType = bgKousinType.DataDelete
                    '更新結果
                    .Result = bgKousinResult.Err

                    '----------------------------------------------------------------
                    '-----
                    '-----      エラー情報
                    '-----
                    '変更を中止した理由を表すエラーMsg、
                    .ErrMsg = strErrMsg

                    '削除を中止した場合にユーザーがいたい場所
                    .FocusRow = iFocusRow
                    .FocusCol = iFocusCol
                    .FocusCtl = FocusCtl
                End With

                ' SubAfterKousinBtn is called directly only on the stopped or failed path. When
                ' the worker has been started, bRet is True and this method does not call it.
                Call SubAfterKousinBtn()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies the header of the service sale from the form controls, the logged-in user and the
    ''' loaded customer, site and staff records into m_SeibiUriNew. The keys and counters are chosen
    ''' by m_Mode. Returns 0 on success, or -255 with PO_ErrMsg set when any step throws.
    ''' </summary>
    Private Function ReadHdControlsToStruct(ByRef PO_ErrMsg As String) As Integer
        '戻り値
        Dim iReturn As Integer = -255

        Try
            ' PO_ErrMsg is cleared first, so a caller that gets 0 back also sees an empty message.
            PO_ErrMsg = ""

            ' Only the header fields listed here are assigned. The body list Bd of m_SeibiUriNew
            ' is not touched; ReadSpdToList clears and rebuilds it separately.
            With m_SeibiUriNew
                '########################################################################################################################
                '#####
                '#####       整備売上データHEADデータ
                '#####
                '----------------------------------------------------------------
                '-----
                '-----      売上ヘッダーデータ
                '-----
                '会社コード
                .KAISYA_CD = gstrKaiCd
                '売上番号
                .SEIBIURI_NO = CInt(txtSeibiUriNo.Text)
                '見積データ番号
                .KENSYU_DATA_NO = m_Target.KENSYU_DATA_NO
                '売上日付
                .URI_YMD = txtUriYmd.Text

                '----------------------------------------------------------------
                '-----
                '-----      得意先関連
                '-----
                '担当者コード
                .TAN_CD = txtTanCd.Text
                '部課コード
                .BUKA_CD = m_Tanto.BUKA_CD
                '事業所コード
                .JIGYOU_CD = m_Tanto.JIGYOU_CD

                '----------------------------------------------------------------
                '-----
                '-----      その他更新情報
                '-----
                'メモ
                .MEMO = m_Target.MEMO
                '入力者
                .INPMAN = gstrInpMan

                '########################################################################################################################
                '#####
                '#####       表示しているコントロールの内容を検索対象の得意先として保持する得意先構造体にセット
                '#####
                .D53_TOKSK_CD = g_Toksk.CD
                ' The customer names come from the text boxes as displayed, while the customer
                ' code, billing-customer code and counter come from g_Toksk. Edited names are
                ' therefore stored even though the code stays that of the loaded record.
                .D53_TOKSK_NM1 = txtTokskNm1.Text
                .D53_TOKSK_NM2 = txtTokskNm2.Text
                .D53_GENBA_CD = g_GenbaRec.GENBA_CD
                .M32_SEQSK_CD = g_Toksk.SEQSK_CD
                ' Trim is applied to the sales-staff code and the customer remark from g_Toksk.
                ' The names and the label texts are stored untrimmed.
                .M32_TAN_CD = g_Toksk.EIG_TNT_CD.Trim
                .M32_CNTER = g_Toksk.CNTER
                .TOKSK_RM = g_Toksk.RM.Trim                    '得意先備考(7)
                .TAN_RM = lblTanRm.Text                        '担当者備考(15)
                .JIGYOU_RM = lblJigyouRm.Text                  '事業所備考(38)

                ' Any mode other than Add_2 and Edit_2 is treated as a delete. The counters are
                ' taken from the stored record, and SEIBIURI_DATA_NO is not assigned in that
                ' branch.
                Select Case m_Mode
                    ' For a new sale the data number and this record's counter are 0, and the
                    ' inspection counter comes from m_KensyuOld. m_KensyuOld must therefore hold
                    ' the current inspection record before this runs.
                    Case MyMode.Add_2
                        '----------------------------------------------------------------
                        '-----
                        '-----      新規:       キーのセット
                        '-----
                        '整備売上データ番号
                        .SEIBIURI_DATA_NO = 0

                        '見積データのカウンタ
                        .D53_CNTER = m_KensyuOld.CNTER
                        '売上データのカウンタ
                        .CNTER = 0
                        '処理区分
                        .KousinSiji = CLS_D57_SeibiUri.enmKouSiji.Add

                    ' For a change, the data number and both counters are copied from
                    ' m_SeibiUriOld. The stored record must have been loaded into m_SeibiUriOld
                    ' first, or the update would carry wrong keys.
                    Case MyMode.Edit_2
                        '----------------------------------------------------------------
                        '-----
                        '-----      変更:       キーのセット
                        '-----
                        '整備売上データ番号
                        .SEIBIURI_DATA_NO = m_SeibiUriOld.SEIBIURI_DATA_NO

                        '見積データのカウンタ
                        .D53_CNTER = m_SeibiUriOld.D53_CNTER
                        '売上データのカウンタ
                        .CNTER = m_SeibiUriOld.CNTER
                        '処理区分
                        .KousinSiji = CLS_D57_SeibiUri.enmKouSiji.Upd

                    Case Else
                        '見積データのカウンタ
                        .D53_CNTER = m_SeibiUriOld.D53_CNTER
                        '売上データのカウンタ
                        .CNTER = m_SeibiUriOld.CNTER
                        '処理区分
                        .KousinSiji = CLS_D57_SeibiUri.enmKouSiji.Del
                End Select
            End With

            '----------------------------------------------------------------
            '-----
            '-----      戻り値
            '-----
            iReturn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

        ' iReturn only becomes 0 after every assignment above has run. Any exception leaves -255.
        Return iReturn
    End Function

    ''' <summary>
    ''' Rebuilds m_SeibiUriNew.Bd from the grid. The grid is read one record at a time, each record
    ''' being DanSuu rows, and the hidden list m_SpdHideFldLst says what kind of row each record is.
    ''' A Kensyu row starts a new body record, and the Messon, Zenson and Seibi rows after it fill
    ''' that record in. The record is added to Bd when the next hidden entry has a different
    ''' KENSYU_MEI_SEQ or the grid ends. Returns 0 on success or -255 with a message.
    ''' </summary>
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer
        '戻り値
        Dim iReturn As Integer = -255

        '行数とカウンタ
        Dim iRowCnt As Integer, iRowCntMissed As Integer
        ' A single working record is reused across the whole loop. It is reset only when a Kensyu
        ' row is read, so every later row adds to the record started by the most recent Kensyu
        ' row.
        Dim objSeibiUriBd As New CLS_D57_SeibiUri.gtypSeibiUriBd
        '子レコードのリストのカラムのインデックス
        Dim nSeibiUriMeiSeqWk As Integer = 0
        ' Counts the Seibi lines inside the current group. It is set back to 0 when a group is
        ' written out and when a Seibi row turns out to be unprocessed.
        Dim nSeibiUriLineNoWk As Integer = 0
        ' Receives the hidden-list index that is read from the Fld(9) cell of each record's first
        ' row.
        Dim nRowPos As Integer

        Dim objSpdHideFldWk As New typSpdHideFld
        ' Set only on the first row of a Seibi block, from SeibiFirstRowFl. The following Seibi
        ' rows of the same block reuse it to decide whether their lines are kept.
        Dim bSyoriFlWk As Boolean = False
        Try
            PO_ErrMsg = ""

            '========================================================================================================================
            '========================================================================================================================
            '=====
            '=====       Spread<<-->>整備売上データ: Rev.00
            '=====
            '----------------------------------------------------------------
            '-----
            '-----      Spread<<-->>子エリア: Rev.00
            '-----
            'データリストのクリア
            m_SeibiUriNew.Bd.Clear()

            With m_SpdInfo
                ' Index of the last grid row. Example: RowCount 6 and DanSuu 2 give 5, the loop
                ' bound 5 - 2 + 1 = 4, and iRowCnt takes the values 0, 2 and 4, one per record.
                ' With an empty grid the bound is negative, the loop does not run, Bd stays empty
                ' and 0 is returned. The end-of-grid test further down equals the loop bound, so
                ' it only matches when RowCount is a whole number of records.
                iRowCntMissed = spd1_Main.RowCount - 1
                '終端ループ条件
                '「..- .DanSuu + 1」を採用しておく。見出し行が1行だとしても、将来複数行だとしても機能する。
                For iRowCnt = 0 To (iRowCntMissed - .DanSuu + 1) Step .DanSuu

                    '========================================================================================================================
                    '========================================================================================================================
                    '=====
                    '=====       処理の中心を「明細」から「行」に移す
                    '=====       →データリストの前ループから持ってくる
                    '=====
                    nRowPos = SpdComm.GetCellValue_Integer(spd1_Main, iRowCnt + .Fld(9).Dan, .Fld(9).Retu)

                    ' nRowPos is not a grid row. It is the index into m_SpdHideFldLst that the
                    ' grid holds in the Fld(9) cell of this record's first row. The grid's row
                    ' order and the hidden list's order have to agree for the next-entry lookup
                    ' below to work.
                    objSpdHideFldWk = m_SpdHideFldLst.Item(nRowPos)

                    '当前行がどの行なのか
                    Select Case objSpdHideFldWk.MEISAI_KBN
                        '****************************************************************************************************
                        '*****
                        '*****       見積数量
                        '*****
                        Case enmMeisaiKbn.Kensyu
                            '########################################################################################################################
                            '#####
                            '#####       Spread<<-->>整備売上データ: Rev.01
                            '#####
                            '----------------------------------------------------------------
                            '-----
                            '-----      Spread<<-->>子エリア: 整備Spread<<-->>明細エリア，明細エリア以外: Rev.01
                            '-----

                            Call objSeibiUriBd.Initialize()

                            With objSeibiUriBd
                                ' The item code, spec and quantity come from the hidden entry's
                                ' sHenkHinCd, sHenkKanriNo and nHenkSur, not from visible cells.
                                ' UriListMake_Seibi later uses D54_HIN_CD and D54_KIKAKU as the
                                ' item and spec of the Messon and Zenson slip lines.
                                .KENSYU_MEI_SEQ = objSpdHideFldWk.KENSYU_MEI_SEQ
                                .KENSYU_DATA_NO = m_Target.KENSYU_DATA_NO
                                .D54_HIN_CD = objSpdHideFldWk.sHenkHinCd
                                .D54_KIKAKU = objSpdHideFldWk.sHenkKanriNo
                                .D54_SIRSK_CD = objSpdHideFldWk.SIRSK_CD

                                ' The supplier remark is the only value this branch reads from the
                                ' grid. It comes from the Fld(8) cell of the Kensyu row.
                                .Sirsk_SIRSK_RM = SpdComm.GetCellValue_String(spd1_Main, iRowCnt + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu)
                                .D54_SUR = objSpdHideFldWk.nHenkSur

                                .INPMAN = gstrInpMan

                                'Spreadに表示されるサーバーへ書込まれた見積数量レコードは新規なので
                                .CNTER = -1
                                .KousinSiji = CLS_D57_SeibiUri.enmKouSiji.Add

                                '行位置
                                .nRowPos = iRowCnt
                            End With

                        '****************************************************************************************************
                        '*****
                        '*****       Spreadのメッソン明細列の値を整備売上データにセット
                        '*****
                        Case enmMeisaiKbn.Messon
                            ' A processed Messon row supplies the name, quantity, unit price, cost
                            ' and remark from grid cells Fld(3) to Fld(7). The item code and
                            ' supplier come from the hidden entry. An unprocessed row leaves every
                            ' Messon field blank or zero.
                            If objSpdHideFldWk.SyoriFl = True Then
                                objSeibiUriBd.MESSON_HIN_CD = objSpdHideFldWk.HIN_CD
                                objSeibiUriBd.MESSON_HIN_NM = SpdComm.GetCellValue_String(spd1_Main, iRowCnt + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu)
                                objSeibiUriBd.MESSON_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, iRowCnt + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
                                objSeibiUriBd.MESSON_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, iRowCnt + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu)
                                objSeibiUriBd.MESSON_GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, iRowCnt + m_SpdInfo.Fld(6).Dan, m_SpdInfo.Fld(6).Retu)
                                objSeibiUriBd.MESSON_BIKOU = SpdComm.GetCellValue_String(spd1_Main, iRowCnt + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
                                objSeibiUriBd.MESSON_SIRSK_CD = objSpdHideFldWk.SIRSK_CD
                            Else
                                'Spread側に見積データ（メッソン）が無い場合は、まっさらのまま
                                objSeibiUriBd.MESSON_HIN_CD = ""
                                objSeibiUriBd.MESSON_HIN_NM = ""
                                objSeibiUriBd.MESSON_SUR = 0
                                objSeibiUriBd.MESSON_TANKA = 0
                                objSeibiUriBd.MESSON_GENTANKA = 0
                                objSeibiUriBd.MESSON_BIKOU = ""
                                objSeibiUriBd.MESSON_SIRSK_CD = ""
                            End If

                            '一行目でのみ値を格納する
                            objSeibiUriBd.SyoriSumi_Messon = objSpdHideFldWk.SyoriFl
                            ' Seq_Messon is taken from SeqFl separately from SyoriSumi_Messon.
                            ' UriListMake_Seibi creates a Messon slip line only when Seq_Messon is
                            ' set, and a group with any Seq flag also turns m_BgSeibiUri on.
                            objSeibiUriBd.Seq_Messon = objSpdHideFldWk.SeqFl

                        '****************************************************************************************************
                        '*****
                        '*****       Spreadの前損明細列の値を整備売上データにセット
                        '*****
                        Case enmMeisaiKbn.Zenson
                            ' Zenson rows use the same cell layout, Fld(3) to Fld(7), as Messon
                            ' rows, and are blanked the same way when unprocessed.
                            If objSpdHideFldWk.SyoriFl = True Then
                                objSeibiUriBd.ZENSON_HIN_CD = objSpdHideFldWk.HIN_CD
                                objSeibiUriBd.ZENSON_HIN_NM = SpdComm.GetCellValue_String(spd1_Main, iRowCnt + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu)
                                objSeibiUriBd.ZENSON_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, iRowCnt + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
                                objSeibiUriBd.ZENSON_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, iRowCnt + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu)
                                objSeibiUriBd.ZENSON_GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, iRowCnt + m_SpdInfo.Fld(6).Dan, m_SpdInfo.Fld(6).Retu)
                                objSeibiUriBd.ZENSON_BIKOU = SpdComm.GetCellValue_String(spd1_Main, iRowCnt + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
                                objSeibiUriBd.ZENSON_SIRSK_CD = objSpdHideFldWk.SIRSK_CD
                            Else
                                'Spread側に見積データ（前損）が無い場合は、まっさらのまま
                                objSeibiUriBd.ZENSON_HIN_CD = ""
                                objSeibiUriBd.ZENSON_HIN_NM = ""
                                objSeibiUriBd.ZENSON_SUR = 0
                                objSeibiUriBd.ZENSON_TANKA = 0
                                objSeibiUriBd.ZENSON_GENTANKA = 0
                                objSeibiUriBd.ZENSON_BIKOU = ""
                                objSeibiUriBd.ZENSON_SIRSK_CD = ""
                            End If

                            '一行目でのみ値を格納する
                            objSeibiUriBd.SyoriSumi_Zenson = objSpdHideFldWk.SyoriFl
                            ' Seq_Zenson decides on its own whether UriListMake_Seibi emits a
                            ' Zenson slip line for this group.
                            objSeibiUriBd.Seq_Zenson = objSpdHideFldWk.SeqFl

                        '****************************************************************************************************
                        '*****
                        '*****       Spreadの整備明細列の値を整備売上データにセット
                        '*****
                        Case Else
                            ' Only the first row of a Seibi block updates bSyoriFlWk and
                            ' Seq_Seibi. The later rows of that block are kept or dropped
                            ' according to the first row's SyoriFl.
                            If objSpdHideFldWk.SeibiFirstRowFl = True Then
                                '一行目のみ
                                bSyoriFlWk = objSpdHideFldWk.SyoriFl
                                objSeibiUriBd.Seq_Seibi = objSpdHideFldWk.SeqFl

                            End If

                            'データリストにセットするキーをインクリメント
                            nSeibiUriLineNoWk += 1

                            ' A fresh line structure is created for each Seibi row, so values from
                            ' the previous line are not carried over.
                            Dim objSeibiUriBd_Seibi_Wk As New CLS_D57_SeibiUri.gtypSeibiUriBd_Seibi
                            With objSeibiUriBd_Seibi_Wk
                                ' Line numbers count up inside the group. Example: three processed
                                ' Seibi rows get 1, 2 and 3, and the counter goes back to 0 when
                                ' the group is written out.
                                .SEIBIURI_LINE_NO = nSeibiUriLineNoWk

                                .HIN_NM = SpdComm.GetCellValue_String(spd1_Main, iRowCnt + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu)
                                .SUR = SpdComm.GetCellValue_Decimal(spd1_Main, iRowCnt + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)

                                .TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, iRowCnt + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu)
                                .GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, iRowCnt + m_SpdInfo.Fld(6).Dan, m_SpdInfo.Fld(6).Retu)

                                .BIKOU = SpdComm.GetCellValue_String(spd1_Main, iRowCnt + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)

                                .SIRSK_CD = objSpdHideFldWk.SIRSK_CD

                                '当前行が空行でないときにのみ格納する
                                If bSyoriFlWk = True Then
                                    ' SumSeibiSur adds up only the quantities of lines that are
                                    ' actually added. Example: kept lines with SUR 2 and 3 give 5.
                                    ' Lines from an unprocessed block do not count.
                                    objSeibiUriBd.SumSeibiSur += .SUR

                                    objSeibiUriBd.Bd_Seibi.Add(objSeibiUriBd_Seibi_Wk)

                                Else
                                    ' An unprocessed Seibi row adds nothing and restarts the line
                                    ' numbering at 0.
                                    nSeibiUriLineNoWk = 0
                                End If
                            End With

                            ' Written on every Seibi row. The value therefore always matches the
                            ' block's first-row SyoriFl, which is what the group-end check below
                            ' tests.
                            objSeibiUriBd.SyoriSumi_Seibi = bSyoriFlWk

                    End Select

                    ' The flag turns True only on the last record of a group that has at least one
                    ' processed part. The last record is either the final record of the grid or
                    ' the one whose next hidden entry, nRowPos + 1, has a different
                    ' KENSYU_MEI_SEQ. On the final record no lookup of nRowPos + 1 is made.
                    Dim bFlg_AddOrModify_Connect As Boolean = False
                    '終端ループ条件
                    '「.DanSuu - 1」だとNothingに最初にあたない可能性がある。
                    If iRowCnt = (iRowCntMissed - .DanSuu + 1) Then
                        If objSeibiUriBd.SyoriSumi_Messon = True OrElse _
                           objSeibiUriBd.SyoriSumi_Zenson = True OrElse _
                           objSeibiUriBd.SyoriSumi_Seibi = True Then
                            bFlg_AddOrModify_Connect = True
                        End If
                    Else
                        ' The new instance is overwritten at once by the hidden-list lookup on the
                        ' next line.
                        Dim objSpdHideFldWk_Next As New typSpdHideFld

                        '次行のデータを取得
                        objSpdHideFldWk_Next = m_SpdHideFldLst.Item(nRowPos + 1)
                        'IDが異なる場合
                        If objSpdHideFldWk.KENSYU_MEI_SEQ <> objSpdHideFldWk_Next.KENSYU_MEI_SEQ Then
                            If objSeibiUriBd.SyoriSumi_Messon = True OrElse _
                               objSeibiUriBd.SyoriSumi_Zenson = True OrElse _
                               objSeibiUriBd.SyoriSumi_Seibi = True Then
                                bFlg_AddOrModify_Connect = True
                            End If

                        End If

                    End If

                    ' A group is only written out when at least one of its Messon, Zenson or Seibi
                    ' parts is processed. Groups with none of them are dropped and do not use up a
                    ' SEIBIURI_MEI_SEQ.
                    If bFlg_AddOrModify_Connect = True Then
                        '========================================================================================================================
                        '========================================================================================================================
                        '=====
                        '=====       以降から追加
                        '=====
                        '----------------------------------------------------------------
                        '-----
                        '-----      子レコード
                        '-----
                        '更新情報(1)
                        If objSeibiUriBd.Seq_Messon Or objSeibiUriBd.Seq_Zenson Or objSeibiUriBd.Seq_Seibi Then
                            '見積データから更新されることを示すフラグをセットする
                            m_BgSeibiUri = True
                        End If

                        'Spread側に行が追加されたので、データリストからの行インデックスを初期化する
                        nSeibiUriLineNoWk = 0

                        'データリストにセットするキーをインクリメント
                        nSeibiUriMeiSeqWk += 1
                        ' SEIBIURI_MEI_SEQ is 1-based and counts only the groups that were written
                        ' out. It is not the position of the group in the grid.
                        objSeibiUriBd.SEIBIURI_MEI_SEQ = nSeibiUriMeiSeqWk

                        'データリストへ
                        m_SeibiUriNew.Bd.Add(objSeibiUriBd)

                    End If
                Next
            End With

            '----------------------------------------------------------------
            '-----
            '-----      戻り値
            '-----
            iReturn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try


        ' If an exception occurs partway through, the groups already added stay in
        ' m_SeibiUriNew.Bd and -255 is returned. Callers must check the result before they use Bd.
        Return iReturn
    End Function

    '**************************************************************************
    '機能      : 整備売上データから売上伝票データを作成する
    '
    'パラメータ: PO_ErrMsg      - out    - エラーMsg
    '返り値    : 0          - 正常終了
    '            0以外      - 異常終了
    '**************************************************************************
    Private Function UriListMake_Seibi(ByRef PO_ErrMsg As String) As Integer
        '戻り値
        Dim iReturn As Integer = -255

        ' These three work structures are filled and reused for every slip line. objUriHd becomes
        ' the single slip header added to m_UriNew_Sei at the end.
        Dim objUriHd As CLS_D11_Uri.gtypUriHd
        Dim objUriBd As CLS_D11_Uri.gtypUriBd
        ' objUriBdAdd is initialized again before each slip line, so fields that only one kind of
        ' line sets do not leak into the next line.
        Dim objUriBdAdd As typUriBdAdd

        Try
            PO_ErrMsg = ""

            ' FK23Uri is set up with m_clsUri and m_clsKaisyu before the header and lines are
            ' built and before UpdateUriStruct runs on them.
            Call FK23Uri.Initialize(m_clsUri, m_clsKaisyu, PO_ErrMsg)

            ' The list is cleared before anything else is built, and the header is only added at
            ' the very end. Any failure on the way leaves m_UriNew_Sei empty.
            m_UriNew_Sei.Clear()

            ' Both structures are initialized once here. After this, the header is filled by
            ' SetUriHdStruct_Seibi and each line by SetUriBdStruct_Seibi.
            Call objUriHd.Initialize()
            Call objUriBd.Initialize()

            '----------------------------------------------------------------
            '-----
            '-----      売上データヘッダ
            '-----
            If SetUriHdStruct_Seibi(m_SeibiUriNew, objUriHd, PO_ErrMsg) <> 0 Then Exit Try

            '----------------------------------------------------------------
            '-----
            '-----      売上データ明細
            '-----
            For iCnt As Integer = 0 To m_SeibiUriNew.Bd.Count - 1
                'メッソン
                If m_SeibiUriNew.Bd(iCnt).Seq_Messon Then
                    ' Each group in m_SeibiUriNew.Bd gives at most one Messon line, at most one
                    ' Zenson line, and one line per Bd_Seibi entry, in that order. Example: a
                    ' group with Seq_Messon set and two Seibi lines adds three lines to
                    ' objUriHd.Bd.
                    Call objUriBdAdd.Initialize()
                    objUriBdAdd.SeibiUriMeiSeq = m_SeibiUriNew.Bd(iCnt).SEIBIURI_MEI_SEQ
                    objUriBdAdd.KensyuMeiSeq = m_SeibiUriNew.Bd(iCnt).KENSYU_MEI_SEQ
                    objUriBdAdd.HinCd = m_SeibiUriNew.Bd(iCnt).D54_HIN_CD
                    objUriBdAdd.HinNm = m_SeibiUriNew.Bd(iCnt).MESSON_HIN_NM
                    objUriBdAdd.Kikaku = m_SeibiUriNew.Bd(iCnt).D54_KIKAKU
                    objUriBdAdd.Sur = m_SeibiUriNew.Bd(iCnt).MESSON_SUR
                    objUriBdAdd.Tanka = m_SeibiUriNew.Bd(iCnt).MESSON_TANKA
                    objUriBdAdd.GenTanka = m_SeibiUriNew.Bd(iCnt).MESSON_GENTANKA
                    objUriBdAdd.SirskCd = m_SeibiUriNew.Bd(iCnt).MESSON_SIRSK_CD
                    objUriBdAdd.Bikou = m_SeibiUriNew.Bd(iCnt).MESSON_BIKOU

                    ' Any nonzero result from SetUriBdStruct_Seibi leaves the Try with -255, and
                    ' m_UriNew_Sei stays empty.
                    If SetUriBdStruct_Seibi(enmMeisaiKbn.Messon, objUriBdAdd, objUriHd, objUriBd, PO_ErrMsg) <> 0 Then Exit Try

                    objUriHd.Bd.Add(objUriBd)
                End If

                '前損
                If m_SeibiUriNew.Bd(iCnt).Seq_Zenson Then
                    Call objUriBdAdd.Initialize()
                    objUriBdAdd.SeibiUriMeiSeq = m_SeibiUriNew.Bd(iCnt).SEIBIURI_MEI_SEQ
                    objUriBdAdd.KensyuMeiSeq = m_SeibiUriNew.Bd(iCnt).KENSYU_MEI_SEQ
                    objUriBdAdd.HinCd = m_SeibiUriNew.Bd(iCnt).D54_HIN_CD
                    objUriBdAdd.HinNm = m_SeibiUriNew.Bd(iCnt).ZENSON_HIN_NM
                    objUriBdAdd.Kikaku = m_SeibiUriNew.Bd(iCnt).D54_KIKAKU
                    objUriBdAdd.Sur = m_SeibiUriNew.Bd(iCnt).ZENSON_SUR
                    objUriBdAdd.Tanka = m_SeibiUriNew.Bd(iCnt).ZENSON_TANKA
                    objUriBdAdd.GenTanka = m_SeibiUriNew.Bd(iCnt).ZENSON_GENTANKA
                    objUriBdAdd.SirskCd = m_SeibiUriNew.Bd(iCnt).ZENSON_SIRSK_CD
                    objUriBdAdd.Bikou = m_SeibiUriNew.Bd(iCnt).ZENSON_BIKOU

                    If SetUriBdStruct_Seibi(enmMeisaiKbn.Zenson, objUriBdAdd, objUriHd, objUriBd, PO_ErrMsg) <> 0 Then Exit Try

                    objUriHd.Bd.Add(objUriBd)
                End If

                '整備
                If m_SeibiUriNew.Bd(iCnt).Seq_Seibi Then
                    ' Bd_Seibi only holds the lines ReadSpdToList kept, meaning those of processed
                    ' Seibi blocks. Unprocessed rows never become slip lines.
                    For iLine As Integer = 0 To m_SeibiUriNew.Bd(iCnt).Bd_Seibi.Count - 1
                        Call objUriBdAdd.Initialize()
                        objUriBdAdd.SeibiUriMeiSeq = m_SeibiUriNew.Bd(iCnt).SEIBIURI_MEI_SEQ
                        objUriBdAdd.KensyuMeiSeq = m_SeibiUriNew.Bd(iCnt).KENSYU_MEI_SEQ
                        ' Only Seibi lines carry SeibiUriLineNo. Messon and Zenson lines keep
                        ' whatever Initialize gave it.
                        objUriBdAdd.SeibiUriLineNo = m_SeibiUriNew.Bd(iCnt).Bd_Seibi(iLine).SEIBIURI_LINE_NO
                        ' Seibi lines always carry gstrSEIBI_HIN_CD and an empty Kikaku. The item
                        ' code of the inspected item is not used for them.
                        objUriBdAdd.HinCd = gstrSEIBI_HIN_CD
                        objUriBdAdd.HinNm = m_SeibiUriNew.Bd(iCnt).Bd_Seibi(iLine).HIN_NM
                        objUriBdAdd.Kikaku = ""
                        objUriBdAdd.Sur = m_SeibiUriNew.Bd(iCnt).Bd_Seibi(iLine).SUR
                        objUriBdAdd.Tanka = m_SeibiUriNew.Bd(iCnt).Bd_Seibi(iLine).TANKA
                        objUriBdAdd.GenTanka = m_SeibiUriNew.Bd(iCnt).Bd_Seibi(iLine).GENTANKA
                        objUriBdAdd.SirskCd = m_SeibiUriNew.Bd(iCnt).Bd_Seibi(iLine).SIRSK_CD
                        objUriBdAdd.Bikou = m_SeibiUriNew.Bd(iCnt).Bd_Seibi(iLine).BIKOU

                        If SetUriBdStruct_Seibi(enmMeisaiKbn.Seibi, objUriBdAdd, objUriHd, objUriBd, PO_ErrMsg) <> 0 Then Exit Try

                        objUriHd.Bd.Add(objUriBd)
                    Next
                End If
            Next

            '----------------------------------------------------------------
            '-----
            '-----      売上データの計算
            '-----
            If FK23Uri.UpdateUriStruct(objUriHd, PO_ErrMsg) <> 0 Then Exit Try

            ' On success m_UriNew_Sei holds exactly one slip header.
            m_UriNew_Sei.Add(objUriHd)

            '----------------------------------------------------------------
            '-----
            '-----      戻り値
            '-----
            iReturn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

        ' The result is 0 only if the header, every line and UpdateUriStruct all succeeded.
        Return iReturn
    End Function

    '########################################################################################################################
    '########################################################################################################################
    '#####
    '#####       更新準備
    '#####

    '**************************************************************************
    '機能      : 受入ヘッダ・明細、売上伝票一覧、売上伝票明細へのデータセット
    '            但し、共通項目のみをセット、すべての項目のセットは行わない
    '
    'パラメータ: PI_DataHd      - in     - 整備売上データ
    '            PO_UriHd       - in     - 売上伝票データ
    '            PO_ErrMsg      - out    - エラーMsg
    '返り値    : 0          - 正常終了
    '            0以外      - 異常終了
    '**************************************************************************
    Private Function SetUriHdStruct_Seibi(ByVal PI_DataHd As CLS_D57_SeibiUri.gtypSeibiUriHd, _
                                    ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd, _
                                    ByRef PO_ErrMsg As String) As Integer
        '戻り値
        Dim iReturn As Integer = -255

        ' Fills one sales-slip header from the service-sale header, the loaded customer g_Toksk,
        ' the site g_GenbaRec and the form's customer and site boxes. Returns 0, or -255 with a
        ' message when the fiscal date or the closing date cannot be worked out.
        Try

            ' PO_UriHd is initialized right after this. Any field not assigned below keeps its
            ' initial value.
            PO_ErrMsg = ""

            '----------------------------------------------------------------
            '-----
            '-----      各項目のセット
            '-----
            PO_UriHd.Initialize()

            '----------------------------------------------------------------
            '-----
            '-----      更新:       売上計算関連
            '-----
            'Hd
            PO_UriHd.M32_KNG_HSU_FL = g_Toksk.KNG_HSU_FL
            ' The four customer settings copied here are assigned again in the supplementary block
            ' further down, with the same sources.
            PO_UriHd.M32_TAX_HSU_FL = g_Toksk.TAX_HSU_FL
            PO_UriHd.M32_SIME_TYPE = g_Toksk.SIME_TYPE
            PO_UriHd.M32_KAISYU_CD_TUDO = g_Toksk.KAISYU_CD_TUDO
            '----------------------------------------------------------------
            '-----
            '-----      更新:       売上データヘッダ
            '-----
            '会社コード
            PO_UriHd.KAISYA_CD = PI_DataHd.KAISYA_CD
            '売上日付
            PO_UriHd.DEN_YMD = PI_DataHd.URI_YMD

            '決算年月日
            If FK01.FK01_CalcKessanYmd(PO_UriHd.DEN_YMD, PO_UriHd.SETL_YMD) <> 0 Then
                ' Fails when no fiscal-year settlement date can be found for the slip date. The
                ' message shows the slip date in slash format and asks for the sales-year
                ' information of the fiscal period that contains it.
                PO_ErrMsg = "売上伝票の決算年月日を設定できませんでした。" & vbCrLf & _
                            ToYMDFormat(PO_UriHd.DEN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & _
                            "を含む決算期の販売年度情報を登録して下さい。"
                ' Leaving here returns -255, and SETL_YMD is left as FK01_CalcKessanYmd set it.
                Exit Try
            End If

            '月末締日付の設定
            Call FK01.FK01_CalcMonSimYmd(PO_UriHd.DEN_YMD, PO_UriHd.MON_SIMYMD)

            ' The billing-customer code comes from g_Toksk, while the customer code and names are
            ' taken from the text boxes on the form.
            PO_UriHd.SEQSK_CD = g_Toksk.SEQSK_CD

            PO_UriHd.TOKSK_CD = txtTokskCd.Text
            PO_UriHd.TOKSK_NM1 = txtTokskNm1.Text
            PO_UriHd.TOKSK_NM2 = txtTokskNm2.Text

            ' 請求ヘッダデータに現場名をセット
            PO_UriHd.GENBA_CD = txtGenbaCd.Text
            ' The site names come from the text boxes, but the postal code, address and phone
            ' further down come from g_GenbaRec.
            PO_UriHd.GENBA_NM1 = txtGenbaNm1.Text
            PO_UriHd.GENBA_NM2 = txtGenbaNm2.Text
            PO_UriHd.GOTANTOU = ""
            PO_UriHd.TAX_PROC_FL = g_Toksk.TAX_PROC_FL
            PO_UriHd.GENKAKE_FL = g_Toksk.GENKAKE_FL

            ' The order links and SEIBIURI_DATA_NO are always 0 or empty on this slip. Only
            ' KENSYU_DATA_NO ties it back to its source data.
            PO_UriHd.JDATA_NO = 0
            PO_UriHd.JYU_NO = ""
            '見積データ番号
            PO_UriHd.KENSYU_DATA_NO = PI_DataHd.KENSYU_DATA_NO
            PO_UriHd.SEIBIURI_DATA_NO = 0


            PO_UriHd.START_YMD = ""
            PO_UriHd.HENK_YMD = ""
            ' KEIZOKU_FL is fixed at 0 here, so the DEN_FL choice below always gives 0 in this
            ' method.
            PO_UriHd.KEIZOKU_FL = 0
            PO_UriHd.KEIZOKU_INIT_FL = 0

            ' The delivery date is the sale date itself, with no time given.
            PO_UriHd.HAIT_YMD = PI_DataHd.URI_YMD
            PO_UriHd.HAIT_TIME = ""
            PO_UriHd.TOKSK_TNO = ""

            '担当者コード
            PO_UriHd.TAN_CD = PI_DataHd.TAN_CD
            '部課コード
            PO_UriHd.BUKA_CD = PI_DataHd.BUKA_CD
            '事業所コード
            PO_UriHd.JIGYOU_CD = PI_DataHd.JIGYOU_CD


            PO_UriHd.KENMEI = ""

            PO_UriHd.POST_NO = g_GenbaRec.POST_NO
            PO_UriHd.ADR1 = g_GenbaRec.ADR1
            PO_UriHd.ADR2 = g_GenbaRec.ADR2
            PO_UriHd.TELNO = g_GenbaRec.TELNO

            '----------------------------------------------------------------
            '-----
            '-----      更新:       支払データヘッダ
            '-----
            If g_Toksk.SIME_TYPE = genmSimeType.Tudo Then
                ' For the Tudo closing type the closing date comes from Com06_DDto99 applied to
                ' the sale date. Every other type goes through CalcKonSimeYmd, which uses the
                ' customer's closing-day settings.
                PO_UriHd.SIME_YMD = Com06_DDto99(PI_DataHd.URI_YMD)
            Else
                Dim sSimeYmd As String = ""
                ' A failed closing-date calculation returns -255 with CalcKonSimeYmd's message,
                ' and SIME_YMD is not set.
                If CalcKonSimeYmd(PI_DataHd.URI_YMD, sSimeYmd, PO_ErrMsg) <> 0 Then Exit Try
                PO_UriHd.SIME_YMD = sSimeYmd
            End If
            ' SIME_YMD_INIT keeps the closing date as it was first computed, next to SIME_YMD.
            PO_UriHd.SIME_YMD_INIT = PO_UriHd.SIME_YMD

            ' Each slip built here is marked as booked (Sumi) and not yet transferred (Mi), with
            ' the billing flag at 0.
            PO_UriHd.KEIJO_FL = genmKeijoFl.Sumi

            PO_UriHd.TEKI_CD = ""
            PO_UriHd.TEKI_NM = ""
            PO_UriHd.MEMO = ""
            PO_UriHd.CHECK_FL = 0

            '売上区分(0=掛売上,継続売上、1=完了売上)
            If PO_UriHd.KEIZOKU_FL = 0 Then
                PO_UriHd.DEN_FL = 0
            Else
                PO_UriHd.DEN_FL = 1
            End If
            PO_UriHd.TENSO_FL = genmTensoFl.Mi
            PO_UriHd.SEIQ_FL = 0

            '更新者
            PO_UriHd.INPMAN = gstrInpMan

            PO_UriHd.JyuStartYmd = ""

            PO_UriHd.CNTER_Jyu = 0

            '----------------------------------------------------------------
            '-----
            '-----      補足情報
            '-----
            PO_UriHd.M32_CNTER = -1
            PO_UriHd.M32_TAN_CD = g_Toksk.EIG_TNT_CD
            PO_UriHd.M32_KNG_HSU_FL = g_Toksk.KNG_HSU_FL
            PO_UriHd.M32_TAX_HSU_FL = g_Toksk.TAX_HSU_FL

            '当月売上(回収予定日) 締日が何であっても再取得する
            If g_Toksk.SIME_TYPE = genmSimeType.Tudo Then
                ' The same Tudo test as for SIME_YMD decides this. Tudo slips ask for the
                ' collection schedule to be rebuilt, and all other closing types ask for nothing.
                PO_UriHd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.ReMake
            Else
                'ハードコードだがその他としておく
                PO_UriHd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.None
            End If

            '売上データを更新する
            PO_UriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            '----------------------------------------------------------------
            '-----
            '-----      戻り値
            '-----
            iReturn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

        Return iReturn
    End Function

    '**************************************************************************
    '機能      : 基準日から今回請求締日を算出する
    '
    'パラメータ: PI_KijunYmd    - in     - 基準日
    '            PO_KonSimeYmd  - out    - 今回請求締日
    '            PO_ErrMsg      - out    - エラーMsg
    '返り値    : 0          - 正常終了
    '            0以外      - 異常終了
    '**************************************************************************
    Public Function CalcKonSimeYmd(ByVal PI_KijunYmd As String, _
                                  ByRef PO_KonSimeYmd As String, _
                                  ByRef PO_ErrMsg As String) As Integer
        '戻り値
        Dim iReturn As Integer = -255

        ' Works out the closing date of the current billing period for PI_KijunYmd. It passes the
        ' customer's closing type, closing day and settlement month-days to FK01_CalcSimeYmd.
        ' Returns 0, or -255 with a message.
        Try
            ' The message is cleared first, so a caller that gets 0 back sees it empty.
            PO_ErrMsg = ""

            ' Dim sSimeYmd(3) creates four elements, indices 0 to 3. Only index 1 carries the
            ' customer's closing day. sKetMd(2) creates three elements, and index 2 is never
            ' assigned.
            Dim sSimeYmd(3) As String
            Dim sKetMd(2) As String

            ' The unused closing-day slots are filled with empty strings, not left as Nothing.
            sSimeYmd(0) = ""
            sSimeYmd(1) = CStr(g_Toksk.SIME_YMD1)
            sSimeYmd(2) = ""
            sSimeYmd(3) = ""

            ' sKetMd(0) gets the customer's CHUKET_MD and sKetMd(1) its HONKET_MD.
            sKetMd(0) = g_Toksk.CHUKET_MD
            sKetMd(1) = g_Toksk.HONKET_MD

            ' The output is cleared before the call, so a failed calculation returns an empty
            ' closing date together with a nonzero result.
            PO_KonSimeYmd = ""
            ' SIME_TYPE is passed along with the arrays, so the same base date can give different
            ' closing dates for customers with different closing types.
            If FK01.FK01_CalcSimeYmd(PI_KijunYmd, g_Toksk.SIME_TYPE, sSimeYmd, sKetMd, PO_KonSimeYmd) <> 0 Then
                ' This fixed message replaces any detail that FK01_CalcSimeYmd might have
                ' produced.
                PO_ErrMsg = "今回請求締日の算出に失敗しました"
                Exit Try
            End If

            '----------------------------------------------------------------
            '-----
            '-----      戻り値
            '-----
            iReturn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

        ' -255 is returned both after a failed calculation and after an exception; only PO_ErrMsg
        ' tells the two apart.
        Return iReturn
    End Function
End Class
