' Computes, for one warehouse and item, how much quantity and weight is still open on the
' requirement records in the main grid, reads an item's name and office from the master tables,
' and opens the stock lookup window for one grid record. The two grid-reading methods treat
' spd1_Main as records of m_SpdInfo.DanSuu rows each, and find a field at the record's first row
' plus its offset Dan, in column Retu. All three start with a result code of -255 and keep it on
' any exception, putting the exception text and the method's type and name in the error message.
' Read_M52_HIN can also return 15, and ShowZaikoBox can return 100. ShowZaikoBox builds its grid
' table and exclusion lists with GetMeisaiSirSurHtuZanSur, passes them to FK13.ShowSansyo, and
' shows its own errors, while the other two only return their message.
Option Strict On
Option Explicit On

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    '固有の定数宣言　※必要に応じて追加してください

    '固有の変数宣言　※必要に応じて追加してください

    '在庫から選択された数を探すための所要量計算
    Private Function GetMeisaiHtuZanSur2(ByVal PI_SoukoCd As String, _
                                         ByVal PI_HinCd As String, _
                                         ByVal PI_SUNPOU_1 As Decimal, _
                                         ByVal PI_SUNPOU_2 As Decimal, _
                                         ByVal PI_SUNPOU_3 As Decimal, _
                                         ByVal PI_SUNPOU_4 As Decimal, _
                                         ByVal PI_KjnYmd As String, _
                                         ByRef PO_HtuZanSur As Decimal, _
                                         ByRef PO_HtuZanJur As Decimal, _
                                         ByRef PO_JogaiHtuMeisai As List(Of FK11.gtypFK11JogaiMeisai), _
                                         ByRef PO_ErrMsg As String _
                                         ) As Integer

        ' rc becomes 0 only after the whole scan completes, so an exception anywhere leaves -255
        ' with PO_ErrMsg filled and both totals at 0.
        Dim rc As Integer = -255

        Dim i As Integer
        Dim iReadTo As Integer

        ' Running totals over the matching records; they are copied to the outputs only at the
        ' end.
        Dim decZanSur As Decimal = 0
        Dim decZanJur As Decimal = 0

        Dim typFK11JogaiHtuMeisai As New FK11.gtypFK11JogaiMeisai   '取込済み（更新対象外）所用量明細

        Dim bCanSelect As Boolean                   '選択欄
        Dim iSoukoSeq As Integer                    '倉庫シーケンス
        Dim iDataNo As Integer                      'データ№
        Dim iMeiSeq As Integer                      '明細シーケンス

        Dim enmNyuukaFl As FKDef.genmNyuukaFl
        Dim strSoukoCd As String = ""
        Dim strHinCd As String
        Dim decSunpou_1 As Decimal
        Dim decSunpou_2 As Decimal
        Dim strNyuuSyukoYmd As String
        Dim decNyuukaSur As Decimal
        Dim decNyuukaJur As Decimal
        Dim iFkKesnHenKbn As Integer
        Dim decSyukkaSur As Decimal
        Dim decSyukkaJur As Decimal
        Dim enmSurKanriKbn As FKDef.genmSurKanriKbn = FKDef.genmSurKanriKbn.KanriSur

        Try

            '初期化
            PO_HtuZanSur = 0
            PO_HtuZanJur = 0
            ' The caller must pass an existing list; it is emptied so entries from an earlier call
            ' do not remain.
            PO_JogaiHtuMeisai.Clear()
            PO_ErrMsg = ""

            ' Trimming lets padded input codes still match the grid's cell values in the key check
            ' below.
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            'SPREADのデータ行数を取得する
            iReadTo = (spd1_Main.RowCount - 1)
            ' RowCount - 1 is the last row index; when rows can be added, the trailing blank
            ' record of DanSuu rows is dropped from the scan.
            If m_GamenKyoka.RowAdd = True Then
                '行追加有りの場合には下部に空白行が追加されているので除く
                iReadTo -= m_SpdInfo.DanSuu
            Else
                '追加なし
                '読み込むだけ
            End If

            ' Example: 10 rows, DanSuu 2, row adding on: iReadTo = 9 - 2 = 7, the loop ends at 7 -
            ' 2 + 1 = 6, so i = 0, 2, 4, 6 reads four records covering rows 0 to 7.
            For i = 0 To (iReadTo - m_SpdInfo.DanSuu + 1) Step m_SpdInfo.DanSuu

                ' Every field of the record is read at i plus that field's Dan offset, so i must
                ' stay on a record's first row.
                bCanSelect = SpdComm.GetCellValue_Boolean(spd1_Main, (i + m_SpdInfo.Fld(0).Dan), m_SpdInfo.Fld(0).Retu)
                iSoukoSeq = SpdComm.GetCellValue_Integer(spd1_Main, (i + m_SpdInfo.Fld(40).Dan), m_SpdInfo.Fld(40).Retu)
                iDataNo = SpdComm.GetCellValue_Integer(spd1_Main, (i + m_SpdInfo.Fld(41).Dan), m_SpdInfo.Fld(41).Retu)
                iMeiSeq = SpdComm.GetCellValue_Integer(spd1_Main, (i + m_SpdInfo.Fld(43).Dan), m_SpdInfo.Fld(43).Retu)

                '入荷フラグ
                enmNyuukaFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, (i + m_SpdInfo.Fld(79).Dan), m_SpdInfo.Fld(79).Retu), FKDef.genmNyuukaFl)

                '倉庫コード
                strSoukoCd = SpdComm.GetCellValue_String(spd1_Main, (i + m_SpdInfo.Fld(22).Dan), m_SpdInfo.Fld(22).Retu)

                '品番コード
                strHinCd = SpdComm.GetCellValue_String(spd1_Main, (i + m_SpdInfo.Fld(4).Dan), m_SpdInfo.Fld(4).Retu)

                '数量
                decSunpou_1 = SpdComm.GetCellValue_Decimal(spd1_Main, (i + m_SpdInfo.Fld(20).Dan), m_SpdInfo.Fld(20).Retu)

                '重量
                decSunpou_2 = SpdComm.GetCellValue_Decimal(spd1_Main, (i + m_SpdInfo.Fld(21).Dan), m_SpdInfo.Fld(21).Retu)

                '年月日
                strNyuuSyukoYmd = Replace(SpdComm.GetCellValue_Date(spd1_Main, (i + m_SpdInfo.Fld(60).Dan), m_SpdInfo.Fld(60).Retu), "/", "")   'yyyyMMdd (the cell reads as yyyy/MM/dd)

                '入荷数量
                decNyuukaSur = SpdComm.GetCellValue_Decimal(spd1_Main, (i + m_SpdInfo.Fld(61).Dan), m_SpdInfo.Fld(61).Retu)

                '入荷重量
                decNyuukaJur = SpdComm.GetCellValue_Decimal(spd1_Main, (i + m_SpdInfo.Fld(62).Dan), m_SpdInfo.Fld(62).Retu)

                '確定保留区分
                iFkKesnHenKbn = SpdComm.GetCellValue_Integer(spd1_Main, (i + m_SpdInfo.Fld(55).Dan), m_SpdInfo.Fld(55).Retu)

                '出荷数量
                decSyukkaSur = SpdComm.GetCellValue_Decimal(spd1_Main, (i + m_SpdInfo.Fld(56).Dan), m_SpdInfo.Fld(56).Retu)

                '出荷重量
                decSyukkaJur = SpdComm.GetCellValue_Decimal(spd1_Main, (i + m_SpdInfo.Fld(57).Dan), m_SpdInfo.Fld(57).Retu)

                '数量管理区分
                enmSurKanriKbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, (i + m_SpdInfo.Fld(68).Dan), m_SpdInfo.Fld(68).Retu), FKDef.genmSurKanriKbn)

                '同一キーのレコードを検索
                If strSoukoCd = PI_SoukoCd AndAlso strHinCd = PI_HinCd AndAlso iMeiSeq <> 0 AndAlso strNyuuSyukoYmd >= FK01.gcnnMain.GetSvrTime(True) Then
                    '出庫（指定した年月日以降の発生データ全てが選択対象）
                    If Trim(PI_KjnYmd) = "" OrElse strNyuuSyukoYmd <= PI_KjnYmd Then
                        'OK
                    Else
                        '対象外
                        Continue For
                    End If
                Else
                    ' Skips records whose warehouse or item differ from the inputs, whose detail
                    ' sequence is 0, or whose yyyyMMdd date sorts before the server time string. A
                    ' matching record is also skipped when PI_KjnYmd is given and the date is
                    ' after it; a blank PI_KjnYmd accepts every later date.
                    Continue For
                End If

                ' A selected record counts only when its warehouse sequence is nonzero; a selected
                ' record with sequence 0 is neither excluded nor added to the totals.
                If bCanSelect Then
                    '他の単票画面で選択中かどうか
                    If iSoukoSeq <> 0 Then
                        '選択中
                        '更新対象外の所要量として追加
                        typFK11JogaiHtuMeisai.Initialize()
                        typFK11JogaiHtuMeisai.DATA_NO = iDataNo
                        typFK11JogaiHtuMeisai.MEI_SEQ = iMeiSeq
                        PO_JogaiHtuMeisai.Add(typFK11JogaiHtuMeisai)

                        ' Here the received flag from the cell is replaced. With a positive
                        ' pending class it is derived from shipped versus received, using weight
                        ' for weight-managed items and quantity otherwise; with 0 or less it is
                        ' set to Mi.
                        If iFkKesnHenKbn > 0 Then
                            '入庫計上済み（取消は発生しない）
                            '引数で指定する確定保留区分処理
                            If enmSurKanriKbn = FKDef.genmSurKanriKbn.KanriJur Then
                                '重量管理品
                                If decSyukkaJur >= decNyuukaJur Then
                                    ' Shipped weight at or above received weight means fully
                                    ' received, so this record adds nothing to the totals.
                                    enmNyuukaFl = FKDef.genmNyuukaFl.All
                                Else
                                    enmNyuukaFl = FKDef.genmNyuukaFl.Itibu
                                End If
                            Else
                                '数量管理品
                                If decSyukkaSur >= decNyuukaSur Then
                                    ' Example: received 10, shipped 10 gives All; received 10,
                                    ' shipped 4 gives Itibu.
                                    enmNyuukaFl = FKDef.genmNyuukaFl.All
                                Else
                                    enmNyuukaFl = FKDef.genmNyuukaFl.Itibu
                                End If
                            End If
                        Else
                            '引数の確定保留区分処理＝未入庫とする 2016/03/04
                            enmNyuukaFl = FKDef.genmNyuukaFl.Mi
                        End If
                        ' Example: received 10/25.0, shipped 4/10.0 with Itibu adds 6 to the
                        ' quantity total and 15.0 to the weight total. Both totals grow whatever
                        ' the management class; the class only picks which pair decides the flag.
                        If enmNyuukaFl <> FKDef.genmNyuukaFl.All Then
                            '入庫済み全て以外は所要量を残っている分として扱う
                            decZanSur += decNyuukaSur - decSyukkaSur
                            decZanJur += decNyuukaJur - decSyukkaJur
                        End If
                    End If
                Else
                    '選択していない行は仕入データの取込を行った行
                    '更新対象外の所要量として追加
                    typFK11JogaiHtuMeisai.Initialize()
                    ' Every unselected matching record is added to the exclusion list, keyed by
                    ' data number and detail sequence.
                    typFK11JogaiHtuMeisai.DATA_NO = iDataNo
                    typFK11JogaiHtuMeisai.MEI_SEQ = iMeiSeq
                    PO_JogaiHtuMeisai.Add(typFK11JogaiHtuMeisai)

                    ' Unlike the selected branch, the flag read from the cell is used as is. The
                    ' record's own quantity and weight are also taken off. Example: received 10,
                    ' cell quantity 3, shipped 4 adds 3.
                    If enmNyuukaFl <> FKDef.genmNyuukaFl.All Then
                        '入庫済み全て以外は所要量を残っている分として扱う
                        decZanSur += decNyuukaSur - (decSunpou_1 + decSyukkaSur)
                        decZanJur += decNyuukaJur - (decSunpou_2 + decSyukkaJur)
                    End If
                End If
            Next

            ' Totals can be negative when shipped plus entered amounts exceed received.
            PO_HtuZanSur = decZanSur
            PO_HtuZanJur = decZanJur

            rc = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this type and
            ' function.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

        Return rc
    End Function

    '商品マスタ・事業所マスタ読み込み
    Private Function Read_M52_HIN(ByVal PI_HinCd As String, _
                                  ByRef PO_HinNm1 As String, _
                                  ByRef PO_JigyouCd As String, _
                                  ByRef PO_JigyouRm As String, _
                                  ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 when the query result is neither Ok nor Inv, or when an exception occurs.
        Dim rc As Integer = -255
        Dim com01Err As Com01Def.Com01Err
        Dim strSQL As String

        Dim dstTemp As DataSet = Nothing

        Dim r As DataRow

        Try

            ' Outputs are blanked first, so every failure path returns empty strings.
            PO_ErrMsg = ""
            PO_HinNm1 = ""
            PO_JigyouCd = ""
            PO_JigyouRm = ""

            PI_HinCd = Trim(PI_HinCd)

            strSQL = ""
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " M52.HIN_NM, M52.JIGYOU_CD, "
            strSQL = strSQL & " ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " M52_HIN AS M52 "
            ' The LEFT JOIN still returns an item whose office has no M20 row; ISNULL then yields
            ' a blank JIGYOU_RM.
            strSQL = strSQL & " LEFT JOIN M20_JIGYOUSYO AS M20 ON "
            strSQL = strSQL & "  (M52.KAISYA_CD = M20.KAISYA_CD AND "
            strSQL = strSQL & "   M52.JIGYOU_CD = M20.JIGYOU_CD) "
            strSQL = strSQL & "WHERE "
            ' Single quotes are doubled so the code stays one SQL string literal.
            strSQL = strSQL & " M52.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            ' Only the item for the current company FK01.gstrKaiCd is looked up.
            strSQL = strSQL & " M52.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            dstTemp = New DataSet
            com01Err = FK01.gcnnMain.ExecuteAdapter(strSQL, dstTemp, "")
            Select Case com01Err
                Case Com01Def.Com01Err.Ok
                    ' Only the first row is read.
                    r = dstTemp.Tables(0).Rows(0)

                    PO_HinNm1 = CStr(r.Item("HIN_NM")).Trim
                    PO_JigyouCd = CStr(r.Item("JIGYOU_CD")).Trim
                    PO_JigyouRm = CStr(r.Item("JIGYOU_RM")).Trim

                    r = Nothing

                    rc = 0

                Case Com01Def.Com01Err.Inv
                    ' Inv gives 15 with no message, so the caller decides what to show.
                    rc = 15
                Case Else
                    ' Any other result leaves rc at -255 with this message.
                    PO_ErrMsg = "商品マスタ、事業所マスタの読み込みに失敗しました。"
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        Finally
            ' Errors while disposing are swallowed, so they cannot replace rc or the message set
            ' above.
            Try
                If dstTemp IsNot Nothing Then
                    dstTemp.Dispose()
                    dstTemp = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return rc

    End Function

    ''' <summary>
    ''' Returns 0 with PO_SelSouko filled after a normal selection, 100 with it cleared when
    ''' ShowSansyo returns 100, and -255 with it cleared otherwise. PI_FirstRow must be the record's
    ''' first row, because field offsets are added to it.
    ''' </summary>
    Private Function ShowZaikoBox(ByVal PI_FirstRow As Integer, ByVal PI_CanSelect As Boolean, _
                                  ByRef PO_SelSouko As FK13.gtypFK13SelData) As Integer

        Dim rc As Integer = -255
        Dim fk13rc As Integer

        Dim strErrMsg As String = ""

        Dim strHinCd As String = ""
        Dim strSoukoCd As String = ""
        Dim strHinJigyouCd As String = ""
        Dim enmSurKanriKbn As FKDef.genmSurKanriKbn = FKDef.genmSurKanriKbn.KanriSur

        Dim typFK13Arg As New FK13.gtypFK13ZaikoArg

        Dim decSunpou_1 As Decimal
        Dim decSunpou_2 As Decimal
        Dim decSunpou_3 As Decimal
        Dim decSunpou_4 As Decimal

        Dim iCh_DataNo As Integer = 0

        Dim dtMainSpd As New DataTable
        Dim lstJogaiHtuMeisai As New List(Of FK13.gtypFK13JogaiMeisai)
        Dim lstJogaiSouHtuMeisai As New List(Of FK13.gtypFK13JogaiMeisai)

        Try

            '初期化
            PO_SelSouko.Initialize()

            ' Item, office, warehouse, management class and the four dimensions all come from the
            ' record at PI_FirstRow.
            strHinCd = SpdComm.GetCellValue_String(spd1_Main, (PI_FirstRow + m_SpdInfo.Fld(4).Dan), m_SpdInfo.Fld(4).Retu)

            '「Sheet1」クリア時に退避した事業所CDを設定する
            strHinJigyouCd = SpdComm.GetCellValue_String(spd1_Main, (PI_FirstRow + m_SpdInfo.Fld(65).Dan), m_SpdInfo.Fld(65).Retu)

            ' The warehouse is both the lookup filter and the initial selection in the window.
            strSoukoCd = SpdComm.GetCellValue_String(spd1_Main, (PI_FirstRow + m_SpdInfo.Fld(22).Dan), m_SpdInfo.Fld(22).Retu)

            enmSurKanriKbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, (PI_FirstRow + m_SpdInfo.Fld(68).Dan), m_SpdInfo.Fld(68).Retu), FKDef.genmSurKanriKbn)

            decSunpou_1 = SpdComm.GetCellValue_Decimal(spd1_Main, (PI_FirstRow + m_SpdInfo.Fld(7).Dan), m_SpdInfo.Fld(7).Retu)

            decSunpou_2 = SpdComm.GetCellValue_Decimal(spd1_Main, (PI_FirstRow + m_SpdInfo.Fld(10).Dan), m_SpdInfo.Fld(10).Retu)

            decSunpou_3 = SpdComm.GetCellValue_Decimal(spd1_Main, (PI_FirstRow + m_SpdInfo.Fld(13).Dan), m_SpdInfo.Fld(13).Retu)

            decSunpou_4 = SpdComm.GetCellValue_Decimal(spd1_Main, (PI_FirstRow + m_SpdInfo.Fld(16).Dan), m_SpdInfo.Fld(16).Retu)

            '除外データ№を設定
            Select Case m_Mode
                ' In both add modes, the exclusion data number stays 0.
                Case MyMode.Add_1, MyMode.Add_2
                    '何もしない
                Case Else
                    ' In every other mode, the old record's DATA_NO is passed below as both
                    ' JogaiDATA_NO and JogaiSirDATA_NO.
                    iCh_DataNo = m_SirOld.DATA_NO
            End Select

            'sheet1のデータをデータテーブルに変換する
            dtMainSpd = Nothing
            ' Fills the grid table and both exclusion lists. A negative result exits with rc -255,
            ' and any message it set is shown in Finally.
            fk13rc = GetMeisaiSirSurHtuZanSur(strSoukoCd, strHinCd, dtMainSpd, _
                                              lstJogaiHtuMeisai, lstJogaiSouHtuMeisai, _
                                              strErrMsg)
            If fk13rc < 0 Then Exit Try

            '在庫参照引数設定
            typFK13Arg.HIN_CD = strHinCd
            typFK13Arg.Hin_JIGYOU_CD = strHinJigyouCd
            typFK13Arg.SOUKO_CD = strSoukoCd
            typFK13Arg.SUNPOU_1 = decSunpou_1
            typFK13Arg.SUNPOU_2 = decSunpou_2
            typFK13Arg.SUNPOU_3 = decSunpou_3
            typFK13Arg.SUNPOU_4 = decSunpou_4
            typFK13Arg.KIJUN_YMD = m_KjnDate.ZaikoKjnYmd
            typFK13Arg.JogaiDEN_BNR_CD = "1"
            typFK13Arg.JogaiDATA_NO = iCh_DataNo
            typFK13Arg.JogaiHtuDATA_NO = 0
            typFK13Arg.JogaiSirDATA_NO = iCh_DataNo
            typFK13Arg.JogaiJyuDATA_NO = 0
            typFK13Arg.JogaiUriDATA_NO = 0
            typFK13Arg.Hin_SUR_KANRI_KBN = enmSurKanriKbn
            typFK13Arg.CanSelect = PI_CanSelect
            typFK13Arg.InitSel_SOUKO_CD = strSoukoCd
            typFK13Arg.dtMainSpdInfo = dtMainSpd
            typFK13Arg.lstJogaiHtuMeisai = lstJogaiHtuMeisai
            typFK13Arg.lstJogaiSouHtuMeisai = lstJogaiSouHtuMeisai

            ' The window writes the chosen warehouse into PO_SelSouko.
            fk13rc = FK13.ShowSansyo(Me, typFK13Arg, PO_SelSouko)

            Select Case fk13rc
                Case 0
                    '正常終了
                Case 100
                    ' 100 is passed through to the caller, with the selection cleared.
                    rc = 100
                    PO_SelSouko.Initialize()
                    Exit Try
                Case Else
                    ' Any other nonzero result clears the selection and returns -255 without a
                    ' message box.
                    PO_SelSouko.Initialize()
                    Exit Try
            End Select

            rc = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        Finally
            ' Shows errors from the grid helper or an exception; the window's own failures set no
            ' message here.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' rc is 0 only after ShowSansyo returned 0.
        Return rc

    End Function

End Class
