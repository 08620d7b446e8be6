Imports Xunit

''' <summary>
''' 各プログラムが、メインメニューと同じ起動手順(起動中PGへの登録、4つの引数)で起動し、
''' FK01_Initialize を通ってメイン画面を表示する(画面がハンドルを登録する)こと。
''' </summary>
Public Class ProgramStartTests

    ''' <summary>
    ''' One case per program ID. Each case starts the real FkHb_&lt;ID&gt;.exe from Bin under mono
    ''' and may wait up to 90 seconds for its window, so adding an ID needs that executable and
    ''' lengthens the run.
    ''' </summary>
    <Theory>
    <InlineData("M66")>
    <InlineData("MR42")>
    <InlineData("D57")>
    <InlineData("D31")>
    <InlineData("D11")>
    <InlineData("D01")>
    <InlineData("D06")>
    <InlineData("D65")>
    <InlineData("D61")>
    <InlineData("D21")>
    <InlineData("D71")>
    <InlineData("C22")>
    <InlineData("D41")>
    <InlineData("F01")>
    <InlineData("M21")>
    <InlineData("F03")>
    <InlineData("D55")>
    <InlineData("D51")>
    <InlineData("LU01")>
    <InlineData("LS01")>
    <InlineData("M42")>
    <InlineData("M32")>
    <InlineData("LS03")>
    <InlineData("M52")>
    <InlineData("F10")>
    <InlineData("LZ01")>
    <InlineData("M58")>
    <InlineData("M59")>
    <InlineData("LU51")>
    <InlineData("DL18")>
    <InlineData("LU03")>
    <InlineData("LZ15")>
    <InlineData("DR01")>
    <InlineData("C30")>
    <InlineData("DL01")>
    <InlineData("D15")>
    <InlineData("C15")>
    <InlineData("LU54")>
    <InlineData("LU44")>
    <InlineData("LZ21")>
    <InlineData("F70")>
    <InlineData("LU42")>
    <InlineData("F33")>
    <InlineData("D81")>
    <InlineData("LU41")>
    <InlineData("DR21")>
    <InlineData("LU19")>
    <InlineData("LS34")>
    <InlineData("LU02")>
    <InlineData("LS30")>
    <InlineData("LU08")>
    <InlineData("LS04")>
    <InlineData("LU61")>
    <InlineData("LS31")>
    <InlineData("C01")>
    <InlineData("M02")>
    <InlineData("F24")>
    <InlineData("LZ14")>
    <InlineData("C11")>
    <InlineData("DR61")>
    <InlineData("DR63")>
    <InlineData("DL65")>
    <InlineData("M50")>
    <InlineData("DL03")>
    <InlineData("DL31")>
    <InlineData("DL61")>
    <InlineData("DR65")>
    <InlineData("M80")>
    <InlineData("LZ63")>
    <InlineData("LU43")>
    <InlineData("F02")>
    <InlineData("DL62")>
    <InlineData("DL21")>
    <InlineData("MR52")>
    <InlineData("DL02")>
    <InlineData("DL11")>
    <InlineData("DR41")>
    <InlineData("DR31")>
    <InlineData("M56")>
    <InlineData("MR32")>
    <InlineData("F72")>
    <InlineData("M57")>
    <InlineData("M55")>
    <InlineData("LZ31")>
    <InlineData("LU06")>
    <InlineData("LZ12")>
    <InlineData("LU31")>
    <InlineData("LZ11")>
    <InlineData("LZ13")>
    <InlineData("LZ65")>
    <InlineData("LZ61")>
    Public Sub Program_starts_from_the_menu_and_shows_its_main_form(ByVal PI_PgId As String)
        ' Using makes Dispose kill the process and clear its registration even when an assertion
        ' below fails.
        Using runner As New ProgramRunner(PI_PgId)
            ' With no arguments, Start passes company 0001, staff 9999 and TEST01 for both
            ' terminal arguments.
            Dim handle As IntPtr = runner.Start()
            ' Checked before the handle, so a program that quit during start-up is reported as
            ' such rather than as a zero handle after a timeout.
            Assert.False(runner.Process.HasExited, "FkHb_" & PI_PgId & ".exe ended at start")
            Assert.NotEqual(IntPtr.Zero, handle)
        End Using
    End Sub

End Class
