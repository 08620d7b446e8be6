' Reads order data ("発注データ") through the shared Com01 object and copies the rows into gtypHtuHd
' values. Both read methods build their SQL with MakeSqlRead from the search conditions held in
' m_Joken, run it with ExecuteAdapter, and pass each row to SetToStructHd for header fields and
' SetToStructBd for body fields. GetOneDenpyo sets the conditions to one order number itself.
' GetDenpyoLst uses whatever conditions the caller left in m_Joken. Both return 0 on success, 15
' when ExecuteAdapter reports Inv, and otherwise -255 with a message in PO_ErrMsg.
Partial Public Class CLS_D21_Htu

    Private Const C_CLASS_NAME As String = "CLS_D21_Htu"


    Private m_Com01 As Com01   '共通クラス

    ''' <summary>
    ''' MakeSqlRead reads these conditions. They are public so a caller can set them before calling
    ''' GetDenpyoLst, but GetOneDenpyo overwrites them.
    ''' </summary>
    Public m_Joken As gtypSearch      'SQL条件部分

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <param name="PI_Com01">共通クラス</param>
    Public Sub New(ByRef PI_Com01 As Com01)

        ' Failing here means the read methods can rely on m_Com01 being set.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_D21_Htu初期化エラー  PI_Com01がNothingです")
        End If

        m_Com01 = PI_Com01

        Call m_Joken.Initialize()

    End Sub

    ''' <summary>
    ''' 発注データを1件読込み
    ''' </summary>
    ''' <param name="PI_DataNo">発注№</param>
    ''' <param name="PO_Struct">読み込んだデータ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_GetHdOnly">True=ヘッダのみ取得　False=全件取得</param>
    ''' <returns>0=取得成功　0以外=取得失敗</returns>
    Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypHtuHd,
                          ByRef PO_ErrMsg As String, Optional PI_GetHdOnly As Boolean = False,
                          Optional ByRef PO_NyuukaInfo As List(Of gtypNyuukaInfo) = Nothing) As Integer

        Const THIS_METHOD_NAME As String = "GetOneDenpyo"

        ' -255 is returned on every exit that sets no other value, meaning a non-Ok read result or
        ' a caught exception.
        GetOneDenpyo = -255
        Dim iCom01Err As Com01Def.Com01Err
        Dim sSQL As String
        Dim dsTmp As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' The conditions are reset so filters from an earlier call don't narrow this lookup.
            ' Setting from and to the same number, e.g. 1200 to 1200, selects that one order.
            Call m_Joken.Initialize()

            m_Joken.HDataNo_Fr = PI_DataNo
            m_Joken.HDataNo_To = PI_DataNo

            sSQL = MakeSqlRead(PI_GetHdOnly)

            dsTmp = New DataSet
            iCom01Err = m_Com01.ExecuteAdapter(sSQL, dsTmp, "")

            ' Inv returns 15 and leaves PO_ErrMsg empty, unlike the other failures.
            If iCom01Err = Com01Def.Com01Err.Inv Then
                Return 15
            ElseIf iCom01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "発注データの読み込みに失敗しました。"
                Exit Function
            End If

            ' The header comes from the first row. If the result has no rows, Rows(0) throws, and
            ' the Catch gives -255 with the exception text.
            With dsTmp.Tables(0)
                SetToStructHd(.Rows(0), PO_Struct)
                If PI_GetHdOnly = False Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Every row adds its body part to the same structure, keyed by the
                        ' header's number from row 0.
                        SetToStructBd(.Rows(i), PO_Struct, PO_NyuukaInfo, CInt(.Rows(0)("HDATA_NO")))
                    Next
                End If
            End With

            GetOneDenpyo = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with the class type and method name
            ' after a blank line.
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod.ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        Finally
            ' The inner Try keeps a Dispose error from replacing the result or the message.
            Try
                If dsTmp IsNot Nothing Then
                    dsTmp.Dispose()
                    dsTmp = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' 発注データリストを取得する
    ''' </summary>
    ''' <param name="PO_DataList">発注データリスト</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_GetHdOnly">True=ヘッダデータのみ取得　False=全件データ取得</param>
    ''' <returns>0=取得成功　0以外=取得失敗</returns>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypHtuHd), ByRef PO_ErrMsg As String, Optional PI_GetHdOnly As Boolean = False) As Integer

        Const THIS_METHOD_NAME As String = "GetDenpyoLst"

        GetDenpyoLst = -255
        Dim iCom01Err As Com01Def.Com01Err
        Dim sSQL As String
        Dim dsTmp As DataSet = Nothing
        Dim g As New gtypHtuHd

        Try
            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "発注データを設定するリストがNothingです"
                Exit Function
            End If

            ' The search conditions are not reset here, so the caller must set m_Joken first.
            PO_DataList.Clear()


            sSQL = MakeSqlRead(PI_GetHdOnly)

            dsTmp = New DataSet
            iCom01Err = m_Com01.ExecuteAdapter(sSQL, dsTmp, "")

            If iCom01Err = Com01Def.Com01Err.Inv Then
                Return 15
            ElseIf iCom01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "発注データの読み込みに失敗しました。"
                Exit Function
            End If

            ' An empty result counts as success and leaves the list empty.
            If dsTmp.Tables(0).Rows.Count = 0 Then
                Return 0
            End If

            With dsTmp.Tables(0)
                SetToStructHd(.Rows(0), g)
                For r As Integer = 0 To .Rows.Count - 1
                    ' Rows are grouped by HDATA_NO, so one order's rows must be adjacent. For
                    ' numbers 5, 5, 7, rows 0 and 1 fill order 5, and row 2 adds it to the list
                    ' and starts order 7.
                    If CInt(.Rows(r)("HDATA_NO")) <> g.HDATA_NO Then
                        PO_DataList.Add(g)
                        SetToStructHd(.Rows(r), g)
                    End If
                    If PI_GetHdOnly = False Then
                        SetToStructBd(.Rows(r), g, Nothing, 0)
                    End If
                Next
                ' The last order is never followed by a changed number, so it is added here.
                PO_DataList.Add(g)
            End With

            GetDenpyoLst = 0

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod.ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        Finally
            Try
                If dsTmp IsNot Nothing Then
                    dsTmp.Dispose()
                    dsTmp = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

End Class
