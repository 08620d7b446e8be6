' Opens the stock allocation dialog for one detail entry of spd1_Main, and chooses, clears and
' opens the file attached to the order. ShowZaikoHikiate reads the target entry and every other
' entry of the grid into InventoryCalculator.typZaikoCalcInfo records. It adjusts each record's
' effect on available stock by the entry's old and new shipping state, passes the records to
' StockAllocationForm, and saves the edited allocation in m_ZaikoHikiateInfo_Denpyo, whose index
' is kept in the entry's Fld(71) cell (-1 for none). The file handlers share lblFilePath.Tag as
' the stored path. When the web report option is on, they keep chkDenchoUpload and the
' m_WRFileChangeFl and m_WRFileClearFl flags in step with that path.
Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "定数"

    ' 画面名


#End Region

#Region "変数"

    ' 出荷数取得

    ' ====================================
    'WEB帳票
    ' ====================================

#End Region
    ''' <summary>
    ''' Opens the allocation dialog for the entry whose first grid row is PI_FirstRow and writes the
    ''' result back to the grid and to m_ZaikoHikiateInfo_Denpyo. It returns C_OK when it finishes
    ''' normally, including when it stops early because no warehouse is set, and -255 when an
    ''' exception was caught.
    ''' </summary>
    Private Function ShowZaikoHikiate(PI_FirstRow As Integer) As Integer

        ' Stays -255 only when the Catch block runs, because every other exit sets C_OK first.
        Dim pr_RetCode As Integer = -255

        Dim pr_ErrMsg As String = ""
        Dim pr_DenpyoYmd As String = ""
        Dim pr_DenkuSyu As String = ""

        Dim pr_SYOSUTI_ As Decimal = 0
        Dim pr_RYOSUTI_ As Decimal = 0
        Dim pr_JUR_KEI_FL As FKDef.genmJurKeiFl = 0
        Dim pr_JUR_HSU_FL As FKDef.genmJurHsuFl = 0

        Dim pr_IdxZaikoHikiate As Integer = 0
        Dim pr_Frm As StockAllocationForm = Nothing
        Dim pr_RowIdx As Integer
        Dim pr_UseDanCnt As Integer

        Dim pr_JYU_SYUKKA_FL As FKDef.genmSyukkaFl

        Dim pr_TaisyoFl As Boolean

        Dim pr_ZaikoCalcInfo_Tmp As InventoryCalculator.typZaikoCalcInfo
        pr_ZaikoCalcInfo_Tmp = New InventoryCalculator.typZaikoCalcInfo

        Dim pr_ListZaikoCalcInfo As New List(Of InventoryCalculator.typZaikoCalcInfo)

        Dim pr_OneRowZaikoCalcInfo As New InventoryCalculator.typZaikoCalcInfo
        Dim pr_OneRowZaikoCalcInfo_Tmp As New InventoryCalculator.typZaikoCalcInfo

        Dim pr_JMEI_SEQ_Tmp As Integer = 0
        Dim pr_IdxZaikoHikiate_Tmp As Integer

        Dim pr_ListHikiate_Tmp As New MDL_Main.typZaikoHikiateInfo_Meisai

        Dim pr_JYU_SYUKKA_FL_OLD As FKDef.genmSyukkaFl

        Dim pr_ZaikoHikiateSTR As String

#Region "受注履歴からの出荷数取得"
        Dim pr_IchiMeisaiSyukka_Tmp As typSyukkaByJMeiSeq
        Dim pr_SyukkaByUriYmd_Tmp As typSyukkaByUriYmd
        Dim pr_IchimeisaiSyukkaSUR As Decimal
        Dim pr_IchiMeisaiSyukkaJUR As Decimal
