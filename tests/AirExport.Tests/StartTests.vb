''' <summary>
''' Starts the built AirExport.exe under mono with a photo path. A first launch must stay running,
''' and a second launch with another photo must exit with code 0 while the first keeps running.
''' </summary>
Public Class StartTests

    Private Shared Function Launch(ByVal photo As String) As Process
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AirExport.exe")
        Return Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}""", exe, photo)) With {.UseShellExecute = False})
    End Function

    <Fact>
    Public Sub ProgramStaysOpenAndASecondLaunchEnds()
        Dim folder As String = NewFolder()
        Dim first As Process = Launch(Photos.Make(folder, "a.jpg", 40, 30))
        Try
            ' The five-second wait gives the first instance time to start before it is checked.
            Threading.Thread.Sleep(5000)
            Assert.False(first.HasExited)

            Dim second As Process = Launch(Photos.Make(folder, "b.jpg", 40, 30))
            Assert.True(second.WaitForExit(30000))
            Assert.Equal(0, second.ExitCode)
            Assert.False(first.HasExited)
        Finally
            first.Kill()
        End Try
    End Sub

End Class
