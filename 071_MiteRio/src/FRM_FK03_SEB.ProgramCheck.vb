' Decides whether a target program may be started, and looks up that program's window handle.
' CheckHyojiPG repeatedly asks FK01_FncCheckHyojiPG whether the target is already displayed. While
' the status is 15, it brings that window to the front and waits for the user to close it. It
' returns 0 once a check reports 0. ReadPgHandle queries C14_ACTIVE_PG for the target's window
' handle row for the current terminal and company. Both functions start at -255, so any early exit
' or exception counts as failure, with the reason left in PO_ErrMsg.
Option Explicit On

Imports FarPoint.Win
Imports Microsoft.VisualBasic

Partial Public Class FRM_FK03_SEB
    Inherits System.Windows.Forms.Form

    '--- 表示PGチェック
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String _
                                , ByVal PI_TargetPgNm As String _
                                , ByVal PI_SyoriNm As String _
                                , ByRef PO_ErrMsg As String) As Integer


        Dim IntStsCheckHyoji As Integer
        Dim lngActHwnd As IntPtr

        ' Only reaching the end of the loop sets 0; Cancel, a failed bring-to-front, any other
        ' status or an exception all leave -255.
        CheckHyojiPG = -255

        Try

            PO_ErrMsg = ""

            ' The loop repeats only while the status is 15 and the user clicks OK. For example,
            ' the user closes the shown screen and clicks OK, the next check returns 0, and the
            ' function returns 0.
            Do
                IntStsCheckHyoji = FK01_FncCheckHyojiPG(PI_TargetPgId, lngActHwnd, PO_ErrMsg)

                Select Case IntStsCheckHyoji
                    Case 0
                        Exit Do

                    Case 15
                        '最前面にする
                        If FK01_FncToTopGamen(lngActHwnd, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If
                        '既に表示中のPGが最大化されている場合でも_
                        ' 親画面が裏に隠れている場合が有るので、
                        ' 確認メッセージを表示し、表示中のPGをアクティブにするように促す。

                        If MessageBox.Show(PI_TargetPgNm + "画面は表示中です。" + PI_TargetPgNm + "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf & PI_SyoriNm + "をしない場合は「キャンセル」をクリックしてください", C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) _
                                = DialogResult.Cancel Then
                            Exit Function
                        End If

                    Case Else
                        Exit Function
                End Select

            Loop
            CheckHyojiPG = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            ' Frame 0 is this method, so the message names the class and method where the error
            ' was caught.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
        Exit Function


    End Function

    '------------------------------------------------------------------------------------------
    Private Function ReadPgHandle(ByVal PI_PgId As String _
                               , ByRef PO_ErrMsg As String) As Integer

        Dim udtErr As Com01Def.Com01Err
        Dim strSqlWrk As String
        Dim dsData As DataSet = Nothing

        ReadPgHandle = -255

        Try
            PO_ErrMsg = ""

            PI_PgId = Trim(PI_PgId)
            ' The id is trimmed first, so an id made only of spaces is rejected too, returning
            ' -255.
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。" 'メッセージデータID：1
                Exit Function
            End If
            '該当PGの画面ハンドルを取得する。
            strSqlWrk = ""
            strSqlWrk = strSqlWrk & "SELECT HWND "
            strSqlWrk = strSqlWrk & "FROM C14_ACTIVE_PG "
            strSqlWrk = strSqlWrk & "WHERE "
            '.起動日は毎回セットされているので条件指定する必要はない
            strSqlWrk = strSqlWrk & " HWND <> 0 AND "
            ' Single quotes are doubled so each value stays inside its SQL string literal.
            strSqlWrk = strSqlWrk & " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSqlWrk = strSqlWrk & " TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSqlWrk = strSqlWrk & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "
            dsData = New DataSet
            udtErr = gcnnMain.ExecuteAdapter(strSqlWrk, dsData, "")
            If udtErr <> 0 Then
                ' Com01Err.Inv is returned as 15 with an empty message, unlike any other read
                ' error, which returns -255 with a message.
                If udtErr = Com01Def.Com01Err.Inv Then
                    ReadPgHandle = 15
                Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                End If
                Exit Function
            End If

            ReadPgHandle = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            Try
                ' Disposal errors are swallowed so they cannot replace the result or message
                ' already set.
                If dsData Is Nothing = False Then
                    dsData.Dispose()
                    dsData = Nothing
                End If

            Catch ex As Exception
            End Try
        End Try

        Exit Function

    End Function

End Class
