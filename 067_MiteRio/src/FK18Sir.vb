Option Strict Off
Option Explicit On

' 仕入単価履歴 (FRM_FK18_SIR) の呼び出しモジュール。仕入入力 (D31) と発注入力 (D21) の単価欄から呼ばれる。
' 売上側の FK18Uri と同じ形: 入力と返値を m_SansyoInfo に置いて画面を開き、選ばれた単価を返す。
Module FK18Sir

    Private Const C_MODULE_NAME As String = "FK18Sir"

    ''' <summary>仕入参照の入力&amp;返値 (画面が読み書きする)</summary>
    Public m_SansyoInfo As gtypFK18SirInfo

    ''' <summary>長さ(寸法4)の条件。画面の選択肢 以上/以下/一致/全て の順。</summary>
    Public Enum updownFl
        ''' <summary>
        ''' The values 0 to 3 follow the screen's choice order. ShowSansyo never sets UPDOWN_FL, so
        ''' it keeps All from Initialize.
        ''' </summary>
        Up = 0
        Down = 1
        Equal = 2
        All = 3
    End Enum

    Public Structure gtypFK18SirInfo
        Dim SIRSK_CD As String      '仕入先コード
        Dim HIN_CD As String        '商品コード
        Dim G_TANKA_KBN As String   '単価区分(呼出時)
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim UPDOWN_FL As updownFl   '長さ増減
        Dim IsSelected As Boolean   '単価選択フラグ
        Dim SelTanka As Decimal     '選択単価
        Dim SelGTankaKbn As String  '選択単価区分
        Sub Initialize()
            SIRSK_CD = ""
            HIN_CD = ""
            G_TANKA_KBN = ""
            SUNPOU_1 = 0 : SUNPOU_2 = 0 : SUNPOU_3 = 0 : SUNPOU_4 = 0
            UPDOWN_FL = updownFl.All
            IsSelected = False
            SelTanka = 0
            SelGTankaKbn = ""
        End Sub
    End Structure

    ''' <summary>仕入単価履歴を開く。戻値 0:単価が選ばれた 100:選ばれなかった -255:エラー</summary>
    Function ShowSansyo(ByRef PI_OwnerForm As Form, ByVal PI_SirskCd As String, ByVal PI_HinCd As String, ByVal PI_GTankaKbn As String,
                        ByVal PI_Sunpou1 As Decimal, ByVal PI_Sunpou2 As Decimal, ByVal PI_Sunpou3 As Decimal, ByVal PI_Sunpou4 As Decimal,
                        ByRef PO_SelTanka As Decimal, ByRef PO_SelGTankaKbn As String) As Integer
        ' Stays -255 if the form signals Abort or an exception occurs.
        ShowSansyo = -255
        Dim objFrm As FRM_FK18_SIR = Nothing
        Dim strMsg As String = ""

        Try
            ' Only PO_SelTanka is cleared. PO_SelGTankaKbn keeps the caller's value unless a price
            ' is chosen.
            PO_SelTanka = 0
            m_SansyoInfo.Initialize()
            With m_SansyoInfo
                .SIRSK_CD = PI_SirskCd
                .HIN_CD = PI_HinCd
                .G_TANKA_KBN = PI_GTankaKbn
                .SUNPOU_1 = PI_Sunpou1
                .SUNPOU_2 = PI_Sunpou2
                .SUNPOU_3 = PI_Sunpou3
                .SUNPOU_4 = PI_Sunpou4
            End With

            objFrm = New FRM_FK18_SIR
            ' If the new form already reports Abort, the dialog is never shown and -255 is
            ' returned. Finally still disposes of the form.
            If objFrm.DialogResult = DialogResult.Abort Then Exit Try

            objFrm.ShowDialog(PI_OwnerForm)

            ' IsSelected is read from m_SansyoInfo, which the form writes. The form's own
            ' DialogResult is not checked here.
            If m_SansyoInfo.IsSelected Then
                PO_SelTanka = m_SansyoInfo.SelTanka
                PO_SelGTankaKbn = m_SansyoInfo.SelGTankaKbn
                ShowSansyo = 0
            Else
                ShowSansyo = 100
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names FK18Sir.ShowSansyo
            ' rather than where the exception arose.
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf &
                     objStackFrame.GetMethod.Name
        Finally
            ' A new form is made and disposed of on every call, so no screen state carries over
            ' between calls.
            If objFrm IsNot Nothing Then objFrm.Dispose()
            ' The message is shown in Finally, after the form is disposed of, so it appears over
            ' the owner form.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

End Module
