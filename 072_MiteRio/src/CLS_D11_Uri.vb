Imports FKDef = Fk_Common.Def_Common

Partial Public Class CLS_D11_Uri
#Region " 定数定義 "
    ''' <summary>クラス名（メッセージボックス用）</summary>
    Const C_CLASS_NAME As String = "CLS_D11_Uri"
    ''' <summary>前回計上済み</summary>
    Const C_BIKOU_SUMI_TOKSK_KESSAN As String = "前回計上済み"
#End Region

#Region " メンバ変数定義 "
    ''' <summary>COM01クラス</summary>
    Private m_Com01 As Com01
    ''' <summary>検索条件</summary>
    Public m_Joken As gtypSearch
    ''' <summary>伝区リスト（全伝区）</summary>
    Private m_denkuUriAll() As FK07.gtypFK07Denku
    ''' <summary>商品分類リスト（全商品分類）</summary>
    Private m_hinsyuAll() As FK07.gtypFK07Hinsyu

    ''' <summary>出荷クラス</summary>
    Private m_clsSyukka As CLS_D08_Syukka

#End Region

#Region " コンストラクタ "
    ''' <summary>
    ''' コンストラクタ	
    ''' </summary>
    ''' <param name="PI_Com01">COM01を参照渡し</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Errors are collected here and shown once in the Finally block, which also runs after
        ' each Exit Sub below. When a step fails, the fields set by the later steps stay
        ' unassigned.
        Dim strErrMsg As String = ""
        Dim nRet As Integer

        Try

            If PI_Com01 Is Nothing Then
                strErrMsg = "初期化エラー  PI_Com01がNothingです"
                Exit Sub
            End If
            m_Com01 = PI_Com01
            m_Joken.Initialize()

            ' A return of 15 replaces whatever message the call set with a fixed message about
            ' missing master data. Any other nonzero return keeps the call's own message.
            nRet = FK07.FK07_SetDenkuLst("5", m_denkuUriAll, Nothing, strErrMsg, 1, "", False)
            If nRet <> 0 Then
                If nRet = 15 Then
                    strErrMsg = "システムエラーです。" & vbCrLf & _
                                "（伝区マスタのデータが不足しています。）"
                End If
                Exit Sub
            End If
            
            nRet = FK07.FK07_SetHinsyuLst(m_hinsyuAll, Nothing, strErrMsg, True)
            If nRet <> 0 Then
                If nRet = 15 Then
                    strErrMsg = "システムエラーです。" & vbCrLf & _
                                "（商品分類マスタのデータが不足しています）"
                End If
                Exit Sub
            End If

            m_clsSyukka = New CLS_D08_Syukka(FK01.gcnnMain)

        Catch ex As Exception
            '! 処理なし
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_CLASS_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region

#Region " DB読込 "
    ''' <summary>
    ''' 単票データの読込 (データＮＯ指定)
    ''' </summary>
    ''' <param name="PI_DataNo">    (INP) データNo </param>
    ''' <param name="PO_Struct">    (OUT) 売上データ（全体）</param>
    ''' <param name="PO_ErrMsg">    (OUT) エラーの場合、エラーメッセージ</param>
    ''' <param name="PI_GetHdOnly"> (INP) True:ヘッダのみ取得 </param>
    ''' <returns>Integer  0:正常</returns>
    ''' <remarks></remarks>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypUriHd _
                                , ByRef PO_ErrMsg As String, Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        ' Stays -255 on every failure path. It becomes 15 only for Com01Err.Inv, which leaves
        ' PO_ErrMsg empty, and 0 only after the whole read succeeds.
        Dim nRtn As Integer = -255
        Dim comErr As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Dim dt As DataTable
        Dim dr As DataRow
        Dim i As Integer
        Dim nowMeiSEQ As Integer
        Dim uriBd As gtypUriBd

        Try
            PO_ErrMsg = ""

            '検索条件設定
            With m_Joken
                ' The search condition is reset first so that no earlier filter carries over. From
                ' and To hold the same number, so a single slip is requested.
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            strSQL = MakeSqlRead(PI_GetHdOnly)

            ds = New DataSet
            comErr = m_Com01.ExecuteAdapter(strSQL, ds, "")
            If comErr <> 0 Then
                If comErr = Com01Def.Com01Err.Inv Then
                    nRtn = 15
                Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。"
                End If
                Exit Try
            End If
            dt = ds.Tables(0)


            'ヘッダデータ設定
            dr = dt.Rows(0)
            SetToStructHd(dr, PO_Struct)

            If PI_GetHdOnly Then
                '明細データは取得しない
            Else
                'ボディデータ設定
                uriBd = New gtypUriBd()
                ' -255 means no detail group is open yet, so the first row never flushes an empty
                ' uriBd.
                nowMeiSEQ = -255
                For i = 0 To dt.Rows.Count - 1
                    dr = dt.Rows(i)

                    ' Rows are grouped by consecutive MEI_SEQ, so the result must be ordered by
                    ' it. For example, rows with MEI_SEQ 1,1,2 give two Bd entries and Max_MEI_SEQ
                    ' = 2.
                    If (CInt(dr.Item("MEI_SEQ")) <> nowMeiSEQ) Then

                        If (nowMeiSEQ <> -255) Then
                            If (PO_Struct.Max_MEI_SEQ < uriBd.MEI_SEQ) Then
                                PO_Struct.Max_MEI_SEQ = uriBd.MEI_SEQ
                            End If
                            PO_Struct.Bd.Add(uriBd)
                        End If

                        'MEI_SEQ変わった（レコードの先頭が通常行でない場合はエラー）
                        nowMeiSEQ = CInt(dr.Item("MEI_SEQ"))

                        ' The first row of each MEI_SEQ group must be a normal line. Any other
                        ' flag aborts the read, and the return stays -255.
                        If CInt(dr.Item("GYO_SYU_FL")) <> FKDef.genmGyoSyuFl.KihonLine Then
                            '「0：通常行」じゃない場合はエラー
                            PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
                                        "行種類フラグが「0：通常行」のレコードがありません。" & vbCrLf & _
                                        "（売上データボディ　売上データNo[" & CInt(dr.Item("DATA_NO")) & "]　売上明細SEQ[" & CInt(dr.Item("MEI_SEQ")) & "]）"
                            ' PO_Struct may already hold the header and some Bd entries at this
                            ' point.
                            Exit Try

                        Else
                            'uriBd作成開始
                            SetToStructBd(dr, uriBd)
                        End If

                    Else
                        'MEI_SEQ同じ
                        Select Case CInt(dr.Item("GYO_SYU_FL"))
                            Case FKDef.genmGyoSyuFl.KihonLine
                                ' Further normal-line rows in the same group are merged into the
                                ' open entry's KihonLine.
                                SetToStructBd2(dr, uriBd.KihonLine)
                            Case Else
                                PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
                                            "行種類フラグが不正なレコードが存在しています。" & vbCrLf & _
                                            "（売上データボディ　売上データNo[" & CInt(dr.Item("DATA_NO")) & "]　売上明細SEQ[" & CInt(dr.Item("MEI_SEQ")) & "]）"
                                Exit Try
                        End Select
                    End If

                Next
                ' The last group has no following row to trigger its flush, so it is added here.
                If (nowMeiSEQ <> -255) Then
                    If (PO_Struct.Max_MEI_SEQ < uriBd.MEI_SEQ) Then
                        PO_Struct.Max_MEI_SEQ = uriBd.MEI_SEQ
                    End If
                    PO_Struct.Bd.Add(uriBd)
                End If

            End If

            dt = Nothing
            nRtn = 0

        Catch ex As Exception
            ' This trace is built inside the Catch, so frame 0 names this method and not the frame
            ' that threw.
            Dim errSTrace As New StackTrace()
            Dim framefirst As StackFrame = errSTrace.GetFrame(0) '最後のStackFrameを取得する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        framefirst.GetMethod.ReflectedType.ToString() & vbCrLf & framefirst.GetMethod.Name

        Finally
            ' A failure while disposing is ignored, so it cannot replace the return value or the
            ' message.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '! 処理なし
            End Try

        End Try

        Return nRtn
    End Function

    ''' <summary>
    ''' 複数データの読込
    ''' </summary>
    ''' <param name="PO_DataList">  (OUT) データリスト</param>
    ''' <param name="PO_ErrMsg">    (OUT) エラーの場合、エラーメッセージ</param>
    ''' <param name="PI_GetHdOnly"> (INP) True:ヘッダのみ取得 </param>
    ''' <returns>Integer  0:正常</returns>
    ''' <remarks></remarks>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypUriHd) _
                               , ByRef PO_ErrMsg As String, Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        Dim nRtn As Integer = -255
        Dim comErr As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Dim dt As DataTable
        Dim uriHd As gtypUriHd
        Dim uriBd As gtypUriBd
        Dim dr As DataRow
        Dim i As Integer
        Dim nowDataNo As Integer
        Dim nowMeiSEQ As Integer


        Try
            PO_ErrMsg = ""

            '検索条件設定
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "売上データを設定するリストがNothingです"
                Exit Try
            End If
            ' The list is cleared so the result replaces its earlier contents rather than adding
            ' to them.
            PO_DataList.Clear()

            strSQL = MakeSqlRead(PI_GetHdOnly)

            ds = New DataSet
            comErr = m_Com01.ExecuteAdapter(strSQL, ds, "")
            If comErr <> 0 Then
                If comErr = Com01Def.Com01Err.Inv Then
                    nRtn = 15
                Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。"
                End If
                Exit Try
            End If
            dt = ds.Tables(0)

            If PI_GetHdOnly Then
                'ヘッダデータのみ取得

                uriHd = New gtypUriHd()
                ' The first header is loaded before the loop, so row 0 does not trigger an Add.
                dr = dt.Rows(0)
                SetToStructHd(dr, uriHd)

                For i = 0 To dt.Rows.Count - 1
                    dr = dt.Rows(i)
                    ' Headers are split on consecutive DATA_NO, so rows must be ordered by it. For
                    ' example, DATA_NO 10,10,11 gives two headers.
                    If (CInt(dr.Item("DATA_NO")) <> uriHd.DATA_NO) Then
                        PO_DataList.Add(uriHd)
                        'ヘッダデータ設定
                        SetToStructHd(dr, uriHd)
                    End If
                Next
                ' The last header has no following change to trigger its Add.
                PO_DataList.Add(uriHd)

            Else
                'ボディデータ設定
                uriHd = New gtypUriHd()
                uriBd = New gtypUriBd()
                nowDataNo = -255
                nowMeiSEQ = -255
                For i = 0 To dt.Rows.Count - 1
                    dr = dt.Rows(i)

                    ' A group also closes when DATA_NO changes. Without that, slip 10 seq 1
                    ' followed by slip 11 seq 1 would merge into one detail.
                    If (CInt(dr.Item("DATA_NO")) <> nowDataNo) OrElse (CInt(dr.Item("MEI_SEQ")) <> nowMeiSEQ) Then

                        ' The open detail is flushed before the header is switched, so it goes
                        ' into the slip it came from.
                        If (nowMeiSEQ <> -255) Then
                            If (uriHd.Max_MEI_SEQ < uriBd.MEI_SEQ) Then
                                uriHd.Max_MEI_SEQ = uriBd.MEI_SEQ
                            End If
                            uriHd.Bd.Add(uriBd)
                        End If

                        If CInt(dr.Item("DATA_NO")) <> nowDataNo Then
                            'DATA_NO変わった
                            If nowDataNo <> -255 Then
                                PO_DataList.Add(uriHd)
                            End If

                            'ヘッダデータ設定
                            SetToStructHd(dr, uriHd)

                            nowDataNo = CInt(dr.Item("DATA_NO"))
                        End If

                        'MEI_SEQ変わった（レコードの先頭が通常行でない場合はエラー）
                        nowMeiSEQ = CInt(dr.Item("MEI_SEQ"))

                        If CInt(dr.Item("GYO_SYU_FL")) <> FKDef.genmGyoSyuFl.KihonLine Then
                            '「0：通常行」じゃない場合はエラー
                            PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
                                        "行種類フラグが「0：通常行」のレコードがありません。" & vbCrLf & _
                                        "（売上データボディ　売上データNo[" & CInt(dr.Item("DATA_NO")) & "]　売上明細SEQ[" & CInt(dr.Item("MEI_SEQ")) & "]）"
                            Exit Try

                        Else
                            'uriBd作成開始
                            SetToStructBd(dr, uriBd)
                        End If
                    Else
                        'データNOとMEI_SEQ同じ
                        Select Case CInt(dr.Item("GYO_SYU_FL"))
                            Case FKDef.genmGyoSyuFl.KihonLine
                                SetToStructBd2(dr, uriBd.KihonLine)
                            Case Else
                                PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
                                            "行種類フラグが不正なレコードが存在しています。" & vbCrLf & _
                                            "（売上データボディ　売上データNo[" & CInt(dr.Item("DATA_NO")) & "]　売上明細SEQ[" & CInt(dr.Item("MEI_SEQ")) & "]）"
                                Exit Try
                        End Select
                    End If

                Next
                If (nowMeiSEQ <> -255) Then
                    If (uriHd.Max_MEI_SEQ < uriBd.MEI_SEQ) Then
                        uriHd.Max_MEI_SEQ = uriBd.MEI_SEQ
                    End If
                    uriHd.Bd.Add(uriBd)
                End If

                ' The last slip is added here. The check skips the Add when the loop never opened
                ' a slip.
                If (nowDataNo <> -255) Then
                    PO_DataList.Add(uriHd)
                End If

            End If
            dt = Nothing
            nRtn = 0

        Catch ex As Exception
            Dim errSTrace As New StackTrace()
            Dim framefirst As StackFrame = errSTrace.GetFrame(0) '最後のStackFrameを取得する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        framefirst.GetMethod.ReflectedType.ToString() & vbCrLf & framefirst.GetMethod.Name

        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '! 処理なし
            End Try

        End Try

        Return nRtn
    End Function

#End Region

End Class
