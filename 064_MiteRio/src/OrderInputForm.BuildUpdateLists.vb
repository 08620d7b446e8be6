' Prepares the order slip held in m_JyuNew for saving and then saves it on a background thread.
' UpdateBdList does four things: it folds each tax rate's rounding remainder into the detail rows,
' numbers new rows, and refreshes the stock-allocation entries and the purchase-order and supplier
' lists. It then appends consumption-tax lines and marks stale ones for deletion.
' ReadZaikoHikiateToList turns the allocation entries and the detail rows into HikiateZaiko
' records and compares them with m_JyuOld, marking each one add, update or delete. It relies on
' the sequence numbers that UpdateBdList copies into the allocation entries. bgwKousin_DoWork
' performs the insert, update or delete chosen in m_BgKousin and, when web reporting is on and the
' save returned zero, registers or removes the electronic ledger entry.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "定数"
    '------------------------
    '   定数定義
    '------------------------
    '画面名称

    Private Const C_URI_DENPYOUZEI_HINMEI As String = "消費税"

#End Region

#Region "モジュール変数"
    '------------------------
    '表示・集計中の伝票に対する情報.

    '------------------------
    '   バックグラウンド表示・更新用列挙型

    '消費税商品コード
    '以下は在庫引当情報の一時保存

#End Region

#Region "画面項目"
    '------------------------
    '   画面項目定義
    '------------------------
#End Region