#End Region

        Try
            '因数
            pr_OneRowZaikoCalcInfo.Initialize()

            ' The stock reference date defaults to the form's base date and is replaced by the
            ' entry's own date when that cell is not blank.
            pr_OneRowZaikoCalcInfo.KIJUN_YMD = m_KjnDate.ZaikoKjnYmd

            ' Each entry spans m_SpdInfo.DanSuu grid rows, and Fld(n).Dan is a row offset inside
            ' the entry while Fld(n).Retu is the column, so PI_FirstRow must be the first row of
            ' an entry.
            pr_OneRowZaikoCalcInfo.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
            pr_OneRowZaikoCalcInfo.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu)
            pr_OneRowZaikoCalcInfo.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu)
            pr_OneRowZaikoCalcInfo.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
            pr_OneRowZaikoCalcInfo.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)
            pr_OneRowZaikoCalcInfo.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu)
            pr_OneRowZaikoCalcInfo.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu)

            ' These four values are not used here; they are passed unchanged to
            ' StockAllocationForm.
            pr_SYOSUTI_ = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(75).Dan, m_SpdInfo.Fld(75).Retu)
            pr_RYOSUTI_ = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(76).Dan, m_SpdInfo.Fld(76).Retu)
            pr_JUR_KEI_FL = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(74).Dan, m_SpdInfo.Fld(74).Retu)
            pr_JUR_HSU_FL = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(70).Dan, m_SpdInfo.Fld(70).Retu)

            ' 自データ除外JDATANO
            pr_OneRowZaikoCalcInfo.JOGAI_JDATA_NO = m_Target.JDATA_NO

            pr_OneRowZaikoCalcInfo.JMEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(41).Dan, m_SpdInfo.Fld(41).Retu)

            pr_DenpyoYmd = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu)
            If pr_DenpyoYmd <> "" Then
                pr_OneRowZaikoCalcInfo.KIJUN_YMD = pr_DenpyoYmd
            End If

            ' Index into m_ZaikoHikiateInfo_Denpyo, with -1 meaning the entry has no saved
            ' allocation yet.
            pr_IdxZaikoHikiate = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(71).Dan, m_SpdInfo.Fld(71).Retu)

            ' With no warehouse the dialog is not opened, the Finally block shows the message, and
            ' the method still returns C_OK.
            If pr_OneRowZaikoCalcInfo.SOUKO_CD = "" Then
                pr_ErrMsg = "先に明細で倉庫を指定してください"
                pr_RetCode = Com01Def.C_OK
                Exit Try
            End If

            ' 使用している行数を取得
            pr_UseDanCnt = spd1_Main.RowCount - 1
            ' When rows may be added, the last entry block is the blank input entry and is left
            ' out of the scan. Example: RowCount 6 and DanSuu 2 give 5 - 2 = 3, so the loop visits
            ' rows 0 and 2 and skips rows 4 and 5.
            If m_GamenKyoka.RowAdd = True Then
                pr_UseDanCnt = pr_UseDanCnt - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo
                ' クリアして１次元配列に詰める
                For pr_RowIdx = 0 To pr_UseDanCnt - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu
                    '初期化
                    pr_ZaikoCalcInfo_Tmp.Initialize()

                    pr_JMEI_SEQ_Tmp = SpdComm.GetCellValue_Integer(spd1_Main, pr_RowIdx + .Fld(41).Dan, .Fld(41).Retu)

                    pr_DenkuSyu = SpdComm.GetCellValue_String(spd1_Main, pr_RowIdx + .Fld(47).Dan, .Fld(47).Retu)

                    FK07.FK07_GetDenkuIdx(m_DenkuJyu, pr_DenkuSyu)

                    ' Entries with this checkbox set are never added to the list sent to the
                    ' dialog.
                    pr_TaisyoFl = SpdComm.GetCellValue_Boolean(spd1_Main, pr_RowIdx + .Fld(0).Dan, .Fld(0).Retu)

                    pr_ZaikoCalcInfo_Tmp.JMEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, pr_RowIdx + .Fld(41).Dan, .Fld(41).Retu)

                    pr_ZaikoCalcInfo_Tmp.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, pr_RowIdx + .Fld(22).Dan, .Fld(22).Retu)
                    pr_ZaikoCalcInfo_Tmp.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, pr_RowIdx + .Fld(23).Dan, .Fld(23).Retu)
                    pr_ZaikoCalcInfo_Tmp.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, pr_RowIdx + .Fld(4).Dan, .Fld(4).Retu)
                    pr_ZaikoCalcInfo_Tmp.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, pr_RowIdx + .Fld(7).Dan, .Fld(7).Retu)
                    pr_ZaikoCalcInfo_Tmp.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, pr_RowIdx + .Fld(10).Dan, .Fld(10).Retu)
                    pr_ZaikoCalcInfo_Tmp.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, pr_RowIdx + .Fld(13).Dan, .Fld(13).Retu)
                    pr_ZaikoCalcInfo_Tmp.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, pr_RowIdx + .Fld(16).Dan, .Fld(16).Retu)

                    pr_JYU_SYUKKA_FL = SpdComm.GetCellValue_Integer(spd1_Main, pr_RowIdx + .Fld(58).Dan, .Fld(58).Retu)

                    ' 元データの出荷完了チェック用
                    pr_JYU_SYUKKA_FL_OLD = Nothing
                    ' Takes the shipping flag that the entry had when the order was loaded. For an
                    ' entry that is not in m_JyuOld.Bd, it stays at the enum's zero value.
                    For i As Integer = 0 To m_JyuOld.Bd.Count - 1
                        If pr_JMEI_SEQ_Tmp = m_JyuOld.Bd(i).JMEI_SEQ Then
                            pr_JYU_SYUKKA_FL_OLD = m_JyuOld.Bd(i).SYUKKA_FL
                            Exit For
                        End If
                    Next

                    ' 有効在庫への影響数
                    pr_ZaikoCalcInfo_Tmp.YUKO_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, pr_RowIdx + .Fld(20).Dan, .Fld(20).Retu) * (-1)
                    ' Both quantities are negated because a quantity held by an entry lowers
                    ' available stock; a cell value of 5 becomes -5.
                    pr_ZaikoCalcInfo_Tmp.YUKO_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, pr_RowIdx + .Fld(21).Dan, .Fld(21).Retu) * (-1)

                    pr_IdxZaikoHikiate_Tmp = SpdComm.GetCellValue_Integer(spd1_Main, pr_RowIdx + .Fld(71).Dan, .Fld(71).Retu)

                    ' Re-initialized on each pass, so it ends up holding the adjusted value of the
                    ' last allocation record of this entry, or 0 if there is none.
                    Dim pr_YukoInsu As Decimal = 0

