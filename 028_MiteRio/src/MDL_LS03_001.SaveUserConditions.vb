' Builds the subtotal and grand-total rows of the 仕入明細表 grid and stores a user's search and layout
' conditions for program LS03 as key/value rows in C15_UNYO. SetOtherValue walks a DataTable whose
' rows are expected to be grouped by KEY1_CD and KEY2_CD. It reformats date keys, inserts a
' subtotal row in front of the first row of each new group, and appends the last subtotals and a
' grand total. It reports progress through m_frmSyori and stops if cancel is clicked there.
' SaveUserJoken flattens a Joken into setting rows, locks the company's LS03 rows, and updates
' each row or inserts it when missing. Both return 0 only on full success and otherwise leave -255
' with the reason in PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.ComboList
Imports GrapeCity.Editors.ComboList
Imports System.Text

Partial Module MDL_LS03_001

    ''' <summary>
    ''' Sub Total Format
    ''' </summary>
    ''' <param name="PI_Joken"></param>
    ''' <param name="PO_dt"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetOtherValue(ByRef PI_Joken As Joken _
                                  , ByRef PO_dt As DataTable _
                                  , ByRef PO_ErrMsg As String) As Integer

        ' Every exit before the end of the Try, whether by cancel or by exception, returns -255;
        ' only the final assignment sets 0.
        SetOtherValue = -255

        Dim lr_Row As DataRow

        Try

            ' These are three running accumulators: one for the KEY1+KEY2 group, one for the KEY1
            ' group and one for every detail row. A change in a row's codes against Key1Cd/Key2Cd
            ' of the first two decides when a subtotal is written.
            Dim lr_GoukeiSK As New GoukeiStruct         '仕入先集計用
            Dim lr_GoukeiSH As New GoukeiStruct         '商品別集計用
            Dim lr_GoukeiAll As New GoukeiStruct        '総集計用

            ' Because the codes start empty, the first data row differs from the accumulators and
            ' opens the first group, unless its own code is empty. The i <> 0 tests below stop
            ' that first change from emitting a subtotal row.
            lr_GoukeiAll.Initialize("", "", "", "", "", "")
            lr_GoukeiSK.Initialize("", "", "", "", "", "")
            lr_GoukeiSH.Initialize("", "", "", "", "", "")

            ' The index is managed by hand instead of using For Each because rows are inserted
            ' into PO_dt during the walk. Rows.Count is read again on each pass, so the growing
            ' table is fully covered.
            Dim i As Integer = 0
            Do While i < PO_dt.Rows.Count
                lr_Row = PO_dt.Rows(i)
                ' Date sort keys are rewritten in their KEY*_CD column before grouping, so group
                ' changes are detected on the formatted text.
                For j As Integer = 1 To 3
                    'ワークテーブルに対象項目をコード＋名称
                    '連結している場合もある為、修正
                    If PI_Joken.Key(j) = "仕入日" _
                    Or PI_Joken.Key(j) = "支払締日" Then

                        ' A blank or whitespace-only date becomes a single space, so this column
                        ' never holds an empty string after the rewrite.
                        If lr_Row("KEY" & j & "_CD").ToString.Trim = "" Then
                            lr_Row("KEY" & j & "_CD") = " "
                        Else
                            ' The raw value goes through Com06_99toDD, that result goes through
                            ' Com06_DayFmt, and the formatted text replaces the stored code.
                            lr_Row("KEY" & j & "_CD") = Com06_DayFmt(Com06_99toDD(lr_Row("KEY" & j & "_CD").ToString))
                        End If
                    End If
                Next

                '--------------------------------------------------------
                'KEY2　変わったら小計
                '--------------------------------------------------------
                If PI_Joken.Key(3) <> "" Then
                    ' The KEY1+KEY2 subtotal needs a third sort key and GokeiOn(2). The KEY1
                    ' subtotal below uses the same one-step offset, with Key(2) and GokeiOn(1).
                    If PI_Joken.GokeiOn(2) = True Then
                        ' A change in either code closes the inner group, so a new KEY1 also ends
                        ' it even when KEY2_CD repeats.
                        If CStr(lr_Row("KEY1_CD")) <> lr_GoukeiSH.Key1Cd _
                        Or CStr(lr_Row("KEY2_CD")) <> lr_GoukeiSH.Key2Cd Then
                            If i <> 0 Then
                                Dim l_row As DataRow
                                l_row = PO_dt.NewRow
                                lr_GoukeiSH.SetDataRow(2, l_row)
                                ' The subtotal row is placed at index i, in front of the current
                                ' row, which pushes that row to i+1. Incrementing i keeps i on the
                                ' same detail row as lr_Row. Example: for rows A/x, A/y, at i=1
                                ' the A/x subtotal takes index 1, A/y moves to 2 and i becomes 2.
                                PO_dt.Rows.InsertAt(l_row, i)
                                i = i + 1
                            End If
                            ' Re-initialising with the current row's codes and names must come
                            ' before SetValueFromDataRow, so that this row is summed into the new
                            ' group and not the closed one.
                            lr_GoukeiSH.Initialize(lr_Row("KEY1_CD"), lr_Row("KEY1_NM") _
                                                  , lr_Row("KEY2_CD"), lr_Row("KEY2_NM") _
                                                  , "", "")
                        End If
                        lr_GoukeiSH.SetValueFromDataRow(lr_Row)
                    End If
                End If

                '--------------------------------------------------------
                'KEY1　変わったら小計
                '--------------------------------------------------------
                If PI_Joken.Key(2) <> "" Then

                    ' This block runs after the KEY1+KEY2 block, so on a KEY1 change the inner
                    ' subtotal is inserted before the outer one. Example: A/x, A/y, B/x becomes
                    ' A/x, sub(A,x), A/y, sub(A,y), sub(A), B/x, and i climbs from 3 to 5 before
                    ' B/x is summed.
                    If PI_Joken.GokeiOn(1) = True Then

                        ' Only the code is compared; a differing KEY1_NM with the same code stays
                        ' in the group.
                        If CStr(lr_Row("KEY1_CD")) <> lr_GoukeiSK.Key1Cd Then
                            If i <> 0 Then
                                Dim l_row As DataRow
                                l_row = PO_dt.NewRow
                                lr_GoukeiSK.SetDataRow(1, l_row)
                                PO_dt.Rows.InsertAt(l_row, i)
                                i = i + 1
                            End If
                            lr_GoukeiSK.Initialize(lr_Row("KEY1_CD"), lr_Row("KEY1_NM") _
                                                  , "", "", "", "")
                        End If
                        lr_GoukeiSK.SetValueFromDataRow(lr_Row)
                    End If
                End If

                '総計
                lr_GoukeiAll.SetValueFromDataRow(lr_Row)

                ' Inserted subtotal rows were already stepped over, so each detail row is visited
                ' once and fed to each accumulator once.
                i = i + 1
                ' The maximum passed is the current row count, which grows as subtotal rows are
                ' inserted.
                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, i)
                ' DoEvents processes queued window messages, including input on m_frmSyori,
                ' between rows. CancelClicked is checked only at this point.
                System.Windows.Forms.Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    ' On cancel the result stays -255. Rows already processed keep their rewritten
                    ' dates and inserted subtotals, and the Finally block shows this text.
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If

            Loop

            ' The last open groups are never closed by a key change, so their subtotals are
            ' appended here. The order is inner, then outer, then grand total, the same as in the
            ' loop. With an empty PO_dt the loop never runs, yet these rows are still added from
            ' the just-initialised accumulators.
            If PI_Joken.Key(3) <> "" Then
                If PI_Joken.GokeiOn(2) = True Then
                    ' With enmSyukei.gokei the row gets one value fewer and Zei is not written;
                    ' otherwise Zei is the last value.
                    If PI_Joken.SyukeiGokei = enmSyukei.gokei Then
                        ' The in-loop subtotals come from SetDataRow, but these trailing rows are
                        ' laid out here by position through Rows.Add. A change to PO_dt's columns
                        ' must therefore be mirrored in both places. Subtotal rows start with 1
                        ' and the grand total with 0.
                        PO_dt.Rows.Add(1, lr_GoukeiSH.Key1Cd _
                                     , lr_GoukeiSH.Key1Nm _
                                     , lr_GoukeiSH.Key2Cd _
                                     , "計", "", "" _
                                     , lr_GoukeiSH.Insu _
                                     , lr_GoukeiSH.Jur _
                                     , lr_GoukeiSH.Kin)
                    Else
                        PO_dt.Rows.Add(1, lr_GoukeiSH.Key1Cd _
                                     , lr_GoukeiSH.Key1Nm _
                                     , lr_GoukeiSH.Key2Cd _
                                     , "計", "", "" _
                                     , lr_GoukeiSH.Insu _
                                     , lr_GoukeiSH.Jur _
                                     , lr_GoukeiSH.Kin _
                                     , lr_GoukeiSH.Zei)
                    End If
                End If
            End If
            If PI_Joken.Key(2) <> "" Then
                If PI_Joken.GokeiOn(1) = True Then    '小計出す
                    If PI_Joken.SyukeiGokei = enmSyukei.gokei Then
                        ' The outer subtotal carries only Key1Cd, followed by 計 and empty values
                        ' up to the quantities.
                        PO_dt.Rows.Add(1, lr_GoukeiSK.Key1Cd _
                                     , "計", "", "", "", "" _
                                     , lr_GoukeiSK.Insu _
                                     , lr_GoukeiSK.Jur _
                                     , lr_GoukeiSK.Kin)
                    Else
                        PO_dt.Rows.Add(1, lr_GoukeiSK.Key1Cd _
                                     , "計", "", "", "", "" _
                                     , lr_GoukeiSK.Insu _
                                     , lr_GoukeiSK.Jur _
                                     , lr_GoukeiSK.Kin _
                                     , lr_GoukeiSK.Zei)
                    End If
                End If
            End If

            If PI_Joken.SyukeiGokei = enmSyukei.gokei Then
                ' The grand-total label wraps gstrKaiRyk in ＊ and 計＊.
                PO_dt.Rows.Add(0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "" _
                             , lr_GoukeiAll.Insu _
                             , lr_GoukeiAll.Jur _
                             , lr_GoukeiAll.Kin)
            Else
                PO_dt.Rows.Add(0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "" _
                             , lr_GoukeiAll.Insu _
                             , lr_GoukeiAll.Jur _
                             , lr_GoukeiAll.Kin _
                             , lr_GoukeiAll.Zei)
            End If
            SetOtherValue = 0

        Catch ex As Exception

            Dim strErrMsg As String = ""

            ' A StackTrace created inside the Catch has this method as frame 0. The message
            ' therefore names the module type and SetOtherValue, not the place where the exception
            ' was raised.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf
            strErrMsg = strErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf
            strErrMsg = strErrMsg & sf.GetMethod.Name

            PO_ErrMsg = strErrMsg

        Finally

            ' This runs on success, cancel and exception alike. Whenever PO_ErrMsg holds text,
            ' this method shows the dialog itself.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Function

    ''' <summary>
    ''' ユーザー条件の保存、修正
    ''' </summary>
    ''' <param name="PI_JokenNm"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_Joken"></param>
    ''' <returns>0:正常、<0:エラー</returns>
    ''' <remarks></remarks>
    Public Function SaveUserJoken(ByRef PI_JokenNm As String _
                                , ByRef PI_Joken As Joken _
                                , ByRef PO_ErrMsg As String) As Integer

        ' This stays -255 for every GoTo ExitPath and for exceptions; only the end of the upsert
        ' loop sets 0.
        SaveUserJoken = -255

        Const msubname As String = "SaveUserJoken"

        Dim l_sbSql As New StringBuilder
        Dim l_Err As Com01Def.Com01Err
        Dim l_ds As DataSet = Nothing

        ' The three lists are kept in step: index i of each holds the UNYO_KEY, the KEY_NM label
        ' and the UNYO_VAL text of one setting row. Every block below adds to all three, and a
        ' missed Add would shift every later label and value onto the wrong key.
        Dim l_arrKey As New List(Of String)
        Dim l_arrNm As New List(Of String)
        Dim l_arrVal As New List(Of String)

        '-------------------------------------------------------------
        'ユーザー条件の既定値を取得
        '-------------------------------------------------------------
        Dim l_JokenNo As Integer = 0
        ' This receives the affected-row count of each UPDATE, which decides whether an INSERT
        ' follows.
        Dim l_rec As Integer

        Try

            Dim l_RtnInt As Integer

            ' GetJokenNo fills l_JokenNo for PI_JokenNm. A negative result ends the method with
            ' whatever message it left in PO_ErrMsg.
            l_RtnInt = GetJokenNo(PI_JokenNm, l_JokenNo, PO_ErrMsg)

            If l_RtnInt < 0 Then GoTo ExitPath
            ' A result of 15 hands the number over to GetNewJokenNo, which fills l_JokenNo
            ' instead. Any other non-negative result keeps the number from GetJokenNo.
            If l_RtnInt = 15 Then
                l_RtnInt = GetNewJokenNo(l_JokenNo, PO_ErrMsg)
                If l_RtnInt < 0 Then GoTo ExitPath
            End If

            ' Every setting key carries this prefix, so each condition number owns its own rows.
            ' For example, l_JokenNo = 3 gives keys such as Joken3_JokenNm and Joken3_Key1.
            Dim l_UnyoKeyBase As String = "Joken" & CStr(l_JokenNo) & "_"


            '排他を掛ける
            l_sbSql.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            ' The query asks SQL Server for update locks on the company's LS03 rows with an empty
            ' TAN_CD, the same filter the UPDATEs use, before any row is changed. The rows it
            ' returns are not read.
            l_sbSql.AppendLine(" TAN_CD = '' AND ")
            l_sbSql.AppendLine(" PG_ID = 'LS03' AND ")
            l_sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            l_ds = New DataSet

            l_Err = gcnnMain.ExecuteAdapter(l_sbSql.ToString, l_ds, "")

            ' A failed lock query ends the method before anything is written.
            If l_Err < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                GoTo ExitPath
            End If
            l_ds.Dispose()
            l_ds = Nothing

            l_arrKey.Add(l_UnyoKeyBase & "JokenNm")
            l_arrNm.Add("条件名")
            l_arrVal.Add(PI_Joken.JokenNm)
            ' Key is read from index 1, so element 0 is never saved, and the suffix equals the
            ' index. GokeiOn below starts at 0, giving suffixes from GokeiOn0.
            For j As Integer = 1 To PI_Joken.Key.Length - 1
                l_arrKey.Add(l_UnyoKeyBase & "Key" & CStr(j))
                l_arrNm.Add("並べ替え順" & CStr(j))
                l_arrVal.Add(PI_Joken.Key(j))
            Next
            For j As Integer = 0 To PI_Joken.GokeiOn.Length - 1
                l_arrKey.Add(l_UnyoKeyBase & "GokeiOn" & CStr(j))
                l_arrNm.Add("合計行表示" & CStr(j))
                ' Booleans are stored throughout as the text 1 or 0.
                If PI_Joken.GokeiOn(j) = True Then
                    l_arrVal.Add("1")
                Else
                    l_arrVal.Add("0")
                End If
            Next
            l_arrKey.Add(l_UnyoKeyBase & "SyukeiGokei")
            l_arrNm.Add("集計タイプ")
            l_arrVal.Add(CStr(PI_Joken.SyukeiGokei))

            l_arrKey.Add(l_UnyoKeyBase & "LineCount")
            l_arrNm.Add("出力形式")
            l_arrVal.Add(PI_Joken.LineCount.ToString)

            l_arrKey.Add(l_UnyoKeyBase & "kesiAll")
            l_arrNm.Add("消込_全額消込済")
            If PI_Joken.KesiAll = True Then
                l_arrVal.Add("1")
            Else
                l_arrVal.Add("0")
            End If

            l_arrKey.Add(l_UnyoKeyBase & "KesiZan")
            l_arrNm.Add("消込_未消込")
            If PI_Joken.KesiZan = True Then
                l_arrVal.Add("1")
            Else
                l_arrVal.Add("0")
            End If

            l_arrKey.Add(l_UnyoKeyBase & "ZeiKomi")
            l_arrNm.Add("税込み")
            If PI_Joken.ZeiKomi = True Then
                l_arrVal.Add("1")
            Else
                l_arrVal.Add("0")
            End If
            l_arrKey.Add(l_UnyoKeyBase & "ZeiSyutuHou")
            l_arrNm.Add("請求時一括税出力法")
            l_arrVal.Add(CStr(PI_Joken.ZeiSyutuHou))

            l_arrKey.Add(l_UnyoKeyBase & "Hyoji_1")
            l_arrNm.Add("表示項目１行目")
            Dim l_Hyoji1 As String = ""
            ' Display items are stored as their IDs, each followed by a comma. IDs 3 and 7 give
            ' "3,7,", and an empty list stores an empty string.
            For i As Integer = 0 To PI_Joken.Hyoji_1.Count - 1
                l_Hyoji1 = l_Hyoji1 & PI_Joken.Hyoji_1(i).ID & ","
            Next
            l_arrVal.Add(l_Hyoji1)

            l_arrKey.Add(l_UnyoKeyBase & "Hyoji_2")
            l_arrNm.Add("表示項目２行目")
            Dim l_Hyoji2 As String = ""
            For i As Integer = 0 To PI_Joken.Hyoji_2.Count - 1
                l_Hyoji2 = l_Hyoji2 & PI_Joken.Hyoji_2(i).ID & ","
            Next
            l_arrVal.Add(l_Hyoji2)

            l_arrKey.Add(l_UnyoKeyBase & "DenNoFr")
            l_arrNm.Add("伝票NoFrom")
            l_arrVal.Add(PI_Joken.DenNoFr)
            l_arrKey.Add(l_UnyoKeyBase & "DenNoTo")
            l_arrNm.Add("伝票NoTo")
            l_arrVal.Add(PI_Joken.DenNoTo)

            l_arrKey.Add(l_UnyoKeyBase & "KeijoOn")
            l_arrNm.Add("仕入計上ON")
            If PI_Joken.KeijoOn = True Then
                l_arrVal.Add("1")
            Else
                l_arrVal.Add("0")
            End If
            l_arrKey.Add(l_UnyoKeyBase & "KeijoOff")
            l_arrNm.Add("仕入計上OFF")
            If PI_Joken.KeijoOff = True Then
                l_arrVal.Add("1")
            Else
                l_arrVal.Add("0")
            End If
            l_arrKey.Add(l_UnyoKeyBase & "JigyouCd")
            l_arrNm.Add("事業所")
            l_arrVal.Add(PI_Joken.JigyouCd)
            l_arrKey.Add(l_UnyoKeyBase & "BukaCd")
            l_arrNm.Add("部課")
            l_arrVal.Add(PI_Joken.BukaCd)
            l_arrKey.Add(l_UnyoKeyBase & "TanCd")
            l_arrNm.Add("担当者")
            l_arrVal.Add(PI_Joken.TanCd)


            l_arrKey.Add(l_UnyoKeyBase & "SirskCd")
            l_arrNm.Add("仕入先")
            l_arrVal.Add(PI_Joken.SirskCd)


            l_arrKey.Add(l_UnyoKeyBase & "SimeYmd")
            l_arrNm.Add("支払締日")
            l_arrVal.Add(PI_Joken.SimeYmd)

            l_arrKey.Add(l_UnyoKeyBase & "ChokusoCd")
            l_arrNm.Add("直送先")
            l_arrVal.Add(PI_Joken.ChokusoCd)

            l_arrKey.Add(l_UnyoKeyBase & "Gotantou_Like")
            l_arrNm.Add("ご担当者")
            l_arrVal.Add(PI_Joken.Gotantou_Like)

            l_arrKey.Add(l_UnyoKeyBase & "TikuCd")
            l_arrNm.Add("地区")
            l_arrVal.Add(PI_Joken.TikuCd)

            l_arrKey.Add(l_UnyoKeyBase & "Kenmei_Like")
            l_arrNm.Add("件名")
            l_arrVal.Add(PI_Joken.Kenmei_Like)

            l_arrKey.Add(l_UnyoKeyBase & "Tekiyou_Like")
            l_arrNm.Add("摘要")
            l_arrVal.Add(PI_Joken.Tekiyou_Like)

            l_arrKey.Add(l_UnyoKeyBase & "Memo_Like")
            l_arrNm.Add("メモ")
            l_arrVal.Add(PI_Joken.Memo_Like)

            l_arrKey.Add(l_UnyoKeyBase & "InpmanCd")
            l_arrNm.Add("入力者")
            l_arrVal.Add(PI_Joken.InpmanCd)

            l_arrKey.Add(l_UnyoKeyBase & "Torihiki_Kake")
            l_arrNm.Add("取引対象　掛")
            ' IIf returns Object; under Option Strict Off it is converted to String when added to
            ' the list.
            l_arrVal.Add(IIf(PI_Joken.Torihiki_Kake = True, "1", "0"))

            l_arrKey.Add(l_UnyoKeyBase & "Torihiki_Miha")
            l_arrNm.Add("取引対象　未払")
            l_arrVal.Add(IIf(PI_Joken.Torihiki_Miha = True, "1", "0"))

            l_arrKey.Add(l_UnyoKeyBase & "Torihiki_Gen")
            l_arrNm.Add("取引対象　現金")
            l_arrVal.Add(IIf(PI_Joken.Torihiki_Gen = True, "1", "0"))

            l_arrKey.Add(l_UnyoKeyBase & "KakouKbn")
            l_arrNm.Add("伝票区分")
            l_arrVal.Add(CStr(PI_Joken.KakouKbn))


            l_arrKey.Add(l_UnyoKeyBase & "DenkuCd")
            l_arrNm.Add("伝区")
            l_arrVal.Add(PI_Joken.DenkuCd)

            l_arrKey.Add(l_UnyoKeyBase & "SoukoCd")
            l_arrNm.Add("倉庫")
            l_arrVal.Add(PI_Joken.SoukoCd)

            l_arrKey.Add(l_UnyoKeyBase & "HtuNoFr")
            l_arrNm.Add("発注NoFrom")
            l_arrVal.Add(PI_Joken.HtuNoFr)
            l_arrKey.Add(l_UnyoKeyBase & "HtuNoTo")
            l_arrNm.Add("発注NoTo")
            l_arrVal.Add(PI_Joken.HtuNoTo)

            l_arrKey.Add(l_UnyoKeyBase & "JyuNoFr")
            l_arrNm.Add("受注NoFrom")
            l_arrVal.Add(PI_Joken.JyuNoFr)
            l_arrKey.Add(l_UnyoKeyBase & "JyuNoTo")
            l_arrNm.Add("受注NoTo")
            l_arrVal.Add(PI_Joken.JyuNoTo)

            l_arrKey.Add(l_UnyoKeyBase & "HinCdFr")
            l_arrNm.Add("商品From")
            l_arrVal.Add(PI_Joken.HinCdFr)

            l_arrKey.Add(l_UnyoKeyBase & "Hinmei_Like")
            l_arrNm.Add("品名")
            l_arrVal.Add(PI_Joken.Hinmei_Like)

            l_arrKey.Add(l_UnyoKeyBase & "HinNm2_Like")
            l_arrNm.Add("規格・型番")
            l_arrVal.Add(PI_Joken.HinNm2_Like)


            l_arrKey.Add(l_UnyoKeyBase & "HinSyuCd")
            l_arrNm.Add("商品種別")
            l_arrVal.Add(PI_Joken.HinSyuCd)

            l_arrKey.Add(l_UnyoKeyBase & "SunPou1")
            l_arrNm.Add("寸法１")
            l_arrVal.Add(PI_Joken.SunPou1)
            l_arrKey.Add(l_UnyoKeyBase & "SunPou2")
            l_arrNm.Add("寸法２")
            l_arrVal.Add(PI_Joken.SunPou2)
            l_arrKey.Add(l_UnyoKeyBase & "SunPou3")
            l_arrNm.Add("寸法３")
            l_arrVal.Add(PI_Joken.SunPou3)
            l_arrKey.Add(l_UnyoKeyBase & "SunPou4")
            ' The SunPou4 key is labelled 長さ, not 寸法４.
            l_arrNm.Add("長さ")
            l_arrVal.Add(PI_Joken.Sunpou4)

            l_arrKey.Add(l_UnyoKeyBase & "LotNo")
            l_arrNm.Add("LOTNo")
            l_arrVal.Add(PI_Joken.LotNo)
            l_arrKey.Add(l_UnyoKeyBase & "LotRenban")
            l_arrNm.Add("LOT連番")
            l_arrVal.Add(PI_Joken.LotRenban)

            l_arrKey.Add(l_UnyoKeyBase & "InsuFr")
            l_arrNm.Add("員数From")
            l_arrVal.Add(PI_Joken.InsuFr)
            l_arrKey.Add(l_UnyoKeyBase & "InsuTo")
            l_arrNm.Add("員数To")
            l_arrVal.Add(PI_Joken.InsuTo)

            l_arrKey.Add(l_UnyoKeyBase & "JurFr")
            l_arrNm.Add("重量From")
            l_arrVal.Add(PI_Joken.JurFr)
            l_arrKey.Add(l_UnyoKeyBase & "JurTo")
            l_arrNm.Add("重量To")
            l_arrVal.Add(PI_Joken.JurTo)

            l_arrKey.Add(l_UnyoKeyBase & "TankaFr")
            l_arrNm.Add("単価From")
            l_arrVal.Add(PI_Joken.TankaFr)
            l_arrKey.Add(l_UnyoKeyBase & "TankaTo")
            l_arrNm.Add("単価To")
            l_arrVal.Add(PI_Joken.TankaTo)

            l_arrKey.Add(l_UnyoKeyBase & "KinFr")
            l_arrNm.Add("金額From")
            l_arrVal.Add(PI_Joken.KinFr)
            l_arrKey.Add(l_UnyoKeyBase & "KinTo")
            l_arrNm.Add("金額To")
            l_arrVal.Add(PI_Joken.KinTo)

            l_arrKey.Add(l_UnyoKeyBase & "Bikou_Like")
            l_arrNm.Add("備考")
            l_arrVal.Add(PI_Joken.Bikou_Like)

            l_arrKey.Add(l_UnyoKeyBase & "MillNo_Like")
            l_arrNm.Add("ﾐﾙｼｰﾄNo")
            l_arrVal.Add(PI_Joken.MillNo_Like)

            l_arrKey.Add(l_UnyoKeyBase & "Mark")
            l_arrNm.Add("マーク")
            l_arrVal.Add(PI_Joken.Mark)

            l_arrKey.Add(l_UnyoKeyBase & "Chokuso")
            l_arrNm.Add("直送")
            l_arrVal.Add(PI_Joken.Chokuso)

            l_arrKey.Add(l_UnyoKeyBase & "Tekiyou")
            l_arrNm.Add("摘要行出力")
            If PI_Joken.Tekiyou = True Then
                l_arrVal.Add("1")
            Else
                l_arrVal.Add("0")
            End If

            '仕入先区分１
            l_arrKey.Add(l_UnyoKeyBase & "SirskKbn1")
            l_arrNm.Add("仕入先区分１")
            l_arrVal.Add(PI_Joken.SirskKbn1)

            '仕入先区分２
            l_arrKey.Add(l_UnyoKeyBase & "SirskKbn2")
            l_arrNm.Add("仕入先区分２")
            l_arrVal.Add(PI_Joken.SirskKbn2)

            '仕入先区分３
            l_arrKey.Add(l_UnyoKeyBase & "SirskKbn3")
            l_arrNm.Add("仕入先区分３")
            l_arrVal.Add(PI_Joken.SirskKbn3)

            '仕入先区分４
            l_arrKey.Add(l_UnyoKeyBase & "SirskKbn4")
            l_arrNm.Add("仕入先区分４")
            l_arrVal.Add(PI_Joken.SirskKbn4)

            '仕入先区分５
            l_arrKey.Add(l_UnyoKeyBase & "SirskKbn5")
            l_arrNm.Add("仕入先区分５")
            l_arrVal.Add(PI_Joken.SirskKbn5)

            '仕入先分類
            l_arrKey.Add(l_UnyoKeyBase & "SirskBnrCd")
            l_arrNm.Add("仕入先分類")
            l_arrVal.Add(PI_Joken.SirskBnrCd)

            '仕入先締日
            l_arrKey.Add(l_UnyoKeyBase & "SirskSime")
            l_arrNm.Add("仕入先締日")
            l_arrVal.Add(PI_Joken.SirskSime)

            '仕入先事業所
            l_arrKey.Add(l_UnyoKeyBase & "SirJigyouCd")
            l_arrNm.Add("仕入先事業所")
            l_arrVal.Add(PI_Joken.SirJigyouCd)

            '仕入先部課
            l_arrKey.Add(l_UnyoKeyBase & "SirBukaCd")
            l_arrNm.Add("仕入先部課")
            l_arrVal.Add(PI_Joken.SirBukaCd)

            '仕入先担当者
            l_arrKey.Add(l_UnyoKeyBase & "SirTanCd")
            l_arrNm.Add("仕入先担当者")
            l_arrVal.Add(PI_Joken.SirTanCd)

            '商品区分１
            l_arrKey.Add(l_UnyoKeyBase & "HinKbn1")
            l_arrNm.Add("商品区分１")
            l_arrVal.Add(PI_Joken.HinKbn1)

            '商品区分２
            l_arrKey.Add(l_UnyoKeyBase & "HinKbn2")
            l_arrNm.Add("商品区分２")
            l_arrVal.Add(PI_Joken.HinKbn2)

            '商品区分３
            l_arrKey.Add(l_UnyoKeyBase & "HinKbn3")
            l_arrNm.Add("商品区分３")
            l_arrVal.Add(PI_Joken.HinKbn3)

            '商品区分４
            l_arrKey.Add(l_UnyoKeyBase & "HinKbn4")
            l_arrNm.Add("商品区分４")
            l_arrVal.Add(PI_Joken.HinKbn4)

            '商品区分５
            l_arrKey.Add(l_UnyoKeyBase & "HinKbn5")
            l_arrNm.Add("商品区分５")
            l_arrVal.Add(PI_Joken.HinKbn5)

            '商品分類１
            l_arrKey.Add(l_UnyoKeyBase & "HinBnrCd1")
            l_arrNm.Add("商品分類１")
            l_arrVal.Add(PI_Joken.HinBnrCd1)

            '商品分類２
            l_arrKey.Add(l_UnyoKeyBase & "HinBnrCd2")
            l_arrNm.Add("商品分類２")
            l_arrVal.Add(PI_Joken.HinBnrCd2)

            '商品分類３
            l_arrKey.Add(l_UnyoKeyBase & "HinBnrCd3")
            l_arrNm.Add("商品分類３")
            l_arrVal.Add(PI_Joken.HinBnrCd3)

            '商品分類４
            l_arrKey.Add(l_UnyoKeyBase & "HinBnrCd4")
            l_arrNm.Add("商品分類４")
            l_arrVal.Add(PI_Joken.HinBnrCd4)

            '商品分類５
            l_arrKey.Add(l_UnyoKeyBase & "HinBnrCd5")
            l_arrNm.Add("商品分類５")
            l_arrVal.Add(PI_Joken.HinBnrCd5)

            '商品分類６
            l_arrKey.Add(l_UnyoKeyBase & "HinBnrCd6")
            l_arrNm.Add("商品分類６")
            l_arrVal.Add(PI_Joken.HinBnrCd6)

            '鋼種コード
            l_arrKey.Add(l_UnyoKeyBase & "KousyuCd")
            l_arrNm.Add("鋼種コード")
            l_arrVal.Add(PI_Joken.KousyuCd)

            '形状コード
            l_arrKey.Add(l_UnyoKeyBase & "KeijouCd")
            l_arrNm.Add("形状コード")
            l_arrVal.Add(PI_Joken.KeijouCd)

            '比重
            l_arrKey.Add(l_UnyoKeyBase & "Hijyu")
            l_arrNm.Add("比重")
            l_arrVal.Add(PI_Joken.HiJyu)

            '定尺長さ
            l_arrKey.Add(l_UnyoKeyBase & "Teijyaku")
            l_arrNm.Add("定尺長さ")
            l_arrVal.Add(PI_Joken.Teijyaku)

            'LOT区分
            l_arrKey.Add(l_UnyoKeyBase & "LotKubun")
            l_arrNm.Add("LOT区分")
            l_arrVal.Add(PI_Joken.LotKubun)

            '改ページ
            l_arrKey.Add(l_UnyoKeyBase & "KaiPage")
            l_arrNm.Add("並べ替え1改ﾍﾟｰｼﾞ")
            If PI_Joken.KaiPage = True Then
                l_arrVal.Add("1")
            Else
                l_arrVal.Add("0")
            End If

            'デザインシート名
            l_arrKey.Add(l_UnyoKeyBase & "DesignSheetNm")
            l_arrNm.Add("デザインシート名")
            l_arrVal.Add(PI_Joken.DesignSheetNm)

            '１ページ行数
            l_arrKey.Add(l_UnyoKeyBase & "PageRowCount")
            l_arrNm.Add("１ﾍﾟｰｼﾞ行数")
            l_arrVal.Add(PI_Joken.PageRowCount.ToString)

            'データ開始行
            l_arrKey.Add(l_UnyoKeyBase & "DataStartLine")
            l_arrNm.Add("データ開始行")
            l_arrVal.Add(PI_Joken.DataStartLine.ToString)

            ' Each setting gets one UPDATE, with an INSERT as fallback. The builder is cleared
            ' first because it still holds the lock query or the previous statement.
            For i As Integer = 0 To l_arrKey.Count - 1

                l_sbSql.Length = 0
                l_sbSql.AppendLine("UPDATE C15_UNYO SET ")
                l_sbSql.AppendLine(" KEY_NM = '" & l_arrNm(i) & "', ")
                ' Only the value is escaped, by doubling single quotes, and it is sent as an N''
                ' Unicode literal. For example, a'b is sent as N'a''b'. Keys and labels are fixed
                ' text built in this method.
                l_sbSql.AppendLine(" UNYO_VAL = N'" & Replace(l_arrVal(i), "'", "''") & "', ")
                ' MNT_YMD comes from gcnnMain.GetSvrTime(False). CNTER goes up by one on every
                ' save of an existing row.
                l_sbSql.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                l_sbSql.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
                l_sbSql.AppendLine(" CNTER = CNTER+1 ")
                l_sbSql.AppendLine("WHERE ")
                l_sbSql.AppendLine(" UNYO_KEY = '" & l_arrKey(i) & "' AND ")
                l_sbSql.AppendLine(" TAN_CD = '' AND ")
                l_sbSql.AppendLine(" PG_ID = 'LS03' AND ")
                l_sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

                l_Err = gcnnMain.RunSql(l_sbSql.ToString, l_rec)

                ' A successful UPDATE that touched any number of rows other than one, such as zero
                ' when the key has no row yet, falls through to an INSERT.
                If l_Err = Com01Def.Com01Err.Ok And l_rec <> 1 Then

                    'キーが無かった時はインサートする
                    l_sbSql.Length = 0
                    l_sbSql.AppendLine("INSERT INTO C15_UNYO ")
                    l_sbSql.AppendLine("(")
                    l_sbSql.AppendLine(" KAISYA_CD, PG_ID, ")
                    l_sbSql.AppendLine(" UNYO_KEY, ")
                    l_sbSql.AppendLine(" KEY_NM, ")
                    l_sbSql.AppendLine(" UNYO_VAL, ")
                    l_sbSql.AppendLine(" TRK_YMD , ")
                    l_sbSql.AppendLine(" MNT_YMD , ")
                    l_sbSql.AppendLine(" INPMAN ")
                    l_sbSql.AppendLine(") VALUES ( ")
                    ' The INSERT writes the same company, program ID, key, label and value.
                    ' TRK_YMD and MNT_YMD both come from the server clock, and CNTER and TAN_CD
                    ' are not listed.
                    l_sbSql.AppendLine("'" & gstrKaiCd & "', 'LS03', ")
                    l_sbSql.AppendLine("'" & l_arrKey(i) & "', ")
                    l_sbSql.AppendLine("'" & l_arrNm(i) & "', ")
                    l_sbSql.AppendLine("N'" & Replace(l_arrVal(i), "'", "''") & "', ")
                    l_sbSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    l_sbSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    l_sbSql.AppendLine("'" & gstrInpMan & "' ")
                    l_sbSql.AppendLine(")")

                    l_Err = gcnnMain.RunSql(l_sbSql.ToString, 0)

                    ' A failed statement stops the loop at this key. Statements for earlier keys
                    ' have already been run by then.
                    If l_Err <> Com01Def.Com01Err.Ok Then
                        PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                        GoTo ExitPath
                    End If

                ElseIf l_Err <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    GoTo ExitPath
                End If
            Next

            SaveUserJoken = 0

        Catch ex As Exception

            Dim strErrMsg As String = ""

            Dim st As New System.Diagnostics.StackTrace()
            ' Frame 0 of a trace built inside the Catch is this method, so the message names the
            ' module type and SaveUserJoken.
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf
            strErrMsg = strErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf
            strErrMsg = strErrMsg & sf.GetMethod.Name
            PO_ErrMsg = strErrMsg

        End Try

' Success, every failure GoTo and the Catch all end here. No dialog is shown; the caller receives
' the return value and PO_ErrMsg.
ExitPath:

        Exit Function

    End Function

End Module
