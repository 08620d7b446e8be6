' Reads sales slip records into gtypUriHd values, either one slip by its data number or a list of
' slips. Both public functions build a query with MakeSqlRead, fill a DataSet through
' m_Com01.ExecuteAdapter, fill the header from a row with SetToStructHd and, unless only headers
' are wanted, add each row's detail with SetToStructBd. GetOneDenpyo first resets m_Joken to a
' single data number; GetDenpyoLst uses m_Joken as the caller left it. Each function returns 0 on
' success, 15 when the adapter reports Inv, and otherwise -255 with PO_ErrMsg set.
Partial Public Class CLS_D11_Uri
    '------------------------------------------------------------------------------------------
    ' 管理情報
    '------------------------------------------------------------------------------------------
    Private Const C_CLASS_NAME As String = "CLS_D11_Uri" ' クラス名

    '-------------------------------------------------------------------------------
    '   メンバー変数
    '-------------------------------------------------------------------------------
    Private m_Com01 As Com01       ' Com01クラス
    ''' <summary>
    ''' Public and shared by both read functions. It is reset here and again by every GetOneDenpyo
    ''' call, so conditions a caller sets must be set again after calling GetOneDenpyo and before
    ''' calling GetDenpyoLst.
    ''' </summary>
    Public m_Joken As gtypSearch    ' 検索条件

    '------------------------------------------------------------------------------------------
    ' *   処理概要       : コンストラクタ
    '------------------------------------------------------------------------------------------
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Rejecting Nothing here means the read functions can call m_Com01 without checking it.
        If PI_Com01 Is Nothing Then
            Throw New System.Exception("CLS_D11_Uri初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        m_Joken.Initialize()
    End Sub
    '------------------------------------------------------------------------------------------
    ' *   処理概要       : 売上伝票データの読み込み(単票）
    ' *   引数           : 読み込むデータ番号
    ' *   戻り値         : 処理結果（0:正常：0以外：処理エラー）
    ' *   詳細説明        : 出荷情報を返す場合に指定
    '------------------------------------------------------------------------------------------
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer,
                                 ByRef PO_Struct As gtypUriHd,
                                 ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False,
                                 Optional ByRef PO_SyukkaInfo As List(Of CLS_D06_Jyu.gtypSyukkaInfo) = Nothing) As Integer
        Const THIS_METHOD_NAME As String = C_CLASS_NAME & ".GetOneDenpyo"

        ' Stays -255 on every failure path except the Inv case, including when an exception is
        ' caught.
        Dim RtnCD As Integer = -255
        Dim RtnCom01 As Com01Def.Com01Err
        Dim SqlStr As String
        Dim ds As DataSet = Nothing
        Dim dt As DataTable
        Dim dtR As DataRow
        Dim i As Integer

        Try
            PO_ErrMsg = ""
            ' Initialize clears earlier conditions, and both bounds are set to the same number, so
            ' for example 42 gives a range of 42 to 42 and the query targets only that slip.
            With m_Joken
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With
            SqlStr = MakeSqlRead(PI_GetHdOnly)
            ds = New DataSet
            RtnCom01 = m_Com01.ExecuteAdapter(SqlStr, ds, "")
            If RtnCom01 <> Com01Def.Com01Err.Ok Then
                ' Inv returns 15 with an empty message. Any other adapter error keeps -255 and
                ' sets a message.
                If RtnCom01 = Com01Def.Com01Err.Inv Then
                    RtnCD = 15
                    Exit Try
                Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。"
                    Exit Try
                End If
            End If
            dt = ds.Tables(0)
            ' If the query returns no rows, Rows(0) throws. The Catch block then returns -255 with
            ' the exception text.
            dtR = dt.Rows(0)
            SetToStructHd(dtR, PO_Struct)
            ' The header comes only from the first row. Each row, including that first one, is
            ' then passed to SetToStructBd along with PO_SyukkaInfo.
            If Not PI_GetHdOnly Then
                For i = 0 To dt.Rows.Count - 1
                    dtR = dt.Rows(i)
                    SetToStructBd(dtR, PO_Struct, PO_SyukkaInfo)
                Next i
            End If
            dt = Nothing
            RtnCD = 0
        Catch ex As Exception
            ' A StackTrace built inside the Catch block has this method at frame 0. The message
            ' therefore names this method, not the method where the exception was thrown.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                    sf.GetMethod.ReflectedType.ToString & vbCrLf &
                    sf.GetMethod.Name
        Finally
            ' Errors from Dispose are swallowed, so the return code and message already set are
            ' kept.
            Try
                If Not (ds Is Nothing) Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
        Return (RtnCD)
    End Function
    '------------------------------------------------------------------------------------------
    ' *   処理概要       : 売上伝票データの読み込み(リスト）
    ' *   引数           : 売上情報のデータリスト
    ' *   戻り値         : 処理結果（0:正常：0以外：処理エラー）
    '------------------------------------------------------------------------------------------
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypUriHd), ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        Const THIS_METHOD_NAME As String = C_CLASS_NAME & ".GetDenpyoLst"

        Dim RtnCD As Integer = -255
        Dim RtnCom01 As Com01Def.Com01Err
        Dim SqlStr As String
        Dim ds As DataSet = Nothing
        Dim dt As DataTable
        Dim dtR As DataRow
        Dim i As Integer
        Dim OneData As gtypUriHd

        Try
            PO_ErrMsg = ""
            ' A Nothing list is not created here. The function returns -255 with this message.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "売上データを設定するリストがNothingです"
                Exit Try
            End If
            PO_DataList.Clear()
            SqlStr = MakeSqlRead(PI_GetHdOnly)
            ds = New DataSet
            RtnCom01 = m_Com01.ExecuteAdapter(SqlStr, ds, "")
            If RtnCom01 <> Com01Def.Com01Err.Ok Then
                If RtnCom01 = Com01Def.Com01Err.Inv Then
                    RtnCD = 15
                    Exit Try
                Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。"
                    Exit Try
                End If
            End If
            dt = ds.Tables(0)
            ' The first row starts the current slip. Rows are grouped by comparing each row's
            ' DATA_NO with the current slip's number.
            dtR = dt.Rows(0)
            SetToStructHd(dtR, OneData)
            For i = 0 To dt.Rows.Count - 1
                ' When DATA_NO changes, the finished slip is added and a new header starts from
                ' this row. For example, rows numbered 5, 5, 7 add slip 5 at i = 2. If rows with
                ' the same number are not next to each other, that number appears as separate
                ' entries.
                If CInt(dt.Rows(i).Item("DATA_NO")) <> OneData.DATA_NO Then
                    PO_DataList.Add(OneData)
                    dtR = dt.Rows(i)
                    SetToStructHd(dtR, OneData)
                End If
                If Not PI_GetHdOnly Then
                    dtR = dt.Rows(i)
                    ' No shipping list is collected in list mode.
                    SetToStructBd(dtR, OneData, Nothing)
                End If
            Next i
            ' The last group is added only here. On success the list therefore holds at least one
            ' entry.
            PO_DataList.Add(OneData)
            dt = Nothing
            RtnCD = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                            sf.GetMethod.ReflectedType.ToString & vbCrLf &
                            sf.GetMethod.Name
        Finally
            Try
                If Not (ds Is Nothing) Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
        Return (RtnCD)
    End Function
End Class
