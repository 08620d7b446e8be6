' Nets what a billing customer owes against what is owed to its offsetting payee, and the reverse
' for a payee, by reading amounts from the database. CalcTokskSaiken and CalcSirskSimu take a
' structure whose inputs the caller set after Initialize_Joken. They clear its outputs, call the
' Get helpers in a fixed order and combine the amounts by simple sums and differences. Each helper
' builds SQL text, runs it through gcnnMain.ExecuteAdapter, and reports 0 or -255 plus a message
' through ByRef parameters. The balance helpers add posted rows dated after a snapshot date to
' that snapshot's amount, and every query is limited to the company code in gstrKaiCd.
Imports System.Text

Public Module FK20

    ' 20100426 FK用に流用
    '------------------------------データ構造-------------------------------
    '得意先債権集計用
    Public Structure typFK20Saiken
        ''' <summary>
        ''' typFK20Saiken holds one billing customer's inputs and every figure CalcTokskSaiken fills
        ''' in. The inputs are the customer code, the offsetting payee code, the data numbers to
        ''' leave out and two credit limit date/amount pairs. Initialize_Joken resets those inputs
        ''' and must run on a fresh value before CalcTokskSaiken. That method calls Trim on
        ''' YSN_T_DAY, YSN_R_DAY and SousaiSirskCd, and these strings are Nothing in a default
        ''' structure, so the call would throw and end in -255.
        ''' </summary>
        Public Sub Initialize_Joken()
            Me.SeqskCd = "" : Me.SeqskRm = ""
            Me.SousaiSirskCd = ""
            Me.JogaiJDataNo = 0
            Me.JogaiUriDataNo = 0
            Me.JogaiNykDataNo = 0
            Me.YSN_T_DAY = "" : Me.YSN_T_GAK = 0
            Me.YSN_R_DAY = "" : Me.YSN_R_GAK = 0
            ' TAX_HSU_FL starts as UpDown and is handed to GetJyuZanGak by CalcTokskSaiken.
            Me.TAX_HSU_FL = FKDef.genmTaxHsuFl.UpDown
        End Sub
        ''' <summary>
        ''' Clears only the output fields, so one structure can be reused for several slip dates
        ''' without losing its inputs. CalcTokskSaiken calls it first, so no total from an earlier
        ''' run carries over into a new one.
        ''' </summary>
        Public Sub Initialize_Kekka()
            Me.UrikkZan_Other = 0
            Me.UrikkZan = 0 : Me.MiotiUkete = 0
            Me.UrikkSaiken = 0
            Me.KaikkZan = 0 : Me.MiharaiZan = 0 : Me.MiotiSite = 0
            Me.KaikkSaimu = 0
            Me.JunUrikkSaiken = 0
            Me.NotMyJyuZan = 0 : Me.MyJyuZan = 0 : Me.MyJyuKin = 0
            Me.JyuZan = 0
            Me.EigyoSaiken = 0
            Me.YsnLimDay = "" : Me.YsnLimGak = 0
        End Sub
        ''' <summary>
        ''' MemberwiseClone boxes the structure and copies each field. Every field is a Decimal,
        ''' Integer, enum or immutable String, so the copy shares nothing mutable with the source.
        ''' </summary>
        Public Function Clone() As typFK20Saiken
            Return CType(MemberwiseClone(), typFK20Saiken)
        End Function
        Public SeqskCd As String
        Public SeqskRm As String
        ''' <summary>
        ''' Payee whose payables, unpaid amounts and issued bills CalcTokskSaiken subtracts from the
        ''' customer's receivables.
        ''' </summary>
        Public SousaiSirskCd As String
        ''' <summary>
        ''' A nonzero data number is left out of the sums. JogaiJDataNo splits order remainders into
        ''' this order and all others. JogaiUriDataNo and JogaiNykDataNo drop matching rows from the
        ''' receivables sum, and JogaiNykDataNo also drops a receipt header from the received-bills
        ''' sum. Zero means nothing is left out.
        ''' </summary>
        Public JogaiJDataNo As Integer
        Public JogaiUriDataNo As Integer
        Public JogaiNykDataNo As Integer
        ''' <summary>
        ''' The limit is given either by the T pair alone or by the T and R pairs together. The
        ''' dates are compared with the slip date as strings, so all of them must share one
        ''' fixed-width digit format for string order to match date order.
        ''' </summary>
        Public YSN_T_DAY As String
        Public YSN_T_GAK As Decimal
        Public YSN_R_DAY As String
        Public YSN_R_GAK As Decimal
        Public TAX_HSU_FL As FKDef.genmTaxHsuFl

        ''' <summary>
        ''' Outputs start here. UrikkZan_Other receives the raw receivables sum, which is then
        ''' copied into UrikkZan.
        ''' </summary>
        Public UrikkZan_Other As Decimal
        Public UrikkZan As Decimal
        Public MiotiUkete As Decimal
        Public UrikkSaiken As Decimal
        Public KaikkZan As Decimal
        Public MiharaiZan As Decimal
        Public MiotiSite As Decimal
        Public KaikkSaimu As Decimal
        Public JunUrikkSaiken As Decimal
        Public NotMyJyuZan As Decimal : Public MyJyuZan As Decimal
        Public MyJyuKin As Decimal
        Public JyuZan As Decimal
        Public EigyoSaiken As Decimal
        ''' <summary>
        ''' These stay empty and 0 when the slip date falls after every configured limit date. An
        ''' empty YsnLimDay then removes the upper date bound from the receivables, payables and
        ''' unpaid queries.
        ''' </summary>
        Public YsnLimDay As String
        Public YsnLimGak As Decimal
    End Structure
    ''' <summary>
    ''' typFK20Saimu mirrors typFK20Saiken for a payee. SihskCd and the offsetting customer code
    ''' SousaiTokskCd are inputs. JogaiSirDataNo and JogaiShaDataNo each leave out one purchase or
    ''' payment data number, and the remaining fields are filled by CalcSirskSimu.
    ''' </summary>
    Public Structure typFK20Saimu
        Public Sub Initialize_Joken()
            Me.SihskCd = "" : Me.SihskRm = ""
            Me.SousaiTokskCd = ""
            Me.JogaiSirDataNo = 0 : Me.JogaiShaDataNo = 0
        End Sub
        ''' <summary>
        ''' CalcSirskSimu calls this before aggregating. A run that fails part way therefore leaves
        ''' the figures of the steps that finished and zeros for the rest.
        ''' </summary>
        Public Sub Initialize_Kekka()
            Me.UrikkZan = 0 : Me.MiotiUkete = 0
            Me.UrikkSaiken = 0
            Me.KaikkZan_Other = 0 : Me.KaikkZan = 0 : Me.MiharaiZan_Other = 0 : Me.MiharaiZan = 0 : Me.MiotiSite = 0
            Me.KaikkSaimu = 0
            Me.JunKaikkSaimu = 0
        End Sub

        Public SihskCd As String
        Public SihskRm As String
        Public SousaiTokskCd As String
        Public JogaiSirDataNo As Integer : Public JogaiShaDataNo As Integer
        Public UrikkZan As Decimal
        Public MiotiUkete As Decimal
        Public UrikkSaiken As Decimal
        Public KaikkZan_Other As Decimal : Public KaikkZan As Decimal : Public MiharaiZan_Other As Decimal : Public MiharaiZan As Decimal : Public MiotiSite As Decimal
        Public KaikkSaimu As Decimal
        Public JunKaikkSaimu As Decimal
    End Structure

    'SQL文字列リテラル用のエスケープ
    Private Function EscSql(ByVal PI_Value As String) As String
        ' Doubles each single quote so a value placed between the quote marks of an SQL literal
        ' stays a single literal. Every code and date put into SQL text in this module goes
        ' through here, while data numbers are appended as integers.
        Return Replace(PI_Value, "'", "''")
    End Function

    '----------------------------SQL用 残高汎用---------------------------------------
    Public Function MakeSql_TokskZan(ByVal PI_SeqskCd As String) As String
        ' Query for a billing customer's snapshot row in M63_SEQSK_ZAN: its date ST_URZN_YMD and
        ' amount ST_URZN_KIN, limited to the company in gstrKaiCd. GetUrikakeZanGak reads only the
        ' first row returned.
        Dim SbSQL As New StringBuilder(256)
        SbSQL.Length = 0

        SbSQL.AppendLine("SELECT ")
        SbSQL.AppendLine(" ST_URZN_YMD, ")
        SbSQL.AppendLine(" ST_URZN_KIN ")
        SbSQL.AppendLine("FROM ")
        SbSQL.AppendLine(" M63_SEQSK_ZAN ")
        SbSQL.AppendLine("WHERE ")
        SbSQL.AppendLine(" SEQSK_CD = '" & EscSql(PI_SeqskCd) & "' AND ")
        SbSQL.AppendLine(" KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")

        Return SbSQL.ToString
    End Function

    ''' <summary>
    ''' Payee snapshot query returning one date and two amounts. GetKaikakeZanGak takes ST_KAZN_KIN
    ''' and GetMiharaiZanGak takes ST_MIZN_KIN, and both measure later rows from the same
    ''' ST_KAZN_YMD.
    ''' </summary>
    Public Function MakeSql_SirskZan(ByVal PI_SihskCd As String) As String
        Dim SbSQL As New StringBuilder(256)
        SbSQL.Length = 0

        SbSQL.AppendLine("SELECT ")
        SbSQL.AppendLine(" ST_KAZN_YMD, ")
        SbSQL.AppendLine(" ST_KAZN_KIN, ")
        SbSQL.AppendLine(" ST_MIZN_KIN ")
        SbSQL.AppendLine("FROM ")
        SbSQL.AppendLine(" M64_SIHSK_ZAN ")
        SbSQL.AppendLine("WHERE ")
        SbSQL.AppendLine(" SIHSK_CD = '" & EscSql(PI_SihskCd) & "' AND ")
        SbSQL.AppendLine(" KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")

        Return SbSQL.ToString

    End Function

    '----------------------------- 得意先債権集計用 --------------------------------------------
    Public Function CalcTokskSaiken(ByVal PI_DenYmd As String, _
                                    ByRef PO_Saiken As typFK20Saiken, _
                                    ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 on success and -255 otherwise. -255 is what any GoTo PROC_END or caught
        ' exception leaves, with PO_ErrMsg naming the failing step. Results go into PO_Saiken by
        ' reference, so after a failure it keeps the figures from the steps that ran and zeros for
        ' the rest.
        CalcTokskSaiken = -255
        Try
            PO_ErrMsg = ""
            '----------------------------------------------------------------------------------------------
            ' 初期チェック  
            '----------------------------------------------------------------------------------------------
            If PO_Saiken.SeqskCd = "" Then
                ' Also reached when the code is Nothing, because VB string equality treats Nothing
                ' as equal to an empty string. No query runs without a customer code.
                PO_ErrMsg = "システムエラー：得意先債権取得用の請求先コードが指定されていません"
                GoTo PROC_END
            End If
            '----------------------------------------------------------------------------------------------
            ' 処理対象データの総売掛金額を集計 
            '----------------------------------------------------------------------------------------------
            PO_Saiken.Initialize_Kekka()
            '与信額テキスト入力前チェック：与信更新日(次)が指定されている場合
            If PO_Saiken.YSN_T_DAY.Trim() <> "" AndAlso PO_Saiken.YSN_R_DAY.Trim() <> "" Then
                If PI_DenYmd <= PO_Saiken.YSN_R_DAY Then
                    PO_Saiken.YsnLimDay = PO_Saiken.YSN_R_DAY
                    PO_Saiken.YsnLimGak = PO_Saiken.YSN_R_GAK + PO_Saiken.YSN_T_GAK
                ElseIf PI_DenYmd <= PO_Saiken.YSN_T_DAY Then
                    PO_Saiken.YsnLimDay = PO_Saiken.YSN_T_DAY
                    PO_Saiken.YsnLimGak = PO_Saiken.YSN_T_GAK
                End If
            Else
                '与信額テキスト入力前チェック：与信更新日(前)が指定されている場合 20101001
                If PO_Saiken.YSN_T_DAY.Trim() <> "" AndAlso PO_Saiken.YSN_R_DAY.Trim() = "" Then
                    If PI_DenYmd <= PO_Saiken.YSN_T_DAY Then
                        PO_Saiken.YsnLimDay = PO_Saiken.YSN_T_DAY
                        PO_Saiken.YsnLimGak = PO_Saiken.YSN_T_GAK
                    End If
                End If
            End If
            '---------------------------------------------------------------------------------------
            ' 受注残高の集計･･･与信チェック時に受注残高を集計する？[Yes]
            '---------------------------------------------------------------------------------------
            If gunyJYU_YOSHIN_CHECK = FKDef.genmKyokaKbn.Ari Then
                If GetJyuZanGak(PO_Saiken.SeqskCd.Trim, PO_Saiken.TAX_HSU_FL, PO_Saiken.NotMyJyuZan, PO_Saiken.MyJyuZan, PO_Saiken.MyJyuKin, PO_ErrMsg, PO_Saiken.JogaiJDataNo) <> 0 Then
                    PO_ErrMsg = "受注残高の金額集計に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                    GoTo PROC_END
                End If
                ' The current order's full amount is taken off its own remainder, and then the
                ' other orders' remainder is added. Example: others 50000, this order's remainder
                ' 12000 and full amount 12000 give (12000 - 12000) + 50000 = 50000.
                PO_Saiken.JyuZan = (PO_Saiken.MyJyuZan - PO_Saiken.MyJyuKin) + PO_Saiken.NotMyJyuZan
            End If
            '---------------------------------------------------------------------------------------
            ' 売掛残高の集計･･･与信チェック時に売掛残高を集計する？
            '---------------------------------------------------------------------------------------
            If GetUrikakeZanGak(PO_Saiken.SeqskCd.Trim, PO_Saiken.YsnLimDay, PO_Saiken.UrikkZan_Other, _
                                PO_ErrMsg, PO_Saiken.JogaiUriDataNo, PO_Saiken.JogaiNykDataNo, False) <> 0 Then '20140616
                ' Each failure message puts the step name in front of the helper's own PO_ErrMsg,
                ' so the caller sees both the step and its cause.
                PO_ErrMsg = "売掛残高の金額集計に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                GoTo PROC_END
            End If
            ' Receivables are summed up to YsnLimDay rather than the slip date, with both
            ' exclusion numbers applied. PI_GetIkkatuZei is False, so classes 5 and 9 use each
            ' row's ZEI column, and an empty YsnLimDay drops the upper date bound.
            PO_Saiken.UrikkZan = PO_Saiken.UrikkZan_Other
            '---------------------------------------------------------------------------------------
            ' 未落受手の集計･･･与信チェック時に未落受手を集計する？[Yes]
            '---------------------------------------------------------------------------------------
            If GetMiotiUketeGak2(PO_Saiken.SeqskCd.Trim, PI_DenYmd, PO_Saiken.MiotiUkete, PO_ErrMsg, PO_Saiken.JogaiNykDataNo) <> 0 Then
                PO_ErrMsg = "未落受手の金額集計に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                GoTo PROC_END
            End If
            '---------------------------------------------------------------------------------------
            ' 売上債権の集計･･･与信チェック時に売掛残高を集計する？
            '---------------------------------------------------------------------------------------
            PO_Saiken.UrikkSaiken = PO_Saiken.UrikkZan + PO_Saiken.MiotiUkete
            '---------------------------------------------------------------------------------------
            ' 買掛残高の集計
            '---------------------------------------------------------------------------------------
            If GetKaikakeZanGak(PO_Saiken.SousaiSirskCd.Trim, PO_Saiken.YsnLimDay, PO_Saiken.KaikkZan, _
                                PO_ErrMsg, , , False) <> 0 Then '20140616
                ' The offsetting payee's payables and unpaid amounts are bounded by YsnLimDay with
                ' no exclusion numbers, and PI_GetIkkatuZei is False. Its issued bills, summed
                ' next, are counted from the slip date instead.
                PO_ErrMsg = "買掛残高の金額集計に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                GoTo PROC_END
            End If
            '---------------------------------------------------------------------------------------
            ' 未払残高の集計･･･与信チェック時に未払残高を集計する？[Yes]
            '---------------------------------------------------------------------------------------
            If GetMiharaiZanGak(PO_Saiken.SousaiSirskCd.Trim, PO_Saiken.YsnLimDay, PO_Saiken.MiharaiZan, _
                                PO_ErrMsg, , , False) <> 0 Then
                PO_ErrMsg = "未払残高の金額集計に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                GoTo PROC_END
            End If
            '---------------------------------------------------------------------------------------
            ' 未落支手の集計･･･仕入債務金額の集計時に未落支手を集計する[Yes]
            '---------------------------------------------------------------------------------------
            If GetMiotiSiteGak2(PO_Saiken.SousaiSirskCd.Trim, PI_DenYmd, PO_Saiken.MiotiSite, PO_ErrMsg) <> 0 Then
                PO_ErrMsg = "未落支手の金額集計に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                GoTo PROC_END
            End If
            '---------------------------------------------------------------------------------------
            ' 仕入債務の集計
            '---------------------------------------------------------------------------------------
            PO_Saiken.KaikkSaimu = PO_Saiken.KaikkZan + PO_Saiken.MiharaiZan + PO_Saiken.MiotiSite
            '---------------------------------------------------------------------------------------
            ' 純売上債権額を集計
            '---------------------------------------------------------------------------------------
            PO_Saiken.JunUrikkSaiken = PO_Saiken.UrikkSaiken - PO_Saiken.KaikkSaimu
            '---------------------------------------------------------------------------------------
            ' 営業債権額の集計
            ' --- 20100420 FK専用修正 ->営業債権額＝純売上債権額＋受注残高
            '---------------------------------------------------------------------------------------
            PO_Saiken.EigyoSaiken = PO_Saiken.JunUrikkSaiken + PO_Saiken.JyuZan
            ' Reached only when every step has succeeded. Example: receivables 125000 plus bills
            ' received 30000 gives UrikkSaiken 155000. Payables 40000 plus unpaid 10000 plus bills
            ' issued 5000 gives KaikkSaimu 55000, so JunUrikkSaiken is 100000. Adding an order
            ' remainder of 50000 gives EigyoSaiken 150000.
            CalcTokskSaiken = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message ends with its
            ' declaring type and name after the exception text. The return value stays -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
PROC_END:
    End Function

    '----------------------------- 仕入債務集計用 --------------------------------------------
    Public Function CalcSirskSimu(ByVal PI_DenYmd As String, _
                                  ByRef PO_Saimu As typFK20Saimu, _
                                  ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 on success and -255 on any failure, with PO_ErrMsg filled. Like
        ' CalcTokskSaiken, it leaves partial figures in PO_Saimu when a step fails.
        CalcSirskSimu = -255
        Try
            PO_ErrMsg = ""
            '----------------------------------------------------------------------------------------------
            ' 初期チェック  20100428
            '----------------------------------------------------------------------------------------------
            If PO_Saimu.SihskCd = "" Then
                ' As on the customer side, a Nothing code also ends up here before any query runs.
                PO_ErrMsg = "システムエラー：仕入先債務用の支払先コードが指定されていません"
                GoTo PROC_END
            End If
            '----------------------------------------------------------------------------------------------
            ' 処理対象データの総支払金額を集計 
            '----------------------------------------------------------------------------------------------
            PO_Saimu.Initialize_Kekka()
            '---------------------------------------------------------------------------------------
            ' 売掛残高の集計
            '---------------------------------------------------------------------------------------
            If GetUrikakeZanGak(PO_Saimu.SousaiTokskCd.Trim, PI_DenYmd, PO_Saimu.UrikkZan, PO_ErrMsg, , , True) <> 0 Then '20140616
                PO_ErrMsg = "売掛残高の金額集計に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                GoTo PROC_END
            End If
            '---------------------------------------------------------------------------------------
            ' 未落受手の集計
            '---------------------------------------------------------------------------------------
            If GetMiotiUketeGak2(PO_Saimu.SousaiTokskCd.Trim, PI_DenYmd, PO_Saimu.MiotiUkete, PO_ErrMsg) <> 0 Then
                PO_ErrMsg = "未落受手の金額集計に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                GoTo PROC_END
            End If
            '---------------------------------------------------------------------------------------
            ' 売上債権の集計（売掛残高＋未落受手）
            '---------------------------------------------------------------------------------------
            PO_Saimu.UrikkSaiken = PO_Saimu.UrikkZan + PO_Saimu.MiotiUkete
            '---------------------------------------------------------------------------------------
            ' 買掛残高の集計
            '---------------------------------------------------------------------------------------
            If GetKaikakeZanGak(PO_Saimu.SihskCd.Trim, PI_DenYmd, PO_Saimu.KaikkZan_Other, PO_ErrMsg, PO_Saimu.JogaiSirDataNo, PO_Saimu.JogaiShaDataNo, True) <> 0 Then '20140616
                PO_ErrMsg = "買掛残高の金額集計に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                GoTo PROC_END
            End If
            PO_Saimu.KaikkZan = PO_Saimu.KaikkZan_Other
            '---------------------------------------------------------------------------------------
            ' 未払残高の集計
            '---------------------------------------------------------------------------------------
            If GetMiharaiZanGak(PO_Saimu.SihskCd.Trim, PI_DenYmd, PO_Saimu.MiharaiZan_Other, PO_ErrMsg, PO_Saimu.JogaiSirDataNo, PO_Saimu.JogaiShaDataNo, True) <> 0 Then '20140616
                PO_ErrMsg = "未払残高の金額集計に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                GoTo PROC_END
            End If
            PO_Saimu.MiharaiZan = PO_Saimu.MiharaiZan_Other
            '---------------------------------------------------------------------------------------
            ' 未落支手の集計
            '---------------------------------------------------------------------------------------
            If GetMiotiSiteGak2(PO_Saimu.SihskCd.Trim, PI_DenYmd, PO_Saimu.MiotiSite, PO_ErrMsg, PO_Saimu.JogaiShaDataNo) <> 0 Then
                PO_ErrMsg = "未落支手の金額集計に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                GoTo PROC_END
            End If
            '---------------------------------------------------------------------------------------
            ' 支払債務の集計（買掛残高＋未払残高＋未落支手）
            '---------------------------------------------------------------------------------------
            PO_Saimu.KaikkSaimu = PO_Saimu.KaikkZan + PO_Saimu.MiharaiZan + PO_Saimu.MiotiSite
            '---------------------------------------------------------------------------------------
            ' 純買掛債務額（支払債務－売上債権）を集計
            '---------------------------------------------------------------------------------------
            PO_Saimu.JunKaikkSaimu = PO_Saimu.KaikkSaimu - PO_Saimu.UrikkSaiken
            ' The net has the opposite sign of the customer-side net: payables side minus
            ' receivables side. Example: 55000 - 155000 = -100000 when the receivables side is
            ' larger.
            CalcSirskSimu = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
PROC_END:
    End Function

    '----------------------------------- 売掛金集計 20100414--------------------------------------

    Public Function GetUrikakeZanGak(ByVal PI_SeqskCd As String, _
                                     ByVal PI_DenYmd As String, _
                                     ByRef PO_Kin As Decimal, _
                                     ByRef PO_ErrMsg As String, _
                                     Optional ByVal PI_JogaiUriDataNo As Integer = 0, _
                                     Optional ByVal PI_JogaiNykDataNo As Integer = 0, _
                                     Optional ByVal PI_GetIkkatuZei As Boolean = True) As Integer
        ' A billing customer's receivables are the snapshot amount plus a class-based sum of rows
        ' posted after the snapshot date. Returns 0 with PO_Kin set, or -255 with PO_ErrMsg. An
        ' Inv result from either query counts as success with PO_Kin left at 0, so a customer with
        ' no snapshot row reports 0 and the row sum never runs.
        GetUrikakeZanGak = -255

        Dim iRet As Com01Def.Com01Err
        Dim SbSQL As New StringBuilder(1024)
        Dim dstRes As DataSet = Nothing
        Dim drwR As DataRow

        Try
            'パラメータクリア
            PO_Kin = 0 : PO_ErrMsg = ""

            ' 残高ファイル読み込み
            dstRes = New DataSet
            iRet = gcnnMain.ExecuteAdapter(MakeSql_TokskZan(PI_SeqskCd), dstRes, "")
            If iRet <> 0 Then
                ' The GoTo leaves the Try block, and Finally still disposes dstRes on the way out.
                If iRet = Com01Def.Com01Err.Inv Then '対象データなしは正常に戻す 20100506
                    GetUrikakeZanGak = 0
                    GoTo PROC_END
                End If
                PO_ErrMsg = "請求先残高ファイルの読み込みに失敗しました。(売掛残高の集計)"
                GoTo PROC_END
            End If
            Dim StrKazn_Ymd As String
            ' Only the first row is read. CStr and CDec throw on a DBNull column, which ends in
            ' the Catch with -255.
            StrKazn_Ymd = CStr(dstRes.Tables(0).Rows(0).Item("ST_URZN_YMD")).Trim
            Dim DecURZN_KIN As Decimal
            DecURZN_KIN = CDec(dstRes.Tables(0).Rows(0).Item("ST_URZN_KIN"))

            SbSQL.Length = 0
            SbSQL.AppendLine("SELECT ")
            '消費税追加
            SbSQL.AppendLine(" IsNull(SUM(CASE R11.DEN_BNR_CD ")
            ' Each row adds ZEIOFF plus a tax column chosen by its class. Classes 5 and 9 use
            ' IKKATUZEI when PI_GetIkkatuZei is True and ZEI otherwise, class 6 always uses ZEI,
            ' and any other class adds 0. IsNull turns an empty sum into 0.
            If PI_GetIkkatuZei Then
                '---請求書 20120911
                SbSQL.AppendLine("  WHEN '5' THEN (R11.ZEIOFF + R11.IKKATUZEI)　")
                '---請求書ここまで
            Else
                SbSQL.AppendLine("  WHEN '5' THEN (R11.ZEIOFF + R11.ZEI)　")
            End If
            If PI_GetIkkatuZei Then
                SbSQL.AppendLine("  WHEN '9' THEN (R11.ZEIOFF + R11.IKKATUZEI)　")
            Else
                SbSQL.AppendLine("  WHEN '9' THEN (R11.ZEIOFF + R11.ZEI)　")
            End If
            SbSQL.AppendLine("  WHEN '6' THEN (R11.ZEIOFF + R11.ZEI)　")
            SbSQL.AppendLine("  ELSE 0 END) ,0) AS RUIKEI_KIN ")
            SbSQL.AppendLine("FROM ")

            '---概要修正(0708より　Broadへ)-----現在の得意先データ-----------------------------------
            SbSQL.AppendLine(" R11_URINYUKN AS R11 ")

            ' The LEFT JOIN keeps rows whose DENKU_CD has no C06 entry. Such rows pass the WHERE
            ' only through the 991/961 test, because a NULL URIK_FUGO never satisfies <> 0.
            SbSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            SbSQL.AppendLine("  C06.DENKU_CD = R11.DENKU_CD AND ")
            SbSQL.AppendLine("  C06.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")    '20121210
            '---概要修正ここまで----現在の得意先データ-----------------------------------

            SbSQL.AppendLine("WHERE ")
            SbSQL.AppendLine("  R11.SEQSK_CD = '" & EscSql(PI_SeqskCd) & "' AND ")
            '残高ファイルの月次より後のデータを集計[2009年4月度以降 20100608]
            SbSQL.AppendLine(" R11.DEN_YMD > '" & EscSql(StrKazn_Ymd) & "' AND ")
            ' The lower bound is strictly after the snapshot date, so rows dated on the snapshot
            ' day itself are left to ST_URZN_KIN. An empty PI_DenYmd removes the upper bound.
            If PI_DenYmd.Trim() <> "" Then
                SbSQL.AppendLine(" R11.DEN_YMD <= '" & EscSql(PI_DenYmd) & "' AND ")
            End If
            ' Only rows with KEIJO_FL 1 count. A row passes as class 5 or 6 when its C06 entry has
            ' a nonzero URIK_FUGO, or by DENKU_CD 991 or 961 regardless of C06. Even then, the
            ' CASE gives 0 unless its class is 5, 6 or 9.
            SbSQL.AppendLine(" R11.KEIJO_FL = " & CStr(1) & " AND ")
            SbSQL.AppendLine(" ((R11.DEN_BNR_CD ='5' AND C06.URIK_FUGO <> " & CStr(0) & ") OR ") '請求
            SbSQL.AppendLine("  (R11.DEN_BNR_CD ='6' AND C06.URIK_FUGO <> " & CStr(0) & ") OR ") '入金
            SbSQL.AppendLine("  (R11.DENKU_CD ='991' OR R11.DENKU_CD ='961')) AND  ") '会社後入金
            ' A nonzero PI_JogaiUriDataNo removes class-5 rows and 991/961 rows with that DATA_NO,
            ' while class-6 rows with the same number still count. Zero skips the filter, so
            ' DATA_NO 0 itself can never be removed.
            If PI_JogaiUriDataNo <> 0 Then
                SbSQL.AppendLine(" (NOT( ")
                SbSQL.AppendLine("   R11.DEN_BNR_CD = '5' AND ")
                SbSQL.AppendLine("   R11.DATA_NO = " & PI_JogaiUriDataNo & " ")
                SbSQL.AppendLine(" )) AND ")
                SbSQL.AppendLine(" (NOT( ")
                SbSQL.AppendLine("   (R11.DENKU_CD = '991' OR R11.DENKU_CD ='961') AND ")
                SbSQL.AppendLine("   R11.DATA_NO = " & PI_JogaiUriDataNo & " ")
                SbSQL.AppendLine(" )) AND ")
            End If
            ' Removes only class-6 rows with this DATA_NO.
            If PI_JogaiNykDataNo <> 0 Then
                SbSQL.AppendLine(" (NOT( ")
                SbSQL.AppendLine("   R11.DEN_BNR_CD = '6' AND ")
                SbSQL.AppendLine("   R11.DATA_NO = " & PI_JogaiNykDataNo & " ")
                SbSQL.AppendLine(" )) AND ")
            End If
            ' Every clause above ends in AND, so this company filter has to stay last to close the
            ' WHERE clause.
            SbSQL.AppendLine(" R11.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")

            dstRes = New DataSet

            iRet = gcnnMain.ExecuteAdapter(SbSQL.ToString, dstRes, "")
            If iRet <> 0 Then
                If iRet = Com01Def.Com01Err.Inv Then '対象データなしは正常に戻す 20100506
                    GetUrikakeZanGak = 0
                    GoTo PROC_END
                End If
                PO_ErrMsg = "得意先売上入金累計の読み込みに失敗しました。（売掛金集計）"
                GoTo PROC_END
            End If
            '消費税追加FROM R11_URINYUKN
            drwR = dstRes.Tables(0).Rows(0)
            ' Example: a snapshot of 100000 plus later rows summing 25000 gives 125000.
            PO_Kin = DecURZN_KIN + CDec(drwR.Item("RUIKEI_KIN"))
            drwR = Nothing
            '
            GetUrikakeZanGak = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' Errors during cleanup are swallowed, so they cannot replace the return value or
            ' message already set.
            Try
                If Not dstRes Is Nothing Then
                    dstRes.Dispose() : dstRes = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
PROC_END:
    End Function

    '-----------------------------------買掛残高集計20100416----------------------------------------------------
    Public Function GetKaikakeZanGak(ByVal PI_SihskCd As String, _
                                     ByVal PI_DenYmd As String, _
                                     ByRef PO_Kin As Decimal, _
                                     ByRef PO_ErrMsg As String, _
                                     Optional ByVal PI_JogaiSirDataNo As Integer = 0, _
                                     Optional ByVal PI_JogaiShaDataNo As Integer = 0, _
                                     Optional ByVal PI_GetIkkatuZei As Boolean = True) As Integer
        ' Same flow as the receivables helper, for a payee's payables: the ST_KAZN_KIN snapshot
        ' from M64_SIHSK_ZAN plus later posted R21_SIRSHA rows. Inv from either query returns 0
        ' with PO_Kin at 0.
        GetKaikakeZanGak = -255

        Dim iRet As Com01Def.Com01Err
        Dim SbSQL As New StringBuilder(1024)
        Dim dstRes As DataSet = Nothing
        Dim drwR As DataRow

        Try
            'パラメータクリア
            PO_Kin = 0 : PO_ErrMsg = ""

            ' 残高ファイル読み込み
            dstRes = New DataSet
            iRet = gcnnMain.ExecuteAdapter(MakeSql_SirskZan(PI_SihskCd), dstRes, "")
            If iRet <> 0 Then
                If iRet = Com01Def.Com01Err.Inv Then '対象データなしは正常に戻す 20100506
                    GetKaikakeZanGak = 0
                    GoTo PROC_END
                End If
                PO_ErrMsg = "支払先残高ファイルの読み込みに失敗しました。(買掛残高の集計)"
                GoTo PROC_END
            End If
            '
            Dim StrKazn_Ymd As String
            StrKazn_Ymd = CStr(dstRes.Tables(0).Rows(0).Item("ST_KAZN_YMD")).Trim
            Dim DecKAZN_KIN As Decimal
            DecKAZN_KIN = CDec(dstRes.Tables(0).Rows(0).Item("ST_KAZN_KIN"))
            '
            SbSQL.Length = 0
            SbSQL.AppendLine("SELECT ")
            '20121109 消費税追加、伝票取引コード　カラム名変更
            SbSQL.AppendLine(" IsNull(SUM(CASE R21.DEN_BNR_CD ")
            ' Classes 1 and 9 add KAIK_ZEIOFF plus KAIK_IKKATUZEI or KAIK_ZEI, chosen by
            ' PI_GetIkkatuZei. Class 3 always adds KAIK_ZEI, and every other class adds 0.
            If PI_GetIkkatuZei Then
                SbSQL.AppendLine("  WHEN '1' THEN (R21.KAIK_ZEIOFF + R21.KAIK_IKKATUZEI)　")
            Else
                SbSQL.AppendLine("  WHEN '1' THEN (R21.KAIK_ZEIOFF + R21.KAIK_ZEI)　")
            End If
            If PI_GetIkkatuZei Then
                SbSQL.AppendLine("  WHEN '9' THEN (R21.KAIK_ZEIOFF + R21.KAIK_IKKATUZEI)　")
            Else
                SbSQL.AppendLine("  WHEN '9' THEN (R21.KAIK_ZEIOFF + R21.KAIK_ZEI)　")
            End If
            SbSQL.AppendLine("  WHEN '3' THEN (R21.KAIK_ZEIOFF + R21.KAIK_ZEI)　")
            SbSQL.AppendLine("  ELSE 0 END) ,0) AS RUIKEI_KIN ")
            SbSQL.AppendLine("FROM ")

            '---概要修正(0708より　Broadへ)-----現在の支払先データ-----------------------------------
            SbSQL.AppendLine(" R21_SIRSHA AS R21 ")

            SbSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            SbSQL.AppendLine("  C06.DENKU_CD = R21.DENKU_CD AND ")
            SbSQL.AppendLine("  C06.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")    '20121210

            '---概要修正ここまで----現在の支払先データ-----------------------------------

            SbSQL.AppendLine("WHERE ")
            SbSQL.AppendLine("  R21.SIHSK_CD = '" & EscSql(PI_SihskCd) & "' AND ")
            '残高ファイルの月次より後のデータを集計[2009年4月度以降 20100608]
            SbSQL.AppendLine(" R21.DEN_YMD > '" & EscSql(StrKazn_Ymd) & "' AND ")
            ' Counts rows after the ST_KAZN_YMD snapshot date, up to PI_DenYmd when that date is
            ' not blank.
            If PI_DenYmd.Trim() <> "" Then
                SbSQL.AppendLine(" R21.DEN_YMD <= '" & EscSql(PI_DenYmd) & "' AND ")
            End If
            '対象月度の全件集計に変更
            SbSQL.AppendLine(" R21.KEIJO_FL = " & CStr(1) & " AND ")
            ' A row passes as class 1 or 3 when its C06 entry has a nonzero KAIK_FUGO, or by
            ' DENKU_CD 995 or 965. Rows with no C06 entry pass only through that code test.
            SbSQL.AppendLine(" ((R21.DEN_BNR_CD ='1' AND C06.KAIK_FUGO <> " & CStr(0) & ") OR ")
            SbSQL.AppendLine("  (R21.DEN_BNR_CD ='3' AND C06.KAIK_FUGO <> " & CStr(0) & ") OR ")   '支払手形追加20101007
            SbSQL.AppendLine("  (R21.DENKU_CD ='995' OR R21.DENKU_CD ='965')) AND  ") '会社後支払
            ' PI_JogaiSirDataNo removes class-1 rows and 995/965 rows with that DATA_NO.
            ' PI_JogaiShaDataNo removes class-3 rows with its DATA_NO, and zero turns each filter
            ' off.
            If PI_JogaiSirDataNo <> 0 Then
                SbSQL.AppendLine(" (NOT( ")
                SbSQL.AppendLine("   R21.DEN_BNR_CD = '1' AND ")
                SbSQL.AppendLine("   R21.DATA_NO = " & PI_JogaiSirDataNo & " ")
                SbSQL.AppendLine(" )) AND ")
                SbSQL.AppendLine(" (NOT( ")
                SbSQL.AppendLine("   (R21.DENKU_CD = '995' OR R21.DENKU_CD ='965') AND ")
                SbSQL.AppendLine("   R21.DATA_NO = " & PI_JogaiSirDataNo & " ")
                SbSQL.AppendLine(" )) AND ")
            End If
            If PI_JogaiShaDataNo <> 0 Then
                SbSQL.AppendLine(" (NOT( ")
                SbSQL.AppendLine("   R21.DEN_BNR_CD = '3' AND ")
                SbSQL.AppendLine("   R21.DATA_NO = " & PI_JogaiShaDataNo & " ")
                SbSQL.AppendLine(" )) AND ")
            End If
            SbSQL.AppendLine(" R21.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")

            dstRes = New DataSet

            iRet = gcnnMain.ExecuteAdapter(SbSQL.ToString, dstRes, "")
            If iRet <> 0 Then
                If iRet = Com01Def.Com01Err.Inv Then '対象データなしは正常に戻す 20100506
                    GetKaikakeZanGak = 0
                    GoTo PROC_END
                End If
                PO_ErrMsg = "仕入先仕入支払累計の読み込みに失敗しました。（買掛残高集計）"
                GoTo PROC_END
            Else
                '消費税追加
                drwR = dstRes.Tables(0).Rows(0)

                ' Example: a snapshot of 80000 plus later rows summing -20000 gives 60000.
                PO_Kin = DecKAZN_KIN + CDec(drwR.Item("RUIKEI_KIN"))  '20120921
                drwR = Nothing
            End If
            '
            GetKaikakeZanGak = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            Try
                If Not dstRes Is Nothing Then
                    dstRes.Dispose() : dstRes = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
PROC_END:
    End Function

    '----------------------------------  未払金集計 20100416 --------------------------------------------------

    Public Function GetMiharaiZanGak(ByVal PI_SihskCd As String, _
                                     ByVal PI_DenYmd As String, _
                                     ByRef PO_Kin As Decimal, _
                                     ByRef PO_ErrMsg As String, _
                                     Optional ByVal PI_JogaiSirDataNo As Integer = 0, _
                                     Optional ByVal PI_JogaiShaDataNo As Integer = 0, _
                                     Optional ByVal PI_GetIkkatuZei As Boolean = True) As Integer
        ' Same flow as GetKaikakeZanGak, but it starts from the unpaid snapshot ST_MIZN_KIN and
        ' sums the MIHA columns. The snapshot date is still ST_KAZN_YMD, shared with the payables.
        GetMiharaiZanGak = -255

        Dim iRet As Com01Def.Com01Err
        Dim SbSQL As New StringBuilder(1024)
        Dim dstRes As DataSet = Nothing
        Dim drwR As DataRow

        Try
            'パラメータクリア
            PO_Kin = 0 : PO_ErrMsg = ""

            ' 残高ファイル読み込み
            dstRes = New DataSet
            iRet = gcnnMain.ExecuteAdapter(MakeSql_SirskZan(PI_SihskCd), dstRes, "")
            If iRet <> 0 Then
                If iRet = Com01Def.Com01Err.Inv Then '対象データなしは正常に戻す 20100506
                    GetMiharaiZanGak = 0
                    GoTo PROC_END
                End If
                PO_ErrMsg = "支払先残高ファイルの読み込みに失敗しました。(買掛残高の集計)"
                GoTo PROC_END
            End If
            '
            Dim StrKazn_Ymd As String
            StrKazn_Ymd = CStr(dstRes.Tables(0).Rows(0).Item("ST_KAZN_YMD")).Trim
            Dim DecST_MIZN_KIN As Decimal
            DecST_MIZN_KIN = CDec(dstRes.Tables(0).Rows(0).Item("ST_MIZN_KIN"))
            '
            SbSQL.Length = 0
            SbSQL.AppendLine("SELECT ")
            '20121109消費税追加、伝票取引コード　全てカラム名変更
            SbSQL.AppendLine(" IsNull(SUM(CASE R21.DEN_BNR_CD ")
            ' The tax column choice mirrors the payables sum: classes 1 and 9 follow
            ' PI_GetIkkatuZei, and class 3 always uses MIHA_ZEI.
            If PI_GetIkkatuZei Then
                SbSQL.AppendLine("  WHEN '1' THEN (R21.MIHA_ZEIOFF + R21.MIHA_IKKATUZEI)　")
            Else
                SbSQL.AppendLine("  WHEN '1' THEN (R21.MIHA_ZEIOFF + R21.MIHA_ZEI)　")
            End If
            If PI_GetIkkatuZei Then
                SbSQL.AppendLine("  WHEN '9' THEN (R21.MIHA_ZEIOFF + R21.MIHA_IKKATUZEI)　")
            Else
                SbSQL.AppendLine("  WHEN '9' THEN (R21.MIHA_ZEIOFF + R21.MIHA_ZEI)　")
            End If
            SbSQL.AppendLine("  WHEN '3' THEN (R21.MIHA_ZEIOFF + R21.MIHA_ZEI)　")
            SbSQL.AppendLine("  ELSE 0 END) ,0) AS RUIKEI_KIN ")
            SbSQL.AppendLine("FROM ")

            '---概要修正(0708より　Broadへ)-----現在の支払先データ-----------------------------------
            SbSQL.AppendLine(" R21_SIRSHA AS R21 ")

            SbSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            SbSQL.AppendLine("  C06.DENKU_CD = R21.DENKU_CD AND ")
            SbSQL.AppendLine("  C06.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")    '20121210
            '---概要修正ここまで----現在の支払先データ-----------------------------------

            SbSQL.AppendLine("WHERE ")
            SbSQL.AppendLine("  R21.SIHSK_CD = '" & EscSql(PI_SihskCd) & "' AND ")
            '残高ファイルの月次より後のデータを集計[2009年4月度以降 20100608]
            SbSQL.AppendLine(" R21.DEN_YMD > '" & EscSql(StrKazn_Ymd) & "' AND ")
            If PI_DenYmd.Trim() <> "" Then
                SbSQL.AppendLine(" R21.DEN_YMD <= '" & EscSql(PI_DenYmd) & "' AND ")
            End If
            '対象月度の全件集計に変更
            SbSQL.AppendLine(" R21.KEIJO_FL = " & CStr(1) & " AND ")
            ' The class tests still read KAIK_FUGO from C06, while the code test here uses 997 and
            ' 965 rather than the payables' 995 and 965.
            SbSQL.AppendLine(" ((R21.DEN_BNR_CD ='1' AND C06.KAIK_FUGO <> " & CStr(0) & ") OR ")   '20120920
            '---20120921　押し戻し分　追加-----
            SbSQL.AppendLine("  (R21.DEN_BNR_CD ='3' AND C06.KAIK_FUGO <> " & CStr(0) & ") OR ")
            '---ここまで-----------------------
            SbSQL.AppendLine("  (R21.DENKU_CD ='997' OR R21.DENKU_CD ='965')) AND  ") '会社後支払
            ' The exclusions match GetKaikakeZanGak, except that the code pair is 997/965.
            If PI_JogaiSirDataNo <> 0 Then
                SbSQL.AppendLine(" (NOT( ")
                SbSQL.AppendLine("   R21.DEN_BNR_CD = '1' AND ")  '20120921
                SbSQL.AppendLine("   R21.DATA_NO = " & PI_JogaiSirDataNo & " ")
                SbSQL.AppendLine(" )) AND ")
                SbSQL.AppendLine(" (NOT( ")
                SbSQL.AppendLine("   (R21.DENKU_CD = '997' OR R21.DENKU_CD ='965') AND ")
                SbSQL.AppendLine("   R21.DATA_NO = " & PI_JogaiSirDataNo & " ")
                SbSQL.AppendLine(" )) AND ")
            End If
            If PI_JogaiShaDataNo <> 0 Then
                SbSQL.AppendLine(" (NOT( ")
                SbSQL.AppendLine("   R21.DEN_BNR_CD = '3' AND ")  '20120921
                SbSQL.AppendLine("   R21.DATA_NO = " & PI_JogaiShaDataNo & " ")
                SbSQL.AppendLine(" )) AND ")
            End If
            SbSQL.AppendLine(" R21.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")

            dstRes = New DataSet
            iRet = gcnnMain.ExecuteAdapter(SbSQL.ToString, dstRes, "")
            If iRet <> 0 Then
                If iRet = Com01Def.Com01Err.Inv Then '対象データなしは正常に戻す 20100506
                    GetMiharaiZanGak = 0
                    GoTo PROC_END
                End If
                PO_ErrMsg = "仕入先仕入支払累計の読み込みに失敗しました。（未払残高集計）"
                GoTo PROC_END
            Else
                '消費税追加
                drwR = dstRes.Tables(0).Rows(0)
                ' Example: an unpaid snapshot of 15000 plus later rows summing 5000 gives 20000.
                PO_Kin = DecST_MIZN_KIN + CDec(drwR.Item("RUIKEI_KIN"))
                drwR = Nothing
            End If
            '
            GetMiharaiZanGak = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            Try
                If Not dstRes Is Nothing Then
                    dstRes.Dispose() : dstRes = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
PROC_END:
    End Function

    '----------------------------- 未落受手集計（受取手形のお預かり手形）用 20100416 --------------------------------------------
    Public Function GetMiotiUketeGak2(ByVal PI_SeqskCd As String, _
                                      ByVal PI_DenYmd As String, _
                                      ByRef PO_Kin As Decimal, _
                                      ByRef PO_ErrMsg As String, _
                                      Optional ByVal PI_JogaiNykDataNo As Integer = 0) As Integer
        ' Sums the body amounts KIN of a billing customer's receipts whose body DENKU_CD is 614,
        ' 61D or 61F, with no snapshot table involved. Returns 0 with PO_Kin set, or -255 with
        ' PO_ErrMsg.
        GetMiotiUketeGak2 = -255

        Dim iRet As Com01Def.Com01Err
        Dim SbSQL As New StringBuilder(1024)
        Dim dstRes As DataSet = Nothing

        Try
            'パラメータクリア
            PO_Kin = 0 : PO_ErrMsg = ""


            SbSQL.Length = 0
            SbSQL.AppendLine("SELECT ")
            SbSQL.AppendLine(" ISNULL(SUM(D72.KIN), 0) AS KIN ")
            SbSQL.AppendLine("FROM ")
            SbSQL.AppendLine(" D71_NYUKN_HD AS D71 ")
            ' Header and body are paired on both company and DATA_NO, so the customer code tested
            ' on the header applies to each of its body rows.
            SbSQL.AppendLine(" INNER JOIN D72_NYUKN_BD AS D72 ON ")
            SbSQL.AppendLine("  (D71.KAISYA_CD = D72.KAISYA_CD AND ")
            SbSQL.AppendLine("   D71.DATA_NO = D72.DATA_NO) ")
            SbSQL.AppendLine("WHERE ")
            SbSQL.AppendLine(" D71.SEQSK_CD = '" & EscSql(PI_SeqskCd) & "' AND ")  '20121109 請求先コード比較に変更
            SbSQL.AppendLine(" (D72.DENKU_CD = '614' OR ")  '20100830 入金/手形入金の入金データ抽出用に追加
            SbSQL.AppendLine("  D72.DENKU_CD = '61D' OR ")   '20100830 一括入金入金抽出用に追加
            SbSQL.AppendLine("  D72.DENKU_CD = '61F') AND ") '20120410 入金消込用に追加
            ' The test is >=, so a bill whose TEG_YMD_HEN equals the slip date still counts. A
            ' blank PI_DenYmd counts bills of any date.
            If PI_DenYmd.Trim() <> "" Then
                '与信日以降の受取手形を集計〔未落受手〕
                SbSQL.AppendLine(" D72.TEG_YMD_HEN >= '" & EscSql(PI_DenYmd) & "' AND ")
            End If
            '------ 20100118
            If PI_JogaiNykDataNo <> 0 Then
                ' Removes every body row belonging to that one receipt header.
                SbSQL.AppendLine(" D71.DATA_NO <> " & PI_JogaiNykDataNo & " AND ")
            End If
            '------
            SbSQL.AppendLine(" D71.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")

            dstRes = New DataSet
            iRet = gcnnMain.ExecuteAdapter(SbSQL.ToString, dstRes, "")
            If iRet <> 0 Then
                If iRet = Com01Def.Com01Err.Inv Then '対象データなしは正常に戻す 20100506
                    GetMiotiUketeGak2 = 0
                    GoTo PROC_END
                End If
                PO_ErrMsg = "入金データの読み込みに失敗しました。"
                GoTo PROC_END
            End If
            ' ISNULL makes the sum 0 when nothing matches, so the first row is read directly.
            PO_Kin = CDec(dstRes.Tables(0).Rows(0).Item("KIN"))

            GetMiotiUketeGak2 = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            Try
                If Not dstRes Is Nothing Then
                    dstRes.Dispose() : dstRes = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
PROC_END:
    End Function

    '----------------------------- 未落支手集計 20100416 --------------------------------------------
    Public Function GetMiotiSiteGak2(ByVal PI_SihskCd As String, _
                                     ByVal PI_DenYmd As String, _
                                     ByRef PO_Kin As Decimal, _
                                     ByRef PO_ErrMsg As String, _
                                     Optional ByVal PI_JogaiShaDataNo As Integer = 0) As Integer
        ' Payee counterpart of GetMiotiUketeGak2. It sums KIN of payment bodies with DENKU_CD 314
        ' whose TEG_YMD is on or after PI_DenYmd, and can leave out one payment header.
        GetMiotiSiteGak2 = -255

        Dim iRet As Com01Def.Com01Err
        Dim SbSQL As New StringBuilder(1024)
        Dim dstRes As DataSet = Nothing

        Try
            'パラメータクリア
            PO_Kin = 0 : PO_ErrMsg = ""


            SbSQL.Length = 0
            SbSQL.AppendLine("SELECT ")
            SbSQL.AppendLine(" ISNULL(SUM(D82.KIN), 0) AS KIN ")
            SbSQL.AppendLine("FROM ")
            SbSQL.AppendLine(" D81_SHA_HD AS D81 ")
            SbSQL.AppendLine(" INNER JOIN D82_SHA_BD AS D82 ON ")
            SbSQL.AppendLine("  (D81.KAISYA_CD = D82.KAISYA_CD AND ")
            SbSQL.AppendLine("   D81.DATA_NO = D82.DATA_NO) ")
            SbSQL.AppendLine("WHERE ")
            SbSQL.AppendLine(" D81.SIHSK_CD = '" & EscSql(PI_SihskCd) & "' AND ")
            ' Only code 314 counts here, unlike the three codes accepted for bills received.
            SbSQL.AppendLine(" D82.DENKU_CD = '314' AND ")
            If PI_DenYmd.Trim() <> "" Then
                '与信日以降の支払手形を集計〔未落支手〕
                SbSQL.AppendLine(" D82.TEG_YMD >= '" & EscSql(PI_DenYmd) & "' AND ")
            End If
            '------
            If PI_JogaiShaDataNo <> 0 Then
                SbSQL.AppendLine(" D81.DATA_NO <> " & PI_JogaiShaDataNo & " AND ")
            End If
            '------
            SbSQL.AppendLine(" D81.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")

            dstRes = New DataSet
            iRet = gcnnMain.ExecuteAdapter(SbSQL.ToString, dstRes, "")
            If iRet <> 0 Then
                If iRet = Com01Def.Com01Err.Inv Then '対象データなしは正常に戻す 20100506
                    GetMiotiSiteGak2 = 0
                    GoTo PROC_END
                End If
                PO_ErrMsg = "支払データの読み込みに失敗しました。"
                GoTo PROC_END
            End If
            PO_Kin = CDec(dstRes.Tables(0).Rows(0).Item("KIN"))

            GetMiotiSiteGak2 = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            Try
                If Not dstRes Is Nothing Then
                    dstRes.Dispose() : dstRes = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
PROC_END:
    End Function

    '------------------------------------------------受注残高集計 20100416-----------------------------------

    Public Function GetJyuZanGak(ByVal PI_SeqskCd As String, _
                                 ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, _
                                 ByRef PO_NotMyJyuZan As Decimal, _
                                 ByRef PO_MyJyuZan As Decimal, _
                                 ByRef PO_JyuKin As Decimal, _
                                 ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_JDataNo As Integer = 0) As Integer
        ' Fills three figures for a billing customer's orders: the open remainder of every order
        ' except PI_JDataNo, the open remainder of order PI_JDataNo, and the full amount of order
        ' PI_JDataNo. Returns 0 or -255 with PO_ErrMsg.
        GetJyuZanGak = -255

        Dim iRet As Com01Def.Com01Err
        Dim SbSQL As New StringBuilder(1024)
        Dim dstRes As DataSet = Nothing
        Dim drwR As DataRow

        Try
            'パラメータクリア
            PO_NotMyJyuZan = 0 : PO_MyJyuZan = 0 : PO_ErrMsg = ""

            ' PO_JyuKin keeps the caller's value until the final query writes it. CalcTokskSaiken
            ' zeroes it beforehand through Initialize_Kekka.
            Dim intLoop As Integer
            ' Pass 0 sums orders whose JDATA_NO differs from PI_JDataNo into PO_NotMyJyuZan. Pass
            ' 1 sums only order PI_JDataNo into PO_MyJyuZan. When PI_JDataNo is 0, pass 1 is
            ' skipped and PO_MyJyuZan stays 0.
            For intLoop = 0 To 1
                SbSQL.Length = 0
                If PI_JDataNo = 0 AndAlso intLoop = 1 Then
                    '伝票番号指定なしの場合は、不特定受注残で終了.
                    Exit For
                End If
                SbSQL.AppendLine("SELECT ")
                ' The outer total adds both columns of the UNION ALL. Each half fills one column
                ' and sets the other to 0, and ISNULL gives 0 when neither half has rows.
                SbSQL.AppendLine("ISNULL(SUM(A.ALL_ZAN_KIN + A.ITIBU_ZAN_KIN),0) AS JYU_ZAN ")
                SbSQL.AppendLine("FROM ")
                SbSQL.AppendLine("(  ")
                '----------------------------------------------------------------------------------------------
                ' 未出荷分　受注ボデイ
                '----------------------------------------------------------------------------------------------
                SbSQL.AppendLine(" -- 未出荷集計 =====================================")
                ' Lines with SYUKKA_FL 0 add their full ZEIOFF + ZEI. The order and customer
                ' filters reach them through the D06 subquery on JDATA_NO.
                SbSQL.AppendLine("SELECT ")
                SbSQL.AppendLine(" (D07.ZEIOFF + D07.ZEI) AS ALL_ZAN_KIN, ")
                SbSQL.AppendLine(" 0 AS ITIBU_ZAN_KIN ")
                SbSQL.AppendLine("FROM ")
                SbSQL.AppendLine(" D07_JYU_BD AS D07 ")
                SbSQL.AppendLine("WHERE ")
                SbSQL.AppendLine(" D07.SYUKKA_FL = " & CStr(0) & "  AND ")
                SbSQL.AppendLine(" JDATA_NO IN ( ")
                SbSQL.AppendLine(" ----------------------------------------　サブクエリ ")
                SbSQL.AppendLine(" SELECT JDATA_NO FROM D06_JYU_HD WHERE ")
                If intLoop = 0 Then
                    SbSQL.AppendLine("  JDATA_NO <> " & PI_JDataNo & " AND ")
                Else
                    SbSQL.AppendLine("  JDATA_NO = " & PI_JDataNo & " AND ")
                End If
                SbSQL.AppendLine("  SEQSK_CD = '" & EscSql(PI_SeqskCd) & "' AND ")
                SbSQL.AppendLine("  KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
                SbSQL.AppendLine(" -------------------　")
                SbSQL.AppendLine(" ) AND ")
                SbSQL.AppendLine(" D07.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
                SbSQL.AppendLine("")
                SbSQL.AppendLine(" -- 一部出荷集計 =====================================")
                SbSQL.AppendLine("")
                SbSQL.AppendLine("UNION ALL ")
                SbSQL.AppendLine("")
                ' Lines with SYUKKA_FL 2 add the quantity not yet shipped times TANKA. If the
                ' header's TAX_PROC_FL is 2 or 9, that price counts as tax-included; otherwise
                ' ZEIRIT percent is added. Example: SUR 10, shipped 4, TANKA 1000, ZEIRIT 10 gives
                ' 6000 + 600 = 6600, or 6000 with TAX_PROC_FL 2.
                SbSQL.AppendLine("SELECT ")
                SbSQL.AppendLine(" 0 AS ALL_ZAN_KIN, ")
                SbSQL.AppendLine(" IsNull(")
                SbSQL.AppendLine(" (CASE ")
                SbSQL.AppendLine("  WHEN (D06.TAX_PROC_FL IN (" & CStr(2) & "," & CStr(9) & ")) THEN ")
                SbSQL.AppendLine("    (D07.SUR - D08_SUM.URI_SUR) * D07.TANKA ") '消費税込み
                SbSQL.AppendLine("  ELSE ")
                SbSQL.AppendLine("    ( ((D07.SUR - D08_SUM.URI_SUR) * D07.TANKA) + ")
                SbSQL.AppendLine("      ((D07.SUR - D08_SUM.URI_SUR) * D07.TANKA) * D07.ZEIRIT / 100) ")
                SbSQL.AppendLine("  END) , 0) AS ITIBU_ZAN_KIN ")
                SbSQL.AppendLine("FROM ")
                SbSQL.AppendLine(" ( ")
                SbSQL.AppendLine(" ----------------------------------------　サブクエリ 受注ヘッダ ")
                SbSQL.AppendLine(" SELECT JDATA_NO, TAX_PROC_FL FROM ")
                SbSQL.AppendLine("  D06_JYU_HD ")
                SbSQL.AppendLine(" WHERE ")
                If intLoop = 0 Then
                    SbSQL.AppendLine("  JDATA_NO <> " & PI_JDataNo & " AND ")
                Else
                    SbSQL.AppendLine("  JDATA_NO = " & PI_JDataNo & " AND ")
                End If
                SbSQL.AppendLine("  SEQSK_CD = '" & EscSql(PI_SeqskCd) & "' AND ")
                SbSQL.AppendLine("  KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
                SbSQL.AppendLine(" -------------------　")
                SbSQL.AppendLine(" ) AS D06 ")
                SbSQL.AppendLine("")
                ' The LEFT JOIN keeps headers with no SYUKKA_FL 2 lines. Their NULL amount becomes
                ' 0 through IsNull.
                SbSQL.AppendLine(" LEFT JOIN ( ")
                SbSQL.AppendLine(" ----------------------------------------　サブクエリ 受注ボディ ")
                SbSQL.AppendLine(" SELECT JDATA_NO, JMEI_SEQ, SUR, TANKA, ZEIRIT FROM ")
                SbSQL.AppendLine("  D07_JYU_BD ")
                SbSQL.AppendLine(" WHERE ")
                SbSQL.AppendLine("  SYUKKA_FL = " & CStr(2) & "  AND ")
                SbSQL.AppendLine("  KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
                SbSQL.AppendLine(" -------------------　")
                SbSQL.AppendLine(" ) AS D07 ")
                SbSQL.AppendLine(" ON ")
                SbSQL.AppendLine(" D07.JDATA_NO = D06.JDATA_NO ")

                SbSQL.AppendLine("")

                '20101102change 受注出荷履歴集計部分
                SbSQL.AppendLine(" LEFT JOIN ( ")
                ' Totals the shipped URI_SUR per order line from D08_JYU_SYUKKA for every
                ' SYUKKA_FL 2 line of the company. A line with no shipment rows gets no matching
                ' total, so its remainder is NULL and counts as 0.
                SbSQL.AppendLine(" ----------------------------------------　サブクエリ 受注出荷履歴集計 ")
                SbSQL.AppendLine("  SELECT ")
                SbSQL.AppendLine("   D08_A.JDATA_NO, D08_A.JMEI_SEQ, ")
                SbSQL.AppendLine("   SUM(URI_SUR) AS URI_SUR ")
                SbSQL.AppendLine("   ")
                SbSQL.AppendLine("  FROM ")
                SbSQL.AppendLine("   (SELECT JDATA_NO, JMEI_SEQ ")
                SbSQL.AppendLine("    FROM D07_JYU_BD ")
                SbSQL.AppendLine("    WHERE ")
                SbSQL.AppendLine("     SYUKKA_FL = " & CStr(2) & "  AND ")   '20101102mod
                SbSQL.AppendLine("     KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
                SbSQL.AppendLine("    ) AS D07_A ")
                SbSQL.AppendLine("  LEFT JOIN  ")
                SbSQL.AppendLine("   D08_JYU_SYUKKA AS D08_A ON ")
                SbSQL.AppendLine("   D08_A.JDATA_NO = D07_A.JDATA_NO AND ")
                SbSQL.AppendLine("   D08_A.JMEI_SEQ = D07_A.JMEI_SEQ AND ")
                SbSQL.AppendLine("   D08_A.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
                SbSQL.AppendLine("")
                SbSQL.AppendLine("  GROUP BY D08_A.JDATA_NO, D08_A.JMEI_SEQ ")

                SbSQL.AppendLine(" -------------------　")
                SbSQL.AppendLine(" ) AS D08_SUM ")
                SbSQL.AppendLine(" ON ")
                SbSQL.AppendLine(" D08_SUM.JDATA_NO = D07.JDATA_NO AND ")
                SbSQL.AppendLine(" D08_SUM.JMEI_SEQ = D07.JMEI_SEQ ")
                SbSQL.AppendLine(") A ")

                ' A new DataSet is used for each pass, and Rows(0) is read right after, since the
                ' aggregate returns a single row.
                dstRes = New DataSet
                iRet = gcnnMain.ExecuteAdapter(SbSQL.ToString, dstRes, "")
                If iRet <> 0 Then
                    ' Inv in either pass returns success immediately, skipping any later pass and
                    ' the PO_JyuKin query.
                    If iRet = Com01Def.Com01Err.Inv Then '対象データなしは正常に戻す 20100506
                        GetJyuZanGak = 0
                        GoTo PROC_END
                    End If
                    PO_ErrMsg = "受注残高の取得に失敗しました"
                    GoTo PROC_END
                End If
                drwR = dstRes.Tables(0).Rows(0)
                If intLoop = 0 Then
                    PO_NotMyJyuZan = CDec(drwR.Item("JYU_ZAN"))
                Else
                    PO_MyJyuZan = CDec(drwR.Item("JYU_ZAN"))
                End If
                drwR = Nothing
            Next

            'Chg 20091111
            SbSQL.Length = 0
            ' The full amount of order PI_JDataNo, shipped or not: ZEIOFF + ZEI summed over all
            ' its body lines. With PI_JDataNo 0 this sums order number 0.
            SbSQL.AppendLine("SELECT ")
            SbSQL.AppendLine("ISNULL(SUM(D07.ZEIOFF + D07.ZEI),0) AS JYU_KIN ")
            SbSQL.AppendLine("FROM D07_JYU_BD AS D07 ")
            SbSQL.AppendLine("INNER JOIN D06_JYU_HD AS D06 ON ")
            SbSQL.AppendLine("D07.JDATA_NO = D06.JDATA_NO AND ")
            SbSQL.AppendLine("D07.KAISYA_CD = D06.KAISYA_CD ")
            SbSQL.AppendLine("WHERE ")
            SbSQL.AppendLine("D06.JDATA_NO = " & PI_JDataNo & " AND ")
            SbSQL.AppendLine("D07.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")

            dstRes = New DataSet
            iRet = gcnnMain.ExecuteAdapter(SbSQL.ToString, dstRes, "")
            If iRet <> 0 Then
                If iRet = Com01Def.Com01Err.Inv Then '対象データなしは正常に戻す 20100506
                    GetJyuZanGak = 0
                    GoTo PROC_END
                End If
                PO_ErrMsg = "受注金額の取得に失敗しました"
                GoTo PROC_END
            End If
            drwR = dstRes.Tables(0).Rows(0)
            PO_JyuKin = CDec(drwR.Item("JYU_KIN"))
            drwR = Nothing

            GetJyuZanGak = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            Try
                If Not dstRes Is Nothing Then
                    dstRes.Dispose() : dstRes = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
PROC_END:
    End Function

End Module
