' Works out the actual and available stock for one warehouse and item code at a base date, for use
' by this entry form. CalcGenZaiko copies the stock master limits, takes two running totals from
' the stock start date FK01.gunyZAIKO_KAISI_YMD, adds pending issue amounts, subtracts pending
' receipt amounts and, when m_Target.KAKOU_FL is not Kakou, adds the grid amounts summed by
' GetMeisaiSirSur. It reads form state (m_Mode, m_SirOld, m_Target, m_SpdInfo, m_GamenKyoka and
' spd1_Main), so that state must be loaded before it is called. Both functions return 0 on success
' and a negative code otherwise, with the reason in PO_ErrMsg.
Imports JPNCALLib
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports MiteRio.FRM_D31_001.MyMode

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region " グローバル宣言 "

    ' 入力画面のモード

    ' 画面の開かれ方

    ' 操作対象データ種別（材or半製品）

#End Region

    Private Function CalcGenZaiko(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_Sunpou1 As Decimal, ByVal PI_Sunpou2 As Decimal, ByVal PI_Sunpou3 As Decimal, ByVal PI_Sunpou4 As Decimal, ByVal PI_KjnYmd As String, ByRef PO_GenZaiko As typGenZaiko, ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 for every failure below, both exceptions and failed lookups; for a failed
        ' lookup the message in PO_ErrMsg is whatever that callee set.
        Dim RetCd As Integer = -255

        Dim ZaikoMst As New FK11.gtypFK11ZaikoM
        Dim RuikeiSum As New FK11.gtypFK11RuikeiSum
        Dim RuikeiSumMoto As New FK11.gtypFK11RuikeiSum

        Dim HtuZanSur As Decimal = 0
        Dim HtuZanJur As Decimal = 0
        Dim JyuZanSur As Decimal = 0
        Dim JyuZanJur As Decimal = 0

        Dim dataNo As Integer = 0

        Dim SirSur As Decimal = 0
        Dim SirJur As Decimal = 0
        Dim KariSur As Decimal = 0
        Dim KariJur As Decimal = 0

        Dim jogaiMeisai As New List(Of FK11.gtypFK11JogaiMeisai)

        Try

            PO_ErrMsg = ""

            PO_GenZaiko.Initialize()

            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            If PI_SoukoCd = "" _
                OrElse PI_HinCd = "" Then

                ' A warehouse or item code that is blank after trimming returns -150, with an
                ' empty PO_ErrMsg and an initialized result.
                RetCd = -150
                Exit Try

            End If

            '---------------------------------
            ' 在庫マスタ取得
            '---------------------------------
            If FK11.GetZaikoMst(PI_SoukoCd, PI_HinCd, ZaikoMst, PO_ErrMsg) < 0 Then
                Exit Try
            End If

            ' These limits are copied before the later lookups, so a failure further on can leave
            ' them filled even though the function returns -255.
            PO_GenZaiko.SaiteiZai_Sur = ZaikoMst.SAITEI_ZAI_SUR
            PO_GenZaiko.SaidaiZai_Sur = ZaikoMst.SAIDAI_ZAI_SUR
            PO_GenZaiko.SaiteiZai_Jur = ZaikoMst.SAITEI_ZAI_JUR
            PO_GenZaiko.SaidaiZai_Jur = ZaikoMst.SAIDAI_ZAI_JUR
            PO_GenZaiko.Std_Sunpou = ZaikoMst.STD_SUNPOU

            ' Add modes keep dataNo at 0, and every other mode passes m_SirOld.DATA_NO to both
            ' running-total lookups.
            Select Case m_Mode
                Case MyMode.Add_1, MyMode.Add_2
                    ' 何もしない
                Case Else
                    dataNo = m_SirOld.DATA_NO
            End Select


            '---------------------------------
            ' 累計取得（実在庫 ＆ 材在庫）
            '---------------------------------
            If FK11.GetRuikeiSum(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, FK01.gunyZAIKO_KAISI_YMD, PI_KjnYmd, RuikeiSum, PO_ErrMsg, "1", dataNo, True, True, "", 0) < 0 Then
                Exit Try
            End If

            ' RuikeiSumMoto feeds only the available figures (YukoSur and YukoJur), while
            ' RuikeiSum feeds only the actual figures (JituSur and JituJur).
            If FK11.GetRuikeiSum_Moto(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, FK01.gunyZAIKO_KAISI_YMD, PI_KjnYmd, RuikeiSumMoto, PO_ErrMsg, "1", dataNo) < 0 Then
                Exit Try
            End If

            '---------------------------------
            ' 払出している未送信指図の数量を取得
            '---------------------------------
            If GetMeisaiHtuZanSur2(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, PI_KjnYmd, KariSur, KariJur, jogaiMeisai, PO_ErrMsg) <> 0 Then
                ' Unlike the other lookups, any nonzero result aborts here. KariSur and KariJur
                ' come from this call, and the same jogaiMeisai list is then passed to
                ' GetHtuZanSur, so this call must come first.
                Exit Try
            End If

            '---------------------------------
            ' 払出残数量の取得
            '---------------------------------
            If FK11.GetHtuZanSur(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4,
                                 PI_KjnYmd, PI_KjnYmd,
                                 HtuZanSur, HtuZanJur, Nothing, PO_ErrMsg, jogaiMeisai, 0) < 0 Then
                Exit Try
            End If

            ' For Kakou targets, KariSur and KariJur are fetched but never used.
            If m_Target.KAKOU_FL <> FKDef.genmKakouFl.Kakou Then
                ' 加工していないものに関しては
                ' 未送信の仮持指図分も検収待ちの残数量に足しこむ（払い出しているものとする）
                HtuZanSur += KariSur
                HtuZanJur += KariJur
            End If

            '---------------------------------
            ' 受入残数量の取得
            '---------------------------------
            If FK11.GetJyuZanSur(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4,
                                 JyuZanSur, JyuZanJur, Nothing, PO_ErrMsg, 0, 0) < 0 Then
                Exit Try
            End If

            If m_Target.KAKOU_FL <> FKDef.genmKakouFl.Kakou Then
                ' 加工していないものに関しては
                ' 未送信の指図の材料の数量分は検収待ちの残数量に足しこむ（払い出されているものとする）
                If GetMeisaiSirSur(PI_SoukoCd, PI_HinCd, SirSur, SirJur, PO_ErrMsg) < 0 Then
                    Exit Try
                End If

                ' The grid amounts go into both totals, so they raise the actual and the available
                ' figures alike.
                RuikeiSum.SUR += SirSur
                RuikeiSum.JUR += SirJur

                RuikeiSumMoto.SUR += SirSur
                RuikeiSumMoto.JUR += SirJur

            End If

            PO_GenZaiko.JituSur = RuikeiSum.SUR
            PO_GenZaiko.JituJur = RuikeiSum.JUR

            ' For example, with RuikeiSumMoto.SUR 100, HtuZanSur 20 and JyuZanSur 30, YukoSur is
            ' 90 under Yes and 70 otherwise, because the issue remainder is added only under Yes.
            If FK01.gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                PO_GenZaiko.YukoSur = (RuikeiSumMoto.SUR + HtuZanSur) - JyuZanSur
                PO_GenZaiko.YukoJur = (RuikeiSumMoto.JUR + HtuZanJur) - JyuZanJur
            Else
                PO_GenZaiko.YukoSur = RuikeiSumMoto.SUR - JyuZanSur
                PO_GenZaiko.YukoJur = RuikeiSumMoto.JUR - JyuZanJur
            End If

            RetCd = 0

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message names this class and
            ' CalcGenZaiko.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        End Try

        Return RetCd

    End Function

    ''' <summary>
    ''' Sums Fld(20) into PO_SirSur and Fld(21) into PO_SirJur over the spd1_Main records that match
    ''' the trimmed warehouse and item codes.
    ''' </summary>
    Private Function GetMeisaiSirSur(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByRef PO_SirSur As Decimal, ByRef PO_SirJur As Decimal, ByRef PO_ErrMsg As String) As Integer

        Dim RetCd As Integer = -255

        Dim RCnt As Integer
        Dim LastRow As Integer

        Dim SyoriId As String
        Dim SirSoukoCd As String = ""
        Dim SirHinCd As String

        Dim SirSur As Decimal = 0
        Dim SirJur As Decimal = 0

        Try

            PO_ErrMsg = ""

            ' The outputs are zeroed first, so on an exception the caller gets 0 sums together
            ' with -255.
            PO_SirSur = 0
            PO_SirJur = 0

            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            LastRow = spd1_Main.RowCount - 1
            ' When rows can be added, the last DanSuu rows are left out. For example, RowCount 9,
            ' DanSuu 3: LastRow is 5, the loop visits RCnt 0 and 3, and rows 6 to 8 are skipped.
            If m_GamenKyoka.RowAdd Then
                LastRow = LastRow - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo
                ' Each record spans DanSuu rows; RCnt is its first row, and Fld(n).Dan and
                ' Fld(n).Retu give the row offset and column of field n.
                For RCnt = 0 To LastRow - .DanSuu + 1 Step .DanSuu

                    Dim IsDeleteRow As Boolean = SpdComm.GetCellValue_Boolean(spd1_Main, RCnt + .Fld(0).Dan, .Fld(0).Retu)
                    SyoriId = SpdComm.GetCellValue_String(spd1_Main, RCnt + .Fld(48).Dan, .Fld(48).Retu)
                    SirSoukoCd = SpdComm.GetCellValue_String(spd1_Main, RCnt + .Fld(22).Dan, .Fld(22).Retu)
                    SirHinCd = SpdComm.GetCellValue_String(spd1_Main, RCnt + .Fld(4).Dan, .Fld(4).Retu)

                    ' A record counts only when its Fld(0) flag is False, both codes match
                    ' exactly, and its Fld(48) id is none of 112, 122 or 190. The grid codes are
                    ' compared untrimmed against the trimmed inputs.
                    If IsDeleteRow = False Then
                        If SirSoukoCd = PI_SoukoCd Then
                            If SirHinCd = PI_HinCd Then
                                If SyoriId <> "112" Then
                                    If SyoriId <> "122" Then
                                        If SyoriId <> "190" Then
                                            SirSur += SpdComm.GetCellValue_Decimal(spd1_Main, RCnt + .Fld(20).Dan, .Fld(20).Retu)
                                            SirJur += SpdComm.GetCellValue_Decimal(spd1_Main, RCnt + .Fld(21).Dan, .Fld(21).Retu)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next

            End With

            PO_SirSur = SirSur
            PO_SirJur = SirJur

            RetCd = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        End Try

        Return RetCd

    End Function

End Class
