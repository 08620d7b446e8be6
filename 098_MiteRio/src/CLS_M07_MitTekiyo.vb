Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' 見積摘要マスタ（M07_MIT_TEKIYO）の読み書き。M21 補助分類登録の画面 FRM_M21_001 が使う。
''' 全ての文は会社コード gstrKaiCd で絞る。戻り値は 0:正常、15:該当なし、負:エラー（PO_ErrMsg に理由）。
''' </summary>
Public Class CLS_M07_MitTekiyo

#Region "定数定義"
    ''' <summary>
    ''' C_CLASS_NAME is added to every exception message by FncErrMsg, so a failure can be traced to
    ''' this class even where method names repeat across classes.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_M07_MitTekiyo"
#End Region

#Region "メンバー変数宣言"
    ''' <summary>
    ''' Every read and write goes through this one Com01 instance, so statements run inside whatever
    ''' transaction it holds at the time; FncExec opens and closes one only when asked to.
    ''' </summary>
    Public m_Com01 As Com01
#End Region

#Region "構造体定義"
    ''' <summary>見積摘要マスタ（M07_MIT_TEKIYO）の1件分</summary>
    Public Structure gtypMitTeki
        Dim CD As String            '見積摘要コード
        Dim NM As String            '見積摘要
        Dim DEF_SET As FKDef.genmMitTekiDefSet  '初期表示
        Dim TRK_YMD As String       '登録日
        Dim MNT_YMD As String       '更新日
        Dim INPMAN As String        '入力者
        Dim INPMAN_RM As String     '入力者名
        Dim CNTER As Integer        '更新カウンタ
        Dim KousinSiji As MstDef.defKousin  '更新指示

        Public Sub Initialize()
            CD = ""
            NM = ""
            DEF_SET = FKDef.genmMitTekiDefSet.None
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            INPMAN_RM = ""
            ' -1 marks a struct not filled from the table, because rows written here start at 0
            ' and only go up; FncUpdate with an unread struct therefore matches no row and returns
            ' -115.
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure
#End Region

#Region "コンストラクタ"
    Public Sub New(ByRef PI_Com01 As Com01)
        MyBase.New()
        ' The constructor fails here rather than at the first query, because every method uses
        ' m_Com01 without checking it.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M07_MitTekiyo初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub
#End Region

