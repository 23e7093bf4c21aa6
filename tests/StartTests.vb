Public Class StartTests

    <Fact>
    Public Sub ProgramStartsAndStaysUpWithForm1()
        Dim Program As Process = Process.Start("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "USB1770DnetSample.exe") & """")
        Try
            Assert.False(Program.WaitForExit(5000), "the program ended at start")
        Finally
            If Not Program.HasExited Then Program.Kill()
        End Try
    End Sub

End Class
