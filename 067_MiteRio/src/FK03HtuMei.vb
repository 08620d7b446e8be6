''' <summary>
''' Keeps one lookup dialog and one shared result structure alive across calls, so a form created
''' once can be shown again. ShowSansyo resets the shared info, builds the form from the caller's
''' initial conditions only when none exists, shows it modally, then reads IsSelected and SelData
''' from m_SansyoInfo. It returns 0 when a row was selected, 100 when not, and -255 on an exception
''' or when the new form reports Abort. In that case the form is disposed so the next call rebuilds
''' it. EndSansyo raises LetFormClose, closes the form and clears the reference.
''' </summary>
Public Module FK03HtuMei
    Private Const C_MODULE_NAME As String = "FK03HtuMei"
    '■フォーム
    Public m_SansyoForm As FRM_FK03_HTU_MEI
    ''' <summary>
    ''' Shared between this module and the dialog: reset at the start of every ShowSansyo and read
    ''' back once ShowDialog returns.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03HtuMeiInfo

    '■列挙型

    Public Enum genmFK03HtuMei_HtuStateBit As Integer
        Mit = 2 '部分検収済
        Htu = 4 '発注済
        Sit = 8 '検収済
        ''' <summary>
        ''' Any is 2 Or 4 Or 8 = 14, so it sets all three state bits at once.
        ''' </summary>
        Any = 14 'すべてのHTU_STATE
        ''' <summary>
        ''' &amp;H80 = 128 lies above every state bit, so it can be combined with them without
        ''' overlap.
        ''' </summary>
        Lock = &H80
    End Enum

    Public Enum genmFK03HtuMei_NyuukaFlBit As Integer
        Mi = 1 '未入荷
        All = 2 '全入荷
        ''' <summary>
        ''' Unlike the HTU_STATE enum, Any here is its own bit (4), not Mi Or All (3).
        ''' </summary>
        Any = 4 'すべてのNYUUKA_FL
        Lock = &H80
    End Enum

    Public Enum genmFK03HtuMei_KakouFlBit As Integer
        Sir = 1 '仕入
        Kakou = 2 '委託品
        Any = 4 'すべてのKAKOU_FL
        Lock = &H80
    End Enum

    '■構造体
    Public Structure gtypFK03HtuMei
        Public KAISYA_CD As String
        Public HDATA_NO As Integer
        Public HTU_NO As String
        Public HMEI_SEQ As Integer
        Public LINE_NO As Integer

        Public Sub Initialize()
            KAISYA_CD = ""
            HDATA_NO = 0
            HTU_NO = ""
            HMEI_SEQ = 0
            LINE_NO = 0
        End Sub
    End Structure

    Public Structure gtypFK03HtuMeiInitialCond
        Public Default_SirskCd As String
        Public IsLock_SirskCd As Boolean
        Public Default_HtuState As genmFK03HtuMei_HtuStateBit
        Public Default_NyuukaFl As genmFK03HtuMei_NyuukaFlBit
        Public Default_KakouFl As genmFK03HtuMei_KakouFlBit
        Public CanUseDenpyoHyouji As Boolean

        Public Default_HtuNo As String

        Public Default_HDataNo As Integer

        Public Sub Initialize()
            Default_SirskCd = ""
            IsLock_SirskCd = False
            ' Each filter starts at Any, so fields the caller leaves unset do not narrow the
            ' initial search.
            Default_HtuState = genmFK03HtuMei_HtuStateBit.Any
            Default_NyuukaFl = genmFK03HtuMei_NyuukaFlBit.Any
            Default_KakouFl = genmFK03HtuMei_KakouFlBit.Any
            CanUseDenpyoHyouji = False

            Default_HtuNo = ""

            Default_HDataNo = 0
        End Sub
    End Structure

    Public Structure gtypFK03HtuMeiInfo
        Public SelData As gtypFK03HtuMei

        '初期化で使用
        Public Default_HtuNo As String

        '呼び出し側
        Public IsSelected As Boolean
        '　ログ検索中から発注明細→発注書と選択された場合にLOG検索フォームを終了するためのフラグ
        Public LetFormClose As Boolean

        Public Sub Initialize()
            SelData.Initialize()
            Default_HtuNo = ""
            IsSelected = False
            LetFormClose = False
        End Sub
    End Structure

    '■公開定型
#Region "関数　ShowSansyo --- 参照メイン"
    '功　能　参照メイン
    '引　数　PI_OwnerForm　：オーナーフォームを指定する
    '　　　　PI_Default_SirskCd　：初期表示の仕入先コードを指定する
    '　　　　PI_IsLock_SirskCd　：仕入先コード欄変更不可にする
    '　　　　PI_Default_HtuState　：初期表示のHTU_STATEの状態を指定する
    '　　　　PI_Default_NyuukaFl　：初期表示のNYUUKA_FLの状態を指定する
    '　　　　PI_Default_KakouFl　：初期表示のKAKOU_FLの状態を指定する

    '　　　　PO_SelData　：選択したデータを返す
    '　　　　PI_CanUseDenpyoHyouji　：伝票非表示項目も問い合わせ対象とする
    '　　　　PI_Default_HtuNo　：常に検索する書類№を指定する
    '戻り値　0      ：選択''正常
    '　　　　100    ：選択せず
    '　　　　上記以外：例外エラー
    Public Function ShowSansyo(
        ByRef PI_OwnerForm As Windows.Forms.Form,
        ByVal PI_Default_SirskCd As String,
        ByVal PI_IsLock_SirskCd As Boolean,
        ByVal PI_Default_HtuState As genmFK03HtuMei_HtuStateBit,
        ByVal PI_Default_NyuukaFl As genmFK03HtuMei_NyuukaFlBit,
        ByVal PI_Default_KakouFl As genmFK03HtuMei_KakouFlBit,
        ByRef PO_SelData As gtypFK03HtuMei,
        Optional ByVal PI_CanUseDenpyoHyouji As Boolean = False,
        Optional ByVal PI_Default_HtuNo As String = "",
        Optional ByVal PI_Default_HDataNo As Integer = 0) As Integer

        Dim wErrInfo As String = ""
        ' Stays -255 on an exception or an Abort exit, and the Finally block treats any negative
        ' value as a reason to discard the form.
        Dim wRtn As Integer = -255
        Try
            wErrInfo = ""
            PO_SelData.Initialize()
            m_SansyoInfo.Initialize()
            ' Set on every call, even when the form is reused, whereas the other PI_ conditions
            ' reach only a newly created form.
            m_SansyoInfo.Default_HtuNo = PI_Default_HtuNo.Trim

            ' When a form already exists, PI_Default_SirskCd, the filter bits,
            ' PI_CanUseDenpyoHyouji and PI_Default_HDataNo are ignored and the previous form state
            ' is shown again.
            If m_SansyoForm Is Nothing Then
                '初回起動
                Dim wCond As New gtypFK03HtuMeiInitialCond
                wCond.Initialize()
                wCond.Default_SirskCd = Trim(PI_Default_SirskCd)
                wCond.IsLock_SirskCd = PI_IsLock_SirskCd
                wCond.Default_HtuState = PI_Default_HtuState
                wCond.Default_NyuukaFl = PI_Default_NyuukaFl
                wCond.Default_KakouFl = PI_Default_KakouFl
                wCond.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                wCond.Default_HtuNo = PI_Default_HtuNo
                wCond.Default_HDataNo = PI_Default_HDataNo
                m_SansyoForm = New FRM_FK03_HTU_MEI(wCond)
                ' Exit Try leaves wRtn at -255 with wErrInfo empty, so the caller gets -255, the
                ' form is disposed and no message box appears.
                If m_SansyoForm.DialogResult = Windows.Forms.DialogResult.Abort Then
                    '初期検索で見つからず、修正せず、と返ってきた場合、メニューに戻る
                    Exit Try
                End If
            End If

            m_SansyoForm.ShowDialog(PI_OwnerForm)

            ' IsSelected was cleared at the start of this call, so only a selection made during
            ' this ShowDialog yields 0.
            If m_SansyoInfo.IsSelected Then
                PO_SelData = m_SansyoInfo.SelData
                wRtn = 0
            Else
                wRtn = 100
            End If

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method itself, so the message names
            ' ShowSansyo rather than the place the exception was thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wErrInfo = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod.Name

        Finally
            ' On 0 or 100 the form is kept, hidden, for the next ShowSansyo.
            If wRtn < 0 Then
                Try
                    ' If construction itself threw, m_SansyoForm is Nothing here and the resulting
                    ' exception is swallowed by the inner Catch.
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing
                Catch ex As Exception
                    ' トラップした時の処理
                End Try
            End If
            If wErrInfo <> "" Then
                System.Windows.Forms.MessageBox.Show(wErrInfo, C_MODULE_NAME, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try

        Return wRtn
    End Function
#End Region

#Region "サブ　EndSansyo --- 参照終了"
    '功　能　参照終了させる．
    '引　数　なし
    '戻り値　なし
    Public Sub EndSansyo()
        Try
            If m_SansyoForm IsNot Nothing Then
                ' Set before Close so that code running during the close can tell this shutdown
                ' apart from a normal dialog close.
                m_SansyoInfo.LetFormClose = True
                m_SansyoForm.Close()
                ' Clearing the reference makes the next ShowSansyo build a fresh form from its own
                ' arguments.
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception
            ' トラップした時の処理
        End Try
    End Sub
#End Region

End Module
