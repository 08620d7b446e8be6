' Reads order header and body rows into structures and updates the order header and body tables.
' Each public method builds SQL text, runs it through the Com01 instance given to the constructor,
' and reports through an Integer result plus an error message instead of throwing. Reads fill a
' DataSet via ExecuteAdapter, map each row onto a structure and dispose the DataSet in Finally.
' Updates go through RunSql and turn lock results and other failures into messages; the counter
' update also treats zero updated rows as a failure. The public m_Joken field is search-condition
' state: GetOneDenpyo resets it and narrows it before calling MakeSqlRead, while GetDenpyoLst
' calls MakeSqlRead without touching it, leaving whatever conditions are stored there in place.
Option Explicit On

Imports System.Text
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports GrapeCity.Win.Editors

Partial Public Class CLS_D06_Jyu
    Private Const C_CLASS_NAME As String = "CLS_D06_Jyu" 'クラス名

    ''' <summary>
    ''' Database helper supplied by the constructor; every query and update in this class runs
    ''' through it.
    ''' </summary>
    Private m_Com01 As Com01        'Com01クラス


    ''' <summary>検索条件ワーク用構造体</summary>
    Public m_Joken As gtypSearch

    '==================================================================================================================
    ' New：初期処理
    ''' <summary>初期処理</summary>
    ''' <param name="PI_Com01">[I/ ] Com01クラス</param>
    '==================================================================================================================
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Rejecting Nothing here is what lets every other method call m_Com01 without its own null
        ' check.
        If PI_Com01 Is Nothing Then Throw New Exception("CLS_D06_Jyu初期化エラー  PI_Com01がNothingです")

        m_Com01 = PI_Com01
        ' The search conditions begin in their initialized state before any caller sets them.
        m_Joken.Initialize()

    End Sub


    ''' <summary>
    ''' Appends to PO_HikiateZaiko one record per R32_YUKO_SOUKO_HIN row of the given data number,
    ''' ordered by MEI_SEQ. Returns 0 on success, 15 when ExecuteAdapter reports Inv (with no
    ''' message), and -255 with PO_ErrMsg set on any other failure. The list is not cleared first,
    ''' so existing entries stay ahead of the new ones, and it must already exist or the first Add
    ''' throws into the Catch.
    ''' </summary>
    Public Function GetR32_YUKO_SOUKO_HIN(ByVal PI_JDataNo As Integer, ByRef PO_HikiateZaiko As List(Of gtypYukoZaiko), ByRef PO_ErrMsg As String) As Integer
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


            ' The warehouse master is LEFT JOINed, so a row with no matching M50_SOUKO entry still
            ' comes back, with SOUKO_RM as an empty string instead of NULL.
            objSQL.AppendLine("ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM ")

            objSQL.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32 ")
            objSQL.AppendLine("LEFT JOIN M50_SOUKO AS M50 ON M50.SOUKO_CD = R32.SOUKO_CD AND M50.KAISYA_CD = R32.KAISYA_CD ")
            objSQL.AppendLine("WHERE ")
            objSQL.AppendLine("R32.CDATA_NO = 0 AND")
            ' Filters to rows with CDATA_NO 0, DEN_BNR_CD '4' and the current company from
            ' FK01.gstrKaiCd; the company code has single quotes doubled so it cannot end the
            ' literal, while the Integer data number needs no quoting.
            objSQL.AppendLine("R32.DATA_NO =" & CStr(PI_JDataNo) & " AND R32.DEN_BNR_CD ='4' AND R32.KAISYA_CD ='" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            objSQL.AppendLine("ORDER BY R32.MEI_SEQ ")

            objDs = New DataSet
            objErrcls = m_Com01.ExecuteAdapter(objSQL.ToString, objDs, "")

            ' Inv returns 15 with PO_ErrMsg left empty, letting callers tell this outcome apart
            ' from the -255 failures that carry a message.
            If objErrcls = Com01Def.Com01Err.Inv Then
                intRtn = 15
                Exit Try
            End If

            If objErrcls <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "有効在庫テーブルの読み込みに失敗しました"
                Exit Try
            End If

            With objDs.Tables(0)

                For ii As Integer = 0 To objDs.Tables(0).Rows.Count - 1

                    With objDs.Tables(0).Rows(ii)

                        ' Each row calls Initialize before its fields are filled, so values from
                        ' the previous row do not carry over.
                        typRec.Initialize()

                        ' Only SOUKO_RM is wrapped in ISNULL, so a NULL in any other selected
                        ' column makes these conversions throw, which lands in the Catch and
                        ' returns -255 with the exception text.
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
                        ' JYU_SUR and JYU_JUR go into the JYU_HIKIATE_SUR and JYU_HIKIATE_JUR
                        ' fields, the only places here where column and field names differ.
                        typRec.JYU_HIKIATE_SUR = CDec(.Item("JYU_SUR"))
                        typRec.JYU_HIKIATE_JUR = CDec(.Item("JYU_JUR"))
                        typRec.SETUDAN_FL = CInt(.Item("SETUDAN_FL"))
                        typRec.JYU_HIKIATE_FL = CInt(.Item("JYU_HIKIATE_FL"))
                        typRec.CNTER = CInt(.Item("CNTER"))

                        typRec.YUKO_FL = CInt(.Item("YUKO_FL"))

                        typRec.SOUKO_RM = CStr(.Item("SOUKO_RM")).Trim

                        PO_HikiateZaiko.Add(typRec)
                    End With
                Next
            End With

            intRtn = 0

        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message ends with this class's type
            ' name and the method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)    ' 現行のスタック フレームを取得します。
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name    ' スタック情報を取得します。
        Finally
            ' Errors while disposing are swallowed so they cannot replace the result or message
            ' already set.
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

        ' -255 stays as the result unless the read completes, so every Exit Try and exception path
        ' reports failure.
        Dim intRtn As Integer = -255
        Dim objErrcls As Com01Def.Com01Err
        Dim strSQL As String
        Dim objDs As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            ' m_Joken is reset and given the same number as both ends of its data-number range, so
            ' it holds only this one number when MakeSqlRead is called; any conditions stored
            ' there earlier are lost.
            With m_Joken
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

            If objErrcls <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "受注データの読み込みに失敗しました。"
                Exit Try
            End If

            With objDs.Tables(0)
                ' Row 0 fills the header; with no rows, Rows(0) throws and the Catch returns -255
                ' with the exception message.
                SetToStructHd(.Rows(0), PO_Struct)

                ' With PI_GetHdOnly False every returned row, row 0 included, is passed to
                ' SetToStructBd together with PO_SyukkaInfo and row 0's JDATA_NO.
                If PI_GetHdOnly = False Then
                    For ii As Integer = 0 To .Rows.Count - 1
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

            ' A Nothing list is reported as -255 with a message instead of failing on Clear.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "受注データを設定するリストがNothingです"
                Exit Try
            End If

            ' The list is cleared first, so on a later failure it is left empty or holding only
            ' the orders added before the error.
            PO_DataList.Clear()

            '-- コマンド生成（検索条件を設定する）
            strSQL = MakeSqlRead(PI_GetHdOnly)

            objDs = New DataSet

            objErrcls = m_Com01.ExecuteAdapter(strSQL, objDs, "")

            If objErrcls = Com01Def.Com01Err.Inv Then
                intRtn = 15
                Exit Try
            End If

            If objErrcls <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "受注データの読み込みに失敗しました。"
                Exit Try
            End If

            With objDs.Tables(0)
                ' Grouping is by change of JDATA_NO between consecutive rows, so rows of one order
                ' must arrive adjacent. For JDATA_NO values 5, 5, 7 the header starts as 5; row 2
                ' differs, so order 5 is added and the header is reset from row 2; the final Add
                ' after the loop then appends order 7, giving two entries. Header-only reads still
                ' yield one entry per distinct run of JDATA_NO.
                SetToStructHd(.Rows(0), typRec)

                For ii As Integer = 0 To .Rows.Count - 1
                    If CInt(.Rows(ii)("JDATA_NO")) <> typRec.JDATA_NO Then
                        '-- 前の伝票データを登録
                        PO_DataList.Add(typRec)

                        '-- 新しい受注
                        SetToStructHd(.Rows(ii), typRec)
                    End If

                    If PI_GetHdOnly = False Then
                        ' Here SetToStructBd gets Nothing for the shipping list and 0 in place of
                        ' the data number, unlike GetOneDenpyo.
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

    ' Merged from 072_MiteRio/src/CLS_D06_Jyu.HeaderRows.vb, 072_MiteRio/src/CLS_D06_Jyu.InsertLines.vb, 072_MiteRio/src/CLS_D06_Jyu.UpdateLines.vb, 072_MiteRio/src/CLS_D06_Jyu.HistoryLog.vb: members that callers use and this copy lacks.
    Public Function Update_D06_JYU_HD_Cnter(PI_KaisyaCd As String, PI_JDataNo As Integer _
                                        , ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""

            '更新SQL
            Dim sqlStr As String = ""
            Dim powerSave As Integer

            '更新
            Dim err As Com01Def.Com01Err
            ' Adds one to CNTER of the header matching the data number and company, with the
            ' company code escaped by QuoteSqlText.
            sqlStr &= "UPDATE D06_JYU_HD SET "
            sqlStr &= " CNTER = (CNTER + 1) "
            sqlStr &= "WHERE "
            sqlStr &= " JDATA_NO = " & PI_JDataNo & " AND "
            sqlStr &= " KAISYA_CD = '" & QuoteSqlText(PI_KaisyaCd) & "' "
            ' powerSave receives the count RunSql reports. The checks below return -255 with a
            ' message for a lock, any other error, or a count of 0, so a data number with no
            ' header row fails with the no-data message.
            err = m_Com01.RunSql(sqlStr, powerSave)
            If err = Com01Def.Com01Err.LockErr Then
                '更新エラー:Locked
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Exit Try
            ElseIf err <> Com01Def.Com01Err.Ok Then
                '更新エラー:Err
                PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Exit Try
            ElseIf powerSave = 0 Then
                '更新・・・件数0
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Exit Try
            End If
            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

        Return rtn
    End Function
    ''' <summary>
    ''' Sets SYUKKA_ALL_FL to 0 on the header of the given data number and company, stamping
    ''' MNT_PG_ID 'D57', the terminal name, PI_MntYmd for both MNT_YMD and CHG_YMD, and the input
    ''' user; every text value passes through Com06_ForSql. Unlike Update_D06_JYU_HD_Cnter, it
    ''' leaves CNTER unchanged and returns 0 even when no row was updated.
    ''' </summary>
    Public Function Update_D06_JYU_HD_SyukkaAllFl_Mi(ByVal PI_KaisyaCd As String, _
                                                     ByVal PI_JDataNo As Integer, _
                                                     ByVal PI_MntYmd As String, _
                                                     ByRef PO_ErrMsg As String) As Integer

        '返り値初期化
        Update_D06_JYU_HD_SyukkaAllFl_Mi = -255
        Try
            'エラーメッセージをクリア
            PO_ErrMsg = ""

            '**************************************************
            'データ更新処理
            '**************************************************
            '変数宣言
            Dim SQL As New System.Text.StringBuilder
                                    'SQL
            Dim ErrNo As Integer    '関数戻り
            Dim iUpdCnt As Integer  '処理済みカウント
            '作成済SQL文削除
            SQL.Length = 0
            SQL.AppendLine("UPDATE D06_JYU_HD SET ")
            SQL.AppendLine(" SYUKKA_ALL_FL = 0, ")
            SQL.AppendLine(" MNT_PG_ID = 'D57', ")
            SQL.AppendLine(" MNT_PC_NM = '" & Com06.Com06_ForSql(gstrTanmatuName, False) & "', ")
            SQL.AppendLine(" MNT_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            SQL.AppendLine(" CHG_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            SQL.AppendLine(" INPMAN = '" & Com06.Com06_ForSql(gstrInpMan, False) & "' ")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            SQL.AppendLine(" KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' ")
            'SQL実行
            Select Case m_Com01.RunSql(SQL.ToString(), iUpdCnt)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                 "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    ' Exit Function leaves the -255 set at the top as the result.
                    Exit Function
                ' Ok falls through to the line that sets the result to 0.
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf & _
                                 "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Function
            End Select

            '返り値に正常終了をセット
            Update_D06_JYU_HD_SyukkaAllFl_Mi = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            Dim sCurMedName As String = sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sCurMedName
        End Try
    End Function
    Public Function Update_D07_JYU_BD_AllMinou _
         (ByVal PI_KaisyaCd As String, _
          ByVal PI_JDataNo As Integer, _
          ByVal PI_MntYmd As String, _
          ByRef PO_ErrMsg As String) As Integer
        '************************************************************************************************
        '* 機能　:全ての行を未納にする処理
        '* 引数　:
        '*         I/ PI_KaisyaCd      会社コード
        '*         I/ PI_JDataNo       データNo
        '*         I/ PI_MntYmd        メンテ日付
        '*         O/ PO_ErrMsg(ref)   エラーメッセージ
        '* 戻値　: 0=正常 <>0=異常
        '************************************************************************************************
        Dim objCom As Com01Def.Com01Err     'Com01Err定義値
        Dim iRetUpdate As Integer           '更新結果

        ' Stays at FUNCTION_UNDEF_ERR_CODE unless RunSql returns Ok, so Exit Try and exceptions
        ' report failure.
        Update_D07_JYU_BD_AllMinou = Com01Def.FUNCTION_UNDEF_ERR_CODE
        Dim SQL As New StringBuilder

        Try
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------
            '受注データボディTBL の出荷フラグを未納にする
            '-----------------------------------------------------------------------
            SQL.Length = 0
            ' One statement sets SYUKKA_FL to 0 on every body row of the order, adds one to each
            ' row's CNTER and stamps FK01.FORMID_D57 with the maintenance fields. An order with no
            ' body rows still returns FUNCTION_NORMAL_CODE.
            SQL.AppendLine("UPDATE D07_JYU_BD SET ")
            SQL.AppendLine(" SYUKKA_FL = 0, ")
            SQL.AppendLine(" MNT_PG_ID = '" & FK01.FORMID_D57 & "', ")
            SQL.AppendLine(" MNT_PC_NM = '" & gstrTanmatuName & "', ")
            SQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            SQL.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            SQL.AppendLine(" INPMAN = '" & FK01.gstrInpMan & "', ")
            SQL.AppendLine(" CNTER = (CNTER + 1) ")

            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            SQL.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            objCom = m_Com01.RunSql(SQL.ToString, iRetUpdate)
            Select Case objCom
                Case Com01Err.Ok
                Case Com01Err.LockErr
                    '他で処理中のためDB登録不可 
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf
                    PO_ErrMsg = PO_ErrMsg _
                              & "(受注データボディ　データNo[" _
                              & PI_JDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注データボディの更新に失敗しました。" & vbCrLf
                    PO_ErrMsg = PO_ErrMsg _
                              & "(受注データボディ　データNo[" _
                              & PI_JDataNo & "])"
                    Exit Try
            End Select


            Update_D07_JYU_BD_AllMinou = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim currentMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.GetMethod().ReflectedType.ToString & vbCrLf & currentMethod.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' Initialize should be called before use, since a structure set to Nothing leaves its String
    ''' fields Nothing rather than empty.
    ''' </summary>
    Public Structure gtypJyuBd2
        Dim ExistLine As Boolean

        Dim KAZEI_CD As String
        Dim KAZEI_RM As String
        Dim ZEIRIT As Integer
        Dim TANKA As Decimal
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal
        Dim GENTANKA As Decimal
        Dim GENKA As Decimal
        Dim GEN_ZEIOFF As Decimal
        Dim GEN_ZEI As Decimal

        Dim CNTER As Integer

        Dim KousinSiji As enmKouSiji

        Public Sub Initialize()

            ExistLine = False

            KAZEI_CD = ""
            KAZEI_RM = ""
            ZEIRIT = 0
            TANKA = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0

            ' CNTER starts at -1 rather than 0 and KousinSiji at Skip, so a freshly initialized
            ' line cannot be mistaken for one holding a counter of 0.
            CNTER = CLng(-1)

            KousinSiji = enmKouSiji.Skip

        End Sub
    End Structure
    ''' <summary>
    ''' Returns an empty string for Nothing, otherwise the value's text with each single quote
    ''' doubled, so a'b becomes a''b and can sit inside a SQL string literal.
    ''' </summary>
    Private Shared Function QuoteSqlText(value As Object) As String
        If value Is Nothing Then Return ""
        Return CStr(value).Replace("'", "''")
    End Function
End Class
