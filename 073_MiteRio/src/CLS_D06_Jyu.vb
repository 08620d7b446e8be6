Option Explicit On

Imports System.Text
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports GrapeCity.Win.Editors

Partial Public Class CLS_D06_Jyu
    Private Const C_CLASS_NAME As String = "CLS_D06_Jyu" 'クラス名

    Private m_Com01 As Com01        'Com01クラス


    ''' <summary>検索条件ワーク用構造体</summary>
    Public m_Joken As gtypSearch

    '==================================================================================================================
    ' New：初期処理
    ''' <summary>初期処理</summary>
    ''' <param name="PI_Com01">[I/ ] Com01クラス</param>
    '==================================================================================================================
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Rejecting Nothing here means m_Com01 is always set once the object exists.
        If PI_Com01 Is Nothing Then Throw New Exception("CLS_D06_Jyu初期化エラー  PI_Com01がNothingです")

        m_Com01 = PI_Com01
        ' m_Joken starts initialized so list reads have a defined condition before any caller sets
        ' one.
        m_Joken.Initialize()

    End Sub


    Public Function GetR32_YUKO_SOUKO_HIN(ByVal PI_JDataNo As Integer, ByRef PO_HikiateZaiko As List(Of gtypYukoZaiko), ByRef PO_ErrMsg As String) As Integer
        ' 0 means success, 15 means ExecuteAdapter returned Inv, and -255 covers every other
        ' failure.
        Dim intRtn As Integer = -255
        Dim objErrcls As Com01Def.Com01Err
        Dim objDs As DataSet = Nothing
        Dim objSQL As StringBuilder = New StringBuilder
        Dim typRec As New gtypYukoZaiko

        typRec = Nothing

        Try
            PO_ErrMsg = ""
            objSQL.Length = 0

            objSQL.AppendLine("SELECT ")
            objSQL.AppendLine("R32.DEN_BNR_CD AS DEN_BNR_CD, ")
            objSQL.AppendLine("R32.DATA_NO AS DATA_NO, ")
            objSQL.AppendLine("R32.DENKU_CD AS DENKU_CD, ")
            objSQL.AppendLine("R32.MEI_SEQ AS MEI_SEQ, ")
            objSQL.AppendLine("R32.SOUKO_CD AS SOUKO_CD, ")
            objSQL.AppendLine("R32.HIN_CD AS HIN_CD, ")
            objSQL.AppendLine("R32.SUNPOU_1 AS SUNPOU_1, ")
            objSQL.AppendLine("R32.SUNPOU_2 AS SUNPOU_2, ")
            objSQL.AppendLine("R32.SUNPOU_3 AS SUNPOU_3, ")
            objSQL.AppendLine("R32.SUNPOU_4 AS SUNPOU_4, ")
            objSQL.AppendLine("R32.SUR AS SUR, ")
            objSQL.AppendLine("R32.JUR AS JUR, ")
            objSQL.AppendLine("R32.JYU_SUR AS JYU_SUR, ")
            objSQL.AppendLine("R32.JYU_JUR AS JYU_JUR, ")
            objSQL.AppendLine("R32.SETUDAN_FL AS SETUDAN_FL, ")
            objSQL.AppendLine("R32.JYU_HIKIATE_FL AS JYU_HIKIATE_FL, ")

            objSQL.AppendLine("R32.YUKO_FL AS YUKO_FL, ")
            objSQL.AppendLine("R32.CNTER AS CNTER, ")


            objSQL.AppendLine("ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM ")

            objSQL.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32 ")
            ' With a LEFT JOIN, stock rows without a warehouse master record are still returned;
            ' ISNULL gives them an empty SOUKO_RM instead of DBNull, which CStr would reject.
            objSQL.AppendLine("LEFT JOIN M50_SOUKO AS M50 ON M50.SOUKO_CD = R32.SOUKO_CD AND M50.KAISYA_CD = R32.KAISYA_CD ")
            objSQL.AppendLine("WHERE ")
            objSQL.AppendLine("R32.CDATA_NO = 0 AND")
            ' The data number is an Integer, so it needs no quoting; single quotes in the company
            ' code are doubled so it stays one string literal.
            objSQL.AppendLine("R32.DATA_NO =" & CStr(PI_JDataNo) & " AND R32.DEN_BNR_CD ='4' AND R32.KAISYA_CD ='" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            objSQL.AppendLine("ORDER BY R32.MEI_SEQ ")

            objDs = New DataSet
            objErrcls = m_Com01.ExecuteAdapter(objSQL.ToString, objDs, "")

            ' Inv returns 15 with an empty error message; every other failure keeps -255.
            If objErrcls = Com01Def.Com01Err.Inv Then
                intRtn = 15
                Exit Try
            End If

            If objErrcls <> Com01Def.Com01Err.Suc Then
                PO_ErrMsg = "有効在庫テーブルの読み込みに失敗しました"
                Exit Try
            End If

            With objDs.Tables(0)

                ' No matching rows returns 0 and leaves the list unchanged.
                For ii As Integer = 0 To objDs.Tables(0).Rows.Count - 1

                    With objDs.Tables(0).Rows(ii)

                        typRec.Initialize()

                        ' Apart from SOUKO_RM, a DBNull in any column makes the conversion throw,
                        ' ending the call with -255 and possibly a partly filled list.
                        typRec.DEN_BNR_CD = CStr(.Item("DEN_BNR_CD"))
                        typRec.DATA_NO = CInt(.Item("DATA_NO"))
                        typRec.DENKU_CD = CStr(.Item("DENKU_CD"))
                        typRec.MEI_SEQ = CInt(.Item("MEI_SEQ"))
                        typRec.SOUKO_CD = CStr(.Item("SOUKO_CD")).Trim
                        typRec.HIN_CD = CStr(.Item("HIN_CD")).Trim
                        typRec.SUNPOU_1 = CDec(.Item("SUNPOU_1"))
                        typRec.SUNPOU_2 = CDec(.Item("SUNPOU_2"))
                        typRec.SUNPOU_3 = CDec(.Item("SUNPOU_3"))
                        typRec.SUNPOU_4 = CDec(.Item("SUNPOU_4"))
                        typRec.SUR = CDec(.Item("SUR"))
                        typRec.JUR = CDec(.Item("JUR"))
                        typRec.JYU_HIKIATE_SUR = CDec(.Item("JYU_SUR"))
                        typRec.JYU_HIKIATE_JUR = CDec(.Item("JYU_JUR"))
                        typRec.SETUDAN_FL = CInt(.Item("SETUDAN_FL"))
                        typRec.JYU_HIKIATE_FL = CInt(.Item("JYU_HIKIATE_FL"))
                        typRec.CNTER = CInt(.Item("CNTER"))

                        typRec.YUKO_FL = CInt(.Item("YUKO_FL"))

                        typRec.SOUKO_RM = CStr(.Item("SOUKO_RM")).Trim

                        ' The list is not cleared and must not be Nothing; rows are appended to
                        ' whatever it holds, and a Nothing list makes Add throw and the call
                        ' return -255.
                        PO_HikiateZaiko.Add(typRec)
                    End With
                Next
            End With

            intRtn = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with this class and method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)    ' 現行のスタック フレームを取得します。
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name    ' スタック情報を取得します。
        Finally
            ' Errors while disposing are swallowed so they cannot replace the return value or the
            ' message already set.
            Try
                If Not (objDs Is Nothing) Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function
    ''' <summary>
    ''' 受注データを１伝票分読み込む
    ''' </summary>
    ''' <param name="PI_DataNo">[I/ ] データ№</param>
    ''' <param name="PO_Struct">[ /O] 取得した１伝票分のデータ</param>
    ''' <param name="PO_ErrMsg">[ /O] エラーメッセージ</param>
    ''' <param name="PI_GetHdOnly">[I/ ] ヘッダーのみ読み込む(デフォルト:False)</param>
    ''' <param name="PO_SyukkaInfo">[ /O] 出荷情報リスト</param>
    ''' <returns>0:正常, 0以外:異常</returns>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer _
                                    , ByRef PO_Struct As gtypJyuHd _
                                    , ByRef PO_ErrMsg As String _
                                    , Optional ByVal PI_GetHdOnly As Boolean = False _
                                    , Optional ByRef PO_SyukkaInfo As List(Of gtypSyukkaInfo) = Nothing _
                                    ) As Integer

        Dim intRtn As Integer = -255
        Dim objErrcls As Com01Def.Com01Err
        Dim strSQL As String
        Dim objDs As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            With m_Joken
                ' This overwrites m_Joken, so any search condition the caller set beforehand is
                ' discarded and only this data number is used.
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            '-- コマンド生成（検索条件を設定する）
            strSQL = MakeSqlRead(PI_GetHdOnly)

            objDs = New DataSet
            objErrcls = m_Com01.ExecuteAdapter(strSQL, objDs, "")

            If objErrcls = Com01Def.Com01Err.Inv Then
                intRtn = 15
                Exit Try
            End If

            If objErrcls <> Com01Def.Com01Err.Suc Then
                PO_ErrMsg = "受注データの読み込みに失敗しました。"
                Exit Try
            End If

            With objDs.Tables(0)
                ' An empty result makes Rows(0) throw, which the Catch turns into a -255 return
                ' with the exception text; the header always comes from the first row.
                SetToStructHd(.Rows(0), PO_Struct)

                If PI_GetHdOnly = False Then
                    For ii As Integer = 0 To .Rows.Count - 1
                        ' Every row, including the first, adds its detail lines; the first row's
                        ' JDATA_NO is passed for each call.
                        SetToStructBd(.Rows(ii), PO_Struct, PO_SyukkaInfo, CInt(.Rows(0)("JDATA_NO")))
                    Next
                End If

            End With
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)    ' 現行のスタック フレームを取得します。
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name    ' スタック情報を取得します。
        Finally
            Try
                If Not (objDs Is Nothing) Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function
    ''' <summary>
    ''' 受注データを読み込む
    ''' </summary>
    ''' <param name="PO_DataList">[ /O] 取得した受注データのリスト</param>
    ''' <param name="PO_ErrMsg">[ /O] エラーメッセージ</param>
    ''' <param name="PI_GetHdOnly">[I/ ] ヘッダーのみ読み込む(デフォルト:False)</param>
    ''' <returns>0:正常, 0以外:異常</returns>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypJyuHd) _
                                , ByRef PO_ErrMsg As String _
                                , Optional ByVal PI_GetHdOnly As Boolean = False
                                ) As Integer

        Dim intRtn As Integer = -255
        Dim objErrcls As Com01Def.Com01Err
        Dim strSQL As String
        Dim objDs As DataSet = Nothing
        Dim typRec As New gtypJyuHd

        typRec = Nothing

        Try
            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "受注データを設定するリストがNothingです"
                Exit Try
            End If

            ' Clearing first means a failure after this point leaves only the slips added so far.
            PO_DataList.Clear()

            '-- コマンド生成（検索条件を設定する）
            strSQL = MakeSqlRead(PI_GetHdOnly)

            objDs = New DataSet

            objErrcls = m_Com01.ExecuteAdapter(strSQL, objDs, "")

            If objErrcls = Com01Def.Com01Err.Inv Then
                intRtn = 15
                Exit Try
            End If

            If objErrcls <> Com01Def.Com01Err.Suc Then
                PO_ErrMsg = "受注データの読み込みに失敗しました。"
                Exit Try
            End If

            With objDs.Tables(0)
                ' An empty result throws here, leaving the already cleared list empty and
                ' returning -255.
                SetToStructHd(.Rows(0), typRec)

                For ii As Integer = 0 To .Rows.Count - 1
                    ' Rows are grouped by JDATA_NO only where it changes from the previous row, so
                    ' rows of one slip must arrive adjacent; a JDATA_NO that reappears later
                    ' becomes a second list entry.
                    If CInt(.Rows(ii)("JDATA_NO")) <> typRec.JDATA_NO Then
                        '-- 前の伝票データを登録
                        PO_DataList.Add(typRec)

                        '-- 新しい受注
                        SetToStructHd(.Rows(ii), typRec)
                    End If

                    If PI_GetHdOnly = False Then
                        SetToStructBd(.Rows(ii), typRec, Nothing, 0)
                    End If
                Next

                '-- 最後の１件追加
                PO_DataList.Add(typRec)

            End With
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)    ' 現行のスタック フレームを取得します。
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name    ' スタック情報を取得します。
        Finally
            Try
                If Not (objDs Is Nothing) Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function

End Class
