' Checks a remote XML feed for a newer release and, if the user agrees, starts the update
' executable with elevation and exits. DoUpdate fetches the feed through getWebContent, derives a
' date from the running assembly's version and compares it with the feed's first AppLastUpdated
' element. Any exception along the way is caught and ignored, so a failed check leaves the program
' running normally.
Imports System.Xml
Imports System.IO

Public Class Updater

    Private Const UPDATE_URL As String = "http://updates.example/AirExport/updates.xml"
    Public Sub DoUpdate()
        Try
            Dim xmlPage As String = getWebContent(UPDATE_URL)

            Dim doc As New XmlDocument
            doc.XmlResolver = Nothing
            doc.LoadXml(xmlPage)

            ' The first version component is dropped and the rest are joined with dashes, so a
            ' version shaped like major.year.month.day becomes year-month-day for CDate.
            Dim currentDatePattern As String = My.Application.Info.Version.ToString()
            currentDatePattern = currentDatePattern.Substring(currentDatePattern.IndexOf(".") + 1)
            currentDatePattern = currentDatePattern.Replace(".", "-")

            Dim currentDate As DateTime = CDate(currentDatePattern)

            If currentDate < CDate(doc.DocumentElement.GetElementsByTagName("AppLastUpdated")(0).InnerText) Then

                If MessageBox.Show("A new version of AirExport is available; it is recommended you upgrade now. Would you like to download it now? AirExport will close whilst the program installs.", _
                                   "Updates Available", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    Dim proc As New Process()
                    proc.StartInfo.WorkingDirectory = My.Application.Info.DirectoryPath
                    proc.StartInfo.FileName = "AirExport-Update.exe"
                    proc.StartInfo.UseShellExecute = True
                    ' The runas verb asks Windows to start the process elevated, which works only
                    ' with UseShellExecute set to True.
                    proc.StartInfo.Verb = "runas"
                    proc.Start()

                    Application.Exit()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the whole response body as text, decoded by StreamReader.
    ''' </summary>
    Private Function getWebContent(ByVal url As String) As String
        Dim request As System.Net.WebRequest
        request = System.Net.WebRequest.Create(url)
        Dim response As System.Net.WebResponse
        response = request.GetResponse
        Dim webstream As Stream = response.GetResponseStream
        Dim reader As New StreamReader(webstream)
        Dim content As String = reader.ReadToEnd

        reader.Close()
        reader.Dispose()
        reader = Nothing
        Return content

    End Function

End Class
