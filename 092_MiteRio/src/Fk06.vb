' Deletes the current terminal's rows from a named work table and defines two colour constants;
' failures come back through the return code and PO_ErrMsg.
Option Strict On

Imports System.Runtime.InteropServices

Public Module Fk06

    Private Const C_MODULE_NAME As String = "MDL_FK06"
    Public Const GC_COLOR_SYUK_KEI As Long = &HC0C0C0
    Public Const GC_COLOR_SYUK As Long = &HE0E0E0

    '-------------------------------------------------------------------------------
    '　機能：ワークテーブルをクリアする
    'PINP
    ' PI_TblNm      :   テーブル名
    'POUT
    ' PO_ErrMsg     :   エラーメッセージ
    '  戻り値       : 0:正常終了、0以外:失敗
    '-------------------------------------------------------------------------------
    Public Function FK06_ClearWkTbl(ByVal PI_TblNm As String, _
                                    ByRef PO_ErrMsg As String _
                                    ) As Integer

        Const Const_Func As String = "FK06_ClearWkTbl"

        Dim intRtn As Integer = -255

        Try
            Dim strSql As String

            ' Removes only rows whose TANID equals gstrTanmatu, so other terminals' rows in the
            ' same work table stay. PI_TblNm goes into the SQL as given, so the table has to have
            ' a TANID column.
            strSql = "DELETE FROM " & PI_TblNm & _
                     " WHERE TANID = '" & gstrTanmatu & "'"

            ' Any nonzero RunSql result counts as failure, and the table name is added to the
            ' message.
            If gcnnMain.RunSql(strSql, 0) <> 0 Then
                PO_ErrMsg = "ワークテーブルのクリアに失敗しました。" & vbCrLf & _
                            "（" & PI_TblNm & "）"
                Return intRtn
            End If

            intRtn = 0
        Catch ex As Exception
            ' The message ends with the current method's signature from stack frame 0.
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ToString
        End Try

        Return intRtn

    End Function
End Module
