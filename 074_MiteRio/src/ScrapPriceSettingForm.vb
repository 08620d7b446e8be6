''' <summary>
''' Dialog that reads and edits one stored setting: UNYO_VAL of the C15_UNYO row keyed
''' SCRAP_JUR_GENTANKA for the current company code. The constructor loads the value into
''' m_ScrapTanka, and the Load handler copies it into txtScrapGentanka. OK writes the edited value
''' back with an UPDATE and closes with DialogResult.OK. Cancel closes with DialogResult.Cancel and
''' writes nothing.
''' </summary>
Public Class ScrapPriceSettingForm

    Private Const C_GAMEN_NAME = "加工入力－ｽｸﾗｯﾌﾟ単価初期値設定"

    ''' <summary>
    ''' Holds the value as text between the constructor and Load. It stays "0" when the read fails
    ''' or yields no usable value, so the Decimal conversion in Load always receives a numeric
    ''' string.
    ''' </summary>
    Private m_ScrapTanka As String = "0"

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        Dim strErrMsg As String = ""
        Dim ds As DataSet = Nothing

        Try

            ' 既定値を設定してください。
            InitializeComponent()

            With txtScrapGentanka
                .orgMinValue = -999999999
                .orgMaxValue = 999999999
                .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
                .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            End With

            'ｽｸﾗｯﾌﾟ単価を取得(初期値)
            ds = New DataSet
            ' Single quotes in the company code are doubled so the SQL literal stays closed. A
            ' negative result counts as failure, and Exit Sub still runs Finally, which disposes
            ' ds and shows the message.
            If (gcnnMain.ExecuteAdapter("SELECT UNYO_VAL FROM C15_UNYO " & _
                                        "WHERE UNYO_KEY='" & "SCRAP_JUR_GENTANKA" & "' AND KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'", ds, "") < 0) Then
                strErrMsg = "ｽｸﾗｯﾌﾟ単価の初期値取得に失敗しました"
                Exit Sub
            End If

            ' No row, or a DBNull value, leaves the default "0" in place.
            If ds.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(ds.Tables(0).Rows(0).Item("UNYO_VAL")) Then
                m_ScrapTanka = CType(ds.Tables(0).Rows(0).Item("UNYO_VAL"), String)
            End If

            ' Blank or non-numeric text falls back to "0". For example, "abc" or "  " become "0",
            ' while "1500" is kept.
            If m_ScrapTanka.Trim() <> "" Then
                If Not IsNumeric(m_ScrapTanka) Then
                    m_ScrapTanka = "0"
                End If
            Else
                m_ScrapTanka = "0"
            End If

        Catch ex As Exception
            '-----------------------------
            '例外が発生時の処理
            '-----------------------------
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & objFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf _
                        & objFrame.GetMethod().Name '呼び出し元のメソッド名


        Finally
            If Not ds Is Nothing Then
                Try
                    ds.Dispose()
                    ds = Nothing
                Catch ex As Exception
                End Try
            End If

            If strErrMsg <> "" Then
                Me.Show() '引数が変われば表示されるのでShow()しておく
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub FRM_D65_004_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The constructor has left m_ScrapTanka as a string that IsNumeric accepted, or "0".
        txtScrapGentanka.Value = CType(m_ScrapTanka, Decimal)

        Me.ActiveControl = txtScrapGentanka

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim strErrMsg As String = ""
        Dim objPrevFocus As System.Windows.Forms.Control = Nothing

        Try

            Dim intCnt As Integer = 0
            ' The value is saved as the text of the Decimal. UPDATE only changes an existing row
            ' and never inserts one. Any nonzero return, or no row updated, counts as failure.
            If gcnnMain.RunSql( _
                  "UPDATE C15_UNYO SET " _
                   & "UNYO_VAL ='" & CType(txtScrapGentanka.Value, String) & "'" _
                   & " WHERE UNYO_KEY='" & "SCRAP_JUR_GENTANKA" & "' AND KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'" _
                  , intCnt) <> 0 OrElse intCnt = 0 Then
                ' On failure the dialog stays open with its DialogResult unchanged, so the user
                ' can retry or cancel.
                strErrMsg = "ｽｸﾗｯﾌﾟ単位の初期値更新に失敗しました"
                Exit Sub
            End If

            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            '-----------------------------
            '例外が発生時の処理
            '-----------------------------
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & objFrame.GetMethod().ReflectedType.ToString _
                        & vbCrLf _
                        & objFrame.GetMethod().Name '呼び出し元のメソッド名


        Finally
            If Not objPrevFocus Is Nothing Then
                If objPrevFocus.Enabled = True Then
                    objPrevFocus.Focus()
                End If
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
