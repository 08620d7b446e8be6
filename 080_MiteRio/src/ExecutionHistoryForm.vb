' 実行履歴の表示（F10 月次処理 SubF10Syori が開く）。FK01_WriteOpeLog が書いた当月の操作ログから、このプログラムの行を一覧する。
Public Class ExecutionHistoryForm

    Private Sub ExecutionHistoryForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strFilePath As String = ""
        lstRireki.Items.Clear()
        ' The file name is the ope-log prefix plus the current year and month, formatted with
        ' invariant culture; if the path cannot be built or the file is absent, the list stays
        ' empty.
        If Com05_PathBuild(gstrMyLogDirNm, FK01.GC_PREFIX_OPE_LOG & "_" & Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & ".log", strFilePath) <> 0 Then Exit Sub
        If Not System.IO.File.Exists(strFilePath) Then Exit Sub
        For Each strLine As String In System.IO.File.ReadAllLines(strFilePath)
            Dim cols() As String = strLine.Split(ControlChars.Tab)
            ' Shows only lines whose fifth tab field equals gstrPgID, with tabs shown as two
            ' spaces.
            If cols.Length > 4 AndAlso cols(4) = gstrPgID Then lstRireki.Items.Add(strLine.Replace(ControlChars.Tab, "  "))
        Next
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
