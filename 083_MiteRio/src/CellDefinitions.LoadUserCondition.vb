' Loads a saved search condition into a Joken structure by its name. FK12_Joken.GetJokenNo turns
' the name into a number, and that number builds the key prefix. FK12_Joken.ReadUserJoken then
' returns key/value rows, with keys in UNYO_KEY and values in UNYO_VAL, and each field is filled
' by looking up prefix plus field name. Option Strict Off matters here: every dr!UNYO_VAL read is
' late-bound, and most assignments rely on implicit conversion to the field's type. The function
' returns 0 on success, 15 when no stored rows were found, and -255 otherwise, with the text in
' PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Module CellDefinitions
    ''' <summary>
    ''' PO_Joken is filled in place. It is reset by Initialize before any value is copied, and only
    ''' keys that exist overwrite its defaults. On an exception partway through, PO_Joken keeps
    ''' whatever fields were already set before the failing lookup.
    ''' </summary>
    Public Function SetUserJoken(ByRef PO_Joken As Joken, PI_JokenNm As String,
                              ByRef PO_ErrMsg As String) As Integer

        Dim ds As DataSet = Nothing
        Dim sts As Integer
        Dim JokenNo As Integer
        Dim dt As DataTable
        Dim dr As DataRow
        Dim jokenPrefix As String
        ' Starts as -255 so that every Exit Try path that does not set it reports failure. Only
        ' the "no rows" branch (15) and full completion (0) change it.
        Dim errno As Integer = -255

        Try
            ' Cleared first so that a successful call returns an empty message. On a negative
            ' status, PO_Ernsg holds whatever the callee left in it, because the same ByRef
            ' variable is passed through.
            PO_ErrMsg = ""

            'Jokenno取得
            sts = FK12_Joken.GetJokenNo(PI_JokenNm, JokenNo, PO_ErrMsg)
            ' Any negative status from GetJokenNo ends the call with -255.
            If sts < 0 Then
                Exit Try
            ElseIf sts = 15 Then
                ' A 15 from GetJokenNo means the condition was deleted. It still returns -255,
                ' unlike a 15 from ReadUserJoken, which is passed back as 15.
                PO_ErrMsg = "指定した条件は削除されています"
                Exit Try
            End If

            ' For example, JokenNo 3 gives "Joken3_", so the lookups below use keys such as
            ' "Joken3_JokenNm" and "Joken3_Key1". The same prefix is also passed to ReadUserJoken.
            jokenPrefix = "Joken" & JokenNo & "_"
            ' It is created before the read so the Finally block can dispose it on every path,
            ' including exceptions.
            ds = New DataSet
            sts = FK12_Joken.ReadUserJoken(jokenPrefix, ds, PO_ErrMsg)
            If sts < 0 Then
                Exit Try
            ElseIf sts = 15 Then
                ' When nothing is stored under this prefix, the caller gets a freshly initialized
                ' condition instead of stale values, together with status 15.
                PO_Joken.Initialize()
                errno = 15
                Exit Try
            End If

            ' This throws if the DataSet has no table, and the Catch then turns that into -255.
            dt = ds.Tables(0)
            Dim keys(0) As DataColumn
            keys(0) = dt.Columns("UNYO_KEY")
            ' Rows.Find needs a primary key, so UNYO_KEY is made the key before any lookup. If two
            ' rows share the same UNYO_KEY, setting the key throws and the call fails with -255.
            dt.PrimaryKey = keys

            ' This reset must come after the read succeeds and before the lookups. Fields with no
            ' stored row then keep their initialized values instead of values from an earlier
            ' condition.
            PO_Joken.Initialize()

            ' Find returns Nothing for an absent key, so each block below is skipped when the key
            ' was never saved.
            dr = dt.Rows.Find(jokenPrefix & "JokenNm")
            If dr IsNot Nothing Then
                PO_Joken.JokenNm = dr!UNYO_VAL
            End If

            ' The loop starts at 1, so Key(0) is never read and keeps its initialized value. If
            ' Key has length 4, the keys Key1 to Key3 are looked up.
            For ii = 1 To PO_Joken.Key.Length - 1
                dr = dt.Rows.Find(jokenPrefix & "Key" & ii)
                If dr IsNot Nothing Then
                    PO_Joken.Key(ii) = dr!UNYO_VAL
                End If
            Next ii
            ' This loop starts at 0, unlike the Key loop: GokeiOn0 through GokeiOn(n-1) are read.
            ' Only the exact text "1" gives True; any other stored value gives False.
            For ii = 0 To PO_Joken.GokeiOn.Length - 1
                dr = dt.Rows.Find(jokenPrefix & "GokeiOn" & ii)
                If dr IsNot Nothing Then
                    If dr!UNYO_VAL = "1" Then
                        PO_Joken.GokeiOn(ii) = True
                    Else
                        PO_Joken.GokeiOn(ii) = False
                    End If
                End If
            Next ii

            dr = dt.Rows.Find(jokenPrefix & "SyukeiGokei")
            If dr IsNot Nothing Then
                ' This relies on implicit conversion under Option Strict Off. A stored text that
                ' cannot convert to the field's type throws, and the call returns -255.
                PO_Joken.SyukeiGokei = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "LineCount")
            If dr IsNot Nothing Then
                PO_Joken.LineCount = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "KesiAll")
            If dr IsNot Nothing Then
                If dr!UNYO_VAL = "1" Then
                    PO_Joken.KesiAll = True
                Else
                    PO_Joken.KesiAll = False
                End If
            End If
            dr = dt.Rows.Find(jokenPrefix & "KesiZan")
            If dr IsNot Nothing Then
                If dr!UNYO_VAL = "1" Then
                    PO_Joken.KesiZan = True
                Else
                    PO_Joken.KesiZan = False
                End If
            End If
            dr = dt.Rows.Find(jokenPrefix & "ZeiKomi")
            If dr IsNot Nothing Then
                If dr!UNYO_VAL = "1" Then
                    PO_Joken.ZeiKomi = True
                Else
                    PO_Joken.ZeiKomi = False
                End If
            End If
            dr = dt.Rows.Find(jokenPrefix & "ZeiSyutuHou")
            If dr IsNot Nothing Then
                ' An explicit CInt. For example, "2" gives 2, while "abc" throws
                ' InvalidCastException and the call fails with -255.
                PO_Joken.ZeiSyutuHou = CInt(dr!UNYO_VAL)
            End If
            dr = dt.Rows.Find(jokenPrefix & "Hyoji_1")
            If dr IsNot Nothing Then
                Dim tmp As String = dr!UNYO_VAL
                Dim tmps() As String
                ' The value is a comma-separated list of cell definitions. "A,B," splits into
                ' {"A","B",""}. An empty stored value splits into {""}.
                tmps = tmp.Split(New String() {","}, StringSplitOptions.None)
                For ii = 0 To tmps.Length - 1
                    ' Only a trailing empty element is skipped, so a trailing comma adds no cell.
                    ' With {""}, nothing at all is added. An empty element in the middle, as in
                    ' "A,,B", still reaches MakeCellDef.
                    If ii = tmps.Length - 1 And tmps(ii) = "" Then
                        Exit For
                    End If
                    ' Each token goes through MakeCellDef and is appended to list 1 in the order
                    ' it appears in the stored string.
                    PO_Joken.AddHyoji(1, MakeCellDef(tmps(ii)))
                Next ii
            End If
            dr = dt.Rows.Find(jokenPrefix & "Hyoji_2")
            If dr IsNot Nothing Then
                Dim tmp As String = dr!UNYO_VAL
                Dim tmps() As String
                tmps = tmp.Split(New String() {","}, StringSplitOptions.None)
                For ii = 0 To tmps.Length - 1
                    If ii = tmps.Length - 1 And tmps(ii) = "" Then
                        Exit For
                    End If
                    ' The same parsing as Hyoji_1, but it appends to list 2. Both lists are filled
                    ' in the same call, so a change to the splitting rule belongs in both blocks.
                    PO_Joken.AddHyoji(2, MakeCellDef(tmps(ii)))
                Next ii
            End If

            ' The lower bound of a range. Its upper bound, DenNoTo, is read separately, so either
            ' end may be missing and keep its initialized value.
            dr = dt.Rows.Find(jokenPrefix & "DenNoFr")
            If dr IsNot Nothing Then
                PO_Joken.DenNoFr = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "DenNoTo")
            If dr IsNot Nothing Then
                PO_Joken.DenNoTo = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "KeijoOn")
            If dr IsNot Nothing Then
                ' Like the other flags, KeijoOn and KeijoOff are read independently. Both may end
                ' up True, and this code does not reconcile them.
                If dr!UNYO_VAL = "1" Then
                    PO_Joken.KeijoOn = True
                Else
                    PO_Joken.KeijoOn = False
                End If
            End If
            dr = dt.Rows.Find(jokenPrefix & "KeijoOff")
            If dr IsNot Nothing Then
                If dr!UNYO_VAL = "1" Then
                    PO_Joken.KeijoOff = True
                Else
                    PO_Joken.KeijoOff = False
                End If
            End If
            dr = dt.Rows.Find(jokenPrefix & "JigyouCd")
            If dr IsNot Nothing Then
                PO_Joken.JigyouCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "BukaCd")
            If dr IsNot Nothing Then
                PO_Joken.BukaCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TanCd")
            If dr IsNot Nothing Then
                PO_Joken.TanCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TokskCd")
            If dr IsNot Nothing Then
                PO_Joken.TokskCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "SimeYmd")
            If dr IsNot Nothing Then
                PO_Joken.SimeYmd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "NounyuCd")
            If dr IsNot Nothing Then
                PO_Joken.NounyuCd = dr!UNYO_VAL
            End If
            ' Keys ending in _Like are copied as stored. How they are matched is left to the code
            ' that uses PO_Joken.
            dr = dt.Rows.Find(jokenPrefix & "Gotantou_Like")
            If dr IsNot Nothing Then
                PO_Joken.Gotantou_Like = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TokskTno_Like")
            If dr IsNot Nothing Then
                PO_Joken.TokskTno_Like = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TikuCd")
            If dr IsNot Nothing Then
                PO_Joken.TikuCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "Kenmei_Like")
            If dr IsNot Nothing Then
                PO_Joken.Kenmei_Like = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "Tekiyou_Like")
            If dr IsNot Nothing Then
                PO_Joken.Tekiyou_Like = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "Memo_Like")
            If dr IsNot Nothing Then
                PO_Joken.Memo_Like = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "InpmanCd")
            If dr IsNot Nothing Then
                PO_Joken.InpmanCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "Torihiki")
            If dr IsNot Nothing Then
                ' Converted with CInt, as ZeiSyutuHou is. Non-numeric text fails the whole load
                ' with -255.
                PO_Joken.Torihiki = CInt(dr!UNYO_VAL)
            End If
            dr = dt.Rows.Find(jokenPrefix & "DenkuCd")
            If dr IsNot Nothing Then
                PO_Joken.DenkuCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "SoukoCd")
            If dr IsNot Nothing Then
                PO_Joken.SoukoCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "JyuNoFr")
            If dr IsNot Nothing Then
                PO_Joken.JyuNoFr = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "JyuNoTo")
            If dr IsNot Nothing Then
                PO_Joken.JyuNoTo = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinCdFr")
            If dr IsNot Nothing Then
                PO_Joken.HinCdFr = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "Hinmei_Like")
            If dr IsNot Nothing Then
                PO_Joken.Hinmei_Like = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinNm2_Like")
            If dr IsNot Nothing Then
                PO_Joken.HinNm2_Like = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinSyuCd")
            If dr IsNot Nothing Then
                PO_Joken.HinSyuCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "SunPou1")
            If dr IsNot Nothing Then
                PO_Joken.SunPou1 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "SunPou2")
            If dr IsNot Nothing Then
                PO_Joken.SunPou2 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "SunPou3")
            If dr IsNot Nothing Then
                PO_Joken.SunPou3 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "SunPou4")
            If dr IsNot Nothing Then
                ' VB names are case-insensitive, so Sunpou4 here is the same member as SunPou4.
                ' The lookup key text "SunPou4" is the part that must match the stored UNYO_KEY.
                PO_Joken.Sunpou4 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "LotNo")
            If dr IsNot Nothing Then
                PO_Joken.LotNo = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "LotRenban")
            If dr IsNot Nothing Then
                PO_Joken.LotRenban = dr!UNYO_VAL
            End If
            ' These From/To pairs (InsuFr/To, JurFr/To, TankaFr/To, KinFr/To) follow the same
            ' pattern as DenNoFr/To: each end is optional and copied by implicit conversion.
            dr = dt.Rows.Find(jokenPrefix & "InsuFr")
            If dr IsNot Nothing Then
                PO_Joken.InsuFr = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "InsuTo")
            If dr IsNot Nothing Then
                PO_Joken.InsuTo = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "JurFr")
            If dr IsNot Nothing Then
                PO_Joken.JurFr = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "JurTo")
            If dr IsNot Nothing Then
                PO_Joken.JurTo = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TankaFr")
            If dr IsNot Nothing Then
                PO_Joken.TankaFr = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TankaTo")
            If dr IsNot Nothing Then
                PO_Joken.TankaTo = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "KinFr")
            If dr IsNot Nothing Then
                PO_Joken.KinFr = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "KinTo")
            If dr IsNot Nothing Then
                PO_Joken.KinTo = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "SirskCd")
            If dr IsNot Nothing Then
                PO_Joken.SirskCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "Bikou_Like")
            If dr IsNot Nothing Then
                PO_Joken.Bikou_Like = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "Mark")
            If dr IsNot Nothing Then
                PO_Joken.Mark = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "Chokuso")
            If dr IsNot Nothing Then
                PO_Joken.Chokuso = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "Tekiyou")
            If dr IsNot Nothing Then
                ' Only "1" counts as True; "0", "true" or any other text gives False.
                If dr!UNYO_VAL = "1" Then
                    PO_Joken.Tekiyou = True
                Else
                    PO_Joken.Tekiyou = False
                End If
            End If
            ' TokskKbn1 through TokskKbn5 are read one by one with their own keys; adding a sixth
            ' needs its own block.
            dr = dt.Rows.Find(jokenPrefix & "TokskKbn1")
            If dr IsNot Nothing Then
                PO_Joken.TokskKbn1 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TokskKbn2")
            If dr IsNot Nothing Then
                PO_Joken.TokskKbn2 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TokskKbn3")
            If dr IsNot Nothing Then
                PO_Joken.TokskKbn3 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TokskKbn4")
            If dr IsNot Nothing Then
                PO_Joken.TokskKbn4 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TokskKbn5")
            If dr IsNot Nothing Then
                PO_Joken.TokskKbn5 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TokskBnrCd")
            If dr IsNot Nothing Then
                PO_Joken.TokskBnrCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TokskSime")
            If dr IsNot Nothing Then
                PO_Joken.TokskSime = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "NyukinGrpKbn")
            If dr IsNot Nothing Then
                PO_Joken.NyukinGrpKbn = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TokJigyouCd")
            If dr IsNot Nothing Then
                PO_Joken.TokJigyouCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TokBukaCd")
            If dr IsNot Nothing Then
                PO_Joken.TokBukaCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "TokTanCd")
            If dr IsNot Nothing Then
                PO_Joken.TokTanCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinKbn1")
            If dr IsNot Nothing Then
                PO_Joken.HinKbn1 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinKbn2")
            If dr IsNot Nothing Then
                PO_Joken.HinKbn2 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinKbn3")
            If dr IsNot Nothing Then
                PO_Joken.HinKbn3 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinKbn4")
            If dr IsNot Nothing Then
                PO_Joken.HinKbn4 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinKbn5")
            If dr IsNot Nothing Then
                PO_Joken.HinKbn5 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinBnrCd1")
            If dr IsNot Nothing Then
                PO_Joken.HinBnrCd1 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinBnrCd2")
            If dr IsNot Nothing Then
                PO_Joken.HinBnrCd2 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinBnrCd3")
            If dr IsNot Nothing Then
                PO_Joken.HinBnrCd3 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinBnrCd4")
            If dr IsNot Nothing Then
                PO_Joken.HinBnrCd4 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinBnrCd5")
            If dr IsNot Nothing Then
                PO_Joken.HinBnrCd5 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HinBnrCd6")
            If dr IsNot Nothing Then
                PO_Joken.HinBnrCd6 = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "KousyuCd")
            If dr IsNot Nothing Then
                PO_Joken.KousyuCd = dr!UNYO_VAL
            End If
            ' The stored key text is "HinKeijouCdBnrCd6", but the value goes to KeijouCd. Renaming
            ' either side breaks the match with the rows saved under this key.
            dr = dt.Rows.Find(jokenPrefix & "HinKeijouCdBnrCd6")
            If dr IsNot Nothing Then
                PO_Joken.KeijouCd = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "HiJyu")
            If dr IsNot Nothing Then
                PO_Joken.HiJyu = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "Teijyaku")
            If dr IsNot Nothing Then
                PO_Joken.Teijyaku = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "LotKubun")
            If dr IsNot Nothing Then
                PO_Joken.LotKubun = dr!UNYO_VAL
            End If
            dr = dt.Rows.Find(jokenPrefix & "KaiPage")
            If dr IsNot Nothing Then
                ' KaiPage follows the same "1" to True rule as the other boolean flags.
                If dr!UNYO_VAL = "1" Then
                    PO_Joken.KaiPage = True
                Else
                    PO_Joken.KaiPage = False
                End If
            End If
            dr = dt.Rows.Find(jokenPrefix & "DesignSheetNm")
            If dr IsNot Nothing Then
                ' This is the last field read. After it, the method reports success.
                PO_Joken.DesignSheetNm = dr!UNYO_VAL
            End If

            ' This is reached only after every lookup and conversion above succeeded, so 0 means
            ' PO_Joken holds the complete stored condition.
            errno = 0
        Catch ex As Exception
            ' A StackTrace created here has this method at frame 0. The message is the exception
            ' text, a blank line, then the declaring module type and the method name. errno stays
            ' -255.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString() & vbCrLf &
            sf.GetMethod.Name
        Finally
            Try
                ' Dispose runs on every path, including early Exit Try and exceptions. The inner
                ' Try keeps a Dispose failure from replacing the return value or message.
                If ds IsNot Nothing Then ds.Dispose()
            Catch ex As Exception

            End Try
        End Try

        ' Returns 0, 15 or -255 as set above.
        Return errno

    End Function
End Module
