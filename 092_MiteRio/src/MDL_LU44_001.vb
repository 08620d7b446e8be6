Option Strict On
Option Explicit On
Module MDL_LU44_001

    ''' <summary>
    ''' 取引区分
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmJokenTorihiki As Integer
        All = 0
        Kake = 1
        Cash = 2
    End Enum


    ''' <summary>
    ''' 条件を保持する構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure Joken

        ''' <summary>
        ''' 伝票日付(FROM)
        ''' </summary>
        Public DenYmdFr As String

        ''' <summary>
        ''' 伝票日付(TO)
        ''' </summary>
        Public DenYmdTo As String

        ''' <summary>
        ''' 取引区分
        ''' </summary>
        Public Torihiki As enmJokenTorihiki

        ''' <summary>
        ''' 事業コード
        ''' </summary>
        Public JigyouCd As String

        ''' <summary>
        ''' 行税込出力
        ''' </summary>
        Public GyoZei As Boolean


        ''' <summary>
        ''' 構造体初期化メソッド
        ''' </summary>
        ''' <remarks>構造体変数の初期化を行う</remarks>
        Public Sub Initialize()
            ' A new structure holds Nothing in its String fields; this sets them to empty strings.
            DenYmdFr = ""
            DenYmdTo = ""
            Torihiki = enmJokenTorihiki.All

            ' The login business code is preset only under the LoginJigyou setting; otherwise it
            ' starts empty.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                JigyouCd = FK01.gstrInpJigyou   '事業コード
            Else
                JigyouCd = ""
            End If

            GyoZei = False
        End Sub
    End Structure

End Module
