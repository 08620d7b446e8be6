Option Strict Off
Option Explicit On

Partial Public Module FK01

#Region "関数"
    '========================================================================================
    '機能：機能運用設定マスタ読込処理
    '
    '引数：PO_ErrMsg    (O)
    '
    '戻値：0         =正常
    '      0以外     =エラー
    '
    '備考：
    '========================================================================================
    Private Function FK01_GetKinou(ByRef PO_ErrMsg As String) As Integer
        Dim sSQL As String
        '-- 20180507 追加 ---------------------------------------------
        Dim com As Com01Def.Com01Err
        '---------------------------------------------------------------
        Dim dsTmp As DataSet = Nothing
        Dim stmp As String
        Dim i As Integer
        ' -255 is the failure result. It is changed to 0 only on success or the Inv result, so an
        ' exception anywhere in the Try returns -255.
        Dim iRet As Integer = -255

        Try
            ' The message is cleared first, so callers see an empty string on every path that
            ' returns 0.
            PO_ErrMsg = ""

            '機能運用データ初期化

            gkinoHTU_USE_JYUNO = False                  '発注伝票_納品日付入力 UNYO_VAL 0:未使用/1:使用
            gkinoHTU_HISSU_JYUNO = False                              '発注伝票_納品日付入力_必須 UNYO_VAL 0:使用しない/1:使用する
            gkinoHTU_USE_GOTANTOU = False                             '発注伝票_部門担当者入力 UNYO_VAL 0:未使用/1:使用
            gkinoHTU_USE_CHOKUSOSAKI = False                          '発注伝票_直送先コード入力使用 UNYO_VAL 0:未使用/1:使用
            gkinoHTU_USE_CHOKUSOSAKIADR = False                       '発注伝票_直送先住所入力使用 UNYO_VAL 0:未使用/1:使用
            gkinoHTU_COPY_JYUNOUNYUSAKI = False                       '発注伝票_受入日付と納品日付デフォルト複写 UNYO_VAL 0:複写しない/1:複写する
            gkinoHTU_USE_TIKU = False                                 '発注伝票_地区コード入力 UNYO_VAL 0:未使用/1:使用
            gkinoHTU_USE_TEKIYOU = False                              '発注伝票_摘要入力 UNYO_VAL 0:未使用/1:使用
            gkinoHTU_USE_MEMO = False                                 '発注伝票_伝票メモ入力 UNYO_VAL 0:未使用/1:使用
            gkinoHTU_PRIORITY_YUKOZAIKO = False                       '発注伝票_有効在庫引当デフォルト UNYO_VAL 0:指定なし/1:あり
            gkinoHTU_USE_NOUKIMEISAI = False                          '発注伝票_納期明細を使用する UNYO_VAL 0:使用しない/1:使用する
            gkinoHTU_USE_LASTTANKA = False                            '発注伝票_最終単価を表示する UNYO_VAL 0:使用しない/1:使用する
            gkinoHTU_AUTO_TANKABOX = False                            '発注伝票_単価ボックスをリセットしない UNYO_VAL 0:使用しない/1:使用する
            gkinoHTU_USE_GENKATOTANKA = False                         '発注伝票_原価 UNYO_VAL 0:使用しない/1:使用する
            gkinoHTU_USE_SOKUDEN = False                              '発注伝票_速伝使用 UNYO_VAL 0:使用する/1:使用しない
            gkinoSIR_USE_HTUNO = False                                '仕入伝票_発注番号入力 UNYO_VAL 0:未使用/1:使用
            gkinoSIR_HISSU_HTUNO = False                              '仕入伝票_発注番号入力_必須 UNYO_VAL 0:使用しない/1:使用する
            gkinoSIR_USE_JYUNO = False                                '仕入伝票_入荷日付入力 UNYO_VAL 0:未使用/1:使用
            gkinoSIR_USE_ZEIDENPYU = False                            '仕入伝票_税込み伝票入力 UNYO_VAL 0:未使用/1:使用
            gkinoSIR_USE_GOTANTOU = False                             '仕入伝票_部門担当者入力 UNYO_VAL 0:未使用/1:使用
            gkinoSIR_USE_CHOKUSOSAKI = False                          '仕入伝票_直送先コード入力使用 UNYO_VAL 0:未使用/1:使用
            gkinoSIR_USE_CHOKUSOSAKIADR = False                       '仕入伝票_直送先住所入力使用 UNYO_VAL 0:未使用/1:使用
            gkinoSIR_COPY_JYUNOUNYUSAKI = False                       '仕入伝票_入荷日と納品日のデフォルト寄せ UNYO_VAL 0:寄せない/1:寄せる
            gkinoSIR_USE_TIKU = False                                 '仕入伝票_地区コード入力 UNYO_VAL 0:未使用/1:使用
            gkinoSIR_USE_TEKIYOU = False                              '仕入伝票_摘要入力 UNYO_VAL 0:未使用/1:使用
            gkinoSIR_USE_MEMO = False                                 '仕入伝票_伝票メモ入力 UNYO_VAL 0:未使用/1:使用
            gkinoSIR_AUTO_SYUKKAKBN = False                           '仕入伝票_出荷区分自動表示 UNYO_VAL 0:未使用/1:使用
            gkinoSIR_PRIORITY_YUKOZAIKO = False                       '仕入伝票_有効在庫引当デフォルト UNYO_VAL 0:指定なし/1:あり
            gkinoSIR_USE_HTUNOMEISAI = False                          '仕入伝票_発注明細を使用する UNYO_VAL 0:使用しない/1:使用する
            gkinoSIR_USE_LASTTANKA = False                            '仕入伝票_最終単価を表示する UNYO_VAL 0:使用しない/1:使用する
            gkinoSIR_AUTO_TANKABOX = False                            '仕入伝票_単価ボックスをリセットしない UNYO_VAL 0:使用しない/1:使用する
            gkinoSIR_USE_DOJISEI = False                              '仕入伝票_同時生成機能を使用する UNYO_VAL 0:使用しない/1:使用する
            gkinoSIR_USE_GENKATOTANKA = False                         '仕入伝票_原価 UNYO_VAL 0:使用しない/1:使用する
            gkinoSHA_USE_TEKIYOU = False                              '支払伝票_相殺伝票より摘要をコピーする UNYO_VAL 0:使用しない/1:使用する
            gkinoSHA_DISP_TOUGETUSIHARAI = False                      '支払伝票_今月の支払額を表示する UNYO_VAL 0:表示しない/1:表示する
            gkinoSHA_DISP_SIHARAIYOTEI = False                        '支払伝票_支払予定額を表示する UNYO_VAL 0:表示しない/1:表示する
            gkinoSHA_DISP_KAIKAKEZAN = False                          '支払伝票_買掛金残高を表示する UNYO_VAL 0:表示しない/1:表示する
            gkinoSHA_USE_DOJISOUSAI = False                           '支払伝票_同時相殺 UNYO_VAL 0:使用しない/1:使用する
            gkinoMIT_USE_GOTANTOU = False                             '見積伝票_部門担当者入力 UNYO_VAL 0:未使用/1:使用
            gkinoMIT_USE_TEKIYOU = False                              '見積伝票_摘要入力 UNYO_VAL 0:未使用/1:使用
            gkinoMIT_USE_MEMO = False                                 '見積伝票_伝票メモ入力 UNYO_VAL 0:未使用/1:使用
            gkinoMIT_USE_NOUNYUSAKI = False                           '見積伝票_納入先コード表示 UNYO_VAL 0:使用しない/1:使用する
            gkinoMIT_USE_NOUNYUSAKIADR = False                        '見積伝票_納入先住所入力 UNYO_VAL 0:表示しない/1:表示する
            gkinoMIT_USE_LASTTANKA = False                            '見積伝票_最終単価を表示する UNYO_VAL 0:使用しない/1:使用する
            gkinoMIT_AUTO_TANKABOX = False                            '見積伝票_単価ボックスをリセットしない UNYO_VAL 0:使用しない/1:使用する
            gkinoMIT_DISP_ARARI = False                               '見積伝票_粗利額表示 UNYO_VAL 0:表示しない/1:表示する
            gkinoMIT_USE_SOKUDEN = False                              '見積伝票_速伝使用 UNYO_VAL 0:使用する/1:使用しない
            gkinoMIT_USE_TIKU = False                                 '見積伝票_地区コード入力 UNYO_VAL 0:未使用/1:使用
            gkinoJYU_USE_GOTANTOU = False                           '受注伝票_部門担当者入力 UNYO_VAL 0:未使用/1:使用
            gkinoJYU_USE_NOUNYUSAKI = False                           '受注伝票_納入先コード入力 UNYO_VAL 0:未使用/1:使用
            gkinoJYU_USE_NOUNYUSAKIADR = False                        '受注伝票_納入先住所入力を使用する UNYO_VAL 0:未使用/1:使用
            gkinoJYU_COPY_NOUNYUSAKIDOUJIHTU = False                  '受注伝票_納入先と取引先が同じ時発注伝票にコピー UNYO_VAL 0:コピーしない/1:コピーする
            gkinoJYU_USE_TIKU = False                                 '受注伝票_地区コード入力 UNYO_VAL 0:未使用/1:使用
            gkinoJYU_USE_TOKSKTNO = False                             '受注伝票_特別仕切コード UNYO_VAL 0:未使用/1:使用
            gkinoJYU_USE_TEKIYOU = False                              '受注伝票_摘要入力 UNYO_VAL 0:未使用/1:使用
            gkinoJYU_USE_OKURI = False                                '受注伝票_送り状印刷対象 UNYO_VAL 0:使用しない/1:使用する
            gkinoJYU_USE_MEMO = False                                 '受注伝票_伝票メモ入力 UNYO_VAL 0:未使用/1:使用
            gkinoJYU_PRIORITY_YUKOZAIKO = False                       '受注伝票_有効在庫引当デフォルト UNYO_VAL 0:指定なし/1:あり
            gkinoJYU_USE_NOUKIMEISAI = False                          '受注伝票_納期明細を使用する UNYO_VAL 0:使用しない/1:使用する
            gkinoJYU_USE_LASTTANKA = False                            '受注伝票_最終単価を表示する UNYO_VAL 0:使用しない/1:使用する
            gkinoJYU_USE_MITGENKA = False                             '受注伝票_見積の原価単価を使う UNYO_VAL 0:使用しない/1:使用する
            gkinoJYU_AUTO_TANKABOX = False                            '受注伝票_単価ボックスをリセットしない UNYO_VAL 0:使用しない/1:使用する
            gkinoJYU_USE_DOJIHTU = False                              '受注伝票_同時発注 UNYO_VAL 0:未使用/1:使用
            gkinoJYU_DISP_ARARI = False                               '受注伝票_粗利額表示 UNYO_VAL 0:表示しない/1:表示する       '20090221 Add
            gkinoJYU_USE_SOKUDEN = False                              '受注伝票_速伝使用 UNYO_VAL 0:使用する/1:使用しない         '20090211 Add
            gkinoJYU_USE_SOKUDEN_SYUKKO = False                       '受注伝票_速伝出庫処理を行う UNYO_VAL 0:使用しない/1:使用する
            gkinoURI_USE_JYUNO = False                                '売上伝票_受注番号入力 UNYO_VAL 0:未使用/1:使用
            gkinoURI_HISSU_JYUNO = False                              '売上伝票_受注番号入力_必須 UNYO_VAL 0:使用しない/1:使用する
            gkinoURI_USE_ZEIDENPYU = False                            '売上伝票_税込み伝票入力 UNYO_VAL 0:未使用/1:使用
            gkinoURI_USE_GOTANTOU = False                             '売上伝票_部門担当者入力 UNYO_VAL 0:未使用/1:使用
            gkinoURI_USE_NOUNYUSAKI = False                           '売上伝票_納入先コード入力 UNYO_VAL 0:未使用/1:使用
            gkinoURI_USE_NOUNYUSAKIADR = False                        '売上伝票_納入先住所入力を使用する UNYO_VAL 0:未使用/1:使用
            gkinoURI_COPY_NOUNYUSAKIDOUJISIR = False                  '売上伝票_取引先と納入先が同じ時請求伝票にコピー UNYO_VAL 0:コピーしない/1:コピーする
            gkinoURI_USE_TIKU = False                                 '売上伝票_地区コード入力 UNYO_VAL 0:未使用/1:使用
            gkinoURI_USE_TOKSKTNO = False                             '売上伝票_特別仕切コード UNYO_VAL 0:未使用/1:使用
            gkinoURI_USE_TEKIYOU = False                              '売上伝票_摘要入力 UNYO_VAL 0:未使用/1:使用
            gkinoURI_USE_OKURI = False                                '売上伝票_送り状印刷対象 UNYO_VAL 0:使用しない/1:使用する
            gkinoURI_USE_MEMO = False                                 '売上伝票_伝票メモ入力 UNYO_VAL 0:未使用/1:使用
            gkinoURI_AUTO_SYUKKAKBN = False                           '売上伝票_出荷区分自動表示 UNYO_VAL 0:未使用/1:使用
            gkinoURI_PRIORITY_YUKOZAIKO = False                       '売上伝票_有効在庫引当デフォルト UNYO_VAL 0:指定なし/1:あり
            gkinoURI_USE_JYUNOMEISAI = False                          '売上伝票_受注明細を使用する UNYO_VAL 0:使用しない/1:使用する
            gkinoURI_USE_LASTTANKA = False                            '売上伝票_最終単価を表示する UNYO_VAL 0:使用しない/1:使用する 
            gkinoURI_AUTO_TANKABOX = False                            '売上伝票_単価ボックスをリセットしない UNYO_VAL 0:使用しない/1:使用する
            gkinoURI_USE_DOJISIR = False                              '売上伝票_同時請求 UNYO_VAL 0:未使用/1:使用
            gkinoURI_USE_DOJISEI = False                              '売上伝票_同時製造機能を使用する UNYO_VAL 0:使用しない/1:使用する
            gkinoURI_USE_JYUGENKA = False                             '売上伝票_受入時原価を使用する UNYO_VAL 0:未使用/1:使用
            '20191025 ADD START
            gkinoURI_DISP_ARARI = False                               '売上伝票_粗利額表示 UNYO_VAL 0:使用しない/1:使用する
            ' Reset with the rest; it becomes True only through the URI_USE_SOKUDEN row.
            gkinoURI_USE_SOKUDEN = False                              '売上伝票_速伝使用 UNYO_VAL 0:使用する/1:使用しない
            '20191025 ADD E N D
            gkinoURI_USE_SOKUDENOKURI = False                         '売上伝票_速伝は送り状発行なし UNYO_VAL 0:使用しない/1:使用する
            gkinoNYUKN_USE_TEKIYOU = False                            '入金伝票_相殺伝票より摘要をコピーする UNYO_VAL 0:使用しない/1:使用する
            gkinoNYUKN_DISP_KAISYUYOTEI = False                       '入金伝票_今月の振込予定額を表示する UNYO_VAL 0:表示しない/1:表示する
            gkinoNYUKN_DISP_TOUGETUKAISYU = False                     '入金伝票_売掛金残高を表示する UNYO_VAL 0:表示しない/1:表示する
            gkinoNYUKN_DISP_URIKAKEZAN = False                        '入金伝票_売掛金残高を表示する UNYO_VAL 0:使用しない/1:使用する
            gkinoNYUKN_USE_DOJISOUSAI = False                         '入金伝票_同時相殺 UNYO_VAL 0:使用しない/1:使用する
            gkinoNYUSYUKO_USE_TEKIYOU = False                         '入出庫データ_摘要入力する UNYO_VAL 0:使用しない/1:使用する
            gkinoNYUSYUKO_USE_JYUNOMEISAI = False                     '入出庫データ_納品日付入力を必須とする UNYO_VAL 0:使用しない/1:使用する
            gkinoNYUSYUKO_HISSU_JYUNO = False                         '入出庫データ_受入時原価を使用する UNYO_VAL 0:使用しない/1:使用する
            gkinoNYUSYUKO_PRIORITY_YUKOZAIKO = False                  '入出庫データ_受入時原価を使用する UNYO_VAL 0:使用しない/1:使用する
            gkinoPRD_INPUT_KOU_ROW = False                            '生産伝票_工程行を入力する UNYO_VAL 0:使用しない/1:使用する
            gkinoPRD_INPUT_NYU_ROW = False                            '生産伝票_入庫行を入力する UNYO_VAL 0:使用しない/1:使用する
            gkinoPRD_PRIORITY_YUKOZAIKO = False                       '生産伝票_有効在庫引当デフォルト UNYO_VAL 0:指定なし/1:あり
            gkinoMAC_USE_JYUNO = False : gkinoMAC_COPY_JYUGOTANTOU = False : gkinoMAC_COPY_JYUNOUNYUSAKI = False     '加工伝票
            gkinoMAC_MAC_FL_DEFAULT_JISEKI = False : gkinoMAC_SCRAPKIN_GENKA_MINUS = False : gkinoMAC_SCRAPJUR_GENKA_PLUS = False

            '機能運用設定読み込み
            sSQL = ""
            ' SELECT * is used, but only UNYO_KEY and UNYO_VAL are read by name below, so both
            ' columns must exist in C15_UNYO.
            sSQL = sSQL & "SELECT * FROM C15_UNYO "
            sSQL = sSQL & " WHERE "
            ' Only rows under the program id 'Kinou' hold these switches. Settings kept under
            ' other program ids are not read here.
            sSQL = sSQL & " PG_ID = 'Kinou' AND "
            ' Only rows with an empty TAN_CD are read. Rows kept under a specific TAN_CD value are
            ' left out, so these switches are shared by the whole company.
            sSQL = sSQL & " TAN_CD = '' AND "
            ' Only rows whose value is '1' after trimming trailing blanks come back, so each Case
            ' below sets its flag to True without looking at the value. RTRIM lets a padded value
            ' such as '1   ' still match. A row holding '0', '2' or anything else never reaches
            ' the loop, and its flag keeps the False set above.
            sSQL = sSQL & " RTRIM(UNYO_VAL) = '1' AND "
            ' Single quotes in the company code are doubled so the literal stays closed. For
            ' example, A'B is sent as 'A''B'. The company code must already be set before this
            ' runs.
            sSQL = sSQL & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ' A fresh DataSet is used on each call, so rows from an earlier load are never mixed
            ' into this one.
            dsTmp = New DataSet
            '-- 20180507 変更 ----------------------------------------------------------------------------------------------------
            com = gcnnMain.ExecuteAdapter(sSQL, dsTmp, "")
            ' A negative result means the read failed. The caller gets -255 and the message, and
            ' all flags are still False from the reset. No rows are processed in this case.
            If com < 0 Then
                PO_ErrMsg = "運用設定マスタの伝票機能読み込みに失敗しました。"
                Return iRet
            ElseIf com = Com01Def.Com01Err.Inv Then
                ' The Inv result is taken as success with nothing to switch on. The function
                ' returns 0 with an empty message, and every flag stays False. This early return
                ' skips the Dispose further down; the Finally block releases dsTmp instead.
                iRet = 0
                Return iRet

            Else
                ' With zero rows the loop body never runs and every flag stays False. Row order
                ' does not matter, because each row can only set its own flag to True.
                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    With dsTmp.Tables(0).Rows(i)
                    '機能セット
                    stmp = .Item("UNYO_VAL")

                    ' CStr on UNYO_KEY throws when the column is DBNull. That lands in the Catch
                    ' with -255 returned, and any flags already set by earlier rows stay True.
                    ' Keys with no matching Case are ignored. Duplicate rows for one key set the
                    ' same flag again, so they are harmless.
                    Select Case CStr(.Item("UNYO_KEY"))
                        '発注
                        Case "HTU_USE_JYUNO" :                  gkinoHTU_USE_JYUNO = True                           '発注伝票_納品日付入力 UNYO_VAL 0:未使用/1:使用
                        ' This required-entry switch is read from its own row. It does not depend
                        ' on HTU_USE_JYUNO being on, so both can be set in any combination. The
                        ' other HISSU switches behave the same way.
                        Case "HTU_HISSU_JYUNO" :                gkinoHTU_HISSU_JYUNO = True                         '発注伝票_納品日付入力_必須 UNYO_VAL 0:使用しない/1:使用する
                        Case "HTU_USE_GOTANTOU" :               gkinoHTU_USE_GOTANTOU = True                        '発注伝票_部門担当者入力 UNYO_VAL 0:未使用/1:使用
                        Case "HTU_USE_CHOKUSOSAKI" :            gkinoHTU_USE_CHOKUSOSAKI = True                     '発注伝票_直送先コード入力使用 UNYO_VAL 0:未使用/1:使用
                        Case "HTU_USE_CHOKUSOSAKIADR" :         gkinoHTU_USE_CHOKUSOSAKIADR = True                  '発注伝票_直送先住所入力使用 UNYO_VAL 0:未使用/1:使用
                        Case "HTU_COPY_JYUNOUNYUSAKI" :         gkinoHTU_COPY_JYUNOUNYUSAKI = True                  '発注伝票_受入日付と納品日付デフォルト複写 UNYO_VAL 0:複写しない/1:複写する
                        Case "HTU_USE_TIKU" :                   gkinoHTU_USE_TIKU = True                            '発注伝票_地区コード入力 UNYO_VAL 0:未使用/1:使用
                        Case "HTU_USE_TEKIYOU" :                gkinoHTU_USE_TEKIYOU = True                         '発注伝票_摘要入力 UNYO_VAL 0:未使用/1:使用
                        Case "HTU_USE_MEMO" :                   gkinoHTU_USE_MEMO = True                            '発注伝票_伝票メモ入力 UNYO_VAL 0:未使用/1:使用
                        Case "HTU_PRIORITY_YUKOZAIKO" :         gkinoHTU_PRIORITY_YUKOZAIKO = True                  '発注伝票_有効在庫引当デフォルト UNYO_VAL 0:指定なし/1:あり
                        Case "HTU_USE_NOUKIMEISAI" :            gkinoHTU_USE_NOUKIMEISAI = True                     '発注伝票_納期明細を使用する UNYO_VAL 0:使用しない/1:使用する
                        Case "HTU_USE_LASTTANKA" :              gkinoHTU_USE_LASTTANKA = True                       '発注伝票_最終単価を表示する UNYO_VAL 0:使用しない/1:使用する
                        Case "HTU_AUTO_TANKABOX" :              gkinoHTU_AUTO_TANKABOX = True                      '発注伝票_単価ボックスをリセットしない UNYO_VAL 0:使用しない/1:使用する
                        ' This row is matched by its key alone; the leading spaces in the label
                        ' have no effect.
                        Case "HTU_USE_GENKATOTANKA" :           gkinoHTU_USE_GENKATOTANKA = True                    '    発注伝票_原価 UNYO_VAL 0:使用しない/1:使用する
                        ' This flag follows the stored value only: True when the row holds 1,
                        ' whatever the label beside it gives as the meaning of 1. Callers must
                        ' read it with that in mind. The same holds for the other SOKUDEN
                        ' switches.
                        Case "HTU_USE_SOKUDEN" :                gkinoHTU_USE_SOKUDEN = True                         '発注伝票_速伝使用 UNYO_VAL 0:使用する/1:使用しない
                        '仕入
                        Case "SIR_USE_HTUNO" :                  gkinoSIR_USE_HTUNO = True                           '仕入伝票_発注番号入力 UNYO_VAL 0:未使用/1:使用
                        ' SIR_HISSU_HTUNO is set independently of SIR_USE_HTUNO, so it can be True
                        ' while that switch is False.
                        Case "SIR_HISSU_HTUNO" :                gkinoSIR_HISSU_HTUNO = True                         '仕入伝票_発注番号入力_必須 UNYO_VAL 0:使用しない/1:使用する
                        Case "SIR_USE_JYUNO" :                  gkinoSIR_USE_JYUNO = True                           '仕入伝票_入荷日付入力 UNYO_VAL 0:未使用/1:使用
                        Case "SIR_USE_ZEIDENPYU" :              gkinoSIR_USE_ZEIDENPYU = True                       '仕入伝票_税込み伝票入力 UNYO_VAL 0:未使用/1:使用
                        Case "SIR_USE_GOTANTOU" :               gkinoSIR_USE_GOTANTOU = True                        '仕入伝票_部門担当者入力 UNYO_VAL 0:未使用/1:使用
                        Case "SIR_USE_CHOKUSOSAKI" :            gkinoSIR_USE_CHOKUSOSAKI = True                     '仕入伝票_直送先コード入力使用 UNYO_VAL 0:未使用/1:使用
                        Case "SIR_USE_CHOKUSOSAKIADR" :         gkinoSIR_USE_CHOKUSOSAKIADR = True                  '仕入伝票_直送先住所入力使用 UNYO_VAL 0:未使用/1:使用
                        Case "SIR_COPY_JYUNOUNYUSAKI" :         gkinoSIR_COPY_JYUNOUNYUSAKI = True                  '仕入伝票_入荷日と納品日のデフォルト寄せ UNYO_VAL 0:寄せない/1:寄せる
                        Case "SIR_USE_TIKU" :                   gkinoSIR_USE_TIKU = True                            '仕入伝票_地区コード入力 UNYO_VAL 0:未使用/1:使用
                        Case "SIR_USE_TEKIYOU" :                gkinoSIR_USE_TEKIYOU = True                         '仕入伝票_摘要入力 UNYO_VAL 0:未使用/1:使用
                        Case "SIR_USE_MEMO" :                   gkinoSIR_USE_MEMO = True                            '仕入伝票_伝票メモ入力 UNYO_VAL 0:未使用/1:使用
                        Case "SIR_AUTO_SYUKKAKBN" :             gkinoSIR_AUTO_SYUKKAKBN = True                      '仕入伝票_出荷区分自動表示 UNYO_VAL 0:未使用/1:使用
                        Case "SIR_PRIORITY_YUKOZAIKO" :         gkinoSIR_PRIORITY_YUKOZAIKO = True                  '仕入伝票_有効在庫引当デフォルト UNYO_VAL 0:指定なし/1:あり
                        Case "SIR_USE_HTUNOMEISAI" :            gkinoSIR_USE_HTUNOMEISAI = True                     '仕入伝票_発注明細を使用する UNYO_VAL 0:使用しない/1:使用する
                        Case "SIR_USE_LASTTANKA" :              gkinoSIR_USE_LASTTANKA = True                       '仕入伝票_最終単価を表示する UNYO_VAL 0:使用しない/1:使用する
                        Case "SIR_AUTO_TANKABOX" :              gkinoSIR_AUTO_TANKABOX = True                     '仕入伝票_単価ボックスをリセットしない UNYO_VAL 0:使用しない/1:使用する
                        Case "SIR_USE_DOJISEI" :                gkinoSIR_USE_DOJISEI = True                         '仕入伝票_同時生成機能を使用する UNYO_VAL 0:使用しない/1:使用する
                        Case "SIR_USE_GENKATOTANKA" :           gkinoSIR_USE_GENKATOTANKA = True                    '仕入伝票_原価 UNYO_VAL 0:使用しない/1:使用する
                        '支払
                        Case "SHA_USE_TEKIYOU" :                gkinoSHA_USE_TEKIYOU = True                         '支払伝票_摘要入力 UNYO_VAL 0:未使用/1:使用
                        Case "SHA_DISP_TOUGETUSIHARAI" :        gkinoSHA_DISP_TOUGETUSIHARAI = True                 '支払伝票_今月の支払額を表示する UNYO_VAL 0:表示しない/1:表示する
                        Case "SHA_DISP_SIHARAIYOTEI" :          gkinoSHA_DISP_SIHARAIYOTEI = True                   '支払伝票_支払予定額を表示する UNYO_VAL 0:表示しない/1:表示する
                        Case "SHA_DISP_KAIKAKEZAN" :            gkinoSHA_DISP_KAIKAKEZAN = True                     '支払伝票_買掛金残高を表示する UNYO_VAL 0:表示しない/1:表示する
                        Case "SHA_USE_DOJISOUSAI" :             gkinoSHA_USE_DOJISOUSAI = True                      '支払伝票_同時相殺 UNYO_VAL 0:使用しない/1:使用する
                        '見積
                        Case "MIT_USE_GOTANTOU" :               gkinoMIT_USE_GOTANTOU = True                        '見積伝票_部門担当者入力 UNYO_VAL 0:未使用/1:使用
                        Case "MIT_USE_TEKIYOU" :                gkinoMIT_USE_TEKIYOU = True                         '見積伝票_摘要入力 UNYO_VAL 0:未使用/1:使用
                        Case "MIT_USE_MEMO" :                   gkinoMIT_USE_MEMO = True                            '見積伝票_伝票メモ入力 UNYO_VAL 0:未使用/1:使用
                        Case "MIT_USE_NOUNYUSAKI" :             gkinoMIT_USE_NOUNYUSAKI = True                      '見積伝票_納入先コード表示 UNYO_VAL 0:使用しない/1:使用する
                        Case "MIT_USE_NOUNYUSAKIADR" :          gkinoMIT_USE_NOUNYUSAKIADR = True                   '見積伝票_納入先住所入力 UNYO_VAL 0:表示しない/1:表示する
                        Case "MIT_USE_LASTTANKA" :              gkinoMIT_USE_LASTTANKA = True                       '見積伝票_最終単価を表示する UNYO_VAL 0:使用しない/1:使用する
                        Case "MIT_AUTO_TANKABOX" :              gkinoMIT_AUTO_TANKABOX = True                       '見積伝票_単価ボックスをリセットしない UNYO_VAL 0:使用しない/1:使用する
                        ' Matched by key like the others; True only when the MIT_DISP_ARARI row
                        ' holds 1.
                        Case "MIT_DISP_ARARI" :                 gkinoMIT_DISP_ARARI = True                          '    見積伝票_粗利額表示 UNYO_VAL 0:表示しない/1:表示する
                        Case "MIT_USE_SOKUDEN" :                gkinoMIT_USE_SOKUDEN = True                         '見積伝票_速伝使用 UNYO_VAL 0:使用する/1:使用しない 
                        Case "MIT_USE_TIKU" :                   gkinoMIT_USE_TIKU = True                            '見積伝票_地区コード入力 UNYO_VAL 0:未使用/1:使用
                        '受注
                        Case "JYU_USE_GOTANTOU" :               gkinoJYU_USE_GOTANTOU = True                        '受注伝票_部門担当者入力 UNYO_VAL 0:未使用/1:使用
                        Case "JYU_USE_NOUNYUSAKI" :             gkinoJYU_USE_NOUNYUSAKI = True                      '受注伝票_納入先コード入力 UNYO_VAL 0:未使用/1:使用
                        Case "JYU_USE_NOUNYUSAKIADR" :          gkinoJYU_USE_NOUNYUSAKIADR = True                   '受注伝票_納入先住所入力を使用する UNYO_VAL 0:未使用/1:使用
                        Case "JYU_COPY_NOUNYUSAKIDOUJIHTU" :    gkinoJYU_COPY_NOUNYUSAKIDOUJIHTU = True             '受注伝票_納入先と取引先が同じ時発注伝票にコピー UNYO_VAL 0:コピーしない/1:コピーする
                        Case "JYU_USE_TIKU" :                   gkinoJYU_USE_TIKU = True                            '受注伝票_地区コード入力 UNYO_VAL 0:未使用/1:使用
                        Case "JYU_USE_TOKSKTNO" :               gkinoJYU_USE_TOKSKTNO = True                        '受注伝票_特別仕切コード UNYO_VAL 0:未使用/1:使用
                        Case "JYU_USE_TEKIYOU" :                gkinoJYU_USE_TEKIYOU = True                         '受注伝票_摘要入力 UNYO_VAL 0:未使用/1:使用
                        Case "JYU_USE_OKURI" :                  gkinoJYU_USE_OKURI = True                           '受注伝票_送り状印刷対象 UNYO_VAL 0:使用しない/1:使用する
                        Case "JYU_USE_MEMO" :                   gkinoJYU_USE_MEMO = True                            '受注伝票_伝票メモ入力 UNYO_VAL 0:未使用/1:使用
                        Case "JYU_PRIORITY_YUKOZAIKO" :         gkinoJYU_PRIORITY_YUKOZAIKO = True                  '受注伝票_有効在庫引当デフォルト UNYO_VAL 0:指定なし/1:あり
                        Case "JYU_USE_NOUKIMEISAI" :            gkinoJYU_USE_NOUKIMEISAI = True                     '受注伝票_納期明細を使用する UNYO_VAL 0:使用しない/1:使用する
                        Case "JYU_USE_LASTTANKA" :              gkinoJYU_USE_LASTTANKA = True                       '受注伝票_最終単価を表示する UNYO_VAL 0:使用しない/1:使用する
                        Case "JYU_USE_MITGENKA" :               gkinoJYU_USE_MITGENKA = True                        '受注伝票_見積の原価単価を使う
                        Case "JYU_AUTO_TANKABOX" :              gkinoJYU_AUTO_TANKABOX = True                       '受注伝票_単価ボックスをリセットしない UNYO_VAL 0:使用しない/1:使用する
                        Case "JYU_USE_DOJIHTU" :                gkinoJYU_USE_DOJIHTU = True                         '受注伝票_同時発注 UNYO_VAL 0:未使用/1:使用
                        ' Matched by key like the others; True only when the JYU_DISP_ARARI row
                        ' holds 1.
                        Case "JYU_DISP_ARARI" :                 gkinoJYU_DISP_ARARI = True                          '    受注伝票_粗利額表示 UNYO_VAL 0:表示しない/1:表示する       '20090221 Add
                        Case "JYU_USE_SOKUDEN" :                gkinoJYU_USE_SOKUDEN = True                         '受注伝票_速伝使用 UNYO_VAL 0:使用する/1:使用しない         '20090211 Add
                        Case "JYU_USE_SOKUDEN_SYUKKO" :         gkinoJYU_USE_SOKUDEN_SYUKKO = True                  '受注伝票_速伝出庫処理を行う UNYO_VAL 0:使用しない/1:使用する
                        '売上
                        Case "URI_USE_JYUNO" :                  gkinoURI_USE_JYUNO = True                       '売上伝票_受注番号入力 UNYO_VAL 0:未使用/1:使用
                        ' URI_HISSU_JYUNO is set independently of URI_USE_JYUNO, so it can be True
                        ' while that switch is False.
                        Case "URI_HISSU_JYUNO" :                gkinoURI_HISSU_JYUNO = True                         '売上伝票_受注番号入力_必須 UNYO_VAL 0:使用しない/1:使用する
                        Case "URI_USE_ZEIDENPYU" :              gkinoURI_USE_ZEIDENPYU = True                       '売上伝票_税込み伝票入力 UNYO_VAL 0:未使用/1:使用
                        Case "URI_USE_GOTANTOU" :               gkinoURI_USE_GOTANTOU = True                        '売上伝票_部門担当者入力 UNYO_VAL 0:未使用/1:使用
                        Case "URI_USE_NOUNYUSAKI" :             gkinoURI_USE_NOUNYUSAKI = True                      '売上伝票_納入先コード入力 UNYO_VAL 0:未使用/1:使用
                        Case "URI_USE_NOUNYUSAKIADR" :          gkinoURI_USE_NOUNYUSAKIADR = True                   '売上伝票_納入先住所入力を使用する UNYO_VAL 0:未使用/1:使用
                        Case "URI_COPY_NOUNYUSAKIDOUJISIR" :    gkinoURI_COPY_NOUNYUSAKIDOUJISIR = True             '売上伝票_取引先と納入先が同じ時請求伝票にコピー UNYO_VAL 0:コピーしない/1:コピーする
                        Case "URI_USE_TIKU" :                   gkinoURI_USE_TIKU = True                            '    売上伝票_地区コード入力 UNYO_VAL 0:未使用/1:使用
                        Case "URI_USE_TOKSKTNO" :               gkinoURI_USE_TOKSKTNO = True                        '売上伝票_特別仕切コード UNYO_VAL 0:未使用/1:使用
                        Case "URI_USE_TEKIYOU" :                gkinoURI_USE_TEKIYOU = True                         '売上伝票_摘要入力 UNYO_VAL 0:未使用/1:使用
                        Case "URI_USE_OKURI" :                  gkinoURI_USE_OKURI = True                           '売上伝票_送り状印刷対象 UNYO_VAL 0:使用しない/1:使用する
                        Case "URI_USE_MEMO" :                   gkinoURI_USE_MEMO = True                            '売上伝票_伝票メモ入力 UNYO_VAL 0:未使用/1:使用
                        Case "URI_AUTO_SYUKKAKBN" :             gkinoURI_AUTO_SYUKKAKBN = True                      '売上伝票_出荷区分自動表示 UNYO_VAL 0:未使用/1:使用
                        Case "URI_PRIORITY_YUKOZAIKO" :         gkinoURI_PRIORITY_YUKOZAIKO = True                  '売上伝票_有効在庫引当デフォルト UNYO_VAL 0:指定なし/1:あり
                        Case "URI_USE_JYUNOMEISAI" :            gkinoURI_USE_JYUNOMEISAI = True                     '売上伝票_受注明細を使用する UNYO_VAL 0:使用しない/1:使用する
                        Case "URI_USE_LASTTANKA" :              gkinoURI_USE_LASTTANKA = True                       '売上伝票_最終単価を表示する UNYO_VAL 0:使用しない/1:使用する
                        Case "URI_AUTO_TANKABOX" :              gkinoURI_AUTO_TANKABOX = True                       '売上伝票_単価ボックスをリセットしない UNYO_VAL 0:使用しない/1:使用する
                        Case "URI_USE_DOJISIR" :                gkinoURI_USE_DOJISIR = True                         '売上伝票_同時請求 UNYO_VAL 0:未使用/1:使用
                        Case "URI_USE_DOJISEI" :                gkinoURI_USE_DOJISEI = True                         '売上伝票_同時製造機能を使用する UNYO_VAL 0:使用しない/1:使用する  
                        Case "URI_USE_JYUGENKA" :               gkinoURI_USE_JYUGENKA = True                        '売上伝票_受入時原価を使用する UNYO_VAL 0:未使用/1:使用
                        '20191025 ADD START
                        Case "URI_DISP_ARARI" :                 gkinoURI_DISP_ARARI = True                          '売上伝票_粗利額表示 UNYO_VAL 0:使用しない/1:使用する
                        Case "URI_USE_SOKUDEN" :                gkinoURI_USE_SOKUDEN = True                         '売上伝票_速伝使用 UNYO_VAL 0:使用する/1:使用しない
                        '20191025 ADD E N D
                        Case "URI_USE_SOKUDENOKURI" :           gkinoURI_USE_SOKUDENOKURI = True                    '売上伝票_速伝は送り状発行なし UNYO_VAL 0:使用しない/1:使用する
                        '入金
                        Case "NYUKN_USE_TEKIYOU" :              gkinoNYUKN_USE_TEKIYOU = True                       '入金伝票_相殺伝票より摘要をコピーする UNYO_VAL 0:使用しない/1:使用する
                        Case "NYUKN_DISP_KAISYUYOTEI" :         gkinoNYUKN_DISP_KAISYUYOTEI = True                  '入金伝票_今月の振込予定額を表示する UNYO_VAL 0:表示しない/1:表示する
                        Case "NYUKN_DISP_TOUGETUKAISYU" :       gkinoNYUKN_DISP_TOUGETUKAISYU = True                '入金伝票_売掛金残高を表示する UNYO_VAL 0:表示しない/1:表示する
                        Case "NYUKN_DISP_URIKAKEZAN" :          gkinoNYUKN_DISP_URIKAKEZAN = True                   '入金伝票_売掛金残高を表示する UNYO_VAL 0:使用しない/1:使用する
                        Case "NYUKN_USE_DOJISOUSAI" :           gkinoNYUKN_USE_DOJISOUSAI = True                    '入金伝票_同時相殺 UNYO_VAL 0:使用しない/1:使用する
                        '入出データ 2011/04/18
                        Case "NYUSYUKO_USE_TEKIYOU" :           gkinoNYUSYUKO_USE_TEKIYOU = True                    '入出庫データ_摘要入力する UNYO_VAL 0:使用しない/1:使用する
                        Case "NYUSYUKO_USE_JYUNOMEISAI" :       gkinoNYUSYUKO_USE_JYUNOMEISAI = True                '入出庫データ_納品日付入力を必須とする UNYO_VAL 0:使用しない/1:使用する
                        ' The key names, not the labels beside them, decide which flag is set.
                        ' Each NYUSYUKO key maps to the flag of the same name.
                        Case "NYUSYUKO_HISSU_JYUNO" :           gkinoNYUSYUKO_HISSU_JYUNO = True                    '入出庫データ_受入時原価を使用する UNYO_VAL 0:使用しない/1:使用する
                        Case "NYUSYUKO_PRIORITY_YUKOZAIKO" :    gkinoNYUSYUKO_PRIORITY_YUKOZAIKO = True             '入出庫データ_受入時原価を使用する UNYO_VAL 0:使用しない/1:使用する
                        '生産
                        Case "PRD_INPUT_KOU_ROW" :              gkinoPRD_INPUT_KOU_ROW = True                       '生産伝票_工程行を入力する UNYO_VAL 0:使用しない/1:使用する
                        Case "PRD_INPUT_NYU_ROW" :              gkinoPRD_INPUT_NYU_ROW = True                       '生産伝票_入庫行を入力する UNYO_VAL 0:使用しない/1:使用する
                        Case "PRD_PRIORITY_YUKOZAIKO" :         gkinoPRD_PRIORITY_YUKOZAIKO = True                  '生産伝票_有効在庫引当デフォルト UNYO_VAL 0:指定なし/1:あり
                        '加工
                        Case "MAC_USE_JYUNO" :                  gkinoMAC_USE_JYUNO = True
                        Case "MAC_COPY_JYUGOTANTOU" :           gkinoMAC_COPY_JYUGOTANTOU = True
                        Case "MAC_COPY_JYUNOUNYUSAKI" :         gkinoMAC_COPY_JYUNOUNYUSAKI = True
                        Case "MAC_MAC_FL_DEFAULT_JISEKI" :      gkinoMAC_MAC_FL_DEFAULT_JISEKI = True
                        Case "MAC_SCRAPKIN_GENKA_MINUS" :       gkinoMAC_SCRAPKIN_GENKA_MINUS = True
                        Case "MAC_SCRAPJUR_GENKA_PLUS" :        gkinoMAC_SCRAPJUR_GENKA_PLUS = True

                    End Select
                    End With
                Next
            End If
            ' Setting dsTmp to Nothing after Dispose makes the Finally block skip a second Dispose
            ' on the normal path.
            dsTmp.Dispose()
            dsTmp = Nothing
            ' --------------------------------------------------------------------------------------------------------------------
            iRet = 0
        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this method. The message therefore ends with
            ' the module type and the name FK01_GetKinou, after the exception text and a blank
            ' line.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' The inner Try keeps a Dispose error from replacing the return value or the message
            ' already set.
            Try
                If Not dsTmp Is Nothing Then dsTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try
        ' Returns 0 when the flags were loaded or there was nothing to load. Returns -255 when the
        ' read failed or an exception was raised, with PO_ErrMsg holding the reason.
        Return iRet
    End Function

#End Region

End Module
