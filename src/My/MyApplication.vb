' Feeds command-line arguments into the shared export queue, both at first launch and when a later
' launch is handed to the instance already running.
Namespace My

    Partial Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            If My.Application.CommandLineArgs.Count > 0 Then
                For Each item As String In My.Application.CommandLineArgs
                    AirExport.ImagesForExport.AddImage(item)
                Next
            End If

        End Sub

        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance

            ' Each argument of a later launch is appended, so files from several launches build up
            ' in the same queue until Reset is called.
            For Each item As String In e.CommandLine
                AirExport.ImagesForExport.AddImage(item)
            Next

        End Sub

    End Class

End Namespace