#Region "受注履歴からの出荷数取得"

                    pr_IchiMeisaiSyukka_Tmp = New typSyukkaByJMeiSeq
                    pr_SyukkaByUriYmd_Tmp = New typSyukkaByUriYmd

                    pr_IchimeisaiSyukkaSUR = 0
                    pr_IchiMeisaiSyukkaJUR = 0
                    ' Sums every shipment record of every element whose JMEI_SEQ matches, not just
                    ' the first match. Example: shipments of 3 and 4 give a shipped quantity of 7.
                    For i As Integer = 0 To m_SyukkaByJMeiSeq.Count - 1
                        pr_IchiMeisaiSyukka_Tmp = m_SyukkaByJMeiSeq.Item(i)
                        If pr_JMEI_SEQ_Tmp = pr_IchiMeisaiSyukka_Tmp.JMEI_SEQ Then
                            For j As Integer = 0 To pr_IchiMeisaiSyukka_Tmp.Syukka.Count - 1
                                pr_SyukkaByUriYmd_Tmp = pr_IchiMeisaiSyukka_Tmp.Syukka(j)

                                pr_IchimeisaiSyukkaSUR = pr_IchimeisaiSyukkaSUR + pr_SyukkaByUriYmd_Tmp.URI_SUR
                                pr_IchiMeisaiSyukkaJUR = pr_IchiMeisaiSyukkaJUR + pr_SyukkaByUriYmd_Tmp.URI_JUR

                            Next
                        End If
                    Next
