Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' 販売年度(C02_HANB_NDO)クラス
''' </summary>
Public Class CLS_C02_HanbNdo

    ''' <summary>
    ''' Every query and transaction call in this class goes through this object, which only the
    ''' constructor sets.
    ''' </summary>
    Public m_Com01 As Com01

    ''' <summary>
    ''' 販売年度 1行分
    ''' </summary>
    Public Structure gtypHanbNdo
        ''' <summary>
        ''' Together with the company code this identifies a row: FncDelete matches on both, and
        ''' FncInsert reports a primary-key error as an already registered settlement date.
        ''' </summary>
        Public SETL_YMD As String       '決算年月日
        Public KISU As Integer          '期数
        Public FROM_YMD As String       '西暦自年月日
        Public TO_YMD As String         '西暦至年月日
        ''' <summary>
        ''' The twelve closing dates are separate members, so GetHanbNdo maps them one by one,
        ''' FncInsert copies them into an array to loop over, and FRM_M02_004 fills them from its
        ''' mon(0) to mon(11).
        ''' </summary>
        Public MON_SIMYMD_1 As String   '月次締切日 1～12月目
        Public MON_SIMYMD_2 As String
        Public MON_SIMYMD_3 As String
        Public MON_SIMYMD_4 As String
        Public MON_SIMYMD_5 As String
        Public MON_SIMYMD_6 As String
        Public MON_SIMYMD_7 As String
        Public MON_SIMYMD_8 As String
        Public MON_SIMYMD_9 As String
        Public MON_SIMYMD_10 As String
        Public MON_SIMYMD_11 As String
        Public MON_SIMYMD_12 As String
        ''' <summary>
        ''' GetHanbNdo reads this value from the table, but FncInsert ignores it and always writes
        ''' 0.
        ''' </summary>
        Public CNTER As Integer         '更新カウンタ
        ''' <summary>
        ''' String fields of a new structure start as Nothing, so this sets them to empty strings
        ''' and the counters to zero.
        ''' </summary>
        Public Sub Initialize()
            SETL_YMD = "" : KISU = 0 : FROM_YMD = "" : TO_YMD = ""
            MON_SIMYMD_1 = "" : MON_SIMYMD_2 = "" : MON_SIMYMD_3 = "" : MON_SIMYMD_4 = ""
            MON_SIMYMD_5 = "" : MON_SIMYMD_6 = "" : MON_SIMYMD_7 = "" : MON_SIMYMD_8 = ""
            MON_SIMYMD_9 = "" : MON_SIMYMD_10 = "" : MON_SIMYMD_11 = "" : MON_SIMYMD_12 = ""
            CNTER = 0
        End Sub
    End Structure

    ''' <summary>
    ''' The helper is only stored here and never reassigned.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>
    ''' 会社の販売年度を決算年月日順に取得
    ''' </summary>
    ''' <returns>正常=0 エラー=-255</returns>
    Public Function GetHanbNdo(ByRef PO_List As List(Of gtypHanbNdo), ByRef PO_ErrMsg As String, ByVal PI_KaisyaCd As String) As Integer
        Dim ds As New DataSet
        Dim sql As String
        PO_ErrMsg = ""
        Try
            ' ORDER BY with no direction sorts ascending, so the list comes back with the earliest
            ' settlement date first.
            sql = "SELECT * FROM C02_HANB_NDO WHERE KAISYA_CD = @KAISYA_CD ORDER BY SETL_YMD"
            Dim ret As Com01Def.Com01Err = m_Com01.ExecuteAdapter(sql, ds, "C02_HANB_NDO", {New SqlParameter("@KAISYA_CD", PI_KaisyaCd)})
            ' Both Ok and Inv go on to read the table; any other result returns -255 and leaves
            ' PO_List as the caller passed it.
            If ret <> Com01Def.Com01Err.Ok And ret <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "販売年度の取得に失敗しました"
                Return -255
            End If
            ' A new list replaces the caller's only after the query succeeds, so an exception
            ' inside the loop returns -255 with a partly filled list.
            PO_List = New List(Of gtypHanbNdo)
            For Each r As DataRow In ds.Tables("C02_HANB_NDO").Rows
                Dim t As New gtypHanbNdo
                ' CStr and CInt throw on a DBNull column value; the Catch then returns -255 with
                ' the exception's message.
                t.SETL_YMD = CStr(r("SETL_YMD")) : t.KISU = CInt(r("KISU"))
                t.FROM_YMD = CStr(r("FROM_YMD")) : t.TO_YMD = CStr(r("TO_YMD"))
                t.MON_SIMYMD_1 = CStr(r("MON_SIMYMD_1")) : t.MON_SIMYMD_2 = CStr(r("MON_SIMYMD_2"))
                t.MON_SIMYMD_3 = CStr(r("MON_SIMYMD_3")) : t.MON_SIMYMD_4 = CStr(r("MON_SIMYMD_4"))
                t.MON_SIMYMD_5 = CStr(r("MON_SIMYMD_5")) : t.MON_SIMYMD_6 = CStr(r("MON_SIMYMD_6"))
                t.MON_SIMYMD_7 = CStr(r("MON_SIMYMD_7")) : t.MON_SIMYMD_8 = CStr(r("MON_SIMYMD_8"))
                t.MON_SIMYMD_9 = CStr(r("MON_SIMYMD_9")) : t.MON_SIMYMD_10 = CStr(r("MON_SIMYMD_10"))
                t.MON_SIMYMD_11 = CStr(r("MON_SIMYMD_11")) : t.MON_SIMYMD_12 = CStr(r("MON_SIMYMD_12"))
                t.CNTER = CInt(r("CNTER"))
                PO_List.Add(t)
            Next
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 販売年度の追加
    ''' </summary>
    ''' <param name="PI_Trans">True=このメソッド内でトランザクションを張る</param>
    ''' <returns>正常=0 キー重複=-1 エラー=-255</returns>
    Public Function FncInsert(ByVal PI_Hanb As gtypHanbNdo, ByVal PI_Trans As Boolean, ByRef PO_ErrMsg As String, ByVal PI_KaisyaCd As String) As Integer
        Dim sql As String
        Dim cnt As Integer
        PO_ErrMsg = ""
        Try
            sql = "INSERT INTO C02_HANB_NDO (KAISYA_CD, SETL_YMD, KISU, FROM_YMD, TO_YMD"
            ' Columns are appended as MON_SIMYMD_1 to MON_SIMYMD_12. The loop at the VALUES list
            ' appends the parameters in the same order, so each value lands in its column.
            For i As Integer = 1 To 12 : sql &= ", MON_SIMYMD_" & i : Next
            sql &= ", TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES (@KAISYA_CD, @SETL_YMD, @KISU, @FROM_YMD, @TO_YMD"
            For i As Integer = 1 To 12 : sql &= ", @MON_SIMYMD_" & i : Next
            ' The server sets both TRK_YMD and MNT_YMD with GETDATE(), and CNTER starts at 0 for
            ' every new row.
            sql &= ", GETDATE(), GETDATE(), @INPMAN, 0)"
            ' If(gstrInpMan, "") replaces Nothing with an empty string, so @INPMAN always has a
            ' value.
            Dim ps As New List(Of SqlParameter) From {
                New SqlParameter("@KAISYA_CD", PI_KaisyaCd), New SqlParameter("@SETL_YMD", PI_Hanb.SETL_YMD),
                New SqlParameter("@KISU", PI_Hanb.KISU), New SqlParameter("@FROM_YMD", PI_Hanb.FROM_YMD),
                New SqlParameter("@TO_YMD", PI_Hanb.TO_YMD), New SqlParameter("@INPMAN", If(gstrInpMan, ""))}
            Dim mon() As String = {PI_Hanb.MON_SIMYMD_1, PI_Hanb.MON_SIMYMD_2, PI_Hanb.MON_SIMYMD_3, PI_Hanb.MON_SIMYMD_4,
                                   PI_Hanb.MON_SIMYMD_5, PI_Hanb.MON_SIMYMD_6, PI_Hanb.MON_SIMYMD_7, PI_Hanb.MON_SIMYMD_8,
                                   PI_Hanb.MON_SIMYMD_9, PI_Hanb.MON_SIMYMD_10, PI_Hanb.MON_SIMYMD_11, PI_Hanb.MON_SIMYMD_12}
            ' Index i maps to parameter number i + 1, e.g. mon(0) becomes @MON_SIMYMD_1 and
            ' mon(11) becomes @MON_SIMYMD_12. A Nothing month is sent as "".
            For i As Integer = 0 To 11 : ps.Add(New SqlParameter("@MON_SIMYMD_" & (i + 1), If(mon(i), ""))) : Next

            ' When PI_Trans is False, this method neither begins, commits nor rolls back a
            ' transaction, so the caller decides the outcome.
            If PI_Trans Then m_Com01.BeginTrans()
            Dim ret As Com01Def.Com01Err = m_Com01.RunSql(sql, cnt, ps.ToArray)
            If ret <> Com01Def.Com01Err.Ok Then
                If PI_Trans Then m_Com01.RollBack()
                ' The rollback has already run, so a duplicate key returns -1 with nothing
                ' written.
                If ret = Com01Def.Com01Err.PrKeyErr Then
                    PO_ErrMsg = "この決算年月日は既に登録されています"
                    Return -1
                End If
                PO_ErrMsg = "販売年度の追加に失敗しました"
                Return -255
            End If
            If PI_Trans Then m_Com01.Commit()
            Return 0
        Catch ex As Exception
            If PI_Trans Then m_Com01.RollBack()
            PO_ErrMsg = ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 販売年度の削除
    ''' </summary>
    ''' <returns>正常=0 該当なし=-1 エラー=-255</returns>
    Public Function FncDelete(ByVal PI_SetlYmd As String, ByVal PI_Trans As Boolean, ByRef PO_ErrMsg As String, ByVal PI_KaisyaCd As String) As Integer
        Dim cnt As Integer
        PO_ErrMsg = ""
        Try
            If PI_Trans Then m_Com01.BeginTrans()
            ' Both the company code and the settlement date must match, so only that company's row
            ' for that date is removed.
            Dim ret As Com01Def.Com01Err = m_Com01.RunSql("DELETE FROM C02_HANB_NDO WHERE KAISYA_CD = @KAISYA_CD AND SETL_YMD = @SETL_YMD", cnt,
                                                          {New SqlParameter("@KAISYA_CD", PI_KaisyaCd), New SqlParameter("@SETL_YMD", PI_SetlYmd)})
            If ret <> Com01Def.Com01Err.Ok Then
                If PI_Trans Then m_Com01.RollBack()
                PO_ErrMsg = "販売年度の削除に失敗しました"
                Return -255
            End If
            ' Deleting a row that does not exist is reported as -1 after rolling back, not as
            ' success.
            If cnt = 0 Then
                If PI_Trans Then m_Com01.RollBack()
                PO_ErrMsg = "削除する販売年度がありません"
                Return -1
            End If
            If PI_Trans Then m_Com01.Commit()
            Return 0
        Catch ex As Exception
            If PI_Trans Then m_Com01.RollBack()
            PO_ErrMsg = ex.Message
            Return -255
        End Try
    End Function

End Class