#Region "初期処理"
    '********************************************************************************
    '　機能：登録用の受注明細（明細連番、消費税明細、同時発注情報）を整える関数
    '　引数：(O)エラーメッセージ
    '　戻値：0:正常、0以外:異常
    '********************************************************************************
    Private Function UpdateBdList(ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless every step completes, so an Exit Try after a failed purchase-order
        ' lookup or any caught exception returns it, with PO_ErrMsg describing the failure.
        Dim RtnCode As Integer = -255
        Dim SeekRtn As Integer
        Dim MeiSeq As Integer
        Dim i As Integer
        Dim SearchCnt As Integer
        Dim chkFl As Boolean
        Dim TmpBd As CLS_D06_Jyu.gtypJyuBd = Nothing
        '初期化
        Dim strCode As String = ""
        ' Line number for the first consumption-tax line; later tax lines count up from it, and
        ' ReadZaikoHikiateToList uses the same value to leave tax lines out of stock allocation.
        Dim nextLineNo As Integer = FK01.gunyTAX_LAST_LINE_NO
        Dim ZaikoHikiateInfo As MDL_Main.typZaikoHikiateInfo_Meisai = Nothing

        Try
            ' Both arrays restart with one element whose slot 0 is never filled; the searches
            ' below begin at index 1, and each append uses the current Length as the new index, so
            ' the first real entry lands at index 1.
            ReDim _sameSlipSuppliers(0)
            ReDim m_DoujiEditHtu(0)
            PO_ErrMsg = ""

            '明細連番の採番開始値を設定する.
            If m_Mode = MyMode.Add2 Then
                ' New slips number details from 1; otherwise numbering continues after the highest
                ' sequence already saved, so saved numbers are not reused. Example: with
                ' Max_JMEI_SEQ 5, two new rows get 6 and 7.
                MeiSeq = 0
            Else
                MeiSeq = m_JyuOld.Max_JMEI_SEQ
            End If

            '消費税計算
            CalcDenpyoZei(True)
            ' Only these three slip-level tax modes apply the rounding remainder HasuuZei from
            ' g_TotalByZeirit. For each rate group it goes to the first non-deleted row with the
            ' same KAZEI_CD and ZEIRIT, and Exit For keeps it from being added to a second row.
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto Or m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Or m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then

                If MDL_Main.g_TotalByZeirit.Count > 0 Then
                    For i = 0 To MDL_Main.g_TotalByZeirit.Count - 1
                        For SearchCnt = 0 To m_JyuNew.Bd.Count - 1
                            If m_JyuNew.Bd(SearchCnt).DelChk = False Then
                                '取得した消費税のコードと、入力されている消費税のコードが一致した場合、金額格納
                                TmpBd = m_JyuNew.Bd(SearchCnt)
                                If MDL_Main.g_TotalByZeirit(i).KAZEI_CD = TmpBd.KAZEI_CD AndAlso MDL_Main.g_TotalByZeirit(i).ZEIRIT = TmpBd.ZEIRIT Then
                                    ' Under DenUti the remainder moves from ZEIOFF into ZEI, so
                                    ' ZEIOFF + ZEI stays the same. Example: ZEIOFF 1000, ZEI 100
                                    ' and HasuuZei 2 give 998 and 102, still 1100 in total.
                                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                        '一括の場合は、ZEIOFFを更新用端数調整し、ZEIOFFに定額消費税を加算する
                                        TmpBd.ZEIOFF -= MDL_Main.g_TotalByZeirit(i).HasuuZei
                                        TmpBd.ZEI += MDL_Main.g_TotalByZeirit(i).HasuuZei
                                        TmpBd.IKKATUZEI = MDL_Main.g_TotalByZeirit(i).IKKATUZEI
                                    Else
                                        '一括以外の場合は、定額消費税をZEIに加算する
                                        TmpBd.ZEI += MDL_Main.g_TotalByZeirit(i).HasuuZei
                                    End If
                                    ' The row is edited as a copy in TmpBd, so it has to be stored
                                    ' back for the change to reach m_JyuNew.Bd; the same
                                    ' copy-and-store pattern recurs below.
                                    m_JyuNew.Bd(SearchCnt) = TmpBd
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                End If

            End If

            ' Walks every row, deleted ones included. Sequence numbering touches only live rows,
            ' but allocation entries and purchase-order lookups are refreshed for deleted rows as
            ' well.
            For SearchCnt = 0 To m_JyuNew.Bd.Count - 1
                '行が削除されていなかった場合のみ。
                If m_JyuNew.Bd(SearchCnt).DelChk = False Then
                    TmpBd = m_JyuNew.Bd(SearchCnt)

                    '枝番が無ければ設定
                    If TmpBd.JMEI_SEQ = 0 Then
                        ' Rows already saved keep their JMEI_SEQ; only rows still at 0 take the
                        ' next number, in list order.
                        MeiSeq = MeiSeq + 1
                        TmpBd.JMEI_SEQ = MeiSeq
                    End If
                    m_JyuNew.Bd(SearchCnt) = TmpBd
                End If

                ' Reset so that no field from the previous row's allocation entry carries into
                ' this one.
                ZaikoHikiateInfo.Initialize()
                '関連付けが有れば在庫情報を更新
                TmpBd = m_JyuNew.Bd(SearchCnt)
                ' -1 means the row has no stock-allocation entry. Otherwise the index points into
                ' m_ZaikoHikiateInfo_Denpyo, and that entry receives the row's current line
                ' number, shipping flag, sequence number and due date.
                If TmpBd.YUKO_ZAIKO_LISTINDEX <> -1 Then
                    '在庫引当関連も更新
                    ZaikoHikiateInfo = m_ZaikoHikiateInfo_Denpyo.Item(TmpBd.YUKO_ZAIKO_LISTINDEX)
                    ZaikoHikiateInfo.LINE_NO = TmpBd.LINE_NO
                    ZaikoHikiateInfo.SYUKKA_FL = TmpBd.SYUKKA_FL
                    ZaikoHikiateInfo.MEI_SEQ = TmpBd.JMEI_SEQ
                    ' With per-row due dates enabled the row's own date is used; otherwise the
                    ' slip header date applies to every entry.
                    If FK01.gkinoJYU_USE_NOUKIMEISAI = True Then
                        '納期明細ありの場合
                        ZaikoHikiateInfo.NOUKI_YMD = TmpBd.NOUKI_YMD
                    Else
                        ZaikoHikiateInfo.NOUKI_YMD = m_JyuNew.NOUKI_YMD
                    End If
                    ' A deleted row marks its allocation entry for deletion and any other row
                    ' marks it Add; ReadZaikoHikiateToList later turns an Add that matches a saved
                    ' record into Upd.
                    If m_JyuNew.Bd(SearchCnt).DelChk Then
                        ZaikoHikiateInfo.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del
                    Else
                        ZaikoHikiateInfo.KousinSiji = CLS_D06_Jyu.enmKouSiji.Add
                    End If
                    m_ZaikoHikiateInfo_Denpyo.Item(TmpBd.YUKO_ZAIKO_LISTINDEX) = ZaikoHikiateInfo
                End If
#Region "発注済み情報を画面配列へ格納"
                ' A non-zero HDATA_NO ties the row to a purchase-order slip; each distinct number
                ' is looked up once and recorded in m_DoujiEditHtu with the row's supplier code
                ' and name.
                If m_JyuNew.Bd(SearchCnt).HDATA_NO <> 0 Then
                    '既に画面でかぶりを排除した後
                    chkFl = False
                    For i = 1 To m_DoujiEditHtu.Length - 1
                        If m_DoujiEditHtu(i).HDATA_NO = m_JyuNew.Bd(SearchCnt).HDATA_NO Then
                            chkFl = True
                            Exit For
                        End If
                    Next
                    If chkFl = False Then

                        'かぶってなければ同時発注情報を呼んで表示させる
                        SeekRtn = Seek_D21_HTU_HD_2(m_JyuNew.Bd(SearchCnt).HDATA_NO, PO_ErrMsg)
                        ' A return of 15 skips this number without error, 0 records it, and any
                        ' other value leaves through Exit Try, so the function returns -255 with
                        ' PO_ErrMsg as the lookup left it.
                        Select Case SeekRtn
                            Case 15
                                'エラー無しで終了(スキップ)
                            Case 0
                                'エラー事由が無い場合同時発注情報へ格納
                                i = m_DoujiEditHtu.Length
                                ' ReDim Preserve grows the array by one and keeps the earlier
                                ' entries, and the new last slot is filled from the row.
                                ReDim Preserve m_DoujiEditHtu(i)
                                With m_DoujiEditHtu(i)
                                    .HDATA_NO = m_JyuNew.Bd(SearchCnt).HDATA_NO
                                    .SIRSK_CD = m_JyuNew.Bd(SearchCnt).SIRSK_CD
                                    .SIRSK_RM = m_JyuNew.Bd(SearchCnt).SIRSK_RM
                                End With

                            Case Else
                                'エラーなので終了
                                Exit Try
                        End Select

                    End If
                End If
#End Region

            Next SearchCnt

            '仕入先で同時発注を行う場合
            For SearchCnt = 0 To m_JyuNew.Bd.Count - 1
                ' Collects each distinct supplier of the live rows into _sameSlipSuppliers.
                ' Suppliers already covered by a recorded purchase order are skipped, and so are
                ' those already collected.
                If m_JyuNew.Bd(SearchCnt).DelChk = False Then
                    If Trim(CStr(m_JyuNew.Bd(SearchCnt).SIRSK_CD)) <> "" Then
                        chkFl = False
                        '既に画面でかぶっていないか確認
                        For i = 1 To m_DoujiEditHtu.Length - 1
                            If m_DoujiEditHtu(i).SIRSK_CD = m_JyuNew.Bd(SearchCnt).SIRSK_CD Then
                                chkFl = True
                                Exit For
                            End If
                        Next
                        If chkFl = False Then
                            chkFl = False
                            '既に入力されている受注時同時発注情報でかぶっていないか
                            For i = 1 To _sameSlipSuppliers.Length - 1
                                If _sameSlipSuppliers(i).SIRSK_CD = Trim(CStr(m_JyuNew.Bd(SearchCnt).SIRSK_CD)) Then
                                    chkFl = True
                                    Exit For
                                End If
                            Next

                            If chkFl = False Then
                                ' Codes and names are stored trimmed, so two rows whose supplier
                                ' codes differ only by surrounding spaces produce one entry.
                                i = _sameSlipSuppliers.Length
                                ReDim Preserve _sameSlipSuppliers(i)
                                With _sameSlipSuppliers(i)
                                    .SIRSK_CD = Trim(CStr(m_JyuNew.Bd(SearchCnt).SIRSK_CD))
                                    .SIRSK_RM = Trim(CStr(m_JyuNew.Bd(SearchCnt).SIRSK_RM))
                                End With

                            End If

                        End If
                    End If
                End If
            Next

            '現金売上か否かで伝票区分を設定
            Select Case m_Target.GENKAKE_FL
                ' Cash slips give the tax lines category 971; every other GENKAKE_FL gives 961.
                Case FKDef.genmGenKakeFl.Cash
                    strCode = "971"
                Case Else
                    strCode = "961"
            End Select

            ' Tax lines are built only for DenSoto and DenMeisaiSoto, since DenUti put its tax
            ' into existing rows above. For an existing slip in DenUti or any other mode, the
            ' ElseIf branch deletes all saved tax lines instead.
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto Or m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                '伝票外税か、伝票明細行合計(外税)の場合、消費税明細を作成する
                If MDL_Main.g_TotalByZeirit.Count > 0 Then

                    ' Sorting by KAZEI_CD then ZEIRIT fixes the order in which tax lines take line
                    ' numbers; the shared g_TotalByZeirit list itself keeps its order.
                    Dim TmpTotalByZeirit() As MDL_Main.typTotalByZeirit = (From n In MDL_Main.g_TotalByZeirit Order By n.KAZEI_CD, n.ZEIRIT).ToArray

                    For i = 0 To TmpTotalByZeirit.Count - 1
                        Dim chkBdFl As Boolean = False
                        ' A rate group with a zero rate produces no tax line.
                        If TmpTotalByZeirit(i).ZEIRIT <> 0 Then
                            '更新前の消費税明細に、同じ課税コードと税率のものがあるか確認
                            For SearchCnt = 0 To m_TaxLineOldData.Count - 1
                                ' On a match TmpBd keeps the saved tax row, including its
                                ' JMEI_SEQ, so the branch below can reuse it.
                                TmpBd = m_TaxLineOldData(SearchCnt)
                                If TmpBd.KAZEI_CD = TmpTotalByZeirit(i).KAZEI_CD AndAlso TmpBd.ZEIRIT = TmpTotalByZeirit(i).ZEIRIT Then
                                    chkBdFl = True
                                    Exit For
                                End If
                            Next
                            '課税コードからインデックスを取得
                            FK07.FK07_GetKazeiIdx(m_KazeiUri, TmpTotalByZeirit(i).KAZEI_CD)
                            '新規モードではなく、対象の消費税レコードが存在する
                            If m_Mode <> MyMode.Add2 AndAlso chkBdFl <> False Then
                                ' The first group in sorted order takes the starting line number
                                ' and each later group adds 1. Example: with a start of 990 and
                                ' groups at positions 0 and 1, the lines become 990 and 991.
                                If i <> 0 Then nextLineNo += 1
                                TmpBd.LINE_NO = nextLineNo
                                TmpBd.DENKU_CD = strCode
                                TmpBd.HIN_CD = FK01.gunyZEI_CD
                                TmpBd.HIN_NM1 = C_URI_DENPYOUZEI_HINMEI
                                TmpBd.HIN_SYU_CD = _taxItemCategoryCode
                                TmpBd.KAZEI_CD = TmpTotalByZeirit(i).KAZEI_CD
                                TmpBd.ZEIRIT = CInt(TmpTotalByZeirit(i).ZEIRIT)
                                TmpBd.IKKATUZEI = TmpTotalByZeirit(i).IKKATUZEI
                                TmpBd.INPMAN = FK01.gstrInpMan
                                ' In Delete_2 a reused tax row is marked for deletion; otherwise
                                ' it is updated in place under its old sequence number.
                                If m_Mode = MyMode.Delete_2 Then
                                    TmpBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del
                                Else
                                    TmpBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Upd
                                End If
                            Else
                                ' With no saved row to reuse, or on a new slip, a blank row takes
                                ' the next sequence number; in Delete_2 it is marked Skip, as
                                ' nothing stored exists to remove. Example: if new rows reached 7,
                                ' this tax line gets 8.
                                TmpBd.Initialize()
                                MeiSeq = MeiSeq + 1
                                If i <> 0 Then nextLineNo += 1
                                TmpBd.JMEI_SEQ = MeiSeq
                                TmpBd.LINE_NO = nextLineNo
                                TmpBd.DENKU_CD = strCode
                                TmpBd.HIN_CD = FK01.gunyZEI_CD
                                TmpBd.HIN_NM1 = C_URI_DENPYOUZEI_HINMEI
                                TmpBd.HIN_SYU_CD = _taxItemCategoryCode
                                TmpBd.KAZEI_CD = TmpTotalByZeirit(i).KAZEI_CD
                                TmpBd.ZEIRIT = CInt(TmpTotalByZeirit(i).ZEIRIT)
                                TmpBd.IKKATUZEI = TmpTotalByZeirit(i).IKKATUZEI
                                TmpBd.INPMAN = FK01.gstrInpMan
                                If m_Mode = MyMode.Delete_2 Then
                                    TmpBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Skip
                                Else
                                    TmpBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Add
                                End If
                            End If
                            ' Tax lines are appended after the item rows of m_JyuNew.Bd.
                            m_JyuNew.Bd.Add(TmpBd)
                        End If
                    Next
                End If

                ' Each saved tax line whose JMEI_SEQ no longer appears in m_JyuNew.Bd, such as a
                ' rate group that vanished, is appended with Del. Reused tax rows kept their
                ' sequence numbers, so they are not deleted here.
                For i = 0 To m_TaxLineOldData.Count - 1
                    Dim chkBdFl As Boolean = True
                    Dim dNextBd As CLS_D06_Jyu.gtypJyuBd = m_TaxLineOldData.Item(i)
                    For SearchCnt = 0 To m_JyuNew.Bd.Count - 1
                        '同じ明細連番の明細が存在するか確認
                        If dNextBd.JMEI_SEQ = m_JyuNew.Bd(SearchCnt).JMEI_SEQ Then
                            chkBdFl = False
                            Exit For
                        End If
                    Next
                    If chkBdFl Then
                        dNextBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del
                        m_JyuNew.Bd.Add(dNextBd)
                    End If
                Next
            ElseIf m_Mode <> MyMode.Add2 AndAlso m_TaxLineOldData.Count > 0 Then
                '更新前に消費税明細情報が存在
                For i = 0 To m_TaxLineOldData.Count - 1
                    ' When no tax lines are built and the slip already existed, every saved tax
                    ' line is appended for deletion.
                    Dim dNextBd As CLS_D06_Jyu.gtypJyuBd = m_TaxLineOldData.Item(i)
                    dNextBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del
                    m_JyuNew.Bd.Add(dNextBd)
                Next
            End If

            ' Reached only when no step has left the Try block early.
            RtnCode = 0

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message carries the exception text
            ' followed by the class and method name.
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' 在庫引当情報を更新用リストに設定する
    ''' </summary>
    Private Function ReadZaikoHikiateToList(ByRef PO_ErrMsg As String, Optional ByVal SubDeleteMode As Boolean = False) As Integer
        ' Returns 0 once m_JyuNew.HikiateZaiko has been rebuilt, or -255 with PO_ErrMsg set on an
        ' exception. SubDeleteMode makes every record built here end up marked Del.
        Dim RtnCode As Integer = -255
        Dim YukoZaikoInfo As CLS_D06_Jyu.gtypYukoZaiko = Nothing

        Dim JyuBd As CLS_D06_Jyu.gtypJyuBd = Nothing
        Dim List_NewZaikoData As New List(Of CLS_D06_Jyu.gtypYukoZaiko)

        Dim TmpYukoZaiko As CLS_D06_Jyu.gtypYukoZaiko = Nothing
        Dim List_OldZaikoData As New List(Of CLS_D06_Jyu.gtypYukoZaiko)

        Try
            PO_ErrMsg = ""

            '親の情報をデータあり次第都度入れる
            '伝票入力側データ(入力後情報を優先して)
            Dim i As Integer
            Dim j As Integer
            ' First pass builds one record per warehouse entry of each allocation entry whose
            ' JYU_HIKIATE_FL is 1. Line, sequence, due date and update mark come from the entry,
            ' and warehouse, item and dimensions come from the warehouse entry.
            For i = 0 To m_ZaikoHikiateInfo_Denpyo.Count - 1
                For j = 0 To m_ZaikoHikiateInfo_Denpyo.Item(i).OneMeisaiYukozaikoHikiateInfo.Count - 1
                    Dim _W As MDL_Main.typZaikoHikiateInfo_Meisai = m_ZaikoHikiateInfo_Denpyo.Item(i)
                    If _W.JYU_HIKIATE_FL = 1 Then
                        YukoZaikoInfo.Initialize()
                        YukoZaikoInfo.LINE_NO = _W.LINE_NO
                        YukoZaikoInfo.SYUKKA_FL = _W.SYUKKA_FL
                        YukoZaikoInfo.MEI_SEQ = _W.MEI_SEQ
                        YukoZaikoInfo.JYU_NOUKI_YMD = _W.NOUKI_YMD
                        If SubDeleteMode = True Then
                            YukoZaikoInfo.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del
                        Else
                            YukoZaikoInfo.KousinSiji = _W.KousinSiji
                        End If
                        YukoZaikoInfo.JYU_HIKIATE_FL = _W.JYU_HIKIATE_FL
                        YukoZaikoInfo.SOUKO_CD = _W.OneMeisaiYukozaikoHikiateInfo(j).SOUKO_CD
                        YukoZaikoInfo.SOUKO_RM = _W.OneMeisaiYukozaikoHikiateInfo(j).SOUKO_RM
                        YukoZaikoInfo.HIN_CD = _W.OneMeisaiYukozaikoHikiateInfo(j).HIN_CD
                        YukoZaikoInfo.SUNPOU_1 = _W.OneMeisaiYukozaikoHikiateInfo(j).SUNPOU_1
                        YukoZaikoInfo.SUNPOU_2 = _W.OneMeisaiYukozaikoHikiateInfo(j).SUNPOU_2
                        YukoZaikoInfo.SUNPOU_3 = _W.OneMeisaiYukozaikoHikiateInfo(j).SUNPOU_3
                        YukoZaikoInfo.SUNPOU_4 = _W.OneMeisaiYukozaikoHikiateInfo(j).SUNPOU_4
                        '画面に表示できるのは在庫管理に合わせているのでマイナスにする
                        YukoZaikoInfo.JYU_HIKIATE_SUR = _W.OneMeisaiYukozaikoHikiateInfo(j).JYU_HIKIATE_SUR * -1
                        YukoZaikoInfo.JYU_HIKIATE_JUR = _W.OneMeisaiYukozaikoHikiateInfo(j).JYU_HIKIATE_JUR * -1
                        ' All four quantities are negated before storing. Example: an allocated
                        ' quantity of 5 is stored as -5.
                        YukoZaikoInfo.SUR = _W.OneMeisaiYukozaikoHikiateInfo(j).SIYO_INSU * -1
                        YukoZaikoInfo.JUR = _W.OneMeisaiYukozaikoHikiateInfo(j).SIYO_JUR * -1
                        YukoZaikoInfo.DEN_BNR_CD = "4"
                        YukoZaikoInfo.DATA_NO = m_Target.JDATA_NO
                        ' Kake gives category 410 and Cash gives 420; any other GENKAKE_FL leaves
                        ' DENKU_CD as Initialize set it.
                        If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Kake Then
                            YukoZaikoInfo.DENKU_CD = "410"
                        ElseIf m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                            YukoZaikoInfo.DENKU_CD = "420"
                        End If

                        YukoZaikoInfo.YUKO_FL = _W.OneMeisaiYukozaikoHikiateInfo(j).YUKO_FL
                        YukoZaikoInfo.SETUDAN_FL = _W.OneMeisaiYukozaikoHikiateInfo(j).SETUDAN_FL
                        YukoZaikoInfo.CNTER = _W.OneMeisaiYukozaikoHikiateInfo(j).CNTER

                        ' Entries whose MEI_SEQ is still 0 are dropped; UpdateBdList copies each
                        ' linked row's JMEI_SEQ into its entry, so it needs to run first.
                        If YukoZaikoInfo.MEI_SEQ <> 0 Then
                            List_NewZaikoData.Add(YukoZaikoInfo)
                        End If
                    End If
                Next
            Next

            '伝票の明細のうち、新規在庫情報にないものを追加する
            Dim searchflg As Boolean = False
            ' Second pass takes every detail row whose JMEI_SEQ matched nothing in the first pass,
            ' tax and deleted rows included, and builds a record from the row itself.
            For i = 0 To m_JyuNew.Bd.Count - 1
                JyuBd = m_JyuNew.Bd(i)

                searchflg = False

                For j = 0 To List_NewZaikoData.Count - 1
                    If JyuBd.JMEI_SEQ = List_NewZaikoData(j).MEI_SEQ Then
                        searchflg = True
                    End If
                Next
                If searchflg = False Then
                    YukoZaikoInfo.Initialize()
                    YukoZaikoInfo.LINE_NO = JyuBd.LINE_NO
                    YukoZaikoInfo.SYUKKA_FL = JyuBd.SYUKKA_FL
                    YukoZaikoInfo.MEI_SEQ = JyuBd.JMEI_SEQ
                    If FK01.gkinoJYU_USE_NOUKIMEISAI = True Then
                        '納期明細ありの場合
                        YukoZaikoInfo.JYU_NOUKI_YMD = JyuBd.NOUKI_YMD
                    Else
                        YukoZaikoInfo.JYU_NOUKI_YMD = m_JyuNew.NOUKI_YMD
                    End If
                    ' A row that is itself deleted is marked Del as well, in addition to the cases
                    ' the comment below lists.
                    If Not (JyuBd.DENKU_CD = "410" Or JyuBd.DENKU_CD = "420") Or
                        Trim(JyuBd.SOUKO_CD) = "" Or
                        SubDeleteMode = True Or
                        JyuBd.DelChk = True Then
                        '伝票区分が掛売り上げ及び現金売り上げでない、もしくは倉庫がブランク、もしくは削除モードがTrue
                        'Skipだと検索で引っかかるからDeleteにしないとダメ。
                        YukoZaikoInfo.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del
                    Else
                        YukoZaikoInfo.KousinSiji = CLS_D06_Jyu.enmKouSiji.Add
                    End If

                    YukoZaikoInfo.SOUKO_CD = JyuBd.SOUKO_CD
                    YukoZaikoInfo.SOUKO_RM = JyuBd.SOUKO_RM
                    YukoZaikoInfo.HIN_CD = JyuBd.HIN_CD
                    YukoZaikoInfo.SUNPOU_1 = JyuBd.SUNPOU_1
                    YukoZaikoInfo.SUNPOU_2 = JyuBd.SUNPOU_2
                    YukoZaikoInfo.SUNPOU_3 = JyuBd.SUNPOU_3
                    YukoZaikoInfo.SUNPOU_4 = JyuBd.SUNPOU_4
                    '画面に表示できるのは在庫管理に合わせているのでマイナスにする
                    YukoZaikoInfo.JYU_HIKIATE_SUR = JyuBd.INSU * -1
                    YukoZaikoInfo.JYU_HIKIATE_JUR = JyuBd.JUR * -1
                    YukoZaikoInfo.SUR = JyuBd.INSU * -1
                    YukoZaikoInfo.JUR = JyuBd.JUR * -1
                    YukoZaikoInfo.DEN_BNR_CD = "4"
                    YukoZaikoInfo.DATA_NO = m_Target.JDATA_NO
                    YukoZaikoInfo.DENKU_CD = JyuBd.DENKU_CD
                    ' A fully shipped row (SYUKKA_FL All) gets YUKO_FL 0; every other row gets 1.
                    If JyuBd.SYUKKA_FL = FKDef.genmSyukkaFl.All Then
                        '有効フラグを立てない
                        YukoZaikoInfo.YUKO_FL = 0
                    Else
                        YukoZaikoInfo.YUKO_FL = 1
                    End If
                    YukoZaikoInfo.CNTER = 1
                    If JyuBd.LINE_NO < FK01.gunyTAX_LAST_LINE_NO Then
                        List_NewZaikoData.Add(YukoZaikoInfo)
                    End If
                End If
            Next

            ' Working copy of the saved records. Each match is removed as it is found, so whatever
            ' remains afterwards has no counterpart in the new data.
            List_OldZaikoData.Clear()
            '更新前情報の書き出し.
            For i = 0 To m_JyuOld.HikiateZaiko.Count - 1
                List_OldZaikoData.Add(m_JyuOld.HikiateZaiko(i))
            Next

            ' Rebuilt from scratch on each call, so calling it again does not duplicate records.
            m_JyuNew.HikiateZaiko.Clear()

            For i = 0 To List_NewZaikoData.Count - 1
                YukoZaikoInfo = List_NewZaikoData.Item(i)
                For j = 0 To List_OldZaikoData.Count - 1
                    TmpYukoZaiko = List_OldZaikoData(j)
                    ' A new record matches a saved one only when the slip class, slip number,
                    ' category, sequence, warehouse, item and all four dimensions agree;
                    ' quantities are not compared.
                    If YukoZaikoInfo.DEN_BNR_CD = TmpYukoZaiko.DEN_BNR_CD _
                    AndAlso YukoZaikoInfo.DATA_NO = TmpYukoZaiko.DATA_NO _
                    AndAlso YukoZaikoInfo.DENKU_CD = TmpYukoZaiko.DENKU_CD _
                    AndAlso YukoZaikoInfo.MEI_SEQ = TmpYukoZaiko.MEI_SEQ _
                    AndAlso YukoZaikoInfo.SOUKO_CD = TmpYukoZaiko.SOUKO_CD _
                    AndAlso YukoZaikoInfo.HIN_CD = TmpYukoZaiko.HIN_CD _
                    AndAlso YukoZaikoInfo.SUNPOU_1 = TmpYukoZaiko.SUNPOU_1 _
                    AndAlso YukoZaikoInfo.SUNPOU_2 = TmpYukoZaiko.SUNPOU_2 _
                    AndAlso YukoZaikoInfo.SUNPOU_3 = TmpYukoZaiko.SUNPOU_3 _
                    AndAlso YukoZaikoInfo.SUNPOU_4 = TmpYukoZaiko.SUNPOU_4 Then
                        '同一のデータが存在している場合、KousinSijiの書き換えのみを実施
                        If YukoZaikoInfo.KousinSiji = CLS_D06_Jyu.enmKouSiji.Skip _
                            Or YukoZaikoInfo.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del Then
                            ' A match keeps a pending deletion as Del (Skip becomes Del too) and
                            ' turns anything else into Upd. Example: a row saved again with its
                            ' quantity changed from 3 to 4 matches its saved record and becomes
                            ' Upd.
                            YukoZaikoInfo.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del
                        Else
                            YukoZaikoInfo.KousinSiji = CLS_D06_Jyu.enmKouSiji.Upd
                        End If
                        ' Removing the match lets each saved record pair with at most one new
                        ' record, and Exit For leaves the loop right after the removal, before any
                        ' shifted index is read.
                        List_OldZaikoData.RemoveAt(j)
                        Exit For
                    End If
                Next
                m_JyuNew.HikiateZaiko.Add(YukoZaikoInfo)
            Next
            ' Saved records left unmatched are appended with Del after all the new ones.
            For i = 0 To List_OldZaikoData.Count - 1
                YukoZaikoInfo = List_OldZaikoData(i)
                YukoZaikoInfo.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del
                m_JyuNew.HikiateZaiko.Add(YukoZaikoInfo)
            Next
            RtnCode = 0

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        End Try
        Return RtnCode
    End Function

    '_*******************************************************************************
    '機能：バックグラウンドでデータベースを更新し、電子帳簿を登録・削除する
    '引数：なし
    '戻値：バックグラウンド処理用型に結果が入る
    '_*******************************************************************************
    Private Sub bgwKousin_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwKousin.DoWork

        ' Runs on the BackgroundWorker thread. The save uses m_JyuNew for insert and update and
        ' m_JyuOld for delete, and the result code and messages are written into m_BgKousin.
        Dim rtn As Integer

        '種別設定

        Select Case m_BgKousin.TaskType
            ' For insert, 0 maps to Ok and any other code maps to Err.
            Case bgKousinType.DataInsert
                rtn = _orderData.InsertOneDenpyo(m_JyuNew, m_BgKousin.MntYmd, True,
                                               m_BgKousin.ErrMsg, m_BgKousin.SaiWrnMsg, False)
                If rtn = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If

            Case bgKousinType.DataUpdate
                rtn = _orderData.UpdateOneDenpyo(m_JyuNew, m_BgKousin.MntYmd, True,
                                               m_BgKousin.ErrMsg)
                ' For update and delete, -150 and -100 both map to Warikomi, 0 maps to Ok, and
                ' anything else maps to Err.
                If rtn = -150 Then
                    '在庫引当不足
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf rtn = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf rtn = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If

            Case bgKousinType.DataDelete
                rtn = _orderData.DeleteOneDenpyo(m_JyuOld, m_BgKousin.MntYmd, True,
                                               m_BgKousin.ErrMsg, False)
                If rtn = -150 Then
                    '在庫引当不足
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf rtn = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf rtn = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If

        End Select

        ' The ledger step runs only when the web report option is on and the stored result equals
        ' 0, so a failed save leaves the ledger untouched.
        If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
            If m_BgKousin.Result = 0 Then
                Dim intResult As Integer = 0
                ' The upload record is filled from m_JyuNew and the form's file path label in
                ' every case, a delete included.
                Dim r_Tbl As New MDL_FK30_WebReport.gtypWRUploadData
                r_Tbl.initialize()
                '電子帳簿登録テーブル設定
                r_Tbl.TKbn = "in"
                r_Tbl.DataNo = CStr(m_JyuNew.JDATA_NO)
                r_Tbl.DenNo = m_JyuNew.JYU_NO
                r_Tbl.DenYmd = m_JyuNew.DEN_YMD
                r_Tbl.TorihikiskCd = m_JyuNew.TOKSK_CD
                r_Tbl.TorihikiskNm1 = m_Toksk.NM1
                r_Tbl.TorihikiskNm2 = m_Toksk.NM2
                r_Tbl.FilePath = Me.lblFilePath.Text.Trim
                r_Tbl.PgId = MDL_FK30_WebReport.m_PgTableInfo.PG_ID
                r_Tbl.PgNm = MDL_FK30_WebReport.m_PgTableInfo.PG_NM
                r_Tbl.Inpman = FK01.gstrInpMan

                Select Case m_BgKousin.TaskType
                    Case bgKousinType.DataInsert
                        If chkDenchoUpload.Checked = True Then
                            '電子帳票を登録する場合(新規)
                            With m_JyuNew
                                ' GokeiKin sums ZEIOFF + IKKATUZEI over rows neither marked Del
                                ' nor deleted, which leaves out stale tax lines appended by
                                ' UpdateBdList. Example: rows of 1000 + 0 and 500 + 80 give 1580.
                                For i As Integer = 0 To .Bd.Count - 1
                                    '削除チェック済みレコード除く
                                    If .Bd(i).KousinSiji <> CLS_D06_Jyu.enmKouSiji.Del AndAlso .Bd(i).DelChk = False Then
                                        r_Tbl.GokeiKin += .Bd(i).ZEIOFF + .Bd(i).IKKATUZEI
                                    End If
                                Next
                            End With
                            MDL_FK30_WebReport.SubWRUpdateDencho(r_Tbl, True, intResult)
                        End If
                    Case bgKousinType.DataUpdate
                        ' On update the ledger entry is removed when the file changed while the
                        ' upload box is cleared, or when the clear flag is set. Otherwise it is
                        ' registered again, with the total recomputed, only if the box is checked.
                        If (m_WRFileChangeFl = True AndAlso chkDenchoUpload.Checked = False) OrElse m_WRFileClearFl = True Then
                            '電子帳票を削除する場合（更新）
                            MDL_FK30_WebReport.SubWRUpdateDencho(r_Tbl, False, intResult)
                        ElseIf chkDenchoUpload.Checked = True Then
                            With m_JyuNew
                                For i As Integer = 0 To .Bd.Count - 1
                                    '削除チェック済みレコード除く
                                    If .Bd(i).KousinSiji <> CLS_D06_Jyu.enmKouSiji.Del AndAlso .Bd(i).DelChk = False Then
                                        r_Tbl.GokeiKin += .Bd(i).ZEIOFF + .Bd(i).IKKATUZEI
                                    End If
                                Next
                            End With
                            '電子帳票を登録する場合（更新）
                            MDL_FK30_WebReport.SubWRUpdateDencho(r_Tbl, True, intResult)
                        End If
                    ' A delete always removes the ledger entry, whatever the checkbox state.
                    Case bgKousinType.DataDelete
                        '電子帳票を削除する場合(削除)
                        MDL_FK30_WebReport.SubWRUpdateDencho(r_Tbl, False, intResult)
                End Select

                ' intResult is set by SubWRUpdateDencho; the values 1, 2 and 3 each show a
                ' message, and any other value shows nothing.
                Select Case intResult
                    Case 1
                        MessageBox.Show("電子帳簿をアップロードしました", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case 2
                        MessageBox.Show("公開済みの電子帳簿を無効にしました", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case 3
                        MessageBox.Show("電子帳簿を削除しました", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End Select
            End If
        End If

    End Sub

#End Region
End Class
