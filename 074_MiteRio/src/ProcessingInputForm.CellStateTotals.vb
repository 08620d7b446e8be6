' Keeps the main spreadsheet's per-record edit locks and its footer totals in step with what the
' cells hold. Each logical record spans m_SpdInfo.DanSuu sheet rows, and every field is read or
' written at the record's first row plus that field's Dan offset, in column Retu.
' SpdSetCellState_OneLine locks or unlocks one record's cells from that record's own values.
' SpdReNumber writes visible record numbers into the row header. RefreshTotal recounts the
' non-deleted records and shows sums taken from K13 records. SpdInput_On_Genka takes a record's
' first row and normally passes it on to RefreshTotal, which clears that record through
' ZeroClearWhenOverFlow when the total goes out of range.
Option Explicit On
Option Strict On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    '===========================================@@@Win/Frm/ProcessingInputForm.vb=====

    '------------------------------------------------------------------------------------
    '   メンバー変数定義
    '------------------------------------------------------------------------------------

    '-------------------------------------


    '画面レベルでの権限
    '合計データ

    '--------------------------------------------------------------
    'スプレッド単価入力のとき、計算に必要な項目を取得してメンバー変数に格納する。
    Private Sub SpdInput_On_Genka(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True) '2014/07/24
        Dim strKojyo_cd As String '2010/1/29
        Dim strHatyu_Su As Decimal

        Dim strErrFncName As String = ""

        Try

            '材料発注の現在行の情報を取得する
            '2010/1/29
            With m_SpdInfo.Fld(30)
                ' Field 30 holds the processing code that decides whether the K14 recalculation
                ' runs; like every read here, it is taken at PI_FirstRow plus the field's Dan
                ' offset.
                strKojyo_cd = SpdComm.GetCellValue_String(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(25)
                strHatyu_Su = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With
            '42.    START 20190410
            If strKojyo_cd = "K14" Then
                ' Only an exact match on "K14" triggers this; the code is compared as
                ' GetCellValue_String returns it, with no trimming in this method.
                RefreshScrapJur_Genka()
            End If
            '42.    END

            If PI_RefreshTotal Then RefreshTotal(PI_FirstRow)

            ' Exit Sub still passes through Finally, but strErrFncName is empty on this path, so
            ' no warning is shown.
            Exit Sub

        Catch ex As Exception

            ' Frame 0 of a fresh StackTrace is the current method, so the message carries the
            ' exception text plus this class and method name; building it here and showing it from
            ' Finally gives exactly one warning per failure.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrFncName = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If Not strErrFncName = "" Then
                MessageBox.Show(strErrFncName, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    '各行の書式・入力可不可を設定する

    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)
        ' PI_FirstRow must be the first sheet row of a record, because every cell below is
        ' addressed as PI_FirstRow plus a field's Dan offset.
        Dim strErrFncName As String = ""
        Try
            Dim strKojyo_cd As String
            Dim intLockflag As Integer
            Dim intKanren_No As Integer
            Dim strSeq As String
            Dim intSyori_Fl As Integer
            Dim strSouko_Cd As String


            '2015/08/26 ＡＤＤ　START
            Dim intJyoutai_Fl As FKDef.genmLotFl
            ' These five values, from fields 45, 47, 44, 46 and 48, feed one lock rule used for
            ' several cells below: such a cell is editable only when the code is K14 or all five
            ' are zero.
            Dim intBefore_HIkiate_Sct_Fl As Integer '0:1:2:3:4
            Dim intBefore_KeisyaUse_Sct_Fl As Integer '0:1
            Dim intBefore_LotHIkiate_Su As Integer 'LOT引当数
            Dim intBefore_KeisyaUse_Su As Integer '計算使用数
            Dim intBefore_ZaiKeep_Su As Integer '資材KEEP数
            '2015/08/26 ＡＤＤ　END

            '関連行ＮＯ                                          2015/08/26 ＡＤＤ
            intKanren_No = SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(29).Dan, m_SpdInfo.Fld(29).Retu)
            '加工コード
            strKojyo_cd = SpdComm.GetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu)
            'SEQ
            strSeq = SpdComm.GetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
            intSyori_Fl = SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(32).Dan, m_SpdInfo.Fld(32).Retu)
            '倉庫(KEEP用)
            strSouko_Cd = SpdComm.GetCellValue_String(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu)

            'Lot表示フラグ
            intLockflag = SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu)
            ' The Lot display flag is cast to FKDef.genmLotFl so it can be compared with
            ' genmLotFl.LOT when deciding whether field 2 may be edited.
            intJyoutai_Fl = CType(intLockflag, FKDef.genmLotFl)


            '2015/08/26 ＡＤＤ
            intBefore_HIkiate_Sct_Fl = SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(45).Dan, m_SpdInfo.Fld(45).Retu)
            '2015/08/26 ＡＤＤ
            intBefore_KeisyaUse_Sct_Fl = SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(47).Dan, m_SpdInfo.Fld(47).Retu)
            'LOT引当数                                           2015/08/26 ＡＤＤ
            intBefore_LotHIkiate_Su = SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(44).Dan, m_SpdInfo.Fld(44).Retu)
            '計算使用数                                          2015/08/26 ＡＤＤ
            intBefore_KeisyaUse_Su = SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(46).Dan, m_SpdInfo.Fld(46).Retu)
            '資材KEEP数                                          2015/08/26 ＡＤＤ
            intBefore_ZaiKeep_Su = SpdComm.GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu)


            'ロットデータ
            SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu, True)

            '2015/08/26 ＭＯＤ　START
            SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, strKojyo_cd = "K14" Or intBefore_HIkiate_Sct_Fl = 0 And intBefore_KeisyaUse_Sct_Fl = 0 And intBefore_LotHIkiate_Su = 0 And intBefore_KeisyaUse_Su = 0 And intBefore_ZaiKeep_Su = 0)
            '2015/08/26 ＭＯＤ　END

            '発注先for単価入力でない場合
            '2015/01/23 ↓↓↓
            If Trim(strSeq) = "" Then
                '2015/01/23 ↑↓↓
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu, True)
                ' With a blank SEQ, field 4 is reopened unconditionally, overriding the lock rule
                ' applied to it just above. Because And binds tighter than Or in VB, that rule
                ' reads K14 Or (all five values zero); for example, a K12 record with a KEEP
                ' quantity of 3 would otherwise stay locked.
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, True) 'SEQ
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, True) '工事番号
                ' A record without SEQ keeps only fields 1, 4, 5 and 2 editable, besides field 26
                ' opened above; its descriptive and quantity columns are locked from here down.
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(6).Dan, m_SpdInfo.Fld(6).Retu, False) '回路記号１
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu, False) '回路記号２
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, False) '回路記号
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, False) '回路名称
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, False) '所要数量単位
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, False) '屋外屋内区分
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu, False) '電設区分
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, False) '前行結合区分
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu, False) '後行結合区分
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu, False) '管理符号１
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, False) '管理符号２
                ' Field 18 is touched only when warehouse use is enabled (gunyUSE_SOUKO is Ari);
                ' otherwise its current editability is left as it is.
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, False) '倉庫(KEEP用) 2010/1/13
                End If

                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, True) '理由

                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, False) '実績数量
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu, False) '機能点
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, False) '実績重量
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu, False) '単価
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, False) '発注年月日
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, False) '発注数量
                ' The C_ZAIFIELD_COLS column is locked together with the other quantity and date
                ' columns for SEQ-less records.
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(C_ZAIFIELD_COLS).Dan, m_SpdInfo.Fld(C_ZAIFIELD_COLS).Retu, False) '倉庫
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu, False) 'メーカ発注年月日
            Else
                '-------------
                '資材加工(ｺｰﾄﾞで全て編集可にできない欄)
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu, strKojyo_cd = "K14" Or intBefore_HIkiate_Sct_Fl = 0 And intBefore_KeisyaUse_Sct_Fl = 0 And intBefore_LotHIkiate_Su = 0 And intBefore_KeisyaUse_Su = 0 And intBefore_ZaiKeep_Su = 0)
                ' In this branch the record has a SEQ. Field 1 follows the lock rule above, while
                ' these descriptive columns are opened without any condition.
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, True) '工事番号

                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, True) '回路記号
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, True) '回路名称1
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, True) '所要数量単位
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, True) '屋外屋内区分
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu, True) '電設区分
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, True) '前行結合区分
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu, True) '後行結合区分
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu, True) '管理符号１
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, True) '管理符号２
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(6).Dan, m_SpdInfo.Fld(6).Retu, True) '回路記号１     2015/08/26 ＡＤＤ
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu, True) '回路記号２     2015/08/26 ＡＤＤ
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(C_ZAIFIELD_COLS).Dan, m_SpdInfo.Fld(C_ZAIFIELD_COLS).Retu, True) '倉庫 2010/1/13

                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, True) '実績数量
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu, True) '機能点
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, True) '実績重量
                ' The unit price in field 22 is locked while radKakouFl_Jisseki is checked and
                ' editable otherwise; the option is read when this method runs, so a record
                ' reflects the option as it stood at its last pass here.
                If radKakouFl_Jisseki.Checked Then
                    SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu, False) '単価
                Else
                    SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu, True) '単価
                End If
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, True) '発注年月日  2010/06/06Ａ
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, True) '発注数量

                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    ' With warehouse use enabled, field 18 follows the same lock rule as fields 1
                    ' and 4, not the plain True given to the other columns in this branch.
                    SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, strKojyo_cd = "K14" Or intBefore_HIkiate_Sct_Fl = 0 And intBefore_KeisyaUse_Sct_Fl = 0 And intBefore_LotHIkiate_Su = 0 And intBefore_KeisyaUse_Su = 0 And intBefore_ZaiKeep_Su = 0)
                End If
                ' Field 2 needs both the LOT state and the lock rule. AndAlso skips the rule when
                ' the state is not LOT, and the inner parentheses keep the Or from escaping the
                ' AndAlso.
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, intJyoutai_Fl = FKDef.genmLotFl.LOT AndAlso (strKojyo_cd = "K14" Or intBefore_HIkiate_Sct_Fl = 0 And intBefore_KeisyaUse_Sct_Fl = 0 And intBefore_LotHIkiate_Su = 0 And intBefore_KeisyaUse_Su = 0 And intBefore_ZaiKeep_Su = 0)) '理由
                ' Field 27 is editable only for code K13 while FK01.gkinoMAC_USE_JYUNO is set; any
                ' other code locks it even when the flag is on.
                SpdComm.SetCellState_Editable(Me.spd1_Main, PI_FirstRow + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu, strKojyo_cd = "K13" And FK01.gkinoMAC_USE_JYUNO) '純総重量
            End If

        Catch ex As Exception

            ' The same report pattern as above: the current method's name is attached to the
            ' message, which Finally shows once.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrFncName = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If Not strErrFncName = "" Then
                MessageBox.Show(strErrFncName, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Sub


    '--------------------------------------------------------------
    '行ＩＤ再採番処理
    Private Sub SpdReNumber()
        Dim strErrFncName As String = ""
        Dim iCnt As Integer
        Dim iCnt2 As Integer
        Dim intNo As Integer = 0

        Try

            ' iCnt starts as the last sheet row index. When row adding is allowed, the final
            ' DanSuu rows form a trailing entry block and are left out of the count.
            iCnt = Me.spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then iCnt = iCnt - m_SpdInfo.DanSuu  'add
            With m_SpdInfo
                ' Each step lands on the first row of one record. Example: RowCount 8, DanSuu 2
                ' and RowAdd true give iCnt 5 and a loop bound of 4, so rows 0, 2 and 4 are
                ' numbered and rows 6-7 are skipped.
                For iCnt2 = 0 To iCnt - .DanSuu + 1 Step .DanSuu
                    ' Field 0 is the deletion flag. Deleted records get an empty header and do not
                    ' advance intNo, so the visible numbers stay consecutive; deleting the second
                    ' of three records shows 1, blank, 2.
                    If SpdComm.GetCellValue_Boolean(Me.spd1_Main, iCnt2 + .Fld(0).Dan, .Fld(0).Retu) Then '削除されている行にはNo.を表示しない
                        Me.spd1_Main.RowHeader.Cells(iCnt2, 0).Value = ""
                    Else
                        intNo = intNo + 1
                        ' The number goes only into header column 0 of the record's first row; the
                        ' record's other rows keep whatever header they had.
                        Me.spd1_Main.RowHeader.Cells(iCnt2, 0).Value = intNo
                    End If
                Next
            End With

            Exit Sub

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrFncName = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If Not strErrFncName = "" Then
                MessageBox.Show(strErrFncName, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    '--------------------------------------------------------------
    '行ＩＤ再採番はせず、表示内容のみを再表示する
    '合計を表示ScreenUpdate()
    'Returns Cell ValueParseError or Ok
    Private Function RefreshTotal(Optional ByVal PI_FirstRow As Integer = -1) As Integer
        ' The status stays -255 only if an unexpected exception skips both assignments below.
        ' Otherwise 0 means the total is in range and -100 means it was too large.
        Dim intStatus As Integer = -255

        Dim strErrFncName As String = ""

        Try
            Dim iCnt As Integer
            Dim iCnt2 As Integer
            Dim strKyoutuu_KesanKbn As String
            Dim blnSakujyo As Boolean

            Dim BlnLimit As Boolean

            '2018/09/04//-----------
            Dim decTnk As Decimal
            Dim decJskSuu As Decimal
            '-----------------------

            '集計初期値
            m_BdTotal.Initialize()


            iCnt = Me.spd1_Main.RowCount - 1

            ' The trailing entry block is left out the same way as in SpdReNumber, so it is
            ' neither counted nor summed.
            If m_GamenKyoka.RowAdd Then iCnt = iCnt - m_SpdInfo.DanSuu  'add


            With m_SpdInfo

                ' The loop walks records by their first row, exactly as SpdReNumber does, and
                ' skips records flagged as deleted in field 0.
                For iCnt2 = 0 To iCnt - .DanSuu + 1 Step .DanSuu

                    blnSakujyo = SpdComm.GetCellValue_Boolean(Me.spd1_Main, iCnt2 + .Fld(0).Dan, .Fld(0).Retu)
                    ' The K13 test below reads the same field 30 code that SpdInput_On_Genka
                    ' checks for K14.
                    strKyoutuu_KesanKbn = SpdComm.GetCellValue_String(Me.spd1_Main, iCnt2 + .Fld(30).Dan, .Fld(30).Retu)

                    If blnSakujyo Then
                        '削除対象。集計してはならない。
                    Else
                        '2018/09/04------------------------------------
                        decTnk = SpdComm.GetCellValue_Decimal(Me.spd1_Main, iCnt2 + .Fld(20).Dan, .Fld(20).Retu)
                        ' LineCnt counts every non-deleted record whatever its code, while INSU
                        ' and JUR add fields 20 and 21 from K13 records only. For example, records
                        ' K13 (5, 2.5), K14 (9, 1) and K13 (3, 0.5) give LineCnt 3, INSU 8 and JUR
                        ' 3.
                        decJskSuu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, iCnt2 + .Fld(21).Dan, .Fld(21).Retu)
                        '----------------------------------------------

                        '行数カウント
                        m_BdTotal.LineCnt += 1


                        '加工コードがK13の場合、合計に入れる
                        If strKyoutuu_KesanKbn = "K13" Then
                            '2018/09/04------------------------------------------------
                            m_BdTotal.INSU += decTnk
                            m_BdTotal.JUR += decJskSuu
                            '----------------------------------------------------------
                        End If


                    End If


                Next

            End With

            With m_BdTotal
                ' The labels are written before the range check. An out-of-range sum is therefore
                ' on screen until the recount after clearing replaces it, or it stays there when
                ' no row was given.
                SetNumericLabelText(Me.lblTotal_MeiInsu, .INSU, FK01.gstrFmtSurSyosuDisp)
                SetNumericLabelText(Me.lblTotal_MeiJur, .JUR, FK01.gstrFmtJurSyosuDisp)

            End With

            BlnLimit = True

            With m_BdTotal
                ' Only INSU is range-checked, and both bounds are inclusive: 9999999 passes, while
                ' 10000000 leaves BlnLimit True and yields status -100.
                If -9999999 <= .INSU AndAlso .INSU <= 9999999 Then
                    BlnLimit = False
                End If
            End With


            If BlnLimit = True Then
                intStatus = -100
            Else
                intStatus = 0
            End If

        Catch ex As System.OverflowException
            ' A Decimal overflow while summing lands here and is treated the same as an
            ' out-of-range total.
            intStatus = -100

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrFncName = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' On -100 the too-large message replaces any other text. When a row was given, that
            ' record's numeric fields are zeroed and the totals are rebuilt by a call with the
            ' default -1, which cannot clear again, so the recursion stops after one level; if the
            ' sum is still too large, that inner call shows its warning first.
            If intStatus = -100 Then
                strErrFncName = "入力した数値が大きすぎます。"
                If PI_FirstRow > -1 Then
                    Call ZeroClearWhenOverFlow(PI_FirstRow)
                    RefreshTotal()
                End If
            End If
            If Not strErrFncName = "" Then
                MessageBox.Show(strErrFncName, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' A caller that passed a row still gets -100 after the row was cleared, even if the
        ' recount came back in range.
        Return intStatus

    End Function

    ''' <summary>
    ''' Zeroes fields 20, 21, 24, 25 and C_ZAIFIELD_COLS of the record at PI_FirstRow. Fields 20 and
    ''' 21 are the ones RefreshTotal sums, which lets the recount fall back into range. The method
    ''' has no handler of its own, and it is called from a Finally block, so any exception here
    ''' leaves RefreshTotal uncaught.
    ''' </summary>
    Private Sub ZeroClearWhenOverFlow(ByVal PI_FirstRow As Integer)

        With m_SpdInfo
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, 0, False)

            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, 0, False)

            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(C_ZAIFIELD_COLS).Dan, .Fld(C_ZAIFIELD_COLS).Retu, 0, False)

        End With

    End Sub

End Class
