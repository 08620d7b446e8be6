' Recalculates the stored unit cost and cost of sales slip lines as a per-warehouse, per-item
' moving average, and writes the changed slips back in one transaction. RecalcSoukoMovingAvg
' drives the run. MakeSqlRead builds one joined header/line/master query, and the rows are walked
' in slip order. SetHdStruct and SetBdStruct load each row, CalcSoukoAvgTnk recomputes the line's
' unit cost, and changed lines collect in the current header's Bd list. When DATA_NO changes or
' the rows run out, UpdateUriData converts the group through CopyHdStruct and CopyBdStruct and
' passes it to g_clsUri, while WriteJikkouLog_Data appends before/after values to the log that
' WriteJikkouLog_Header started. Any failure, an empty result or a cancel from the progress dialog
' rolls back every slip written so far.
Imports System.Data.SqlClient
Imports MiteRio.FKDef
Imports MiteRio.FK01
Imports MiteRio.Com01Def
Imports MiteRio.Com01
Imports MiteRio.Com07
Imports MiteRio.CLS_D11_Uri

Module MDL_D15_001

    ''' <summary>
    ''' Slip updater that UpdateUriData calls for each changed slip. It is not created in this
    ''' module, so it has to be assigned before RecalcSoukoMovingAvg runs; otherwise the first slip
    ''' write throws, UpdateUriData returns SeigyoErr and the whole run rolls back.
    ''' </summary>
    Public g_clsUri As CLS_D11_Uri

    ''' <summary>
    ''' Caption handed to the progress dialog when it is created; progress for the same step is
    ''' later reported with enmStepNo.RecalcGenka.
    ''' </summary>
    Private Const C_NOTICE_RECALC_GENKA As String = "移動平均原価の再計算"

    ''' <summary>
    ''' Filter conditions from the caller. MakeSqlRead always adds both DEN_YMD bounds as inclusive
    ''' string comparisons. SOUKO_CD and HIN_CD are added only when they are non-blank after
    ''' trimming, so blank values select every warehouse or every item.
    ''' </summary>
    Public Structure gtypSijiJoken
        Dim SOUKO_CD As String
        Dim HIN_CD As String
        Dim DEN_YMD_Fr As String
        Dim DEN_YMD_To As String

        ''' <summary>
        ''' Blanks every field, which leaves warehouse and item unfiltered; the caller still has to
        ''' set the two date bounds.
        ''' </summary>
        Sub Initialize()
            SOUKO_CD = ""
            HIN_CD = ""
            DEN_YMD_Fr = ""
            DEN_YMD_To = ""
        End Sub
    End Structure

    ''' <summary>
    ''' 処理ステップNo.
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum enmStepNo
        ''' <summary>
        ''' Only step reported to the progress dialog; its value is the step index passed to
        ''' ShowProgress on every row.
        ''' </summary>
        RecalcGenka = 0
    End Enum

    ''' <summary>
    ''' 戻り値（Normal は画面側の Com01Def.C_OK と同じ 0）
    ''' </summary>
    Private Enum enmRtnCode
        Normal = 0          '正常
        ''' <summary>
        ''' Initial result of every function in this module, so any path that exits without reaching
        ''' an explicit Normal or pass-through assignment returns this value.
        ''' </summary>
        SeigyoErr = -255    '制御エラー
        ''' <summary>
        ''' Returned only when the operator presses cancel on the progress dialog. Besides these
        ''' three values, -150 and -100 from UpdateOneDenpyo reach the caller unchanged.
        ''' </summary>
        TyusiErr = -1       '中止
    End Enum

    ''' <summary>
    ''' Working copy of one sales header row, plus the customer rounding flags joined from
    ''' M32_TOKSK. Bd collects only the lines of this slip whose recalculated cost changed, so it
    ''' can be shorter than the slip or empty.
    ''' </summary>
    Private Structure typUriHd
        Public KAISYA_CD As String
        Public DATA_NO As Integer
        Public SETL_YMD As String
        Public MON_SIMYMD As String
        Public DEN_YMD As String
        Public HAIT_YMD As String
        Public NOUKI_YMD As String
        Public TIKU_CD As String
        Public DEN_NO As Integer
        Public SEQSK_CD As String
        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String
        Public UNSOU_CD As String
        Public SOUFU_CD As String
        Public KOSUU As Integer
        Public MAISUU As Integer
        Public GOTANTOU As String
        Public GENKAKE_FL As genmGenKakeFl
        Public TAX_PROC_FL As genmTaxProcFl
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public TOKSK_TNO As String
        Public TAN_CD As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public PROJ_CD As String
        Public KENMEI As String
        Public NOUNYU_CD As String
        Public NOUNYU_NM1 As String
        Public NOUNYU_NM2 As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public TELNO As String
        Public SIME_YMD As String
        Public KEIJO_FL As genmKeijoFl
        Public TEKI_CD As String
        Public TEKI_NM1 As String
        Public TEKI_NM2 As String
        Public MEMO As String
        Public CHECK_FL As Integer
        Public DEN_FL As Integer
        Public OKURI_FL As Integer
        Public RABEL_FL As Integer
        Public TENSO_FL As genmTensoFl
        Public SEIQ_FL As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        Public IMPORT_FL As Integer
        Public CNTER As Integer
        ''' <summary>
        ''' Counter of the header's linked order header; it is -1 when the LEFT JOIN found none, the
        ''' same value Initialize sets.
        ''' </summary>
        Public CNTER_Jyu As Integer
        Public KNG_HSU_FL As genmKngHsuFl
        Public TAX_HSU_FL As genmTaxHsuFl
        Public CNTER_Tok As Integer

        ''' <summary>
        ''' Changed lines of this slip. Because typUriHd is a structure, copies of it share this
        ''' list reference until Initialize assigns a new one.
        ''' </summary>
        Public Bd As List(Of typUriBd)

        Public Sub Initialize()
            KAISYA_CD = ""
            DATA_NO = 0
            SETL_YMD = ""
            MON_SIMYMD = ""
            DEN_YMD = ""
            HAIT_YMD = ""
            NOUKI_YMD = ""
            TIKU_CD = ""
            DEN_NO = 0
            SEQSK_CD = ""
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            UNSOU_CD = ""
            SOUFU_CD = ""
            KOSUU = 0
            MAISUU = 0
            GOTANTOU = ""
            GENKAKE_FL = genmGenKakeFl.Kake
            TAX_PROC_FL = genmTaxProcFl.SeiqSoto
            JDATA_NO = 0
            JYU_NO = ""
            TOKSK_TNO = ""
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            PROJ_CD = ""
            KENMEI = ""
            NOUNYU_CD = ""
            NOUNYU_NM1 = ""
            NOUNYU_NM2 = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
            SIME_YMD = ""
            KEIJO_FL = genmKeijoFl.Mi
            TEKI_CD = ""
            TEKI_NM1 = ""
            TEKI_NM2 = ""
            MEMO = ""
            CHECK_FL = 0
            DEN_FL = 0
            OKURI_FL = 0
            RABEL_FL = 0
            TENSO_FL = genmTensoFl.Mi
            SEIQ_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            IMPORT_FL = 0
            ' These -1 defaults match the ISNULL fallback that MakeSqlRead uses for a missing
            ' order header.
            CNTER = -1
            CNTER_Jyu = -1
            KNG_HSU_FL = genmKngHsuFl.Down
            TAX_HSU_FL = genmTaxHsuFl.Down
            CNTER_Tok = -1
            ' Assigning a new list on each Initialize keeps the previous slip's lines out of the
            ' next group. SetHdStruct relies on this when it starts a new slip.
            Bd = New List(Of typUriBd)
            Bd.Clear()
        End Sub
    End Structure

    ''' <summary>
    ''' Working copy of one sales line together with its item master settings. GENTANKA and GENKA
    ''' are overwritten with recalculated values, while the _Old fields keep what was read; those
    ''' fields drive both the change test and the log's before/after columns.
    ''' </summary>
    Private Structure typUriBd
        Public MEI_SEQ As Integer
        Public LINE_NO As Integer
        Public DENKU_CD As String
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public CNTER_Jyu As Integer
        Public JMEI_SEQ As Integer
        Public SOUKO_CD As String
        Public HIN_CD As String
        Public SUNPOU_1 As Decimal
        Public SUNPOU_2 As Decimal
        Public SUNPOU_3 As Decimal
        Public SUNPOU_4 As Decimal
        Public HIN_NM1 As String
        Public KIKAKU As String
        Public HIN_SYU_CD As String
        Public KOUSEIHIN_FL As genmKanseihinFl
        Public SET_OYAKO_FL As genmSetOyakoFl
        Public KAZEI_CD As String
        Public ZEIRIT As Integer
        Public TANKA_KBN As String
        Public G_TANKA_KBN As String
        Public TANI_JUR As Decimal
        Public SUR As Decimal
        Public URI_NAGASA As Decimal
        Public INSU As Decimal
        Public SUR_TANI_NM As String
        Public JUR As Decimal
        Public TANKA As Decimal
        Public KIN As Decimal
        Public ZEIOFF As Decimal
        Public ZEI As Decimal
        Public IKKATUZEI As Decimal
        Public GENTANKA As Decimal
        Public GENKA As Decimal
        Public GEN_ZEIOFF As Decimal
        Public GEN_ZEI As Decimal
        Public NOUKI_YMD As String
        Public BIKOU As String
        Public SIRSK_CD As String
        Public SIR_DATA_NO As Integer
        Public SEI_DATA_NO As Integer
        Public CHECK_MK As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        Public CNTER As Integer

        ''' <summary>
        ''' Snapshot of the stored unit cost and cost. SetBdStruct sets it from the same columns as
        ''' GENTANKA and GENKA, and nothing here recalculates it.
        ''' </summary>
        Public GENTANKA_Old As Decimal
        Public GENKA_Old As Decimal
        ''' <summary>
        ''' Cost method and amount rounding flag read from the item master row (Hin_ aliases in the
        ''' query).
        ''' </summary>
        Public M52_GENKA_HOU As genmGenkaHou
        Public M52_KNG_HSU_FL As genmKngHsuFl


        Public Sub Initialize()
            MEI_SEQ = 0
            LINE_NO = 0
            DENKU_CD = ""
            JDATA_NO = 0
            JYU_NO = ""
            CNTER_Jyu = -1
            JMEI_SEQ = 0
            SOUKO_CD = ""
            HIN_CD = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            HIN_NM1 = ""
            KIKAKU = ""
            HIN_SYU_CD = ""
            KOUSEIHIN_FL = genmKanseihinFl.Normal
            SET_OYAKO_FL = genmSetOyakoFl.Nasi
            KAZEI_CD = ""
            ZEIRIT = 0
            ' Unit kind codes default to "P". The averaging and the cost step test G_TANKA_KBN
            ' only for "K", so any other value takes the SUR/INSU branch.
            TANKA_KBN = "P"
            G_TANKA_KBN = "P"
            TANI_JUR = 0
            SUR = 0
            URI_NAGASA = 0
            INSU = 0
            SUR_TANI_NM = ""
            JUR = 0
            TANKA = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0
            NOUKI_YMD = ""
            BIKOU = ""
            SIRSK_CD = ""
            SIR_DATA_NO = 0
            SEI_DATA_NO = 0
            CHECK_MK = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1

            GENTANKA_Old = 0
            GENKA_Old = 0
            M52_GENKA_HOU = genmGenkaHou.StandardCost
            M52_KNG_HSU_FL = genmKngHsuFl.Down
        End Sub
    End Structure


    ''' <summary>
    ''' 移動平均原単価の再計算
    ''' </summary>
    ''' <param name="PI_OwnerForm"></param>
    ''' <param name="PI_SijiJoken">指示条件</param>
    ''' <param name="PI_JikkouLogFullPath">実行ログファイル(full path)</param>
    ''' <param name="PO_BdUpdCnt">Bd更新件数</param>
    ''' <param name="PO_HdUpdCnt">Hd更新件数</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常、0以外=異常</returns>
    ''' <remarks></remarks>
    Public Function RecalcSoukoMovingAvg(ByVal PI_OwnerForm As Form, _
                                         ByVal PI_SijiJoken As gtypSijiJoken, _
                                         ByVal PI_JikkouLogFullPath As String, _
                                         ByRef PO_BdUpdCnt As Integer, _
                                         ByRef PO_HdUpdCnt As Integer, _
                                         ByRef PO_ErrMsg As String) As Integer

        ' Starts as SeigyoErr, so every GoTo Exit_Function path that does not set its own code
        ' reports a control error; only the commit path sets Normal. PO_BdUpdCnt and PO_HdUpdCnt
        ' count lines and slips as they are written.
        Dim RtnCode As Integer = CInt(enmRtnCode.SeigyoErr)
        Dim wRet As Integer
        Dim wSQL As String

        Dim ds As DataSet = Nothing
        Dim wErr As Com01Def.Com01Err
        ' True only between a successful BeginTrans and the Commit. The Finally block rolls back
        ' whenever this is still set, which covers every early exit and every exception.
        Dim bTrans As Boolean = False
        ' Progress dialog. It is created before the read so it is shown while the query runs, and
        ' Finally closes it on every exit.
        Dim frm09 As FRM_COM09_001 = Nothing

        Dim backUpCsvFile As System.IO.StreamWriter = Nothing
        ' UriHdStruct holds the slip currently being grouped; UriBdStruct is a scratch line
        ' reloaded for every row.
        Dim UriHdStruct As New typUriHd
        Dim UriBdStruct As New typUriBd

        Try
            ' Outputs are reset first, so values passed in by the caller never survive an early
            ' exit.
            PO_BdUpdCnt = 0
            PO_HdUpdCnt = 0
            PO_ErrMsg = ""

            'ログファイル オープン
            backUpCsvFile = My.Computer.FileSystem.OpenTextFileWriter(PI_JikkouLogFullPath, False, System.Text.Encoding.Default)

            'ログファイル出力（ヘッダ）
            WriteJikkouLog_Header(backUpCsvFile)

            'プログレスバー表示（処理中ダイアログ）
            frm09 = New FRM_COM09_001(PI_OwnerForm, True, New String() {C_NOTICE_RECALC_GENKA})

            '更新対象の売上データ読み込み
            wSQL = MakeSqlRead(PI_SijiJoken)
            ' The query returns one row per sales line, already joined with its header, customer
            ' and item master. The rows are sorted so that all lines of a slip are adjacent.
            ds = New System.Data.DataSet
            ' An Inv result is reported as nothing to update and any other error as a read
            ' failure. Both return SeigyoErr, and neither opens a transaction.
            wErr = gcnnMain.ExecuteAdapter(wSQL, ds)
            If wErr <> Com01Def.Com01Err.Ok Then
                If wErr = Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = "更新対象となる売上データはありませんでした。"
                Else
                    PO_ErrMsg = "売上データ、得意先マスタ、商品マスタの読み込みに失敗しました。"
                End If
                GoTo Exit_Function
            End If

            'トランザクション開始
            wErr = gcnnMain.BeginTrans()
            ' The transaction opens only after a successful read, so a failed or empty read never
            ' needs a rollback.
            If wErr <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                GoTo Exit_Function
            End If
            bTrans = True

            ' Initialize sets DATA_NO to 0, so the first row with a non-zero DATA_NO starts the
            ' first group.
            UriHdStruct.Initialize()

            ' DEN_YMD and DEN_NO are header columns and the sort puts DATA_NO right after them, so
            ' every line of a slip is consecutive. That is why a change of DATA_NO can mark the
            ' end of a slip.
            For ii As Integer = 0 To ds.Tables(0).Rows.Count - 1
                Dim dr As DataRow = ds.Tables(0).Rows(ii)

                ' A new DATA_NO closes the previous slip. That slip is written and logged before
                ' the header is reloaded, because SetHdStruct replaces the Bd list that still
                ' holds the finished slip's changed lines.
                If CInt(dr("DATA_NO")) <> UriHdStruct.DATA_NO Then
                    ' A slip with no changed lines gets no update, no log row and no count.
                    If UriHdStruct.Bd.Count > 0 Then
                        '原単価再計算した売上データを更新
                        wRet = UpdateUriData(UriHdStruct, PO_ErrMsg)
                        Select Case wRet
                            ' These two codes are passed through unchanged so the caller can tell
                            ' them apart from a generic control error.
                            Case -150, -100
                                RtnCode = wRet
                                GoTo Exit_Function
                            Case CInt(enmRtnCode.Normal)
                            ' Any other non-zero result keeps RtnCode at SeigyoErr, with the
                            ' message already filled in by UpdateUriData.
                            Case Else
                                GoTo Exit_Function
                        End Select

                        '実行ログ出力
                        WriteJikkouLog_Data(backUpCsvFile, UriHdStruct)

                        ' Counts are added before the commit, so after a later failure or cancel
                        ' they include slips that were rolled back.
                        PO_BdUpdCnt = PO_BdUpdCnt + UriHdStruct.Bd.Count
                        PO_HdUpdCnt = PO_HdUpdCnt + 1

                    End If

                    SetHdStruct(dr, UriHdStruct)
                End If

                ' SetBdStruct reinitialises the scratch line, so no field carries over from the
                ' previous row.
                SetBdStruct(dr, UriBdStruct)

                '移動平均単価再計算
                wRet = CalcSoukoAvgTnk(UriHdStruct, UriBdStruct, PO_ErrMsg)
                ' A failed total lookup or an exception in the averaging ends the whole run with
                ' SeigyoErr and the message from CalcSoukoAvgTnk.
                If wRet <> 0 Then
                    GoTo Exit_Function
                End If

                '原価算出
                If UriBdStruct.G_TANKA_KBN = "K" Then
                    'JURの場合
                    UriBdStruct.GENKA = Com07.COM07_RoundDecimal(UriBdStruct.JUR * UriBdStruct.GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                Else
                    'SURの場合
                    UriBdStruct.GENKA = Com07.COM07_RoundDecimal(UriBdStruct.INSU * UriBdStruct.GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                End If

                ' A recalculated unit cost of zero, from zero cumulative quantity for example,
                ' leaves the line out, so stored costs are never replaced with zero here.
                If UriBdStruct.GENTANKA <> 0 Then
                    ' The comparison is against the _Old snapshot taken when the row was read. A
                    ' change in either the rounded unit cost or the rounded cost is enough to
                    ' include the line.
                    If UriBdStruct.GENTANKA_Old <> UriBdStruct.GENTANKA Or UriBdStruct.GENKA_Old <> UriBdStruct.GENKA Then
                        '原単価または原価が更新された場合のみ明細追加
                        Select Case UriHdStruct.TAX_PROC_FL
                            ' The tax split of the new cost follows the slip's TAX_PROC_FL. DenUti
                            ' uses Com07_Zeikbn.Uti, the three Soto kinds use Com07_Zeikbn.Soto,
                            ' and both apply the customer's TAX_HSU_FL rounding.
                            Case genmTaxProcFl.DenUti
                                Call Com07.COM07_CalcZeiOff(UriBdStruct.GENKA, UriBdStruct.ZEIRIT, Com07_Zeikbn.Uti, UriHdStruct.TAX_HSU_FL, UriBdStruct.GEN_ZEIOFF, UriBdStruct.GEN_ZEI)
                            Case genmTaxProcFl.SeiqSoto, genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto
                                Call Com07.COM07_CalcZeiOff(UriBdStruct.GENKA, UriBdStruct.ZEIRIT, Com07_Zeikbn.Soto, UriHdStruct.TAX_HSU_FL, UriBdStruct.GEN_ZEIOFF, UriBdStruct.GEN_ZEI)
                            ' Any other TAX_PROC_FL value puts the whole cost into GEN_ZEIOFF with
                            ' no tax part.
                            Case Else
                                UriBdStruct.GEN_ZEIOFF = UriBdStruct.GENKA
                                UriBdStruct.GEN_ZEI = 0
                        End Select

                        ' Add stores a copy of the structure, so reloading UriBdStruct for the
                        ' next row does not alter lines already collected.
                        UriHdStruct.Bd.Add(UriBdStruct)
                    End If
                End If

                'プログレスバー更新
                frm09.ShowProgress(enmStepNo.RecalcGenka, ii + 1, ds.Tables(0).Rows.Count)
                ' DoEvents lets the dialog repaint and handle a cancel click during this loop on
                ' the UI thread; without it CancelClicked would not change until the loop ended.
                Application.DoEvents()

                '中止
                If frm09.CancelClicked = True Then
                    ' Cancelling discards every slip updated so far through the rollback in
                    ' Finally, although their lines are already in the log.
                    RtnCode = CInt(enmRtnCode.TyusiErr)
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo Exit_Function
                End If
            Next

            ' The last slip has no following DATA_NO change to trigger its write, so it is flushed
            ' here with the same handling as inside the loop.
            If UriHdStruct.Bd.Count > 0 Then
                '原単価再計算した売上データを更新
                wRet = UpdateUriData(UriHdStruct, PO_ErrMsg)
                Select Case wRet
                    Case -150, -100
                        RtnCode = wRet
                        GoTo Exit_Function
                    Case CInt(enmRtnCode.Normal)
                    Case Else
                        GoTo Exit_Function
                End Select

                '実行ログ出力
                WriteJikkouLog_Data(backUpCsvFile, UriHdStruct)

                PO_BdUpdCnt = PO_BdUpdCnt + UriHdStruct.Bd.Count
                PO_HdUpdCnt = PO_HdUpdCnt + 1

            End If

            ' When no line changed, the transaction holds no updates. The run leaves through the
            ' rollback with SeigyoErr and an informational message instead of committing.
            If PO_BdUpdCnt = 0 Then
                PO_ErrMsg = "更新対象となる売上データの原単価を再計算しましたが、" & vbCrLf & "原単価もしくは原価が変わるデータはありませんでした。"
                GoTo Exit_Function
            End If

            'コミット
            gcnnMain.Commit()
            ' Cleared right after Commit so the Finally block does not roll back a committed
            ' transaction.
            bTrans = False

            RtnCode = CInt(enmRtnCode.Normal)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with this module's
            ' type and method name; RtnCode stays SeigyoErr.
            Dim logStTrace As New StackTrace()
            Dim logStFrame As StackFrame = logStTrace.GetFrame(0)             '呼び出し元メソッド名
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & logStFrame.GetMethod().ReflectedType.ToString() & vbCrLf & logStFrame.GetMethod().Name

        Finally
            ' Runs on every exit, including the GoTo jumps out of the Try, so uncommitted slip
            ' updates are undone.
            If bTrans Then
                gcnnMain.RollBack()
                bTrans = False
            End If

            ' Each cleanup has its own Try, so a failure releasing one resource does not skip the
            ' others and cannot change the returned code.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try

            Try
                If Not frm09 Is Nothing Then
                    frm09.Close()
                    frm09 = Nothing
                End If
            Catch ex As Exception

            End Try

            ' Closing the writer flushes the log. This happens after failures too, so the log
            ' keeps every slip written before the stop.
            Try
                If Not backUpCsvFile Is Nothing Then
                    backUpCsvFile.Close()
                    backUpCsvFile = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

Exit_Function:
        ' Reached both through GoTo and by leaving the Try normally; in either case the Finally
        ' block has already run.
        Return RtnCode

    End Function

    ''' <summary>
    ''' SQL作成
    ''' </summary>
    ''' <param name="PI_SijiJoken">指示条件</param>
    ''' <returns>SQL</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(ByVal PI_SijiJoken As gtypSijiJoken) As String

        ' Builds one SELECT that yields a row per sales line. Each row carries the header columns,
        ' the header's and the line's order-header counters, the customer rounding flags and the
        ' item master cost settings. Line columns whose names clash with header columns are
        ' aliased with a Bd_ or Hin_ prefix, and SetBdStruct reads those aliases.
        Dim sbSQL As New System.Text.StringBuilder

        sbSQL.Length = 0

        sbSQL.AppendLine("SELECT ")
        sbSQL.AppendLine(" UH.KAISYA_CD, ")
        sbSQL.AppendLine(" UH.DATA_NO, ")
        sbSQL.AppendLine(" UH.SETL_YMD, ")
        sbSQL.AppendLine(" UH.MON_SIMYMD, ")
        sbSQL.AppendLine(" UH.DEN_YMD, ")
        sbSQL.AppendLine(" UH.HAIT_YMD, ")
        sbSQL.AppendLine(" UH.NOUKI_YMD, ")
        sbSQL.AppendLine(" UH.TIKU_CD, ")
        sbSQL.AppendLine(" UH.DEN_NO, ")
        sbSQL.AppendLine(" UH.SEQSK_CD, ")
        sbSQL.AppendLine(" UH.TOKSK_CD, ")
        sbSQL.AppendLine(" UH.TOKSK_NM1, ")
        sbSQL.AppendLine(" UH.TOKSK_NM2, ")
        sbSQL.AppendLine(" UH.UNSOU_CD, ")
        sbSQL.AppendLine(" UH.SOUFU_CD, ")
        sbSQL.AppendLine(" UH.KOSUU, ")
        sbSQL.AppendLine(" UH.MAISUU, ")
        sbSQL.AppendLine(" UH.GOTANTOU, ")
        sbSQL.AppendLine(" UH.GENKAKE_FL, ")
        sbSQL.AppendLine(" UH.TAX_PROC_FL, ")
        sbSQL.AppendLine(" UH.JDATA_NO, ")
        sbSQL.AppendLine(" UH.JYU_NO, ")
        sbSQL.AppendLine(" UH.TOKSK_TNO, ")
        sbSQL.AppendLine(" UH.TAN_CD, ")
        sbSQL.AppendLine(" UH.BUKA_CD, ")
        sbSQL.AppendLine(" UH.JIGYOU_CD, ")
        sbSQL.AppendLine(" UH.PROJ_CD, ")
        sbSQL.AppendLine(" UH.KENMEI, ")
        sbSQL.AppendLine(" UH.NOUNYU_CD, ")
        sbSQL.AppendLine(" UH.NOUNYU_NM1, ")
        sbSQL.AppendLine(" UH.NOUNYU_NM2, ")
        sbSQL.AppendLine(" UH.POST_NO, ")
        sbSQL.AppendLine(" UH.ADR1, ")
        sbSQL.AppendLine(" UH.ADR2, ")
        sbSQL.AppendLine(" UH.TELNO, ")
        sbSQL.AppendLine(" UH.SIME_YMD, ")
        sbSQL.AppendLine(" UH.KEIJO_FL, ")
        sbSQL.AppendLine(" UH.TEKI_CD, ")
        sbSQL.AppendLine(" UH.TEKI_NM1, ")
        sbSQL.AppendLine(" UH.TEKI_NM2, ")
        sbSQL.AppendLine(" UH.MEMO, ")
        sbSQL.AppendLine(" UH.CHECK_FL, ")
        sbSQL.AppendLine(" UH.DEN_FL, ")
        sbSQL.AppendLine(" UH.OKURI_FL, ")
        sbSQL.AppendLine(" UH.RABEL_FL, ")
        sbSQL.AppendLine(" UH.TENSO_FL, ")
        sbSQL.AppendLine(" UH.SEIQ_FL, ")
        sbSQL.AppendLine(" UH.IMPORT_FL, ")
        sbSQL.AppendLine(" UH.TRK_YMD, ")
        sbSQL.AppendLine(" UH.MNT_YMD, ")
        sbSQL.AppendLine(" UH.CHG_YMD, ")
        sbSQL.AppendLine(" UH.INPMAN, ")
        sbSQL.AppendLine(" UH.CNTER, ")
        ' LEFT JOIN plus ISNULL gives -1 when the header has no matching order header, the same
        ' default Initialize uses.
        sbSQL.AppendLine(" ISNULL(JH.CNTER, -1) AS CNTER_Jyu, ")
        sbSQL.AppendLine(" TK.KNG_HSU_FL, ")
        sbSQL.AppendLine(" TK.TAX_HSU_FL, ")
        sbSQL.AppendLine(" TK.CNTER AS CNTER_Tok, ")
        sbSQL.AppendLine(" UB.MEI_SEQ, ")
        sbSQL.AppendLine(" UB.LINE_NO, ")
        sbSQL.AppendLine(" UB.DENKU_CD, ")
        sbSQL.AppendLine(" UB.JDATA_NO AS Bd_JDATA_NO, ")
        sbSQL.AppendLine(" UB.JYU_NO AS Bd_JYU_NO, ")
        sbSQL.AppendLine(" UB.JMEI_SEQ, ")
        sbSQL.AppendLine(" UB.SOUKO_CD, ")
        sbSQL.AppendLine(" UB.HIN_CD, ")
        sbSQL.AppendLine(" UB.SUNPOU_1, ")
        sbSQL.AppendLine(" UB.SUNPOU_2, ")
        sbSQL.AppendLine(" UB.SUNPOU_3, ")
        sbSQL.AppendLine(" UB.SUNPOU_4, ")
        sbSQL.AppendLine(" UB.HIN_NM1, ")
        sbSQL.AppendLine(" UB.KIKAKU, ")
        sbSQL.AppendLine(" UB.HIN_SYU_CD, ")
        sbSQL.AppendLine(" UB.KOUSEIHIN_FL, ")
        sbSQL.AppendLine(" UB.SET_OYAKO_FL, ")
        sbSQL.AppendLine(" UB.KAZEI_CD, ")
        sbSQL.AppendLine(" UB.ZEIRIT, ")
        sbSQL.AppendLine(" UB.JUR_KEI_FL, ")
        sbSQL.AppendLine(" UB.TANKA_KBN, ")
        sbSQL.AppendLine(" UB.G_TANKA_KBN, ")
        sbSQL.AppendLine(" UB.TANI_JUR, ")
        sbSQL.AppendLine(" UB.SUR, ")
        sbSQL.AppendLine(" UB.URI_NAGASA, ")
        sbSQL.AppendLine(" UB.INSU, ")
        sbSQL.AppendLine(" UB.SUR_TANI_NM, ")
        sbSQL.AppendLine(" UB.JUR, ")
        sbSQL.AppendLine(" UB.TANKA, ")
        sbSQL.AppendLine(" UB.KIN, ")
        sbSQL.AppendLine(" UB.ZEIOFF, ")
        sbSQL.AppendLine(" UB.ZEI, ")
        sbSQL.AppendLine(" UB.IKKATUZEI, ")
        sbSQL.AppendLine(" UB.GENTANKA, ")
        sbSQL.AppendLine(" UB.GENKA, ")
        sbSQL.AppendLine(" UB.GEN_ZEIOFF, ")
        sbSQL.AppendLine(" UB.GEN_ZEI, ")
        sbSQL.AppendLine(" UB.NOUKI_YMD AS Bd_NOUKI_YMD, ")
        sbSQL.AppendLine(" UB.BIKOU, ")
        sbSQL.AppendLine(" UB.SIRSK_CD, ")
        sbSQL.AppendLine(" UB.SIR_DATA_NO, ")
        sbSQL.AppendLine(" UB.SEI_DATA_NO, ")
        sbSQL.AppendLine(" UB.CHECK_MK, ")
        sbSQL.AppendLine(" UB.TRK_YMD AS Bd_TRK_YMD, ")
        sbSQL.AppendLine(" UB.MNT_YMD AS Bd_MNT_YMD, ")
        sbSQL.AppendLine(" UB.CHG_YMD AS Bd_CHG_YMD, ")
        sbSQL.AppendLine(" UB.INPMAN AS Bd_INPMAN, ")
        sbSQL.AppendLine(" UB.CNTER AS Bd_CNTER, ")
        ' Second join to D06_JYU_HD, this time on the line's own JDATA_NO, so each line carries
        ' its own order-header counter.
        sbSQL.AppendLine(" ISNULL(JH2.CNTER, -1) AS Bd_CNTER_Jyu, ")
        sbSQL.AppendLine(" HN.GENKA_HOU AS Hin_GENKA_HOU, ")
        sbSQL.AppendLine(" HN.KNG_HSU_FL AS Hin_KNG_HSU_FL ")
        sbSQL.AppendLine("FROM ")
        sbSQL.AppendLine(" D11_URI_HD AS UH ")
        sbSQL.AppendLine(" LEFT JOIN D06_JYU_HD AS JH ON ")
        sbSQL.AppendLine("  (UH.KAISYA_CD = JH.KAISYA_CD AND ")
        sbSQL.AppendLine("   UH.JDATA_NO = JH.JDATA_NO) ")
        ' INNER JOINs to the customer and item masters drop any line whose customer or item has no
        ' master row, so such lines are never recalculated.
        sbSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
        sbSQL.AppendLine("  (UH.KAISYA_CD = TK.KAISYA_CD AND ")
        sbSQL.AppendLine("   UH.TOKSK_CD = TK.TOKSK_CD) ")
        sbSQL.AppendLine(" INNER JOIN D12_URI_BD AS UB ON ")
        sbSQL.AppendLine("  (UH.KAISYA_CD = UB.KAISYA_CD AND ")
        sbSQL.AppendLine("   UH.DATA_NO = UB.DATA_NO) ")
        sbSQL.AppendLine(" LEFT JOIN D06_JYU_HD AS JH2 ON ")
        sbSQL.AppendLine("  (UB.KAISYA_CD = JH2.KAISYA_CD AND ")
        sbSQL.AppendLine("   UB.JDATA_NO = JH2.JDATA_NO) ")
        sbSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
        sbSQL.AppendLine("  (UB.KAISYA_CD = HN.KAISYA_CD AND ")
        sbSQL.AppendLine("   UB.HIN_CD = HN.HIN_CD) ")
        sbSQL.AppendLine("WHERE ")
        ' Lines with a blank warehouse or item code are excluded, because the average is computed
        ' per warehouse and item.
        sbSQL.AppendLine(" RTRIM(UB.SOUKO_CD) <> '' AND ")
        sbSQL.AppendLine(" RTRIM(UB.HIN_CD) <> '' AND ")
        ' Only lines with these slip type codes and items whose GENKA_HOU is 12 are selected; no
        ' other rows reach the recalculation.
        sbSQL.AppendLine(" UB.DENKU_CD IN ('510', '520', '511', '521') AND ")
        sbSQL.AppendLine(" HN.GENKA_HOU = " & CStr(12) & " AND ")
        ' Both date bounds are inclusive string comparisons, and single quotes in the values are
        ' doubled.
        sbSQL.AppendLine(" UH.DEN_YMD >= '" & Replace(PI_SijiJoken.DEN_YMD_Fr, "'", "''") & "' AND ")
        sbSQL.AppendLine(" UH.DEN_YMD <= '" & Replace(PI_SijiJoken.DEN_YMD_To, "'", "''") & "' AND ")
        ' Each optional condition ends in AND and the company condition always comes last, so the
        ' clause stays valid whether or not the optional filters are added.
        If PI_SijiJoken.SOUKO_CD.Trim <> "" Then
            sbSQL.AppendLine(" UB.SOUKO_CD = '" & Replace(PI_SijiJoken.SOUKO_CD.Trim, "'", "''") & "' AND ")
        End If
        If PI_SijiJoken.HIN_CD.Trim <> "" Then
            sbSQL.AppendLine(" UB.HIN_CD = '" & Replace(PI_SijiJoken.HIN_CD.Trim, "'", "''") & "' AND ")
        End If
        ' Restricts rows to the company code held in gstrKaiCd.
        sbSQL.AppendLine(" UH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        sbSQL.AppendLine("ORDER BY ")
        ' RecalcSoukoMovingAvg depends on this order: slips are processed oldest first, and their
        ' lines stay adjacent for the DATA_NO grouping.
        sbSQL.AppendLine(" UH.DEN_YMD, UH.DEN_NO, UH.DATA_NO, UB.LINE_NO, UB.MEI_SEQ ")

        Return sbSQL.ToString

    End Function


    ''' <summary>
    ''' Loads the header fields from the first row of a slip. It reinitialises the structure first,
    ''' which also gives it a new empty Bd list. CStr, CInt and CDate are applied directly, so a
    ''' DBNull or unconvertible value throws into the caller's Catch and the run rolls back.
    ''' </summary>
    Private Sub SetHdStruct(ByRef PI_dr As DataRow, ByRef PO_HdStruct As typUriHd)
        PO_HdStruct.Initialize()

        PO_HdStruct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
        PO_HdStruct.DATA_NO = CInt(PI_dr("DATA_NO"))
        PO_HdStruct.SETL_YMD = CStr(PI_dr("SETL_YMD")).Trim
        PO_HdStruct.MON_SIMYMD = CStr(PI_dr("MON_SIMYMD")).Trim
        PO_HdStruct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
        PO_HdStruct.HAIT_YMD = CStr(PI_dr("HAIT_YMD")).Trim
        PO_HdStruct.NOUKI_YMD = CStr(PI_dr("NOUKI_YMD")).Trim
        PO_HdStruct.TIKU_CD = CStr(PI_dr("TIKU_CD")).Trim
        PO_HdStruct.DEN_NO = CInt(PI_dr("DEN_NO"))
        PO_HdStruct.SEQSK_CD = CStr(PI_dr("SEQSK_CD")).Trim
        PO_HdStruct.TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim
        PO_HdStruct.TOKSK_NM1 = CStr(PI_dr("TOKSK_NM1")).Trim
        PO_HdStruct.TOKSK_NM2 = CStr(PI_dr("TOKSK_NM2")).Trim
        PO_HdStruct.UNSOU_CD = CStr(PI_dr("UNSOU_CD")).Trim
        PO_HdStruct.SOUFU_CD = CStr(PI_dr("SOUFU_CD")).Trim
        PO_HdStruct.KOSUU = CInt(PI_dr("KOSUU"))
        PO_HdStruct.MAISUU = CInt(PI_dr("MAISUU"))
        PO_HdStruct.GOTANTOU = CStr(PI_dr("GOTANTOU")).Trim
        PO_HdStruct.GENKAKE_FL = CType(PI_dr("GENKAKE_FL"), genmGenKakeFl)
        PO_HdStruct.TAX_PROC_FL = CType(PI_dr("TAX_PROC_FL"), genmTaxProcFl)
        PO_HdStruct.JDATA_NO = CInt(PI_dr("JDATA_NO"))
        PO_HdStruct.JYU_NO = CStr(PI_dr("JYU_NO")).Trim
        PO_HdStruct.TOKSK_TNO = CStr(PI_dr("TOKSK_TNO")).Trim
        PO_HdStruct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim
        PO_HdStruct.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim
        PO_HdStruct.JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim
        PO_HdStruct.PROJ_CD = CStr(PI_dr("PROJ_CD")).Trim
        PO_HdStruct.KENMEI = CStr(PI_dr("KENMEI")).Trim
        PO_HdStruct.NOUNYU_CD = CStr(PI_dr("NOUNYU_CD")).Trim
        PO_HdStruct.NOUNYU_NM1 = CStr(PI_dr("NOUNYU_NM1")).Trim
        PO_HdStruct.NOUNYU_NM2 = CStr(PI_dr("NOUNYU_NM2")).Trim
        PO_HdStruct.POST_NO = CStr(PI_dr("POST_NO")).Trim
        PO_HdStruct.ADR1 = CStr(PI_dr("ADR1")).Trim
        PO_HdStruct.ADR2 = CStr(PI_dr("ADR2")).Trim
        PO_HdStruct.TELNO = CStr(PI_dr("TELNO")).Trim
        PO_HdStruct.SIME_YMD = CStr(PI_dr("SIME_YMD")).Trim
        PO_HdStruct.KEIJO_FL = CType(PI_dr("KEIJO_FL"), genmKeijoFl)
        PO_HdStruct.TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim
        PO_HdStruct.TEKI_NM1 = CStr(PI_dr("TEKI_NM1")).Trim
        PO_HdStruct.TEKI_NM2 = CStr(PI_dr("TEKI_NM2")).Trim
        PO_HdStruct.MEMO = CStr(PI_dr("MEMO")).Trim
        PO_HdStruct.CHECK_FL = CInt(PI_dr("CHECK_FL"))
        PO_HdStruct.DEN_FL = CInt(PI_dr("DEN_FL"))
        PO_HdStruct.OKURI_FL = CInt(PI_dr("OKURI_FL"))
        PO_HdStruct.RABEL_FL = CInt(PI_dr("RABEL_FL"))
        PO_HdStruct.TENSO_FL = CType(PI_dr("TENSO_FL"), genmTensoFl)
        PO_HdStruct.SEIQ_FL = CInt(PI_dr("SEIQ_FL"))
        PO_HdStruct.IMPORT_FL = CInt(PI_dr("IMPORT_FL"))
        ' Timestamps become fixed-format strings in the invariant culture, so the text does not
        ' depend on the machine's regional settings.
        PO_HdStruct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_HdStruct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_HdStruct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_HdStruct.INPMAN = CStr(PI_dr("INPMAN")).Trim
        PO_HdStruct.CNTER = CInt(PI_dr("CNTER"))
        ' This counter is -1 when the slip has no order header, from the ISNULL in the query.
        PO_HdStruct.CNTER_Jyu = CInt(PI_dr("CNTER_Jyu"))
        PO_HdStruct.KNG_HSU_FL = CType(PI_dr("KNG_HSU_FL"), genmKngHsuFl)
        PO_HdStruct.TAX_HSU_FL = CType(PI_dr("TAX_HSU_FL"), genmTaxHsuFl)
        PO_HdStruct.CNTER_Tok = CInt(PI_dr("CNTER_Tok"))

    End Sub

    ''' <summary>
    ''' Loads one line from a row, reading the Bd_ and Hin_ aliases where names clash with header
    ''' columns. As in SetHdStruct, a DBNull in any column read here throws into the caller's Catch.
    ''' </summary>
    Private Sub SetBdStruct(ByVal PI_dr As DataRow, ByRef PO_BdStruct As typUriBd)
        PO_BdStruct.Initialize()

        PO_BdStruct.MEI_SEQ = CInt(PI_dr("MEI_SEQ"))
        PO_BdStruct.LINE_NO = CInt(PI_dr("LINE_NO"))
        PO_BdStruct.DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim
        PO_BdStruct.JDATA_NO = CInt(PI_dr("Bd_JDATA_NO"))
        PO_BdStruct.JYU_NO = CStr(PI_dr("Bd_JYU_NO")).Trim
        PO_BdStruct.CNTER_Jyu = CInt(PI_dr("Bd_CNTER_Jyu"))
        PO_BdStruct.JMEI_SEQ = CInt(PI_dr("JMEI_SEQ"))
        PO_BdStruct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        PO_BdStruct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        PO_BdStruct.SUNPOU_1 = CDec(PI_dr("SUNPOU_1"))
        PO_BdStruct.SUNPOU_2 = CDec(PI_dr("SUNPOU_2"))
        PO_BdStruct.SUNPOU_3 = CDec(PI_dr("SUNPOU_3"))
        PO_BdStruct.SUNPOU_4 = CDec(PI_dr("SUNPOU_4"))
        PO_BdStruct.HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
        PO_BdStruct.KIKAKU = CStr(PI_dr("KIKAKU")).Trim
        PO_BdStruct.HIN_SYU_CD = CStr(PI_dr("HIN_SYU_CD")).Trim
        PO_BdStruct.KOUSEIHIN_FL = CType(PI_dr("KOUSEIHIN_FL"), genmKanseihinFl)
        PO_BdStruct.SET_OYAKO_FL = CType(PI_dr("SET_OYAKO_FL"), genmSetOyakoFl)
        PO_BdStruct.KAZEI_CD = CStr(PI_dr("KAZEI_CD")).Trim
        PO_BdStruct.ZEIRIT = CInt(PI_dr("ZEIRIT"))
        PO_BdStruct.TANKA_KBN = CStr(PI_dr("TANKA_KBN")).Trim
        PO_BdStruct.G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN")).Trim
        PO_BdStruct.TANI_JUR = CDec(PI_dr("TANI_JUR"))
        PO_BdStruct.SUR = CDec(PI_dr("SUR"))
        PO_BdStruct.URI_NAGASA = CDec(PI_dr("URI_NAGASA"))
        PO_BdStruct.INSU = CDec(PI_dr("INSU"))
        PO_BdStruct.SUR_TANI_NM = CStr(PI_dr("SUR_TANI_NM")).Trim
        PO_BdStruct.JUR = CDec(PI_dr("JUR"))
        PO_BdStruct.TANKA = CDec(PI_dr("TANKA"))
        PO_BdStruct.KIN = CDec(PI_dr("KIN"))
        PO_BdStruct.ZEIOFF = CDec(PI_dr("ZEIOFF"))
        PO_BdStruct.ZEI = CDec(PI_dr("ZEI"))
        PO_BdStruct.IKKATUZEI = CDec(PI_dr("IKKATUZEI"))
        PO_BdStruct.GENTANKA = CDec(PI_dr("GENTANKA"))
        PO_BdStruct.GENKA = CDec(PI_dr("GENKA"))
        PO_BdStruct.GEN_ZEIOFF = CDec(PI_dr("GEN_ZEIOFF"))
        PO_BdStruct.GEN_ZEI = CDec(PI_dr("GEN_ZEI"))
        PO_BdStruct.NOUKI_YMD = CStr(PI_dr("Bd_NOUKI_YMD")).Trim
        PO_BdStruct.BIKOU = CStr(PI_dr("BIKOU")).Trim
        PO_BdStruct.SIRSK_CD = CStr(PI_dr("SIRSK_CD")).Trim
        PO_BdStruct.SIR_DATA_NO = CInt(PI_dr("SIR_DATA_NO"))
        PO_BdStruct.SEI_DATA_NO = CInt(PI_dr("SEI_DATA_NO"))
        PO_BdStruct.CHECK_MK = CInt(PI_dr("CHECK_MK"))
        PO_BdStruct.TRK_YMD = CDate(PI_dr("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_BdStruct.MNT_YMD = CDate(PI_dr("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_BdStruct.CHG_YMD = CDate(PI_dr("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_BdStruct.INPMAN = CStr(PI_dr("Bd_INPMAN")).Trim
        PO_BdStruct.CNTER = CInt(PI_dr("Bd_CNTER"))

        ' The old values come from the same stored columns as GENTANKA and GENKA, so both pairs
        ' are equal until CalcSoukoAvgTnk runs.
        PO_BdStruct.GENTANKA_Old = CDec(PI_dr("GENTANKA"))
        PO_BdStruct.GENKA_Old = CDec(PI_dr("GENKA"))
        PO_BdStruct.M52_GENKA_HOU = CType(PI_dr("Hin_GENKA_HOU"), genmGenkaHou)
        PO_BdStruct.M52_KNG_HSU_FL = CType(PI_dr("Hin_KNG_HSU_FL"), genmKngHsuFl)

    End Sub


    ''' <summary>
    ''' Recomputes one line's unit cost as a moving average. GetRuikeiSum fetches cumulative totals
    ''' for the line's warehouse and item, from gunyZAIKO_KAISI_YMD up to the slip's DEN_YMD, and
    ''' ZEIOFF is divided by JUR or SUR. Only P_UriBd.GENTANKA changes; the header is input only.
    ''' </summary>
    Private Function CalcSoukoAvgTnk(ByVal PI_UriHd As typUriHd, ByRef P_UriBd As typUriBd, ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = CInt(enmRtnCode.SeigyoErr)
        Dim RuikeiSum As New gtypFK11RuikeiSum
        Dim wWork As Decimal

        Try
            PO_ErrMsg = ""

            '指定伝票までの累計を取得
            If GetRuikeiSum(P_UriBd.SOUKO_CD, P_UriBd.HIN_CD, 0, 0, 0, 0, gunyZAIKO_KAISI_YMD, PI_UriHd.DEN_YMD, RuikeiSum, PO_ErrMsg, "5", PI_UriHd.DATA_NO, False) < 0 Then
                ' A negative result from GetRuikeiSum leaves RtnCode at SeigyoErr, and its message
                ' stays in PO_ErrMsg for the caller.
                GoTo Exit_Function
            End If

            '移動平均単価算出
            Select Case P_UriBd.G_TANKA_KBN
                ' For "K" lines the average is taken per JUR. A zero JUR yields 0, which the
                ' caller treats as no update for the line.
                Case "K"
                    'JURの場合
                    If RuikeiSum.JUR = 0 Then
                        wWork = 0
                    Else
                        ' Example: ZEIOFF 12000 over JUR 40 gives 300.
                        wWork = RuikeiSum.ZEIOFF / RuikeiSum.JUR
                    End If
                Case Else
                    'SURの場合
                    If RuikeiSum.SUR = 0 Then
                        wWork = 0
                    Else
                        ' Example: ZEIOFF 12000 over SUR 40 gives 300.
                        wWork = RuikeiSum.ZEIOFF / RuikeiSum.SUR
                    End If
            End Select

            ' For DenUti slips the average is raised by the line's tax rate, so ZEIRIT 10 turns
            ' 300 into 330. ZEIRIT is an Integer, but / is floating division in Visual Basic, so
            ' 10 / 100 is 0.1 rather than 0.
            If PI_UriHd.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                wWork = wWork * (1 + (P_UriBd.ZEIRIT / 100))
            End If
            ' The value is rounded to gKetaTANKA_SYOSU_CALC decimal places before it is stored, so
            ' the caller's change test compares rounded values.
            wWork = Com07.COM07_RoundDecimal(wWork, gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)

            '原単価に値をセット
            P_UriBd.GENTANKA = wWork

            RtnCode = CInt(enmRtnCode.Normal)

        Catch ex As Exception
            Dim logStTrace As New StackTrace()
            Dim logStFrame As StackFrame = logStTrace.GetFrame(0)             '呼び出し元メソッド名
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & logStFrame.GetMethod().ReflectedType.ToString() & vbCrLf & logStFrame.GetMethod().Name

        End Try

Exit_Function:
        Return RtnCode
    End Function

    ''' <summary>
    ''' Converts the grouped slip into the gtypUriHd and gtypUriBd shapes that g_clsUri takes, and
    ''' writes it inside the caller's open transaction. Only the changed lines collected in
    ''' PI_UriHd.Bd are passed, each marked for update.
    ''' </summary>
    Private Function UpdateUriData(ByVal PI_UriHd As typUriHd, ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = CInt(enmRtnCode.SeigyoErr)
        Dim wRet As Integer
        Dim wNowTime As String
        Dim UriHdStruct As New gtypUriHd
        Dim UriBdStruct As New gtypUriBd

        Try
            PO_ErrMsg = ""

            'ｻｰﾊﾞ時刻を取得
            wNowTime = gcnnMain.GetSvrTime

            '更新対象売上データコピー
            Call CopyHdStruct(PI_UriHd, UriHdStruct)
            ' The Bd list of UriHdStruct is filled only after CopyHdStruct has run its Initialize.
            For ii As Integer = 0 To PI_UriHd.Bd.Count - 1
                Call CopyBdStruct(PI_UriHd.Bd(ii), UriBdStruct)
                UriHdStruct.Bd.Add(UriBdStruct)
            Next

            '更新日を排他制御に使うため確認せず
            wRet = g_clsUri.UpdateOneDenpyo(UriHdStruct, wNowTime, False, PO_ErrMsg, False, False)
            ' -150 and -100 go back unchanged. Any other non-zero code leaves SeigyoErr and keeps
            ' UpdateOneDenpyo's message.
            Select Case wRet
                Case -150, -100
                    RtnCode = wRet
                    GoTo Exit_Function
                Case CInt(enmRtnCode.Normal)
                Case Else
                    GoTo Exit_Function
            End Select

            RtnCode = CInt(enmRtnCode.Normal)

        Catch ex As Exception
            Dim logStTrace As New StackTrace()
            Dim logStFrame As StackFrame = logStTrace.GetFrame(0)             '呼び出し元メソッド名
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & logStFrame.GetMethod().ReflectedType.ToString() & vbCrLf & logStFrame.GetMethod().Name

        End Try

Exit_Function:
        Return RtnCode
    End Function

    ''' <summary>
    ''' Copies header fields across with a few exceptions: the maintenance timestamps are cleared,
    ''' INPMAN becomes the current gstrInpMan, the header is marked enmKouSiji.Upd, and
    ''' AutoMake_KaisyuYoteiData is set to None. The CNTER values are passed through as read.
    ''' </summary>
    Private Sub CopyHdStruct(ByRef PI_HdStruct1 As typUriHd, ByRef PO_HdStruct2 As gtypUriHd)
        PO_HdStruct2.Initialize()

        PO_HdStruct2.KAISYA_CD = PI_HdStruct1.KAISYA_CD
        PO_HdStruct2.DATA_NO = PI_HdStruct1.DATA_NO
        PO_HdStruct2.SETL_YMD = PI_HdStruct1.SETL_YMD
        PO_HdStruct2.MON_SIMYMD = PI_HdStruct1.MON_SIMYMD
        PO_HdStruct2.DEN_YMD = PI_HdStruct1.DEN_YMD
        PO_HdStruct2.HAIT_YMD = PI_HdStruct1.HAIT_YMD
        PO_HdStruct2.NOUKI_YMD = PI_HdStruct1.NOUKI_YMD
        PO_HdStruct2.TIKU_CD = PI_HdStruct1.TIKU_CD
        PO_HdStruct2.DEN_NO = PI_HdStruct1.DEN_NO
        PO_HdStruct2.SEQSK_CD = PI_HdStruct1.SEQSK_CD
        PO_HdStruct2.TOKSK_CD = PI_HdStruct1.TOKSK_CD
        PO_HdStruct2.TOKSK_NM1 = PI_HdStruct1.TOKSK_NM1
        PO_HdStruct2.TOKSK_NM2 = PI_HdStruct1.TOKSK_NM2
        PO_HdStruct2.UNSOU_CD = PI_HdStruct1.UNSOU_CD
        PO_HdStruct2.SOUFU_CD = PI_HdStruct1.SOUFU_CD
        PO_HdStruct2.KOSUU = PI_HdStruct1.KOSUU
        PO_HdStruct2.MAISUU = PI_HdStruct1.MAISUU
        PO_HdStruct2.GOTANTOU = PI_HdStruct1.GOTANTOU
        PO_HdStruct2.GENKAKE_FL = PI_HdStruct1.GENKAKE_FL
        PO_HdStruct2.TAX_PROC_FL = PI_HdStruct1.TAX_PROC_FL
        PO_HdStruct2.JDATA_NO = PI_HdStruct1.JDATA_NO
        PO_HdStruct2.JYU_NO = PI_HdStruct1.JYU_NO
        PO_HdStruct2.TOKSK_TNO = PI_HdStruct1.TOKSK_TNO
        PO_HdStruct2.TAN_CD = PI_HdStruct1.TAN_CD
        PO_HdStruct2.BUKA_CD = PI_HdStruct1.BUKA_CD
        PO_HdStruct2.JIGYOU_CD = PI_HdStruct1.JIGYOU_CD
        PO_HdStruct2.PROJ_CD = PI_HdStruct1.PROJ_CD
        PO_HdStruct2.KENMEI = PI_HdStruct1.KENMEI
        PO_HdStruct2.NOUNYU_CD = PI_HdStruct1.NOUNYU_CD
        PO_HdStruct2.NOUNYU_NM1 = PI_HdStruct1.NOUNYU_NM1
        PO_HdStruct2.NOUNYU_NM2 = PI_HdStruct1.NOUNYU_NM2
        PO_HdStruct2.POST_NO = PI_HdStruct1.POST_NO
        PO_HdStruct2.ADR1 = PI_HdStruct1.ADR1
        PO_HdStruct2.ADR2 = PI_HdStruct1.ADR2
        PO_HdStruct2.TELNO = PI_HdStruct1.TELNO
        PO_HdStruct2.SIME_YMD = PI_HdStruct1.SIME_YMD
        PO_HdStruct2.KEIJO_FL = PI_HdStruct1.KEIJO_FL
        PO_HdStruct2.TEKI_CD = PI_HdStruct1.TEKI_CD
        PO_HdStruct2.TEKI_NM1 = PI_HdStruct1.TEKI_NM1
        PO_HdStruct2.TEKI_NM2 = PI_HdStruct1.TEKI_NM2
        PO_HdStruct2.MEMO = PI_HdStruct1.MEMO
        PO_HdStruct2.CHECK_FL = PI_HdStruct1.CHECK_FL
        PO_HdStruct2.DEN_FL = PI_HdStruct1.DEN_FL
        PO_HdStruct2.OKURI_FL = PI_HdStruct1.OKURI_FL
        PO_HdStruct2.RABEL_FL = PI_HdStruct1.RABEL_FL
        PO_HdStruct2.TENSO_FL = PI_HdStruct1.TENSO_FL
        PO_HdStruct2.SEIQ_FL = PI_HdStruct1.SEIQ_FL
        PO_HdStruct2.IMPORT_FL = PI_HdStruct1.IMPORT_FL
        PO_HdStruct2.TRK_YMD = PI_HdStruct1.TRK_YMD
        PO_HdStruct2.MNT_YMD = ""        'サブルーチン中でセットする
        PO_HdStruct2.CHG_YMD = ""        'サブルーチン中でセットする
        ' The updated header is stamped with gstrInpMan instead of the entry person read from the
        ' row.
        PO_HdStruct2.INPMAN = gstrInpMan
        PO_HdStruct2.CNTER = PI_HdStruct1.CNTER
        PO_HdStruct2.CNTER_Jyu = PI_HdStruct1.CNTER_Jyu
        PO_HdStruct2.KNG_HSU_FL = PI_HdStruct1.KNG_HSU_FL
        PO_HdStruct2.TAX_HSU_FL = PI_HdStruct1.TAX_HSU_FL
        PO_HdStruct2.CNTER_Tok = PI_HdStruct1.CNTER_Tok

        '更新指示
        PO_HdStruct2.KousinSiji = enmKouSiji.Upd

        '如何処理自動生成
        PO_HdStruct2.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.None

    End Sub

    ''' <summary>
    ''' Copies one line the same way as CopyHdStruct. The recalculated GENTANKA, GENKA, GEN_ZEIOFF
    ''' and GEN_ZEI go through, timestamps are cleared, INPMAN becomes gstrInpMan and the line is
    ''' marked for update. The _Old and M52_ fields have no counterpart and are left behind.
    ''' </summary>
    Private Sub CopyBdStruct(ByRef PI_BdStruct1 As typUriBd, ByRef PO_BdStruct2 As gtypUriBd)
        PO_BdStruct2.Initialize()

        PO_BdStruct2.MEI_SEQ = PI_BdStruct1.MEI_SEQ
        PO_BdStruct2.LINE_NO = PI_BdStruct1.LINE_NO
        PO_BdStruct2.DENKU_CD = PI_BdStruct1.DENKU_CD
        PO_BdStruct2.JDATA_NO = PI_BdStruct1.JDATA_NO
        PO_BdStruct2.JYU_NO = PI_BdStruct1.JYU_NO
        PO_BdStruct2.CNTER_Jyu = PI_BdStruct1.CNTER_Jyu
        PO_BdStruct2.JMEI_SEQ = PI_BdStruct1.JMEI_SEQ
        PO_BdStruct2.SOUKO_CD = PI_BdStruct1.SOUKO_CD
        PO_BdStruct2.HIN_CD = PI_BdStruct1.HIN_CD
        PO_BdStruct2.SUNPOU_1 = PI_BdStruct1.SUNPOU_1
        PO_BdStruct2.SUNPOU_2 = PI_BdStruct1.SUNPOU_2
        PO_BdStruct2.SUNPOU_3 = PI_BdStruct1.SUNPOU_3
        PO_BdStruct2.SUNPOU_4 = PI_BdStruct1.SUNPOU_4
        PO_BdStruct2.HIN_NM1 = PI_BdStruct1.HIN_NM1
        PO_BdStruct2.KIKAKU = PI_BdStruct1.KIKAKU
        PO_BdStruct2.HIN_SYU_CD = PI_BdStruct1.HIN_SYU_CD
        PO_BdStruct2.KOUSEIHIN_FL = PI_BdStruct1.KOUSEIHIN_FL
        PO_BdStruct2.SET_OYAKO_FL = PI_BdStruct1.SET_OYAKO_FL
        PO_BdStruct2.KAZEI_CD = PI_BdStruct1.KAZEI_CD
        PO_BdStruct2.ZEIRIT = PI_BdStruct1.ZEIRIT
        PO_BdStruct2.TANKA_KBN = PI_BdStruct1.TANKA_KBN
        PO_BdStruct2.G_TANKA_KBN = PI_BdStruct1.G_TANKA_KBN
        PO_BdStruct2.TANI_JUR = PI_BdStruct1.TANI_JUR
        PO_BdStruct2.SUR = PI_BdStruct1.SUR
        PO_BdStruct2.URI_NAGASA = PI_BdStruct1.URI_NAGASA
        PO_BdStruct2.INSU = PI_BdStruct1.INSU
        PO_BdStruct2.SUR_TANI_NM = PI_BdStruct1.SUR_TANI_NM
        PO_BdStruct2.JUR = PI_BdStruct1.JUR
        PO_BdStruct2.TANKA = PI_BdStruct1.TANKA
        PO_BdStruct2.KIN = PI_BdStruct1.KIN
        PO_BdStruct2.ZEIOFF = PI_BdStruct1.ZEIOFF
        PO_BdStruct2.ZEI = PI_BdStruct1.ZEI
        PO_BdStruct2.IKKATUZEI = PI_BdStruct1.IKKATUZEI
        PO_BdStruct2.GENTANKA = PI_BdStruct1.GENTANKA
        PO_BdStruct2.GENKA = PI_BdStruct1.GENKA
        PO_BdStruct2.GEN_ZEIOFF = PI_BdStruct1.GEN_ZEIOFF
        PO_BdStruct2.GEN_ZEI = PI_BdStruct1.GEN_ZEI
        PO_BdStruct2.NOUKI_YMD = PI_BdStruct1.NOUKI_YMD
        PO_BdStruct2.BIKOU = PI_BdStruct1.BIKOU
        PO_BdStruct2.SIRSK_CD = PI_BdStruct1.SIRSK_CD
        PO_BdStruct2.SIR_DATA_NO = PI_BdStruct1.SIR_DATA_NO
        PO_BdStruct2.SEI_DATA_NO = PI_BdStruct1.SEI_DATA_NO
        PO_BdStruct2.CHECK_MK = PI_BdStruct1.CHECK_MK
        PO_BdStruct2.TRK_YMD = PI_BdStruct1.TRK_YMD
        PO_BdStruct2.MNT_YMD = ""         'サブルーチン中でセットする
        PO_BdStruct2.CHG_YMD = ""         'サブルーチン中でセットする
        PO_BdStruct2.INPMAN = gstrInpMan
        PO_BdStruct2.CNTER = PI_BdStruct1.CNTER

        '更新指示
        PO_BdStruct2.KousinSiji = enmKouSiji.Upd

    End Sub

    ''' <summary>
    ''' Writes the title and the column header row once, right after the log file is opened; the
    ''' column widths match the padding used in WriteJikkouLog_Data.
    ''' </summary>
    Private Sub WriteJikkouLog_Header(ByRef PI_logfile As System.IO.StreamWriter)

        PI_logfile.WriteLine("")
        PI_logfile.WriteLine("======================================================================================================================================================")
        PI_logfile.WriteLine(" 更新前後の売上明細の内容")
        PI_logfile.WriteLine("======================================================================================================================================================")
        PI_logfile.WriteLine("")
        PI_logfile.WriteLine(" <--------------- ヘッダ --------------------->  <------------------------- ボディ ----------------------------------------------------------------------------------> ")
        PI_logfile.WriteLine("  <ﾃﾞｰﾀNo>   <伝票No>  <得意先CD>      <売上日>  <行No>  <明細SEQ>  <伝区>  <倉庫CD>        <商品CD>         <原単価_Old>     <原価_Old>   <原単価_New>     <原価_New> ")

    End Sub

    ''' <summary>
    ''' Appends one log row per changed line of a slip, showing old and new unit cost and cost;
    ''' unchanged lines are not in Bd and are not logged. Unit costs print with four decimals and
    ''' costs with none, so 1234.5 prints as 1,234.5000 and 990 as 990.
    ''' </summary>
    Private Sub WriteJikkouLog_Data(ByRef PI_logfile As System.IO.StreamWriter, _
                                    ByVal PI_UriHd As typUriHd)

        For ii As Integer = 0 To PI_UriHd.Bd.Count - 1
            ' Only a slip's first changed line shows the header columns. Later lines fill those
            ' columns with spaces of the same widths (9, 9, 14, 8), so the columns align when
            ' DEN_YMD is eight characters long.
            If ii = 0 Then
                'ヘッダの更新対象項目があればここに書く

                'ボディの更新対象項目
                PI_logfile.WriteLine(" " & CStr(PI_UriHd.DATA_NO).PadLeft(9) & _
                                     "  " & CStr(PI_UriHd.DEN_NO).PadLeft(9) & _
                                     "  " & PI_UriHd.TOKSK_CD.PadRight(14) & _
                                     "  " & PI_UriHd.DEN_YMD & _
                                     "  " & CStr(PI_UriHd.Bd(ii).LINE_NO).PadLeft(6) & _
                                     "  " & CStr(PI_UriHd.Bd(ii).MEI_SEQ).PadLeft(9) & _
                                     "  " & PI_UriHd.Bd(ii).DENKU_CD.Trim.PadRight(6) & _
                                     "  " & PI_UriHd.Bd(ii).SOUKO_CD.Trim.PadRight(14) & _
                                     "  " & PI_UriHd.Bd(ii).HIN_CD.Trim.PadRight(14) & _
                                     "  " & Format(PI_UriHd.Bd(ii).GENTANKA_Old, "#,##0.0000").PadLeft(13) & _
                                     "  " & Format(PI_UriHd.Bd(ii).GENKA_Old, "#,##0").PadLeft(13) & _
                                     "  " & Format(PI_UriHd.Bd(ii).GENTANKA, "#,##0.0000").PadLeft(13) & _
                                     "  " & Format(PI_UriHd.Bd(ii).GENKA, "#,##0").PadLeft(13) & " ")

            Else
                'ヘッダの更新対象項目があればここに書く
                PI_logfile.WriteLine(" " & Space(9) & _
                                     "  " & Space(9) & _
                                     "  " & Space(14) & _
                                     "  " & Space(8) & _
                                     "  " & CStr(PI_UriHd.Bd(ii).LINE_NO).PadLeft(6) & _
                                     "  " & CStr(PI_UriHd.Bd(ii).MEI_SEQ).PadLeft(9) & _
                                     "  " & PI_UriHd.Bd(ii).DENKU_CD.Trim.PadRight(6) & _
                                     "  " & PI_UriHd.Bd(ii).SOUKO_CD.Trim.PadRight(14) & _
                                     "  " & PI_UriHd.Bd(ii).HIN_CD.Trim.PadRight(14) & _
                                     "  " & Format(PI_UriHd.Bd(ii).GENTANKA_Old, "#,##0.0000").PadLeft(13) & _
                                     "  " & Format(PI_UriHd.Bd(ii).GENKA_Old, "#,##0").PadLeft(13) & _
                                     "  " & Format(PI_UriHd.Bd(ii).GENTANKA, "#,##0.0000").PadLeft(13) & _
                                     "  " & Format(PI_UriHd.Bd(ii).GENKA, "#,##0").PadLeft(13) & " ")
            End If
        Next

    End Sub

End Module
