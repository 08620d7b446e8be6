' Loads a saved search-and-print condition set, looked up by its name, into a Joken object.
' SetUserJoken turns the name into a condition number with FK12_Joken.GetJokenNo, builds a key
' prefix from that number, and has FK12_Joken.ReadUserJoken fill a DataSet whose first table holds
' key/value rows in the columns UNYO_KEY and UNYO_VAL. Each Joken field is then read by looking up
' its own key. A key with no row keeps the value that Initialize gave it, so any row may be
' absent. The outcome comes back as a return code (0 loaded, 15 when the read reports the
' condition as deleted, -255 otherwise) together with the text left in PO_ErrMsg.
Partial Module CellDefinitions

    '条件読込み
    '   PO_Joken    : パラメータ条件
    '   PI_JokenNm  : ユーザー指定パラメータ条件名
    Function SetUserJoken(ByRef PO_Joken As Joken, ByVal PI_JokenNm As String, _
                          ByRef PO_ErrMsg As String) As Integer

        Dim ui_wk_Ret As Integer
        Dim ui_JokenNo As Integer
        ' Starts as Nothing so the Finally block can tell whether a DataSet was ever created. The
        ' early exits after the number lookup happen before it exists.
        Dim ds As DataSet = Nothing
        Dim ui_wk_Index As Integer
        Dim dtb As DataTable
        Dim dr As DataRow
        Dim ui_JokenId As Integer

        Dim wkPrefix As String

        ' Reused by all four display groups below, and reassigned by each Split before it is read.
        Dim wkStringAry() As String


        ' This is the default result: every Exit Try and every caught exception return -255. Only
        ' the full pass overwrites it with 0, and only the deleted branch of the read overwrites
        ' it with 15.
        SetUserJoken = -255
        Try
            ' Cleared first so a successful call hands back an empty message. The helper calls
            ' below receive it ByRef and may write their own text into it.
            PO_ErrMsg = ""

            'パラメータ条件の読込み

            '   条件NO取得
            ui_wk_Ret = FK12_Joken.GetJokenNo(PI_JokenNm, ui_JokenNo, PO_ErrMsg)
            ' A negative code from the number lookup returns -255 before PO_Joken is touched, so
            ' the caller's object keeps its previous contents.
            If ui_wk_Ret < 0 Then Exit Try
            ' A 15 from the name lookup is handled differently from the same code from
            ' ReadUserJoken below. It returns -255 with this fixed message, and PO_Joken is left
            ' untouched.
            If ui_wk_Ret = 15 Then
                PO_ErrMsg = "指定した条件は削除されています"
                Exit Try
            End If

            ui_JokenId = ui_JokenNo
            ' Every settings key is this prefix plus the field name. For example, when ui_JokenNo is 3,
            ' the line count is read from the row "Joken3_LineCount".
            wkPrefix = "Joken" & ui_JokenId & "_"

            '   ヘッダー条件
            ds = New DataSet

            ' ReadUserJoken receives the prefix and fills the new DataSet. Creating the DataSet
            ' just before this call means every later exit path reaches the Dispose in Finally.
            ui_wk_Ret = FK12_Joken.ReadUserJoken(wkPrefix, ds, PO_ErrMsg)
            ' A negative read result returns -255, and any text the read left in PO_ErrMsg stays
            ' in place for the caller.
            If ui_wk_Ret < 0 Then Exit Try

            ' Here a 15 first resets PO_Joken to its initialized state and then returns 15. The
            ' caller therefore gets an empty condition rather than the values the object held
            ' before the call.
            If ui_wk_Ret = 15 Then
                PO_Joken.Initialize()
                '削除済み
                SetUserJoken = 15
                Exit Try
            End If
            '   読み込んだデータをバインド
            dtb = ds.Tables(0)
            ' Rows.Find needs a primary key, so UNYO_KEY is made the key and every lookup below
            ' becomes a keyed search. If the table holds two rows with the same UNYO_KEY, this
            ' assignment throws and the Catch returns -255.
            dtb.PrimaryKey = New DataColumn() {dtb.Columns("UNYO_KEY")}

            ' The reset comes only after the table is ready, so an earlier failure leaves the
            ' caller's object as it was. From here on, each field whose key has no row keeps its
            ' initialized value.
            PO_Joken.Initialize()

            ' Every lookup below follows this pattern: a missing row is skipped. A DBNull value
            ' makes CStr throw, which returns -255 and leaves PO_Joken filled only up to the key
            ' that failed.
            dr = dtb.Rows.Find(wkPrefix & "JokenNm")
            If dr IsNot Nothing Then
                PO_Joken.JokenNm = CStr(dr("UNYO_VAL"))
            End If

            'Index=0は印字条件なので、実行条件は1から
            For ui_wk_Index = 1 To PO_Joken.Key.Length - 1
                ' Keys are named Key1, Key2 and so on, up to the upper bound of the Key array.
                ' Slot 0 is never read from storage and keeps whatever Initialize put there.
                dr = dtb.Rows.Find(wkPrefix & "Key" & ui_wk_Index)
                If dr IsNot Nothing Then
                    PO_Joken.Key(ui_wk_Index) = CStr(dr("UNYO_VAL"))
                End If
            Next ui_wk_Index

            '集計条件
            For ui_wk_Index = 0 To PO_Joken.GokeiOn.Length - 1
                ' Unlike Key, these flags start at index 0. A three-element GokeiOn array, for
                ' example, reads GokeiOn0, GokeiOn1 and GokeiOn2.
                dr = dtb.Rows.Find(wkPrefix & "GokeiOn" & ui_wk_Index)
                If dr IsNot Nothing Then

                    ' Flags are stored as text. Only the exact string "1" gives True; "0", an
                    ' empty string or text such as "True" all give False.
                    If CStr(dr("UNYO_VAL")) = "1" Then
                        PO_Joken.GokeiOn(ui_wk_Index) = True
                    Else
                        PO_Joken.GokeiOn(ui_wk_Index) = False
                    End If
                End If
            Next ui_wk_Index

            '集計合計
            dr = dtb.Rows.Find(wkPrefix & "SyukeiGokei")
            If dr IsNot Nothing Then
                ' Uses the same "1"-only rule. A row holding any other text sets False rather than
                ' keeping the initialized value.
                If CStr(dr("UNYO_VAL")) = "1" Then
                    PO_Joken.SyukeiGokei = True
                Else
                    PO_Joken.SyukeiGokei = False
                End If
            End If

            '集計・改ページタイプ
            dr = dtb.Rows.Find(wkPrefix & "GokeiType")
            If dr IsNot Nothing Then
                ' CType from String to enmGokeiType converts through the enum's underlying
                ' integer, so the stored text must be numeric, such as "2". A member name stored
                ' as text throws and the load returns -255.
                PO_Joken.GokeiType = CType(CStr(dr("UNYO_VAL")), enmGokeiType)
            End If

            '行数
            dr = dtb.Rows.Find(wkPrefix & "LineCount")
            If dr IsNot Nothing Then
                ' CInt accepts numeric text and rounds fractional text to the nearest even number,
                ' so "2.5" gives 2. Non-numeric text throws and the load returns -255.
                PO_Joken.LineCount = CInt(dr("UNYO_VAL"))
            End If

            '表示項目
            dr = dtb.Rows.Find(wkPrefix & "Hyoji_1")
            If dr IsNot Nothing Then
                ' Group 1 is stored as a single comma-separated string. Each piece becomes a cell
                ' definition through MakeCellDef and is appended, in stored order, by AddHyoji.
                wkStringAry = CStr(dr("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For ui_wk_Index = 0 To wkStringAry.Length - 1
                    '最後の空は無視
                    If ui_wk_Index = wkStringAry.Length - 1 And wkStringAry(ui_wk_Index) = "" Then
                        Exit For
                    End If
                    ' The first argument picks the display group. Groups 2 to 4 below repeat this
                    ' block with their own key and number, so a change to the parsing has to be
                    ' made in all four places.
                    PO_Joken.AddHyoji(1, MakeCellDef(wkStringAry(ui_wk_Index)))
                Next ui_wk_Index
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hyoji_2")
            If dr IsNot Nothing Then
                ' Same split and trailing-empty rule as group 1, writing to group 2.
                wkStringAry = CStr(dr("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For ui_wk_Index = 0 To wkStringAry.Length - 1
                    '最後の空は無視
                    If ui_wk_Index = wkStringAry.Length - 1 And wkStringAry(ui_wk_Index) = "" Then
                        Exit For
                    End If
                    PO_Joken.AddHyoji(2, MakeCellDef(wkStringAry(ui_wk_Index)))
                Next ui_wk_Index
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hyoji_3")
            If dr IsNot Nothing Then
                ' Same rule, writing to group 3.
                wkStringAry = CStr(dr("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For ui_wk_Index = 0 To wkStringAry.Length - 1
                    '最後の空は無視
                    If ui_wk_Index = wkStringAry.Length - 1 And wkStringAry(ui_wk_Index) = "" Then
                        Exit For
                    End If
                    PO_Joken.AddHyoji(3, MakeCellDef(wkStringAry(ui_wk_Index)))
                Next ui_wk_Index
            End If

            dr = dtb.Rows.Find(wkPrefix & "Hyoji_4")
            If dr IsNot Nothing Then
                ' Same rule, writing to group 4.
                wkStringAry = CStr(dr("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For ui_wk_Index = 0 To wkStringAry.Length - 1
                    '最後の空は無視
                    If ui_wk_Index = wkStringAry.Length - 1 And wkStringAry(ui_wk_Index) = "" Then
                        Exit For
                    End If
                    PO_Joken.AddHyoji(4, MakeCellDef(wkStringAry(ui_wk_Index)))
                Next ui_wk_Index
            End If


            '検索条件
            dr = dtb.Rows.Find(wkPrefix & "PrdState_Mi")
            If dr IsNot Nothing Then
                ' The three state flags are read independently, so a saved condition may set any
                ' combination of them, including none.
                If CStr(dr("UNYO_VAL")) = "1" Then
                    PO_Joken.PrdState_Mi = True
                Else
                    PO_Joken.PrdState_Mi = False
                End If
            End If
            dr = dtb.Rows.Find(wkPrefix & "PrdState_Start")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then
                    PO_Joken.PrdState_Start = True
                Else
                    PO_Joken.PrdState_Start = False
                End If
            End If
            dr = dtb.Rows.Find(wkPrefix & "PrdState_Finish")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then
                    PO_Joken.PrdState_Finish = True
                Else
                    PO_Joken.PrdState_Finish = False
                End If
            End If
            dr = dtb.Rows.Find(wkPrefix & "DenNoFr")
            If dr IsNot Nothing Then
                ' From/to bounds are copied as raw text. No ordering or numeric check is done
                ' here, so a pair such as "10" and "5" is stored exactly as given.
                PO_Joken.DenNoFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "DenNoTo")
            If dr IsNot Nothing Then
                PO_Joken.DenNoTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "JyuNoFr")
            If dr IsNot Nothing Then
                PO_Joken.JyuNoFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "JyuNoTo")
            If dr IsNot Nothing Then
                PO_Joken.JyuNoTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "KanseihinCd")
            If dr IsNot Nothing Then
                PO_Joken.KanseihinCd = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "KanseihinNm_Like")
            If dr IsNot Nothing Then
                ' Values whose field names end in _Like are copied unchanged; this method adds no
                ' pattern characters to them.
                PO_Joken.KanseihinNm_Like = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_LotNo_Like")
            If dr IsNot Nothing Then
                PO_Joken.Hd_LotNo_Like = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_Sunpou_1")
            If dr IsNot Nothing Then
                PO_Joken.Hd_Sunpou_1 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_Sunpou_2")
            If dr IsNot Nothing Then
                PO_Joken.Hd_Sunpou_2 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_Sunpou_3")
            If dr IsNot Nothing Then
                PO_Joken.Hd_Sunpou_3 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_Sunpou_4")
            If dr IsNot Nothing Then
                PO_Joken.Hd_Sunpou_4 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "JigyouCd")
            If dr IsNot Nothing Then
                PO_Joken.JigyouCd = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "BukaCd")
            If dr IsNot Nothing Then
                PO_Joken.BukaCd = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "TanCd")
            If dr IsNot Nothing Then
                PO_Joken.TanCd = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Memo_Like")
            If dr IsNot Nothing Then
                PO_Joken.Memo_Like = CStr(dr("UNYO_VAL"))
            End If

            dr = dtb.Rows.Find(wkPrefix & "Hd_SoukoCd")
            If dr IsNot Nothing Then
                PO_Joken.Hd_SoukoCd = CStr(dr("UNYO_VAL"))
            End If
            ' Each Fr and To is a separate key, so a saved condition may hold only one end of a
            ' range while the other end keeps its initialized value.
            dr = dtb.Rows.Find(wkPrefix & "Hd_InsuFr")
            If dr IsNot Nothing Then
                PO_Joken.Hd_InsuFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_InsuTo")
            If dr IsNot Nothing Then
                PO_Joken.Hd_InsuTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_JurFr")
            If dr IsNot Nothing Then
                PO_Joken.Hd_JurFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_JurTo")
            If dr IsNot Nothing Then
                PO_Joken.Hd_JurTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_InsuTankaFr")
            If dr IsNot Nothing Then
                PO_Joken.Hd_InsuTankaFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_InsuTankaTo")
            If dr IsNot Nothing Then
                PO_Joken.Hd_InsuTankaTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_JurTankaFr")
            If dr IsNot Nothing Then
                PO_Joken.Hd_JurTankaFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_JurTankaTo")
            If dr IsNot Nothing Then
                PO_Joken.Hd_JurTankaTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_KinFr")
            If dr IsNot Nothing Then
                PO_Joken.Hd_KinFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hd_KinTo")
            If dr IsNot Nothing Then
                PO_Joken.Hd_KinTo = CStr(dr("UNYO_VAL"))
            End If

            '行条件
            dr = dtb.Rows.Find(wkPrefix & "InpmanCd")
            ' The line-level block repeats one field set under the prefixes K_, Z_ and N_. Each
            ' key is looked up on its own, so rows missing for one prefix do not affect the
            ' others.
            If dr IsNot Nothing Then
                PO_Joken.InpmanCd = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "HinCd")
            If dr IsNot Nothing Then
                PO_Joken.HinCd = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Hinmei_Like")
            If dr IsNot Nothing Then
                PO_Joken.Hinmei_Like = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "HinNm2_Like")
            If dr IsNot Nothing Then
                PO_Joken.HinNm2_Like = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "LotNo_Like")
            If dr IsNot Nothing Then
                PO_Joken.LotNo_Like = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "K_SoukoCd")
            If dr IsNot Nothing Then
                PO_Joken.K_SoukoCd = CStr(dr("UNYO_VAL"))
            End If
            ' The four Sunpou fields are independent keys. Setting only the first of them, for
            ' example, leaves the other three initialized.
            dr = dtb.Rows.Find(wkPrefix & "K_Sunpou_1")
            If dr IsNot Nothing Then
                PO_Joken.K_Sunpou_1 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "K_Sunpou_2")
            If dr IsNot Nothing Then
                PO_Joken.K_Sunpou_2 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "K_Sunpou_3")
            If dr IsNot Nothing Then
                PO_Joken.K_Sunpou_3 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "K_Sunpou_4")
            If dr IsNot Nothing Then
                PO_Joken.K_Sunpou_4 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "K_InsuFr")
            If dr IsNot Nothing Then
                PO_Joken.K_InsuFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "K_InsuTo")
            If dr IsNot Nothing Then
                PO_Joken.K_InsuTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "K_JurFr")
            If dr IsNot Nothing Then
                PO_Joken.K_JurFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "K_JurTo")
            If dr IsNot Nothing Then
                PO_Joken.K_JurTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "K_TankaFr")
            If dr IsNot Nothing Then
                PO_Joken.K_TankaFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "K_TankaTo")
            If dr IsNot Nothing Then
                PO_Joken.K_TankaTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "K_KinFr")
            If dr IsNot Nothing Then
                PO_Joken.K_KinFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "K_KinTo")
            If dr IsNot Nothing Then
                PO_Joken.K_KinTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_SoukoCd")
            If dr IsNot Nothing Then
                PO_Joken.Z_SoukoCd = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_Sunpou_1")
            If dr IsNot Nothing Then
                PO_Joken.Z_Sunpou_1 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_Sunpou_2")
            If dr IsNot Nothing Then
                PO_Joken.Z_Sunpou_2 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_Sunpou_3")
            If dr IsNot Nothing Then
                PO_Joken.Z_Sunpou_3 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_Sunpou_4")
            If dr IsNot Nothing Then
                PO_Joken.Z_Sunpou_4 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_InsuFr")
            If dr IsNot Nothing Then
                PO_Joken.Z_InsuFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_InsuTo")
            If dr IsNot Nothing Then
                PO_Joken.Z_InsuTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_JurFr")
            If dr IsNot Nothing Then
                PO_Joken.Z_JurFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_JurTo")
            If dr IsNot Nothing Then
                PO_Joken.Z_JurTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_TankaFr")
            If dr IsNot Nothing Then
                PO_Joken.Z_TankaFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_TankaTo")
            If dr IsNot Nothing Then
                PO_Joken.Z_TankaTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_KinFr")
            If dr IsNot Nothing Then
                PO_Joken.Z_KinFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "Z_KinTo")
            If dr IsNot Nothing Then
                PO_Joken.Z_KinTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_SoukoCd")
            If dr IsNot Nothing Then
                PO_Joken.N_SoukoCd = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_Sunpou_1")
            If dr IsNot Nothing Then
                PO_Joken.N_Sunpou_1 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_Sunpou_2")
            If dr IsNot Nothing Then
                PO_Joken.N_Sunpou_2 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_Sunpou_3")
            If dr IsNot Nothing Then
                PO_Joken.N_Sunpou_3 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_Sunpou_4")
            If dr IsNot Nothing Then
                PO_Joken.N_Sunpou_4 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_InsuFr")
            If dr IsNot Nothing Then
                PO_Joken.N_InsuFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_InsuTo")
            If dr IsNot Nothing Then
                PO_Joken.N_InsuTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_JurFr")
            If dr IsNot Nothing Then
                PO_Joken.N_JurFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_JurTo")
            If dr IsNot Nothing Then
                PO_Joken.N_JurTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_TankaFr")
            If dr IsNot Nothing Then
                PO_Joken.N_TankaFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_TankaTo")
            If dr IsNot Nothing Then
                PO_Joken.N_TankaTo = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_KinFr")
            If dr IsNot Nothing Then
                PO_Joken.N_KinFr = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "N_KinTo")
            If dr IsNot Nothing Then
                PO_Joken.N_KinTo = CStr(dr("UNYO_VAL"))
            End If

            dr = dtb.Rows.Find(wkPrefix & "HinSyuCd")
            If dr IsNot Nothing Then
                PO_Joken.HinSyuCd = CStr(dr("UNYO_VAL"))
            End If

            dr = dtb.Rows.Find(wkPrefix & "SirskCd")
            If dr IsNot Nothing Then
                PO_Joken.SirskCd = CStr(dr("UNYO_VAL"))
            End If

            dr = dtb.Rows.Find(wkPrefix & "Bikou_Like")
            If dr IsNot Nothing Then
                PO_Joken.Bikou_Like = CStr(dr("UNYO_VAL"))
            End If

            dr = dtb.Rows.Find(wkPrefix & "Mark")
            If dr IsNot Nothing Then
                PO_Joken.Mark = CStr(dr("UNYO_VAL"))
            End If

            ' The numbered HinKbn and HinBnrCd keys map one-to-one onto fields with the same
            ' suffix, from 1 to 5 and from 1 to 6.
            dr = dtb.Rows.Find(wkPrefix & "HinKbn1")
            If dr IsNot Nothing Then
                PO_Joken.HinKbn1 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "HinKbn2")
            If dr IsNot Nothing Then
                PO_Joken.HinKbn2 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "HinKbn3")
            If dr IsNot Nothing Then
                PO_Joken.HinKbn3 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "HinKbn4")
            If dr IsNot Nothing Then
                PO_Joken.HinKbn4 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "HinKbn5")
            If dr IsNot Nothing Then
                PO_Joken.HinKbn5 = CStr(dr("UNYO_VAL"))
            End If

            dr = dtb.Rows.Find(wkPrefix & "HinBnrCd1")
            If dr IsNot Nothing Then
                PO_Joken.HinBnrCd1 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "HinBnrCd2")
            If dr IsNot Nothing Then
                PO_Joken.HinBnrCd2 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "HinBnrCd3")
            If dr IsNot Nothing Then
                PO_Joken.HinBnrCd3 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "HinBnrCd4")
            If dr IsNot Nothing Then
                PO_Joken.HinBnrCd4 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "HinBnrCd5")
            If dr IsNot Nothing Then
                PO_Joken.HinBnrCd5 = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "HinBnrCd6")
            If dr IsNot Nothing Then
                PO_Joken.HinBnrCd6 = CStr(dr("UNYO_VAL"))
            End If

            dr = dtb.Rows.Find(wkPrefix & "KousyuCd")
            If dr IsNot Nothing Then
                PO_Joken.KousyuCd = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "HinKeijouCdBnrCd6")
            If dr IsNot Nothing Then
                PO_Joken.KeijouCd = CStr(dr("UNYO_VAL"))
            End If

            dr = dtb.Rows.Find(wkPrefix & "KaiPage")
            If dr IsNot Nothing Then
                ' Same "1"-only flag rule as the total flags above.
                If CStr(dr("UNYO_VAL")) = "1" Then
                    PO_Joken.KaiPage = True
                Else
                    PO_Joken.KaiPage = False
                End If
            End If
            dr = dtb.Rows.Find(wkPrefix & "DesignSheetNm")
            If dr IsNot Nothing Then
                PO_Joken.DesignSheetNm = CStr(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "PageRowCount")
            If dr IsNot Nothing Then
                ' PageRowCount and DataStartLine use the same CInt conversion as LineCount, so
                ' non-numeric text here also returns -255. By then every field above has already
                ' been assigned.
                PO_Joken.PageRowCount = CInt(dr("UNYO_VAL"))
            End If
            dr = dtb.Rows.Find(wkPrefix & "DataStartLine")
            If dr IsNot Nothing Then
                PO_Joken.DataStartLine = CInt(dr("UNYO_VAL"))
            End If

            ' Reached only when every lookup above finished without an exception. A table with
            ' none of the expected keys still returns 0, with PO_Joken in its initialized state.
            SetUserJoken = 0

        Catch ex As Exception
            ' A StackTrace created inside the Catch has SetUserJoken as frame 0. The message
            ' therefore names this method and its module, not the method that actually threw.
            Dim st = New StackTrace()
            Dim sf = st.GetFrame(0)
            ' The message is the exception text, a blank line, the type name, and then the method
            ' name. The return value stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & _
                        vbCrLf & sf.GetMethod().Name
        Finally
            ' The inner Try swallows any error from Dispose, so disposal cannot replace the return
            ' code or the message already set.
            Try
                If ds IsNot Nothing Then
                    ' Runs on every path, including the early Exit Try branches taken after the
                    ' DataSet was created.
                    ds.Dispose()
                End If

            Catch ex As Exception

            End Try


        End Try
    End Function

End Module