#Region "見積摘要マスタ読み込み"
    ''' <summary>見積摘要マスタの全件をリストに読み込む</summary>
    Public Function GetMitTekiyo(ByRef PO_DataList As List(Of gtypMitTeki), ByRef PO_ErrMsg As String) As Integer
        Dim lds As New DataSet
        Dim PO_Data As New gtypMitTeki

        GetMitTekiyo = -255
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "見積摘要データを設定するリストがNothingです"
                Exit Try
            End If
            ' The list is cleared before the read, so on a non-zero result the caller sees an
            ' empty list, or a partly filled one if a later row fails to convert.
            PO_DataList.Clear()

            ' This calls the DataSet overload, which is chosen by argument type and is not
            ' recursion, with an empty table name; its 15 or negative result is passed through
            ' unchanged.
            GetMitTekiyo = GetMitTekiyo(lds, "", PO_ErrMsg)
            If GetMitTekiyo <> Com01Def.ERR_NORMAL Then Exit Try

            For Each currentRow As DataRow In lds.Tables(0).Rows
                Call SetToStruct(currentRow, PO_Data)
                PO_DataList.Add(PO_Data)
            Next

        Catch ex As Exception
            ' The reset is needed because the return value is already ERR_NORMAL when a row
            ' conversion throws inside the loop.
            GetMitTekiyo = -255
            PO_ErrMsg = FncErrMsg(ex)
        Finally
            lds.Dispose()
        End Try
    End Function

    ''' <summary>見積摘要マスタの全件をデータセットに読み込む</summary>
    Public Function GetMitTekiyo(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim lcom01err As Com01Def.Com01Err

        GetMitTekiyo = -255
        Try
            PO_ErrMsg = ""
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "見積摘要データを設定するDataSetがNothingです"
                Exit Try
            End If

            ' Passing Nothing binds only @KAISYA_CD, which matches the query text built without
            ' the code condition.
            lcom01err = m_Com01.ExecuteAdapter(FncMakeSqlRead(False), PO_Ds, PI_TableNm, FncKeyParams(Nothing).ToArray())
            ' Codes below Ok are tested first, then Inv is reported as 15, the not-found result;
            ' otherwise the DataSet is left filled for the caller.
            If lcom01err < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "見積摘要マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf lcom01err = Com01Def.Com01Err.Inv Then
                GetMitTekiyo = 15
                Exit Try
            End If

            GetMitTekiyo = Com01Def.ERR_NORMAL

        Catch ex As Exception
            PO_ErrMsg = FncErrMsg(ex)
        End Try
    End Function

    ''' <summary>指定コードの見積摘要を構造体で返す（0:あり、15:なし）</summary>
    Public Function GetOneMitTeki(ByVal PI_Cd As String, ByRef PO_Data As gtypMitTeki, ByRef PO_ErrMsg As String) As Integer
        Dim lcom01err As Com01Def.Com01Err
        Dim lds As New DataSet

        GetOneMitTeki = -255
        Try
            PO_ErrMsg = ""
            ' The struct is initialized first so that on not-found or failure the caller holds a
            ' blank struct with CNTER -1, not values left from an earlier call.
            PO_Data.Initialize()

            lcom01err = m_Com01.ExecuteAdapter(FncMakeSqlRead(True), lds, "", FncKeyParams(PI_Cd).ToArray())
            If lcom01err < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "見積摘要マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf lcom01err = Com01Def.Com01Err.Inv OrElse lds.Tables(0).Rows.Count = 0 Then
                GetOneMitTeki = 15
                Exit Try
            End If

            Call SetToStruct(lds.Tables(0).Rows(0), PO_Data)
            GetOneMitTeki = Com01Def.ERR_NORMAL

        Catch ex As Exception
            PO_ErrMsg = FncErrMsg(ex)
        Finally
            lds.Dispose()
        End Try
    End Function

    Private Function FncMakeSqlRead(ByVal PI_One As Boolean) As String
        Dim strRtn As String
        strRtn = "SELECT "
        ' DEF_SET values 1, 2 and 3 get display labels in DEF_SET_NM and any other value gets an
        ' empty one; SetToStruct ignores this column, so it reaches only callers of the DataSet
        ' overload.
        strRtn &= " MTK.DEF_SET, CASE MTK.DEF_SET WHEN 1 THEN N'納入期限' WHEN 2 THEN N'支払条件' WHEN 3 THEN N'有効期限' ELSE N'' END AS DEF_SET_NM,  MTK.MITTEKI_CD, MTK.MITTEKI_NM, MTK.TRK_YMD, MTK.MNT_YMD, MTK.INPMAN, MTK.CNTER, "
        strRtn &= " IsNull(TNT.TAN_RM, '') AS INPMAN_RM "
        strRtn &= "FROM M07_MIT_TEKIYO AS MTK "
        ' The LEFT JOIN keeps rows whose INPMAN has no staff entry for the same company, and
        ' IsNull turns that missing name into an empty string so SetToStruct's CStr does not meet
        ' DBNull.
        strRtn &= "LEFT JOIN M29_TANTO AS TNT ON TNT.TAN_CD = MTK.INPMAN AND TNT.KAISYA_CD = MTK.KAISYA_CD "
        strRtn &= "WHERE MTK.KAISYA_CD = @KAISYA_CD "
        If PI_One Then strRtn &= "AND MTK.MITTEKI_CD = @CD "
        strRtn &= "ORDER BY MTK.MITTEKI_CD ASC "
        Return strRtn
    End Function

    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypMitTeki)
        PO_Struct.Initialize()
        With PI_DataRow
            PO_Struct.CD = CStr(.Item("MITTEKI_CD"))
            PO_Struct.NM = CStr(.Item("MITTEKI_NM"))
            PO_Struct.DEF_SET = CType(CInt(.Item("DEF_SET")), FKDef.genmMitTekiDefSet)
            ' Invariant culture keeps the slashes and colons literal, so the stored string has the
            ' same shape whatever the machine's locale is.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))
            PO_Struct.INPMAN_RM = CStr(.Item("INPMAN_RM"))
            PO_Struct.CNTER = CInt(.Item("CNTER"))
        End With
    End Sub
#End Region

#Region "レコードの挿入・更新・削除"
    ''' <summary>見積摘要マスタの追加</summary>
    Public Function FncInsert(ByRef PI_Data As gtypMitTeki, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        Dim prm As List(Of SqlParameter)

        ' TRK_YMD and MNT_YMD come from the server clock and CNTER starts at 0; the struct's own
        ' date and counter fields are never sent.
        strSQL = "INSERT INTO M07_MIT_TEKIYO (KAISYA_CD, DEF_SET, MITTEKI_CD, MITTEKI_NM, TRK_YMD, MNT_YMD, INPMAN, CNTER) "
        strSQL &= "VALUES (@KAISYA_CD, @DEF_SET, @CD, @NM, GETDATE(), GETDATE(), @INPMAN, 0) "
        prm = FncDataParams(PI_Data)
        Return FncExec(strSQL, prm, PI_CanCommit, PI_Data.CD, False, PO_ErrMsg)
    End Function

    ''' <summary>見積摘要マスタの更新（読み込み時の更新カウンタが変わっていれば更新しない）</summary>
    Public Function FncUpdate(ByRef PI_Data As gtypMitTeki, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        Dim prm As List(Of SqlParameter)

        ' CNTER rises in the same statement, so each successful update makes every copy read at
        ' the old value stale. For example, two screens read 3; the first sets it to 4, and the
        ' second's WHERE CNTER = 3 then matches nothing, which FncExec reports as -115.
        strSQL = "UPDATE M07_MIT_TEKIYO SET MITTEKI_NM = @NM, DEF_SET = @DEF_SET, MNT_YMD = GETDATE(), INPMAN = @INPMAN, CNTER = CNTER + 1 "
        strSQL &= "WHERE KAISYA_CD = @KAISYA_CD AND MITTEKI_CD = @CD AND CNTER = @CNTER "
        prm = FncDataParams(PI_Data)
        prm.Add(New SqlParameter("@CNTER", PI_Data.CNTER))
        Return FncExec(strSQL, prm, PI_CanCommit, PI_Data.CD, True, PO_ErrMsg)
    End Function

    ''' <summary>見積摘要マスタの削除</summary>
    Public Function FncDelete(ByVal PI_Cd As String, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        ' PI_NeedRow is False here, so deleting a code that is already gone still returns
        ' ERR_NORMAL.
        strSQL = "DELETE FROM M07_MIT_TEKIYO WHERE KAISYA_CD = @KAISYA_CD AND MITTEKI_CD = @CD "
        Return FncExec(strSQL, FncKeyParams(PI_Cd), PI_CanCommit, PI_Cd, False, PO_ErrMsg)
    End Function

    Private Function FncKeyParams(ByVal PI_Cd As String) As List(Of SqlParameter)
        Dim prm As New List(Of SqlParameter)
        prm.Add(New SqlParameter("@KAISYA_CD", gstrKaiCd))
        If PI_Cd IsNot Nothing Then prm.Add(New SqlParameter("@CD", PI_Cd))
        Return prm
    End Function

    Private Function FncDataParams(ByRef PI_Data As gtypMitTeki) As List(Of SqlParameter)
        Dim prm As List(Of SqlParameter) = FncKeyParams(PI_Data.CD)
        prm.Add(New SqlParameter("@NM", PI_Data.NM))
        prm.Add(New SqlParameter("@INPMAN", If(PI_Data.INPMAN, "")))
        prm.Add(New SqlParameter("@DEF_SET", CInt(PI_Data.DEF_SET)))
        Return prm
    End Function

    ''' <summary>1文を実行する。PI_NeedRow が True で対象行が無ければ他端末更新として -115 を返す。</summary>
    Private Function FncExec(ByVal PI_Sql As String, ByVal PI_Prm As List(Of SqlParameter), ByVal PI_CanCommit As Boolean,
                             ByVal PI_Cd As String, ByVal PI_NeedRow As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim lcom01err As Com01Def.Com01Err
        Dim lblnCom As Boolean = False
        Dim lintCnt As Integer = 0
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""
            ' When PI_CanCommit is False, the caller owns the transaction and this method neither
            ' commits nor rolls back.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                ' This flag is set only after BeginTrans succeeds, so Finally never rolls back a
                ' transaction this call did not open.
                lblnCom = True
            End If

            lcom01err = m_Com01.RunSql(PI_Sql, lintCnt, PI_Prm.ToArray())
            ' The specific codes are tested before the general check for values below Ok, so key
            ' and lock conflicts get their own messages and return -100 or -115; other failures
            ' keep -255.
            If lcom01err = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                rtn = -100
            ElseIf lcom01err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、処理ができませんでした。"
                rtn = -115
            ElseIf lcom01err < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "見積摘要マスタの更新に失敗しました。"
            ElseIf PI_NeedRow AndAlso lintCnt = 0 Then
                PO_ErrMsg = "他の端末で更新または削除されたため、更新できませんでした。"
                rtn = -115
            Else
                rtn = Com01Def.ERR_NORMAL
            End If
            If rtn <> Com01Def.ERR_NORMAL Then
                PO_ErrMsg &= "(見積摘要マスタ　コード[" & PI_Cd & "])"
                Exit Try
            End If

            If PI_CanCommit Then
                m_Com01.Commit()
                ' The flag is cleared after Commit so that Finally does not also roll back; on any
                ' early exit or exception it stays True and the opened transaction is rolled back.
                lblnCom = False
            End If

        Catch ex As Exception
            rtn = -255
            PO_ErrMsg = FncErrMsg(ex)
        Finally
            If lblnCom Then m_Com01.RollBack()
        End Try
        Return rtn
    End Function

    Private Function FncErrMsg(ByVal ex As Exception) As String
        ' Frame 1 is the method that called FncErrMsg, the one whose Catch is reporting, so its
        ' name follows the class name in the message.
        Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(1)
        Return ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & stFrame.GetMethod.Name
    End Function
#End Region

End Class
