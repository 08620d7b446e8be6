' Loads a customer record and its billing-destination record into form fields, then copies the
' billing destination's closing-day and collection settings into the closing-date check arguments.
' Both records come through m_clsToksk, whose myData and OyaData are read straight after each
' GetOneToksk call. m_Toksk, m_Seqsk and m_SimeYmdChkArgs are initialized on entry, so callers
' must check the result before using them. Any message gathered along the way is shown in one box
' from Finally.
Option Strict Off
Option Explicit On

Imports MiteRio.ModFkHb
Imports MiteRio.DB
Imports MiteRio.FRM_COM01_001

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "フォーム変数定義"

    ''請求先クラス

#End Region

#Region "メソッド定義"

    ''' <summary>
    ''' 得意先マスタの情報を取得し、構造体に設定
    ''' </summary>
    Private Function GetTokskStruct(ByVal PI_TokskCd As String,
                                    ByVal PI_SeqskCd As String,
                                    Optional ByVal PI_FindSiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn
                                    ) As Integer
        Dim Ret As Integer
        Dim Msgs As String = ""

        ' Every failure path returns -255, including exceptions, except a missing customer, which
        ' returns 15.
        GetTokskStruct = -255

        Try
            m_Toksk.Initialize(False)
            m_SimeYmdChkArgs.Initialize()
            m_Seqsk.Initialize(False)

            Ret = m_clsToksk.GetOneToksk(PI_TokskCd, Msgs, PI_FindSiyoKbn)
            If Ret = 0 Then
                m_Toksk = m_clsToksk.myData
            Else
                If Ret = 15 Then
                    GetTokskStruct = 15
                End If
                Exit Function
            End If

            'オリジナル請求先マスタの情報を取得
            If PI_SeqskCd.Trim() = "" Then
                ' A blank billing code takes OyaData from this same lookup, before any second
                ' lookup could replace the class's data.
                m_Seqsk = m_clsToksk.OyaData
            ElseIf PI_SeqskCd.Trim() = PI_TokskCd.Trim() Then
                ' The customer is its own billing destination, so no second read is needed.
                m_Seqsk = m_Toksk
            ElseIf PI_SeqskCd.Trim() = m_Toksk.SEQSK_CD.Trim() Then
                m_Seqsk = m_clsToksk.OyaData
            Else
                ' Any other billing code is read with the All usage filter. On failure the result
                ' stays -255, and code 15 gets a system-error message.
                Ret = m_clsToksk.GetOneToksk(PI_SeqskCd, Msgs, MstDef.defFindSiyoKbn.All)
                If Ret = 0 Then
                    m_Seqsk = m_clsToksk.myData
                Else
                    If Ret = 15 Then
                        Msgs = "システムエラーです。" & vbCrLf &
                               "処理対象の売上データの請求先のマスタのデータが削除されています。"
                    End If
                    Exit Function
                End If
            End If

            '締日チェックで使用する値の設定
            With m_SimeYmdChkArgs
                ' Index 0 holds the standard collection settings, and indices 1 to 3 hold the
                ' three combined closing days.
                .SIME_TYPE = m_Seqsk.SIME_TYPE

                .KAISYU_CD(0) = Trim(m_Seqsk.KAISYU_CD_TUDO)
                .KAISYU_NM(0) = Trim(m_Seqsk.KAISYU_NM_TUDO)

                '組み合わせ締日区分
                .SIME_YMD(1) = CStr(m_Seqsk.SIME_YMD1).PadLeft(2, "0"c)
                .KAISYU_CD(1) = Trim(m_Seqsk.KAISYU_CD1)
                .KAISYU_NM(1) = Trim(m_Seqsk.KAISYU_NM1)

                ' Closing days are zero-padded to two characters, for example 5 becomes "05".
                .SIME_YMD(2) = CStr(m_Seqsk.SIME_YMD2).PadLeft(2, "0"c)
                .KAISYU_CD(2) = Trim(m_Seqsk.KAISYU_CD2)
                .KAISYU_NM(2) = Trim(m_Seqsk.KAISYU_NM2)

                .SIME_YMD(3) = CStr(m_Seqsk.SIME_YMD3).PadLeft(2, "0"c)
                .KAISYU_CD(3) = Trim(m_Seqsk.KAISYU_CD3)
                .KAISYU_NM(3) = Trim(m_Seqsk.KAISYU_NM3)

                '決済条件
                '自社
                .KET_MD(0) = Trim(m_Seqsk.CHUKET_MD)
                .KET_KAISYU_CD(0) = Trim(m_Seqsk.CHUKET_KAISYU_CD)
                .KET_KAISYU_NM(0) = Trim(m_Seqsk.CHUKET_KAISYU_NM)

                '本決済条件
                .KET_MD(1) = Trim(m_Seqsk.HONKET_MD)
                .KET_KAISYU_CD(1) = Trim(m_Seqsk.HONKET_KAISYU_CD)
                .KET_KAISYU_NM(1) = Trim(m_Seqsk.HONKET_KAISYU_NM)
            End With


            ' Reached only when both records loaded.
            GetTokskStruct = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' method.
            Dim trace As New StackTrace()

            Msgs = ex.Message & vbCrLf & vbCrLf &
                    trace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                    trace.GetFrame(0).GetMethod.Name
        Finally
            If Msgs <> "" Then
                MessageBox.Show(Msgs, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

#End Region

End Class