#End Region

                    If pr_IdxZaikoHikiate_Tmp <> -1 Then

                        pr_ListHikiate_Tmp.Initialize()
                        pr_ListHikiate_Tmp = m_ZaikoHikiateInfo_Denpyo.Item(pr_IdxZaikoHikiate_Tmp)

                        '1明細に複数の香が有る可能性がり
                        For i As Integer = 0 To pr_ListHikiate_Tmp.OneMeisaiYukozaikoHikiateInfo.Count - 1

                            pr_OneRowZaikoCalcInfo_Tmp.Initialize()

                            pr_OneRowZaikoCalcInfo_Tmp.SOUKO_CD = pr_ListHikiate_Tmp.OneMeisaiYukozaikoHikiateInfo.Item(i).SOUKO_CD
                            pr_OneRowZaikoCalcInfo_Tmp.SOUKO_RM = pr_ListHikiate_Tmp.OneMeisaiYukozaikoHikiateInfo.Item(i).SOUKO_RM
                            pr_OneRowZaikoCalcInfo_Tmp.HIN_CD = pr_ListHikiate_Tmp.OneMeisaiYukozaikoHikiateInfo.Item(i).HIN_CD
                            pr_OneRowZaikoCalcInfo_Tmp.SUNPOU_1 = pr_ListHikiate_Tmp.OneMeisaiYukozaikoHikiateInfo.Item(i).SUNPOU_1
                            pr_OneRowZaikoCalcInfo_Tmp.SUNPOU_2 = pr_ListHikiate_Tmp.OneMeisaiYukozaikoHikiateInfo.Item(i).SUNPOU_2
                            pr_OneRowZaikoCalcInfo_Tmp.SUNPOU_3 = pr_ListHikiate_Tmp.OneMeisaiYukozaikoHikiateInfo.Item(i).SUNPOU_3
                            pr_OneRowZaikoCalcInfo_Tmp.SUNPOU_4 = pr_ListHikiate_Tmp.OneMeisaiYukozaikoHikiateInfo.Item(i).SUNPOU_4
                            ' Each allocation record used by the entry lowers available stock by
                            ' its used quantity.
                            pr_OneRowZaikoCalcInfo_Tmp.YUKO_INSU = pr_ListHikiate_Tmp.OneMeisaiYukozaikoHikiateInfo.Item(i).SIYO_INSU * (-1)

                            '【A】出荷完全品と【B】出荷した受注の合計数でA+Bとなる。
                            If pr_JYU_SYUKKA_FL_OLD = FKDef.genmSyukkaFl.All Then
                                ' The effect is adjusted by the old and new shipping flags.
                                ' Example: used 10, shipped 7. Old All and new Itibu gives -10 + 7
                                ' = -3, and both All gives 0.
                                If pr_JYU_SYUKKA_FL = FKDef.genmSyukkaFl.Itibu Then
                                    pr_OneRowZaikoCalcInfo_Tmp.YUKO_INSU = pr_OneRowZaikoCalcInfo_Tmp.YUKO_INSU + pr_IchimeisaiSyukkaSUR
                                End If
                                If pr_JYU_SYUKKA_FL = FKDef.genmSyukkaFl.All Then
                                    pr_OneRowZaikoCalcInfo_Tmp.YUKO_INSU = 0
                                End If
                            End If


                            ' Continuing the example, both Itibu gives 0, and old Itibu with new
                            ' All gives -7. Any other pair of flags keeps -10.
                            If pr_JYU_SYUKKA_FL_OLD = FKDef.genmSyukkaFl.Itibu Then
                                If pr_JYU_SYUKKA_FL = FKDef.genmSyukkaFl.Itibu Then
                                    pr_OneRowZaikoCalcInfo_Tmp.YUKO_INSU = 0
                                End If
                                If pr_JYU_SYUKKA_FL = FKDef.genmSyukkaFl.All Then
                                    pr_OneRowZaikoCalcInfo_Tmp.YUKO_INSU = pr_IchimeisaiSyukkaSUR * (-1)
                                End If
                            End If

                            pr_YukoInsu = pr_OneRowZaikoCalcInfo_Tmp.YUKO_INSU

                            If pr_TaisyoFl = False Then

                                ' Only records for the same item code as the target entry reach
                                ' the dialog.
                                If pr_OneRowZaikoCalcInfo_Tmp.HIN_CD = pr_OneRowZaikoCalcInfo.HIN_CD Then
                                    pr_ListZaikoCalcInfo.Add(pr_OneRowZaikoCalcInfo_Tmp)

                                End If

                            End If

                        Next
                    End If

                    ' The target entry's own grid quantity is never counted. An entry whose last
                    ' allocation record already carried a nonzero effect also has its grid
                    ' quantity zeroed, so that quantity is not counted from both sources.
                    If pr_RowIdx = PI_FirstRow OrElse pr_YukoInsu <> 0 Then
                        pr_ZaikoCalcInfo_Tmp.YUKO_INSU = 0
                        pr_ZaikoCalcInfo_Tmp.YUKO_JUR = 0
                    End If

                    ' An entry's own grid quantity is offered only for the detail types "410" and
                    ' "420", and only when the entry is unchecked, not fully shipped and for the
                    ' same item.
                    If pr_TaisyoFl = False AndAlso (pr_DenkuSyu = "410" Or pr_DenkuSyu = "420") Then
                        If pr_JYU_SYUKKA_FL <> FKDef.genmSyukkaFl.All Then
                            If pr_ZaikoCalcInfo_Tmp.HIN_CD = pr_OneRowZaikoCalcInfo.HIN_CD Then
                                pr_ListZaikoCalcInfo.Add(pr_ZaikoCalcInfo_Tmp)
                            End If
                        End If
                    End If

                Next

            End With

            ' Resets the shared record first. It stays in this initial state when the entry has no
            ' saved allocation (index -1).
            MDL_Main.m_ListHikiateZaiko_Meisai.Initialize()

            ' 初期値を設定
            For i As Integer = 0 To m_ZaikoHikiateInfo_Denpyo.Count - 1
                If i = pr_IdxZaikoHikiate Then
                    MDL_Main.m_ListHikiateZaiko_Meisai = m_ZaikoHikiateInfo_Denpyo.Item(i)
                    MDL_Main.m_ListHikiateZaiko_Meisai.JYU_HIKIATE_FL = m_ZaikoHikiateInfo_Denpyo.Item(i).JYU_HIKIATE_FL
                    ' Takes over the saved allocation of this entry but stamps it with the target
                    ' entry's JMEI_SEQ.
                    MDL_Main.m_ListHikiateZaiko_Meisai.MEI_SEQ = pr_OneRowZaikoCalcInfo.JMEI_SEQ
                End If
            Next

            pr_Frm = New StockAllocationForm(pr_OneRowZaikoCalcInfo, pr_ListZaikoCalcInfo, pr_SYOSUTI_, pr_RYOSUTI_, pr_JUR_KEI_FL, pr_JUR_HSU_FL)

            pr_Frm.ShowDialog(Me)

            ' On OK, the shared MDL_Main.m_ListHikiateZaiko_Meisai is what gets saved; on Cancel
            ' nothing is stored.
            If pr_Frm.DialogResult = Windows.Forms.DialogResult.OK Then
                ChangeKosinBtnStateToCanUse()
                If pr_IdxZaikoHikiate = -1 Then

                    If MDL_Main.m_ListHikiateZaiko_Meisai.OneMeisaiYukozaikoHikiateInfo.Count <> 0 Then
                        ' The allocation flag is 1 when at least one allocation record exists and
                        ' 0 when there is none.
                        MDL_Main.m_ListHikiateZaiko_Meisai.JYU_HIKIATE_FL = 1
                    Else
                        MDL_Main.m_ListHikiateZaiko_Meisai.JYU_HIKIATE_FL = 0
                    End If

                    ' A new allocation is appended, and its position (Count - 1) is written to the
                    ' entry's Fld(71) cell so the next call finds it at the index read earlier.
                    m_ZaikoHikiateInfo_Denpyo.Add(MDL_Main.m_ListHikiateZaiko_Meisai)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(71).Dan, m_SpdInfo.Fld(71).Retu, m_ZaikoHikiateInfo_Denpyo.Count - 1, False)


                Else
                    If MDL_Main.m_ListHikiateZaiko_Meisai.OneMeisaiYukozaikoHikiateInfo.Count <> 0 Then
                        MDL_Main.m_ListHikiateZaiko_Meisai.JYU_HIKIATE_FL = 1
                    Else
                        MDL_Main.m_ListHikiateZaiko_Meisai.JYU_HIKIATE_FL = 0
                    End If

                    ' An existing allocation is replaced in place, so the index stored in the grid
                    ' stays valid.
                    m_ZaikoHikiateInfo_Denpyo.Item(pr_IdxZaikoHikiate) = MDL_Main.m_ListHikiateZaiko_Meisai

                End If
            End If

            pr_ZaikoHikiateSTR = ""
            ' This runs on Cancel too, and then shows the flag of the preloaded allocation or of
            ' the reset record.
            If MDL_Main.m_ListHikiateZaiko_Meisai.JYU_HIKIATE_FL = 1 Then
                pr_ZaikoHikiateSTR = "有"
            End If
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, pr_ZaikoHikiateSTR, False)

            pr_Frm.Dispose()
            pr_Frm = Nothing

            pr_RetCode = Com01Def.C_OK

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and method after the
            ' exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            pr_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Reached with a live form only when an exception skipped the normal Dispose above.
            If pr_Frm IsNot Nothing Then
                Try
                    pr_Frm.Dispose()
                    pr_Frm = Nothing
                Catch ex As Exception
                End Try
            End If

            If pr_ErrMsg <> "" Then
                MessageBox.Show(pr_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return pr_RetCode

    End Function

    ''' <summary>
    ''' Lets the user pick the file to attach to the order. The full path is stored in both
    ''' lblFilePath.Text and lblFilePath.Tag, and the other handlers read the Tag.
    ''' </summary>
    Private Sub btnFileSansyo_Click(sender As Object, e As EventArgs) Handles btnFileSansyo.Click

        Dim pr_ErrMsg As String = ""

        Try
            ' ダイアログ表示
            Using pr_OFD As New OpenFileDialog()
            ' ファイル情報があればフォルダを表示
            If CStr(lblFilePath.Tag).Trim <> "" Then
                Dim pr_InitialDirectory As String = ""
                If CStr(lblFilePath.Tag).Trim.StartsWith("https://", StringComparison.Ordinal) Then
                    pr_InitialDirectory = IO.Path.GetDirectoryName(m_JyuNew.FILE_PATH.Trim)
                Else
                    pr_InitialDirectory = IO.Path.GetDirectoryName(CStr(lblFilePath.Tag).Trim)
                End If

                pr_OFD.InitialDirectory = pr_InitialDirectory
            Else
                'まっさらの状態ならデスクトップがデフォルト
                Dim pr_dic As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                pr_OFD.InitialDirectory = pr_dic
            End If

            pr_OFD.Title = "ファイルを選択してください"
            ' Puts the process's current directory back after the dialog closes.
            pr_OFD.RestoreDirectory = True

            ' ダイアログを表示する
            If pr_OFD.ShowDialog = DialogResult.OK Then
                ' 明細一覧表示
                lblFilePath.Text = pr_OFD.FileName
                ' The Tag copy is the path that the clear and open handlers later check and open.
                lblFilePath.Tag = pr_OFD.FileName

                '-----------------------------------------------------------------
                '   WEB帳票OPTION ON の時
                '-----------------------------------------------------------------
                If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                    Dim pr_RirekiPDFChk As String = ""
                    'ファイルの種類によりチェックの有無を変える
                    pr_RirekiPDFChk = System.IO.Path.GetExtension(CStr(lblFilePath.Tag).Trim).ToLower
                    ' The extension is lowercased, so ".PDF" also matches. Only these seven types
                    ' leave the upload box checked and enabled; any other type clears it and locks
                    ' it.
                    If pr_RirekiPDFChk = ".pdf" OrElse pr_RirekiPDFChk = ".jpeg" OrElse pr_RirekiPDFChk = ".jpg" OrElse _
                       pr_RirekiPDFChk = ".bmp" OrElse pr_RirekiPDFChk = ".png" OrElse pr_RirekiPDFChk = ".csv" OrElse pr_RirekiPDFChk = ".txt" Then
                        chkDenchoUpload.Checked = True
                        chkDenchoUpload.Enabled = True
                    Else
                        chkDenchoUpload.Checked = False
                        chkDenchoUpload.Enabled = False
                    End If

                    ' Marks the file as changed and cancels any earlier clear request, so a pick
                    ' after a clear wins.
                    m_WRFileChangeFl = True
                    m_WRFileClearFl = False

                End If

                ChangeKosinBtnStateToCanUse()

            End If
            End Using
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            pr_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If pr_ErrMsg <> "" Then
                MessageBox.Show(pr_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Removes the attached file path. When the web report option is on, it first sets the upload
    ''' checkbox and the clear flag from the type of the file being removed. This handler has no Try
    ''' block of its own.
    ''' </summary>
    Private Sub btnFileClear_Click(sender As Object, e As EventArgs) Handles btnFileClear.Click
        '-----------------------------------------------------------------
        '   WEB帳票OPTION ON の時
        '-----------------------------------------------------------------
        If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
            ' WEB帳票は種類によりクリアする時にチェックの有無を変える
            Dim pr_RirekiPDFChk As String = ""
            ' lblFilePath.Tag is expected to hold a string, possibly empty; the extension is taken
            ' from it before it is cleared.
            pr_RirekiPDFChk = System.IO.Path.GetExtension(CStr(lblFilePath.Tag).Trim).ToLower

            '新規以外ならファイルは残さない設定
            If Me.lblMode.Text <> "新規伝票" Then
                ' For an order that is not a new slip and has a file of a listed type, the upload
                ' box stays checked but locked and m_WRFileClearFl is set. In every other case the
                ' box is unchecked and locked.
                If pr_RirekiPDFChk = ".pdf" OrElse _
                   pr_RirekiPDFChk = ".jpeg" OrElse _
                   pr_RirekiPDFChk = ".jpg" OrElse _
                   pr_RirekiPDFChk = ".bmp" OrElse _
                   pr_RirekiPDFChk = ".png" OrElse _
                   pr_RirekiPDFChk = ".csv" OrElse _
                   pr_RirekiPDFChk = ".txt" Then

                    chkDenchoUpload.Checked = True
                    chkDenchoUpload.Enabled = False

                    m_WRFileClearFl = True

                    ' Skips only the checkbox reset; the path is still cleared below.
                    GoTo CLEAR_END

                End If
            End If

            chkDenchoUpload.Checked = False
            chkDenchoUpload.Enabled = False

        End If
CLEAR_END:
        ' Text and Tag are both cleared so the other handlers see no file.
        lblFilePath.Text = ""
        lblFilePath.Tag = ""

        ChangeKosinBtnStateToCanUse()
    End Sub


    ''' <summary>
    ''' Opens the order's attachment. With the web report option on and a report stored for the
    ''' loaded order, it downloads that report; otherwise it passes the path in lblFilePath.Tag to
    ''' Process.Start.
    ''' </summary>
    Private Sub lblFilePath_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblFilePath.LinkClicked

        Dim pr_WRChoboDefaultDir As String = ""
        Dim pr_WRChoboDownDir As String = ""
        Dim pr_ErrDetailMSG As String = ""


        Try

            '-----------------------------------------------------------------
            '   WEB帳票OPTION ON の時
            '-----------------------------------------------------------------
            If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                'Azureへ接続
                If MDL_FK30_WebReport.ConnectToWebReportDB(pr_ErrDetailMSG) <> Com01Def.C_OK Then
                    ' Exit Sub inside Try still runs Finally, so any message the called routine
                    ' left in pr_ErrDetailMSG is shown.
                    Exit Sub
                End If

                '-----------------------------------------------------------------
                '   AZUREよりコンテナRootを選択する（通常参照にて使用）
                '-----------------------------------------------------------------
                'Azure情報取得
                If MDL_FK30_WebReport.GetWRAzureInfo(pr_ErrDetailMSG) <> Com01Def.C_OK Then
                    Exit Sub
                End If

                'WebReport帳票一覧
                Dim pr_WRChoboDsLIst As New DataSet


                '-----------------------------------------------------------------
                '   WEB帳票OPTION ON かつ LINKに帳票がある場合
                '-----------------------------------------------------------------
                If MDL_FK30_WebReport.GetWRChoboInfo("in", "", _
                                                     MDL_FK30_WebReport.m_PgTableInfo.PG_ID, _
                                                     m_JyuOld.JDATA_NO, _
                                                     MDL_FK30_WebReport.m_PgTableInfo.PG_NM, _
                                                     pr_WRChoboDsLIst, _
                                                     pr_ErrDetailMSG, "1", "") <> Com01Def.C_OK Then
                    ' The lookup is keyed by this program's id and the JDATA_NO of the order as it
                    ' was loaded, not as edited.
                    Exit Sub
                End If

                '帳票がある場合
                If pr_WRChoboDsLIst.Tables(0).Rows.Count <> 0 AndAlso CStr(pr_WRChoboDsLIst.Tables(0).Rows(0).Item("CHOBO_ID")).Trim <> "" Then

                    'デフォルト
                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "DownloadDirNm", pr_WRChoboDefaultDir) = Com01Def.C_OK And pr_WRChoboDefaultDir <> "") Then
                        ' The download folder comes from the "DownloadDirNm" key in this form's
                        ' section of the program's ini file. If that read fails or is empty, the
                        ' temporary folder is used.
                        pr_WRChoboDownDir = pr_WRChoboDefaultDir
                    Else
                        pr_WRChoboDownDir = FK01.gstrMyTmpDirNm
                    End If

                    If MDL_FK30_WebReport.DownloadWRChobo("in", "", MDL_FK30_WebReport.m_PgTableInfo.PG_ID, _
                                                           pr_WRChoboDsLIst, _
                                                           pr_WRChoboDownDir, _
                                                           pr_ErrDetailMSG) <> Com01Def.C_OK Then

                        Exit Sub
                    End If
                    ' Saved only after a successful download, so a fallback folder becomes the
                    ' remembered one.
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "DownloadDirNm", pr_WRChoboDownDir)

                Else
                    '-----------------------------------------------------------------
                    '   WEB帳票OPTION ON かつ LINKに帳票がない場合
                    '-----------------------------------------------------------------
                    If CStr(lblFilePath.Tag).Trim <> "" Then
                        ' With no stored report, a locally chosen path is opened instead, if there
                        ' is one.
                        Process.Start(CStr(lblFilePath.Tag).Trim)
                    End If
                End If

            Else
                '-----------------------------------------------------------------
                '   WEB帳票OPTION Off の時
                '-----------------------------------------------------------------
                If CStr(lblFilePath.Tag).Trim <> "" Then

                    ' With the option off, the stored path is opened directly; a blank path does
                    ' nothing.
                    Process.Start(CStr(lblFilePath.Tag).Trim)
                End If
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Overwrites any message a called routine left behind, so only the exception's message
            ' and location are shown.
            pr_ErrDetailMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If pr_ErrDetailMSG <> "" Then
                MessageBox.Show(pr_ErrDetailMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
