' Checks one imported spreadsheet row, held in a DataRow, against the slip kind selected in
' m_taisyo. It also fills derived columns on the same row: SETL_YMD, SIME_YMD and TanLstIdx. A
' row-level problem does not stop the function: it is appended to PO_ImpErrLst under row number
' PI_Row + 1 and PO_blnErrFlg is raised, so one call can report many problems for one row. Only
' calculation failures and exceptions abort, returning -255 with PO_ErrMsg set. The
' column-presence flags in m_ChkKoumoku decide which checks run. Master-dependent checks read the
' shared lists g_TokskLst, g_SirskLst, g_HinLst, g_KazeiLst and g_TanLst through the row's *LstIdx
' columns, where -1 means no entry and the dependent check is skipped.
Option Strict Off
Option Explicit On

Imports FKCom.FKConst
Imports FKCom
Imports FKCom.Def
Imports FKCom.DB
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType


Partial Module MDL_C22_001

    '******************************************************************************
    '機能：　ｴｸｾﾙﾃﾞｰﾀ取込処理　データチェック処理
    '
    '引数：　PO_newRow      - 対象行
    '        PO_ImpErrLst   - エラー情報を格納するリスト
    '        PI_Row         - 取り込み行（エラー情報出力用）　　
    '        PO_blnErrFlg   - エラーのあるなし
    '        PO_ErrMsg      - (O)エラーメッセージ
    '戻り値：　0        - 正常
    '　　　　　0以外    - NG
    '
    '備考：
    '******************************************************************************
    Public Function ImportDataErrChk(ByRef PO_newRow As DataRow, ByRef PO_ImpErrLst As List(Of typImpErr), _
                                    ByVal PI_Row As Integer, ByRef PO_blnErrFlg As Boolean, ByRef PO_ErrMsg As String) As Integer

        '戻り値
        Dim RtnVal As Integer = -255

        ' Receives the date computed by FK01_CalcKessanYmd; it is cleared just before that call so
        ' no value from an earlier step can leak into SETL_YMD.
        Dim strWork As String
        ' Holds the date from FK01_CalcSimeYmd when the import has no SIME_YMD column; it is
        ' cleared before each use in both branches below.
        Dim strSimeYmd As String

        ' Result code of the FK01_* helpers, where 0 means success; the meaning of other values is
        ' decided case by case below.
        Dim intErr As Integer

        ' Index into g_TanLst that is written to the TanLstIdx column. It starts at 0, and when
        ' the partner index is -1, AddToTanLst is never called, so the row receives 0.
        Dim intTanLstIdx As Integer

        ' Result of AddToTanLst: 0 is accepted, 15 is treated as a row-level error, and any other
        ' value aborts the whole call.
        Dim intRtn As Integer

        intTanLstIdx = 0

        ' Any exception inside this block is caught below and turns into a -255 return. This
        ' includes CInt or CDec on DBNull or non-numeric cell values and a column name missing
        ' from the row's table. Checks after the failing line are then skipped for this row.
        Try
            '納期日（ヘッダ)＜伝票日付＝ｴﾗｰ
            If PO_newRow("NOUKI_YMD").ToString.Trim <> "" And PO_newRow("DEN_YMD").ToString.Trim <> "" Then
                ' The dates are compared as strings, so the result is chronological only when both
                ' values share one fixed-width, year-first digit form. The test is strict, so a
                ' delivery date equal to DEN_YMD is accepted. If either date is blank, the check
                ' does not run.
                If PO_newRow("DEN_YMD").ToString > PO_newRow("NOUKI_YMD").ToString Then
                    ' Every row error is reported with PI_Row + 1 and only raises PO_blnErrFlg, so
                    ' later checks still run. The flag is never set back to False here, so the
                    ' caller has to clear it before each row.
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "納期日付が、伝票日付よりも前の日付になっているため、インポートできません。")
                    PO_blnErrFlg = True
                End If
            End If

            '***決算期日付設定***
            strWork = ""
            If PO_newRow("DEN_YMD").ToString.Trim <> "" Then
                ' SETL_YMD is only written when the helper returns 0. If DEN_YMD is blank, the
                ' row's SETL_YMD stays as it was loaded.
                intErr = FK01_CalcKessanYmd(PO_newRow("DEN_YMD").ToString, strWork)
                Select Case intErr
                    Case 0
                        '決算期日付算出
                        PO_newRow("SETL_YMD") = strWork
                    ' -100 is treated as a data problem: DEN_YMD is older than the oldest
                    ' registered period. It is reported against the row, and the remaining checks
                    ' continue.
                    Case -100
                        'エラーメッセージ追加
                        'UPD 2013/09/30 前の決算期以前の日付を選択すると表示されてしまう START
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "登録されている販売年度情報の最古の決算期より古い日付を伝票日付にすることはできません。" & vbCrLf & _
                                                                 "伝票日付を含む決算期の販売年度情報の登録を行って下さい。")
                        'UPD 2013/09/30 前の決算期以前の日付を選択すると表示されてしまう ED
                        PO_blnErrFlg = True
                    ' Any other code counts as a calculation failure. The GoTo skips RtnVal = 0,
                    ' so the function returns -255 with this PO_ErrMsg and no later check runs for
                    ' the row.
                    Case Else
                        PO_ErrMsg = "決算年月日の算出に失敗しました。"
                        GoTo ImportDataErrChk_err
                End Select
            End If
            '***決算期日付設定***

            '***請求予定日算出***
            Select Case m_taisyo
                ' Uri and Nyk take the closing-date settings from the g_TokskLst entry, and Sir
                ' and Sha below use g_SirskLst. For Mit, Jyu and Htu, SIME_YMD is neither checked
                ' nor rewritten.
                Case enmTaisyo.Uri, enmTaisyo.Nyk

                    ' blnSimeYmd says whether the import supplied SIME_YMD. If it did, the value
                    ' is checked against DEN_YMD and the master and then converted. If not, it is
                    ' derived from DEN_YMD and the master.
                    If m_ChkKoumoku.blnSimeYmd = True Then
                        '取込明細の締日が指定されている場合
                        If (PO_newRow("DEN_YMD").ToString.Trim <> "") AndAlso (PO_newRow("SIME_YMD").ToString.Trim <> "") Then
                            '締日＜伝票日付＝ｴﾗｰ
                            If PO_newRow("SIME_YMD").ToString < PO_newRow("DEN_YMD").ToString Then
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "請求締切日が伝票日付よりも前の日付になっているため、インポートできません。")
                                PO_blnErrFlg = True
                            End If

                            '締日の算出を行い、ﾁｪｯｸする。
                            If CInt(PO_newRow("TokskLstIdx")) <> -1 Then
                                ' Option Strict Off lets the Object read from the row index
                                ' g_TokskLst directly. The next call receives the shared
                                ' module-level g_SimeYmdChkArgs. In every path, the Set…SimeYmd
                                ' call for the same master entry comes immediately before the call
                                ' that reads those arguments, and that order has to be kept when
                                ' editing.
                                Call SetSeiqSimeYmd(g_TokskLst(PO_newRow("TokskLstIdx")).TokskMst)
                                ' PO_ErrMsg is passed as the message argument and then reused as
                                ' the row error text. As a result, PO_ErrMsg may carry check text
                                ' back to the caller even when the function returns 0.
                                intErr = FK01_CheckSimeYmd(PO_newRow("SIME_YMD").ToString, g_SimeYmdChkArgs, "", "", PO_ErrMsg)
                                If intErr <> 0 Then
                                    'エラーメッセージ追加
                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, PO_ErrMsg)
                                    PO_blnErrFlg = True
                                End If
                                ' SIME_YMD is passed through Com06_DDto99 whether or not the check
                                ' above failed. Once a master entry exists, the stored value is
                                ' therefore always the converted one.
                                PO_newRow("SIME_YMD") = Com06_DDto99(PO_newRow("SIME_YMD").ToString)
                            End If
                        End If
                    Else
                        '取込明細に締日指定が無い場合       MOD 2013/01/29 不具合
                        strSimeYmd = ""
                        ' Both DEN_YMD and a matching g_TokskLst entry are needed to derive the
                        ' date; otherwise SIME_YMD keeps whatever the row already held.
                        If PO_newRow("DEN_YMD").ToString.Trim <> "" AndAlso CInt(PO_newRow("TokskLstIdx")) <> -1 Then

                            Call SetSeiqSimeYmd(g_TokskLst(PO_newRow("TokskLstIdx")).TokskMst)

                            ' The inputs are the trimmed DEN_YMD, the master's SIME_TYPE, and the
                            ' SIME_YMD and KET_MD fields of the shared g_SimeYmdChkArgs prepared
                            ' by the call above.
                            intErr = FK01_CalcSimeYmd(PO_newRow("DEN_YMD").ToString.Trim, g_TokskLst(PO_newRow("TokskLstIdx")).TokskMst.SIME_TYPE, _
                                                    g_SimeYmdChkArgs.SIME_YMD, g_SimeYmdChkArgs.KET_MD, strSimeYmd)
                            ' A failed derivation is only a row error with a fixed message. This
                            ' differs from a failed SETL_YMD calculation, which aborts the call.
                            If intErr = 0 Then
                                PO_newRow("SIME_YMD") = Com06_DDto99(strSimeYmd)
                            Else
                                'エラーメッセージ追加
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "請求締切日の算出に失敗しました。")
                                PO_blnErrFlg = True
                            End If
                        End If
                    End If

                ' This repeats the two branches above for Sir and Sha, using g_SirskLst,
                ' SetShaSimeYmd and their own error wording.
                Case enmTaisyo.Sir, enmTaisyo.Sha

                    If m_ChkKoumoku.blnSimeYmd = True Then
                        '取込明細の締日が指定されている場合
                        If (PO_newRow("DEN_YMD").ToString.Trim <> "") AndAlso (PO_newRow("SIME_YMD").ToString.Trim <> "") Then
                            '締日＜伝票日付＝ｴﾗｰ
                            If PO_newRow("SIME_YMD").ToString < PO_newRow("DEN_YMD").ToString Then
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "支払締切日が伝票日付よりも前の日付になっているため、インポートできません。")
                                PO_blnErrFlg = True
                            End If

                            '締日の算出を行い、ﾁｪｯｸする。
                            If CInt(PO_newRow("SirskLstIdx")) <> -1 Then
                                Call SetShaSimeYmd(g_SirskLst(PO_newRow("SirskLstIdx")).SirskMst)
                                intErr = FK01_CheckSimeYmd(PO_newRow("SIME_YMD").ToString, g_SimeYmdChkArgs, "", "", PO_ErrMsg)
                                If intErr <> 0 Then
                                    'エラーメッセージ追加
                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, PO_ErrMsg)
                                    PO_blnErrFlg = True
                                End If
                                ' As on the sales side, the conversion is applied even after a
                                ' failed FK01_CheckSimeYmd.
                                PO_newRow("SIME_YMD") = Com06_DDto99(PO_newRow("SIME_YMD").ToString)
                            End If
                        End If
                    Else
                        '取込明細に締日指定が無い場合
                        strSimeYmd = ""
                        If PO_newRow("DEN_YMD").ToString.Trim <> "" AndAlso CInt(PO_newRow("SirskLstIdx")) <> -1 Then

                            Call SetShaSimeYmd(g_SirskLst(PO_newRow("SirskLstIdx")).SirskMst)

                            ' The derivation uses SIME_TYPE from the g_SirskLst entry, plus
                            ' whatever SetShaSimeYmd left in g_SimeYmdChkArgs.
                            intErr = FK01_CalcSimeYmd(PO_newRow("DEN_YMD").ToString.Trim, g_SirskLst(PO_newRow("SirskLstIdx")).SirskMst.SIME_TYPE, _
                                                    g_SimeYmdChkArgs.SIME_YMD, g_SimeYmdChkArgs.KET_MD, strSimeYmd)
                            If intErr = 0 Then
                                PO_newRow("SIME_YMD") = Com06_DDto99(strSimeYmd)
                            Else
                                'エラーメッセージ追加
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "締切日の算出に失敗しました。")
                                PO_blnErrFlg = True
                            End If
                        End If
                    End If

            End Select
            '***請求予定日算出***

            '現掛区分：外税関連項目チェック,現金入金のチェック
            If m_ChkKoumoku.blnGenkakeFl AndAlso PO_newRow("GENKAKE_FL").ToString.Trim <> "" Then
                '掛それぞれに対するチェック
                Select Case m_taisyo
                    '売上の場合
                    Case enmTaisyo.Mit, enmTaisyo.Jyu, enmTaisyo.Uri
                        '得意先マスタの税処理区分チェックのため得意先コードが存在しないものはスルー
                        If CInt(PO_newRow("TokskLstIdx")) <> -1 Then
                            ' Only the SeiqSoto tax setting restricts GENKAKE_FL; any other
                            ' TAX_PROC_FL accepts both values. The whole block is skipped when the
                            ' GENKAKE_FL column is absent or blank, and Nyk, Jyu's sibling kinds
                            ' outside this list, and Sha are never checked here.
                            Select Case g_TokskLst(PO_newRow("TokskLstIdx")).TokskMst.TAX_PROC_FL
                                Case FKDef.genmTaxProcFl.SeiqSoto
                                    ' CInt on the imported flag throws for non-numeric text, which
                                    ' aborts the call through the Catch block.
                                    If CInt(PO_newRow("GENKAKE_FL")) = FKDef.genmGenKakeFl.Cash Then
                                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先マスタの税処理区分が【請求時外税】と設定されている場合は現掛区分に【現金】は指定できません。")
                                        PO_blnErrFlg = True
                                    End If
                            End Select
                        End If

                        '非売上の場合
                    Case enmTaisyo.Htu, enmTaisyo.Sir
                        '仕入先マスタの税処理区分チェックのため仕入先コードが存在しないものはスルー
                        If CInt(PO_newRow("SirskLstIdx")) <> -1 Then
                            '仕入先には支払時外税が存在しないため、請求時内税に修正
                            If g_SirskLst(PO_newRow("SirskLstIdx")).SirskMst.TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto Then
                                ' This applies the same rule for Htu and Sir against the
                                ' g_SirskLst entry. A master row with SeiqSoto forbids the Cash
                                ' flag.
                                If CInt(PO_newRow("GENKAKE_FL")) = FKDef.genmGenKakeFl.Cash Then
                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "仕入先マスタの税処理区分が【支払時外税】と設定されている場合は現掛区分に【現金】は指定できません。")
                                    PO_blnErrFlg = True
                                End If
                            End If
                        End If
                End Select
            End If

            '単回区分が存在する場合は更新
            If m_ChkKoumoku.blnTanCd = False Then

                ' This block runs only when the import has no person column. The EIG_TNT_CD of the
                ' partner master is registered through AddToTanLst into g_TanLst, and the
                ' resulting index is stored on the row. Mit, Jyu, Uri and Nyk use g_TokskLst,
                ' while Htu, Sir and Sha use g_SirskLst.
                Select Case m_taisyo
                    Case enmTaisyo.Mit, enmTaisyo.Jyu, enmTaisyo.Uri, enmTaisyo.Nyk
                        If CInt(PO_newRow("TokskLstIdx")) <> -1 Then
                            intRtn = AddToTanLst(g_TokskLst(PO_newRow("TokskLstIdx")).TokskMst.EIG_TNT_CD, g_TanLst, intTanLstIdx, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                            If intRtn <> 0 Then
                                ' A result of 15 only raises the row flag. Any other nonzero
                                ' result jumps out with -255, leaving whatever AddToTanLst put in
                                ' PO_ErrMsg.
                                If intRtn = 15 Then
                                    PO_blnErrFlg = True
                                Else
                                    GoTo ImportDataErrChk_err
                                End If
                            End If
                        End If
                    Case enmTaisyo.Htu, enmTaisyo.Sir, enmTaisyo.Sha
                        If CInt(PO_newRow("SirskLstIdx")) <> -1 Then
                            intRtn = AddToTanLst(g_SirskLst(PO_newRow("SirskLstIdx")).SirskMst.EIG_TNT_CD, g_TanLst, intTanLstIdx, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                            If intRtn <> 0 Then
                                If intRtn = 15 Then
                                    PO_blnErrFlg = True
                                Else
                                    GoTo ImportDataErrChk_err
                                End If
                            End If
                        End If

                End Select

                ' This is written even when AddToTanLst was not called, in which case the row gets
                ' the initial 0 rather than -1.
                PO_newRow("TanLstIdx") = intTanLstIdx

                intTanLstIdx = -1

            End If

            '伝区種類毎に伝区コードをチェック
            Select Case m_taisyo
                ' Nyk and Sha accept DENKU_CD only from a fixed list for their own kind, and the
                ' cash/credit flag plays no part. Codes are matched exactly as stored, without
                ' trimming, while the blank test above trims.
                Case enmTaisyo.Nyk, enmTaisyo.Sha   '入金・支払伝票の時
                    If Not (PO_newRow("DENKU_CD").ToString.Trim = "") Then
                        Select Case m_taisyo
                            Case enmTaisyo.Nyk
                                Select Case PO_newRow("DENKU_CD").ToString
                                    Case "610", "611", "612", "613", "614", "617", "618", "621", "622", "623", "61D", "61F", "61W", "61X", "61Y", "61Z"
                                    Case Else
                                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "入金伝区種類が【通常入金】のため、伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                        PO_blnErrFlg = True
                                End Select
                            Case enmTaisyo.Sha   '支払い伝票の時
                                Select Case PO_newRow("DENKU_CD").ToString
                                    Case "310", "311", "312", "313", "314", "317", "318", "321", "322"
                                    Case Else
                                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "支払伝区種類が【通常支払】のため、伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                        PO_blnErrFlg = True
                                End Select
                        End Select
                    End If
                ' For all other kinds, the permitted list depends on the cash/credit flag. The
                ' flag comes from the imported GENKAKE_FL when that column exists, otherwise from
                ' the partner master's GENKAKE_FL.
                Case Else

                    Dim gena_kakeFl As String = ""

                    '取り込み項目に掛区分があればそこから設定する
                    If m_ChkKoumoku.blnGenkakeFl Then
                        gena_kakeFl = PO_newRow("GENKAKE_FL").ToString.Trim
                    Else
                        'EXCELに項目がなければマスタより設定
                        Select Case m_taisyo
                            Case enmTaisyo.Mit, enmTaisyo.Jyu, enmTaisyo.Uri
                                If CInt(PO_newRow("TokskLstIdx")) <> -1 Then
                                    gena_kakeFl = CStr(g_TokskLst(PO_newRow("TokskLstIdx")).TokskMst.GENKAKE_FL)
                                End If
                            Case enmTaisyo.Htu, enmTaisyo.Sir
                                If CInt(PO_newRow("SirskLstIdx")) <> -1 Then
                                    gena_kakeFl = CStr(g_SirskLst(PO_newRow("SirskLstIdx")).SirskMst.GENKAKE_FL)
                                End If
                        End Select
                    End If

                    ' DENKU_CD is not checked at all when no flag is available: the column is
                    ' blank, or it is absent and there is no master entry. It is also skipped when
                    ' DENKU_CD itself is blank.
                    If gena_kakeFl <> "" AndAlso Not (PO_newRow("DENKU_CD").ToString.Trim = "") Then

                        Select Case m_taisyo
                            '売上の時           
                            Case enmTaisyo.Mit
                                ' Mit uses a single list regardless of the flag.
                                Select Case PO_newRow("DENKU_CD").ToString
                                    Case "C10", "C13", "C12", "C90", "C91", "CA1", "CA3", "CA2", "CA4" '0501:CA4追加
                                    Case Else
                                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                        PO_blnErrFlg = True
                                End Select

                            Case enmTaisyo.Jyu
                                ' CInt throws on a non-numeric flag. A numeric flag matching
                                ' neither Kake nor Cash leaves DENKU_CD unchecked. For example,
                                ' Jyu with Kake and DENKU_CD "420" is reported, while the same
                                ' code with Cash is accepted.
                                Select Case CInt(gena_kakeFl)
                                    Case FKDef.genmGenKakeFl.Kake
                                        Select Case PO_newRow("DENKU_CD").ToString
                                            Case "410", "412", "413", "490"
                                            Case Else
                                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票ヘッダの現掛区分が【掛】のため、伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                                PO_blnErrFlg = True
                                        End Select
                                    Case FKDef.genmGenKakeFl.Cash
                                        Select Case PO_newRow("DENKU_CD").ToString
                                            Case "420", "422", "423", "490"
                                            Case Else
                                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票ヘッダの現掛区分が【現金】のため、伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                                PO_blnErrFlg = True
                                        End Select
                                End Select

                            Case enmTaisyo.Uri
                                ' Uri follows the same pattern as Jyu, with its own Kake and Cash
                                ' lists. "590" appears in both lists, so it is accepted for either
                                ' flag.
                                Select Case CInt(gena_kakeFl)
                                    Case FKDef.genmGenKakeFl.Kake
                                        Select Case PO_newRow("DENKU_CD").ToString
                                            Case "510", "511", "512", "513", "590"
                                            Case Else
                                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票ヘッダの現掛区分が【掛】のため、伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                                PO_blnErrFlg = True
                                        End Select
                                    Case FKDef.genmGenKakeFl.Cash
                                        Select Case PO_newRow("DENKU_CD").ToString
                                            Case "520", "521", "522", "523", "590"
                                            Case Else
                                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票ヘッダの現掛区分が【現金】のため、伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                                PO_blnErrFlg = True
                                        End Select
                                End Select
                                '付帯
                            Case enmTaisyo.Htu
                                ' Under Kake, Htu also ties the code to the product's SYOKEIHI_FL.
                                ' For the listed codes the product must not be Syokeihi; for "014"
                                ' it must not be Tujo. Without a g_HinLst entry, only the code
                                ' list applies.
                                Select Case CInt(gena_kakeFl)
                                    Case FKDef.genmGenKakeFl.Kake
                                        Select Case PO_newRow("DENKU_CD").ToString
                                            Case "010", "012", "013", "090"
                                                If CInt(PO_newRow("HinLstIdx")) <> -1 AndAlso g_HinLst(PO_newRow("HinLstIdx")).HinMst.SYOKEIHI_FL = genmShokeihiFl.Syokeihi Then
                                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "諸経費以外伝区を指定した場合、商品ｺｰﾄﾞは、諸経費区分がﾁｪｯｸOFFのものを使用してください。")
                                                    PO_blnErrFlg = True
                                                End If
                                            Case "014"
                                                If CInt(PO_newRow("HinLstIdx")) <> -1 AndAlso g_HinLst(PO_newRow("HinLstIdx")).HinMst.SYOKEIHI_FL = genmShokeihiFl.Tujo Then
                                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "諸経費伝区を指定した場合、商品ｺｰﾄﾞは、諸経費区分がﾁｪｯｸONのものを使用してください。")
                                                    PO_blnErrFlg = True
                                                End If
                                            Case Else
                                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票ヘッダの現掛区分が【掛】のため、伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                                PO_blnErrFlg = True
                                        End Select
                                    Case FKDef.genmGenKakeFl.Cash
                                        Select Case PO_newRow("DENKU_CD").ToString
                                            Case "020", "022", "023", "090"
                                            Case Else
                                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票ヘッダの現掛区分が【現金】のため、伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                                PO_blnErrFlg = True
                                        End Select
                                End Select
                            Case enmTaisyo.Sir
                                ' Sir applies the same product rule as Htu. Here "114" demands a
                                ' non-Tujo product, and the other Kake codes demand a non-Syokeihi
                                ' one.
                                Select Case CInt(gena_kakeFl)
                                    Case FKDef.genmGenKakeFl.Kake
                                        Select Case PO_newRow("DENKU_CD").ToString
                                            Case "110", "111", "112", "113", "190"
                                                If CInt(PO_newRow("HinLstIdx")) <> -1 AndAlso g_HinLst(PO_newRow("HinLstIdx")).HinMst.SYOKEIHI_FL = genmShokeihiFl.Syokeihi Then
                                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "諸経費以外伝区を指定した場合、商品ｺｰﾄﾞは、諸経費区分がﾁｪｯｸOFFのものを使用してください。")
                                                    PO_blnErrFlg = True
                                                End If
                                            Case "114"
                                                If CInt(PO_newRow("HinLstIdx")) <> -1 AndAlso g_HinLst(PO_newRow("HinLstIdx")).HinMst.SYOKEIHI_FL = genmShokeihiFl.Tujo Then
                                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "諸経費伝区を指定した場合、商品ｺｰﾄﾞは、諸経費区分がﾁｪｯｸONのものを使用してください。")
                                                    PO_blnErrFlg = True
                                                End If
                                            Case Else
                                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票ヘッダの現掛区分が【掛】のため、伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                                PO_blnErrFlg = True
                                        End Select
                                    Case FKDef.genmGenKakeFl.Cash
                                        Select Case PO_newRow("DENKU_CD").ToString
                                            Case "120", "121", "122", "123", "190"
                                            Case Else
                                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票ヘッダの現掛区分が【現金】のため、伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                                PO_blnErrFlg = True
                                        End Select
                                End Select
                        End Select

                    End If
            End Select

            'チェック機能
            '商品コード必須チェック
            If PO_newRow("HIN_CD").ToString = "" Then
                ' HIN_CD is compared to an empty string without trimming, so a value made only of
                ' spaces counts as present. Sha and Nyk are exempt, and the listed codes are the
                ' only ones that may omit a product.
                Select Case m_taisyo
                    Case enmTaisyo.Sha, enmTaisyo.Nyk
                        '支払と入金には商品項目が存在しないため除外
                    Case Else
                        Select Case PO_newRow("DENKU_CD").ToString
                            Case "490", "590", "090", "190", "C90", "C91", "CA1", "CA2", "CA3", "CA4"
                            Case Else
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "商品コードが指定されていません。")
                                PO_blnErrFlg = True
                        End Select
                End Select
            End If

            '課税区分ｺｰﾄﾞに指定がない場合はエラー
            If m_ChkKoumoku.blnKazeiCd = True Then
                ' A blank tax code is an error unless the kind is Sha or Nyk or the code is one of
                ' four exempt codes. This is a shorter exemption list than the product check uses,
                ' so "C90" through "CA4" still need a tax code.
                If PO_newRow("KAZEI_CD").ToString.Trim = "" Then
                    Select Case m_taisyo
                        Case enmTaisyo.Sha, enmTaisyo.Nyk
                            '支払と入金には商品項目が存在しないため除外
                        Case Else
                            Select Case PO_newRow("DENKU_CD").ToString
                                Case "490", "590", "090", "190"
                                Case Else
                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "課税区分コードが指定されていません。")
                                    PO_blnErrFlg = True
                            End Select
                    End Select
                Else
                    ' A given code must resolve to a g_KazeiLst entry whose ZEIBUN is 1 for Mit,
                    ' Jyu and Uri, or 2 for Htu and Sir. A code with index -1 is not reported
                    ' here, and Nyk and Sha skip this check.
                    Select Case m_taisyo
                        Case enmTaisyo.Mit, enmTaisyo.Jyu, enmTaisyo.Uri    '売上請求伝票
                            If CInt(PO_newRow("KazeiLstIdx")) <> -1 Then
                                If g_KazeiLst(PO_newRow("KazeiLstIdx")).KazeiMst.ZEIBUN <> 1 Then
                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "課税区分コードが不正です。")
                                    PO_blnErrFlg = True
                                End If
                            End If
                        Case enmTaisyo.Htu, enmTaisyo.Sir   '仕入請求伝票
                            If CInt(PO_newRow("KazeiLstIdx")) <> -1 Then
                                If g_KazeiLst(PO_newRow("KazeiLstIdx")).KazeiMst.ZEIBUN <> 2 Then
                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "課税区分コードが不正です。")
                                    PO_blnErrFlg = True
                                End If
                            End If
                    End Select
                End If
            End If

            '重量区分が存在する場合
            If m_ChkKoumoku.blnJurKeiFl Then
                Select Case m_taisyo
                    Case enmTaisyo.Sha, enmTaisyo.Nyk
                        '支払と入金には商品項目が存在しないため除外
                    Case Else
                        ' The exemptions match the tax-code check. A blank or unlisted JUR_KEI_FL
                        ' is reported, because only the exact strings "0", "4" and "5" are
                        ' accepted.
                        Select Case PO_newRow("DENKU_CD").ToString
                            Case "490", "590", "090", "190"
                            Case Else
                                Select Case PO_newRow("JUR_KEI_FL").ToString
                                    Case "0", "4", "5"
                                    Case Else
                                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "重量計算区分が不正です。")
                                        PO_blnErrFlg = True
                                End Select
                        End Select
                End Select
            End If

            '単価区分が存在する場合
            If m_ChkKoumoku.blnTankaKbn Then
                Select Case m_taisyo
                    Case enmTaisyo.Sha, enmTaisyo.Nyk
                        '支払と入金には商品項目が存在しないため除外
                    Case Else
                        ' TANKA_KBN must be exactly "P" or "K", with no trimming, so a blank cell
                        ' is an error for every non-exempt code.
                        Select Case PO_newRow("DENKU_CD").ToString
                            Case "490", "590", "090", "190"
                            Case Else
                                Select Case PO_newRow("TANKA_KBN").ToString
                                    Case "P", "K"
                                    Case Else
                                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単価区分が不正です。")
                                        PO_blnErrFlg = True
                                End Select
                        End Select
                End Select
            End If

            '原価単区分が存在する場合
            If m_ChkKoumoku.blnGTankaKbn Then
                Select Case m_taisyo
                    Case enmTaisyo.Sha, enmTaisyo.Nyk
                        '支払と入金には商品項目が存在しないため除外
                    Case Else
                        ' This uses the same exemptions and accepted values as TANKA_KBN, applied
                        ' to G_TANKA_KBN with its own message.
                        Select Case PO_newRow("DENKU_CD").ToString
                            Case "490", "590", "090", "190"
                            Case Else
                                Select Case PO_newRow("G_TANKA_KBN").ToString
                                    Case "P", "K"
                                    Case Else
                                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原価単価区分が不正です。")
                                        PO_blnErrFlg = True
                                End Select
                        End Select
                End Select
            End If

            '加工明細区分が存在する場合
            If m_ChkKoumoku.blnkakouFl = True AndAlso
                m_ChkKoumoku.blnKakouMeiKbn = True Then
                ' This runs only when both KAKOU_FL and KAKOU_MEI_FL were imported. For Htu and
                ' Sir, a KAKOU_FL of "1" requires KAKOU_MEI_FL "1". Other kinds and other KAKOU_FL
                ' values pass.
                Select Case m_taisyo
                    Case enmTaisyo.Htu, enmTaisyo.Sir
                        If PO_newRow("KAKOU_FL").ToString.Trim = "1" Then
                            If PO_newRow("KAKOU_MEI_FL").ToString.Trim <> "1" Then
                                'エラーメッセージ追加
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "加工伝票区分【加工】に対しての加工明細区分が不正です。" & vbCrLf _
                                             & "加工明細区分は「１」を指定して下さい。")
                                PO_blnErrFlg = True
                            End If
                        End If
                End Select
            End If

            '明細納期が指定されていない場合
            If m_ChkKoumoku.blnMeiNouki = True Then
                ' For these four codes, MEI_NOUKI_YMD must be present, must pass Com06_CheckYmd
                ' (nonzero means invalid), and must not precede DEN_YMD. The branches are
                ' exclusive, so at most one of these errors is added. Other codes skip the column
                ' entirely.
                Select Case PO_newRow("DENKU_CD").ToString
                    Case "410", "420", "010", "020"
                        If PO_newRow("MEI_NOUKI_YMD").ToString = "" Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "明細納期が指定されていません。")
                            PO_blnErrFlg = True
                        ElseIf Com06_CheckYmd(PO_newRow("MEI_NOUKI_YMD").ToString) <> 0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "納期が不正です。")
                            PO_blnErrFlg = True
                        Else
                            '納期日（明細)＜伝票日付＝ｴﾗｰ
                            If PO_newRow("DEN_YMD").ToString.Trim <> "" AndAlso PO_newRow("DEN_YMD").ToString > PO_newRow("MEI_NOUKI_YMD").ToString Then
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "明細納期日付が、伝票日付よりも前の日付になっています。")
                                PO_blnErrFlg = True
                            End If

                        End If
                End Select
            End If

            '商品管理要∃倉庫
            If PO_newRow("SOUKO_CD").ToString = "" Then
                ' A blank SOUKO_CD is reported only for the codes listed per kind, and only when
                ' the g_HinLst entry has ZAIKO_YOUHI = Need. Jyu, Uri, Htu and Sir also require
                ' CHOKUSO_FL to be exactly "0", while Mit ignores CHOKUSO_FL. Nyk and Sha are
                ' never checked.
                Select Case m_taisyo
                    Case enmTaisyo.Mit
                        Select Case PO_newRow("DENKU_CD").ToString
                            Case "410", "420"
                                If CInt(PO_newRow("HinLstIdx")) <> -1 Then
                                    If g_HinLst(PO_newRow("HinLstIdx")).HinMst.ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need Then
                                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "在庫管理要の商品は倉庫の指定が必須です。")
                                        PO_blnErrFlg = True
                                    End If
                                End If
                        End Select
                    Case enmTaisyo.Jyu
                        Select Case PO_newRow("DENKU_CD").ToString
                            Case "410", "420"
                                If PO_newRow("CHOKUSO_FL").ToString = "0" Then
                                    If CInt(PO_newRow("HinLstIdx")) <> -1 Then
                                        If g_HinLst(PO_newRow("HinLstIdx")).HinMst.ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need Then
                                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "在庫管理要の商品は倉庫の指定が必須です。")
                                            PO_blnErrFlg = True
                                        End If
                                    End If
                                End If
                        End Select
                    Case enmTaisyo.Uri
                        Select Case PO_newRow("DENKU_CD").ToString
                            Case "510", "511", "520", "521"
                                If PO_newRow("CHOKUSO_FL").ToString = "0" Then
                                    If CInt(PO_newRow("HinLstIdx")) <> -1 Then
                                        If g_HinLst(PO_newRow("HinLstIdx")).HinMst.ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need Then
                                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "在庫管理要の商品は倉庫の指定が必須です。")
                                            PO_blnErrFlg = True
                                        End If
                                    End If
                                End If
                        End Select
                    Case enmTaisyo.Htu
                        Select Case PO_newRow("DENKU_CD").ToString
                            Case "010", "012", "020", "022"
                                If PO_newRow("CHOKUSO_FL").ToString = "0" Then
                                    If CInt(PO_newRow("HinLstIdx")) <> -1 Then
                                        If g_HinLst(PO_newRow("HinLstIdx")).HinMst.ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need Then
                                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "在庫管理要の商品は倉庫の指定が必須です。")
                                            PO_blnErrFlg = True
                                        End If
                                    End If
                                End If
                        End Select
                    Case enmTaisyo.Sir
                        Select Case PO_newRow("DENKU_CD").ToString
                            Case "110", "112", "111", "120", "122", "121"
                                If PO_newRow("CHOKUSO_FL").ToString = "0" Then
                                    If CInt(PO_newRow("HinLstIdx")) <> -1 Then
                                        If g_HinLst(PO_newRow("HinLstIdx")).HinMst.ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need Then
                                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "在庫管理要の商品は倉庫の指定が必須です。")
                                            PO_blnErrFlg = True
                                        End If
                                    End If
                                End If
                        End Select
                End Select
            End If

            '振出日が未設定
            If m_ChkKoumoku.blnFurYmd = True Then
                ' Only these four codes require FUR_YMD. It must be non-empty, with no trimming,
                ' and must pass Com06_CheckYmd.
                Select Case PO_newRow("DENKU_CD").ToString
                    Case "314", "614", "61D", "61F"
                        If PO_newRow("FUR_YMD").ToString = "" Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "振出日が指定されていません。")
                            PO_blnErrFlg = True
                        ElseIf Com06_CheckYmd(PO_newRow("FUR_YMD").ToString) <> 0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "振出日が不正です。")
                            PO_blnErrFlg = True
                        End If
                End Select
            End If

            '手形期日が未設定
            If m_ChkKoumoku.blnTegYmd = True Then
                ' TEG_YMD must be present and valid, and then must not precede FUR_YMD or DEN_YMD.
                ' Both ordering errors can be added for one row. FUR_YMD is compared whenever it
                ' is non-blank, even if blnFurYmd is False and it was never validated.
                Select Case PO_newRow("DENKU_CD").ToString
                    Case "314", "614", "61D", "61F"
                        If PO_newRow("TEG_YMD").ToString = "" Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "手形期日が指定されていません。")
                            PO_blnErrFlg = True
                        ElseIf Com06_CheckYmd(PO_newRow("TEG_YMD").ToString) <> 0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "手形期日が不正です。")
                            PO_blnErrFlg = True
                        Else
                            '振出日（ヘッダ)＜手形期日＝ｴﾗｰ
                            If PO_newRow("FUR_YMD").ToString.Trim <> "" AndAlso PO_newRow("FUR_YMD").ToString > PO_newRow("TEG_YMD").ToString Then
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "手形期日が、振出日よりも前の日付になっています。")
                                PO_blnErrFlg = True
                            End If
                            '伝票日付（ヘッダ)＜手形期日＝ｴﾗｰ
                            If PO_newRow("DEN_YMD").ToString.Trim <> "" AndAlso PO_newRow("DEN_YMD").ToString > PO_newRow("TEG_YMD").ToString Then
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "手形期日が、伝票日付よりも前の日付になっています。")
                                PO_blnErrFlg = True
                            End If
                        End If
                End Select
            End If
            '変換手形期日が未設定
            If m_ChkKoumoku.blnTegYmdHen = True Then
                ' This runs the same three steps on TEG_YMD_HEN. A blank or invalid value produces
                ' the same message text as TEG_YMD, while the ordering errors have their own
                ' wording.
                Select Case PO_newRow("DENKU_CD").ToString
                    Case "314", "614", "61D", "61F"
                        If PO_newRow("TEG_YMD_HEN").ToString = "" Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "手形期日が指定されていません。")
                            PO_blnErrFlg = True
                        ElseIf Com06_CheckYmd(PO_newRow("TEG_YMD_HEN").ToString) <> 0 Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "手形期日が不正です。")
                            PO_blnErrFlg = True
                        Else
                            '振出日（ヘッダ)＜手形変換日＝ｴﾗｰ
                            If PO_newRow("FUR_YMD").ToString.Trim <> "" AndAlso PO_newRow("FUR_YMD").ToString > PO_newRow("TEG_YMD_HEN").ToString Then
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "変換手形期日が、振出日よりも前の日付になっています。")
                                PO_blnErrFlg = True
                            End If
                            '伝票日付（ヘッダ)＜手形変換日＝ｴﾗｰ
                            If PO_newRow("DEN_YMD").ToString.Trim <> "" AndAlso PO_newRow("DEN_YMD").ToString > PO_newRow("TEG_YMD_HEN").ToString Then
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "変換手形期日が、伝票日付よりも前の日付になっています。")
                                PO_blnErrFlg = True
                            End If
                        End If
                End Select
            End If

            '内未払額は支払額より小さい金額を指定
            If m_ChkKoumoku.blnMihaKin = True Then
                ' CDec throws on DBNull or non-numeric text and aborts the call. KIN is read only
                ' when MIHA_KIN is nonzero, and equal amounts pass. For example, MIHA_KIN 5000
                ' with KIN 3000 is reported, while 3000 with 5000 is not.
                If CDec(PO_newRow("MIHA_KIN")) <> 0 Then
                    If CDec(PO_newRow("MIHA_KIN")) > CDec(PO_newRow("KIN")) Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "内未払額が支払額より大きくなっています")
                        PO_blnErrFlg = True
                    End If
                End If
            End If

            ' This line is reached only without a GoTo or an exception. The result is 0 even when
            ' row errors were recorded, so callers must also inspect PO_blnErrFlg and
            ' PO_ImpErrLst.
            RtnVal = 0

        Catch ex As Exception
            ' The text combines the exception message with the type and name of frame 0 of a fresh
            ' StackTrace, which is this function. RtnVal keeps its initial -255.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                        New StackTrace().GetFrame(0).GetMethod().Name

        End Try

' This label is reached both by the GoTo jumps on fatal codes and by normal fall-through after the
' Try block, so it returns whichever value RtnVal holds.
ImportDataErrChk_err:
        Return RtnVal
    End Function

End Module
