' One test at a time, so that the test host and the program that the start test runs don't open the X display at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    <Fact>
    Public Sub ProgramStartsAndStaysUpWithForm1()
        Dim Start As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "USB1770DnetSample.exe") & """") With {
            .UseShellExecute = False, .RedirectStandardError = True}
        Dim Program As Process = Process.Start(Start)
        Try
            If Program.WaitForExit(5000) Then Assert.True(False, "the program ended at start: " & Program.StandardError.ReadToEnd())
        Finally
            If Not Program.HasExited Then Program.Kill()
        End Try
    End Sub

End Class
