''' <summary>
''' Lets the user choose a cost recalculation count from 1 to 5 and saves it. The constructor
''' preselects the current global nCALC_GENKA_KAISUU. The close button writes the choice to C15_UNYO
''' under key CALC_GENKA_KAISUU for the current program and company, updates the global, and closes
''' the form. On failure it shows a message and sets DialogResult to Abort.
''' </summary>
Public Class CostRecalcCountForm

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ' コンボボックスセット
        With cboKaisu
            .Items.Clear()

            .AddList("１回", New Integer())
            .AddList("２回", New Integer())
            .AddList("３回", New Integer())
            .AddList("４回", New Integer())
            .AddList("５回", New Integer())

            ' A count of 3 selects index 2, "３回", so the global must already hold 1 to 5 here.
            .SelectedIndex = nCALC_GENKA_KAISUU - 1 '0から始まるため
        End With


    End Sub


    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        Dim strMsg As String = ""


        Try

            Dim nNewKaisuu As Integer = cboKaisu.SelectedIndex + 1

            'SQL作成
            Dim strSQL As String = "UPDATE C15_UNYO SET UNYO_VAL = " & nNewKaisuu & " WHERE PG_ID='" & Replace(gstrPgID, "'", "''") & "' AND UNYO_KEY ='CALC_GENKA_KAISUU' AND KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'"
            Dim cnt As Integer = 0

            '更新処理実行
            If gcnnMain.RunSql(strSQL, cnt) < 0 Then
                strMsg = "運用設定の更新に失敗しました"
                Exit Try
            End If

            '年度保守設定値にセット
            nCALC_GENKA_KAISUU = nNewKaisuu

            Me.Close()


        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally

            If strMsg <> "" Then

                MessageBox.Show(strMsg, "月次処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Me.DialogResult = Windows.Forms.DialogResult.Abort

            End If

        End Try


    End Sub


End Class
