' Reads slip records into gtypSirHd structures by running SQL from MakeSqlRead through the shared
' Com01's ExecuteAdapter, with the public m_Joken search conditions shared by both read methods.
' GetOneDenpyo resets m_Joken to a single data number, so calling it replaces any conditions a
' caller set before a later GetDenpyoLst. Row 0 fills the header, and rows also feed SetToStructBd
' unless only headers are wanted. Both methods return C_OK, 15 when the adapter reports Inv, or
' C_ERR with PO_ErrMsg filled, and dispose the DataSet in Finally.
Option Strict On
Option Explicit On

Partial Public Class CLS_D31_Sir
    Private Const C_CLASS_NAME As String = "CLS_D31_Sir"

    Private m_Com01 As Com01

    ''' <summary>検索条件保持</summary>
    Public m_Joken As gtypSearch

    ''' <summary>メモリ上のデータ</summary>
    ''' <param name="PI_Com01">共通モジュール</param>
    Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        ' Starts the conditions from their initialized state, since callers may read or set the
        ' public m_Joken directly.
        m_Joken.Initialize()
    End Sub

    ''' <summary>指定されたデータを取得</summary>
    ''' <param name="PI_DataNo">データNO</param>
    ''' <param name="PO_Struct">取得した仕入データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_GetHdOnly">True=ヘッダーのみ取得</param>
    ''' <param name="PO_NyuukaInfo">入荷情報リスト(取得指定の場合)  Nothing=取得しない-1=行数分取得</param>
    ''' <returns>0=正常
    ''' 15=該当データなし
    ''' それ以外=異常</returns>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypSirHd, ByRef PO_ErrMsg As String, _
                               Optional ByVal PI_GetHdOnly As Boolean = False, _
                               Optional ByRef PO_NyuukaInfo As List(Of CLS_D21_Htu.gtypNyuukaInfo) = Nothing _
                               ) As Integer
        Const THIS_METHOD_NAME As String = "GetOneDenpyo"
        Const MSG_TITLE As String = C_CLASS_NAME & "." & THIS_METHOD_NAME

        ' The result stays C_ERR on every early exit and on any caught exception; only the final
        ' step after all rows are copied sets C_OK.
        GetOneDenpyo = C_ERR

        Dim sSql As String = ""
        Dim oRet As Com01Def.Com01Err
        Dim oDS As DataSet = Nothing
        Try
            PO_ErrMsg = ""

            With m_Joken
                ' Resetting first clears any other condition, and equal From and To values limit
                ' the range to one data number, e.g. 120 to 120.
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            ' The query is built only after m_Joken is narrowed; MakeSqlRead itself receives only
            ' the header-only flag.
            sSql = MakeSqlRead(PI_GetHdOnly)

            oDS = New DataSet()
            oRet = m_Com01.ExecuteAdapter(sSql, oDS, "")

            Select Case oRet
                Case Com01Def.Com01Err.OK
                    'OK
                Case Com01Def.Com01Err.Inv
                    ' Inv means nothing matched: 15 is returned with PO_ErrMsg left empty, and
                    ' Finally still disposes the DataSet.
                    Return 15
                Case Else
                    PO_ErrMsg = "仕入データの読み込みに失敗しました。"
                    Exit Function
            End Select

            ' Row 0 supplies the header, and every row, row 0 included, is then passed to
            ' SetToStructBd together with the caller's PO_NyuukaInfo.
            With oDS.Tables(0)
                'ヘッダー
                Me.SetToStructHd(.Rows(0), PO_Struct)

                If PI_GetHdOnly = False Then
                    ''---------------
                    ''明細取得
                    ''---------------
                    For intRow As Integer = 0 To .Rows.Count - 1
                        Me.SetToStructBd(.Rows(intRow), PO_Struct, PO_NyuukaInfo)
                    Next
                End If
            End With

            GetOneDenpyo = C_OK

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and method after the
            ' exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString & vbNewLine _
                    & st.GetMethod().Name
        Finally
            ' Disposal errors are swallowed so they cannot replace the result or message already
            ' set.
            Try
                If Not oDS Is Nothing Then
                    oDS.Dispose()
                    oDS = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function

    ''' <summary>すべての伝票のリストを取得</summary>
    ''' <param name="PO_DataList">取得した仕入データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_GetHdOnly">True=ヘッダーのみ取得</param>
    ''' <returns>0=正常,15=該当データなし,それ以外=異常</returns>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypSirHd), ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        Const THIS_METHOD_NAME As String = "GetDenpyoLst(List)"

        GetDenpyoLst = C_ERR

        Dim sSql As String = ""
        Dim oRet As Com01Def.Com01Err
        Dim oDS As DataSet = Nothing
        Dim oDtlData As New gtypSirHd
        Try
            PO_ErrMsg = ""

            ' A missing list returns C_ERR; an existing list is emptied, so earlier contents never
            ' mix with this read.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "仕入データを設定するリストがNothingです"
                Exit Function
            End If
            PO_DataList.Clear()

            ' Unlike GetOneDenpyo, m_Joken is used as it currently stands.
            sSql = MakeSqlRead(PI_GetHdOnly)

            oDS = New DataSet()
            oRet = m_Com01.ExecuteAdapter(sSql, oDS, "")

            Select Case oRet
                Case Com01Def.Com01Err.OK
                    'OK
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "仕入データの読み込みに失敗しました。"
                    Exit Function
            End Select

            With oDS.Tables(0)
                '１行目のデータを取得
                SetToStructHd(.Rows(0), oDtlData)
                ' Rows are grouped by consecutive DATA_NO: for rows 5, 5, 7, the first two fill
                ' slip 5, row 2 adds slip 5 and reloads the header as slip 7. Rows of one number
                ' must be adjacent, or that slip appears twice.
                For intRow As Integer = 0 To .Rows.Count - 1

                    If CInt(.Rows(intRow)("DATA_NO")) <> oDtlData.DATA_NO Then
                        'データが変わったらリストに追加

                        PO_DataList.Add(oDtlData)

                        '新しいデータを取得
                        SetToStructHd(.Rows(intRow), oDtlData)
                    End If

                    If PI_GetHdOnly = False Then
                        ' Detail is copied after the header switch, so the row that starts a new
                        ' slip adds its detail to that new slip; no receipt information is
                        ' collected here.
                        Me.SetToStructBd(.Rows(intRow), oDtlData, Nothing)
                    End If
                Next

                '最後のデータをリストに追加
                PO_DataList.Add(oDtlData)
            End With

            ' The last group is added after the loop because no following row triggers its
            ' addition.
            GetDenpyoLst = C_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString & vbNewLine _
                    & st.GetMethod().Name
        Finally
            Try
                If Not oDS Is Nothing Then
                    oDS.Dispose()
                    oDS = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function

End Class
