' Keeps the program's export configuration in shared fields, saves it as a small XML file under
' the user's application-data folder, and manages a temporary working folder. LoadSettings reads
' each field back through readValue and keeps the defaults when the file is absent. WriteSettings
' rebuilds the whole file from the current field values, writing the same lower-case enum tokens
' that LoadSettings matches. PrepareTemp must run before images are generated, because it creates
' the thumbs and images subfolders of WorkingFolder that output files are written into.
Imports System.Xml
Imports System.Text
Imports System.IO

Public Class ExportSettings

    ''' <summary>
    ''' Image.generateImage maps each preset to a pair of pixel limits. LoadSettings never yields
    ''' Thumbnail, and WriteSettings writes an empty resizeOption for it, which reloads as Medium.
    ''' </summary>
    Public Enum ResizeEnum
        Original
        Smaller
        Small
        Medium
        Large
        Thumbnail
    End Enum

    Public Shared ServerName As String = ""
    Public Shared PortNumber As String = ""
    Public Enum AuthModeEnum
        Anonymous
        Authenticate
    End Enum
    Public Shared AuthMode As AuthModeEnum = AuthModeEnum.Authenticate
    Public Shared Login As String = ""
    Public Shared Password As String = ""
    Public Shared RootFolder As String = ""
    Public Shared ResizeOption As ResizeEnum = ResizeEnum.Medium
    ''' <summary>
    ''' Ends with a backslash, which PrepareTemp and Image rely on when they append subfolder names
    ''' with String.Format.
    ''' </summary>
    Public Shared WorkingFolder As String = Environment.GetFolderPath( _
                                                Environment.SpecialFolder.ApplicationData) & _
                                            "\AirExport\Temp\"
    Public Shared UseFTP As Boolean = True
    Public Shared LocalFolder As String = ""

    Public Shared Sub LoadSettings()
        If File.Exists( _
                Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & _
                "\AirExport\settings.xml") = False Then
            ' With no saved file, every field keeps its initializer value, such as Authenticate
            ' and Medium.
            Return
        End If

        Dim settings As New XmlDocument
        settings.XmlResolver = Nothing
        settings.Load(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & _
                "\AirExport\settings.xml")

        ' An absent or empty useFTP defaults to True; otherwise CBool parses the True or False
        ' text that CStr wrote.
        If String.IsNullOrEmpty(readValue(settings, "useFTP")) Then
            UseFTP = True
        Else
            UseFTP = CBool(readValue(settings, "useFTP"))
        End If

        ServerName = readValue(settings, "serverName")
        PortNumber = readValue(settings, "portNumber")
        Dim authModeText As String = readValue(settings, "authMode")

        ' Unrecognised or missing text leaves AuthMode at its current value instead of resetting
        ' it.
        Select Case authModeText
            Case "anon"
                AuthMode = AuthModeEnum.Anonymous
            Case "auth"
                AuthMode = AuthModeEnum.Authenticate
        End Select

        Login = readValue(settings, "login")
        Password = readValue(settings, "password")
        RootFolder = readValue(settings, "rootFolder")
        LocalFolder = readValue(settings, "localFolder")

        ' Guarantees a trailing separator, so an empty localFolder becomes a single backslash.
        If LocalFolder.EndsWith("\") = False Then
            LocalFolder &= "\"
        End If

        Dim resizeText As String = readValue(settings, "resizeOption")

        Select Case resizeText
            Case "original"
                ResizeOption = ResizeEnum.Original
            Case "smaller"
                ResizeOption = ResizeEnum.Smaller
            Case "small"
                ResizeOption = ResizeEnum.Small
            Case "medium"
                ResizeOption = ResizeEnum.Medium
            Case "large"
                ResizeOption = ResizeEnum.Large
            ' Any unknown or missing token falls back to Medium.
            Case Else
                ResizeOption = ResizeEnum.Medium
        End Select
    End Sub

    ''' <summary>
    ''' Returns the inner text of the first element named item that has an element parent, or an
    ''' empty string when there is none. item is spliced into the XPath unchanged, so it must be a
    ''' plain element name.
    ''' </summary>
    Private Shared Function readValue(ByVal settings As XmlDocument, ByVal item As String) As String
        Dim setting As XmlElement = DirectCast( _
                                    settings.SelectSingleNode( _
                                        String.Format("//*/{0}", item)), _
                                    XmlElement)
        If setting Is Nothing Then
            Return ""
        End If
        Return setting.InnerText
    End Function

    Public Shared Sub WriteSettings()
        If File.Exists( _
                Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & _
                "\AirExport\settings.xml") Then

            File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & _
                "\AirExport\settings.xml")

        End If

        Dim settings As New XmlDocument
        Dim sb As New StringBuilder
        sb.AppendLine("<settings>")
        ' CStr of a Boolean gives True or False, which CBool in LoadSettings reads back.
        sb.AppendLine("<useFTP>" & CStr(UseFTP) & "</useFTP>")
        ' Free-text values are escaped so characters such as < and & do not break LoadXml;
        ' InnerText returns them unescaped when the file is loaded.
        sb.AppendLine("<serverName>" & System.Security.SecurityElement.Escape(ServerName) & "</serverName>")
        sb.AppendLine("<portNumber>" & System.Security.SecurityElement.Escape(PortNumber) & "</portNumber>")

        Select Case AuthMode
            Case AuthModeEnum.Anonymous
                sb.AppendLine("<authMode>anon</authMode>")
            Case AuthModeEnum.Authenticate
                sb.AppendLine("<authMode>auth</authMode>")
        End Select

        sb.AppendLine("<login>" & System.Security.SecurityElement.Escape(Login) & "</login>")
        sb.AppendLine("<password>" & System.Security.SecurityElement.Escape(Password) & "</password>")
        sb.AppendLine("<rootFolder>" & System.Security.SecurityElement.Escape(RootFolder) & "</rootFolder>")
        sb.AppendLine("<localFolder>" & System.Security.SecurityElement.Escape(LocalFolder) & "</localFolder>")
        sb.Append("<resizeOption>")

        Select Case ResizeOption
            Case ResizeEnum.Original
                sb.Append("original")
            Case ResizeEnum.Smaller
                sb.Append("smaller")
            Case ResizeEnum.Small
                sb.Append("small")
            Case ResizeEnum.Medium
                sb.Append("medium")
            Case ResizeEnum.Large
                sb.Append("large")
        End Select

        sb.AppendLine("</resizeOption>")
        sb.AppendLine("</settings>")
        settings.LoadXml(sb.ToString())

        Dim settingsPath As String =
            Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & _
                "\AirExport\settings.xml"

        Dim f As New FileInfo(settingsPath)

        ' The folder may not exist on the first save, and Save needs it to exist.
        If f.Directory.Exists = False Then
            f.Directory.Create()
        Else
            If f.Exists Then
                f.Delete()
            End If
        End If

        settings.Save( _
                Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & _
                "\AirExport\settings.xml")


    End Sub

    ''' <summary>
    ''' Lets callers tell whether settings have ever been saved.
    ''' </summary>
    Public Shared Function Exists() As Boolean
        Return File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & _
                "\AirExport\settings.xml")
    End Function

    Public Shared Sub ClearTemp()
        If Directory.Exists(WorkingFolder) Then
            ' The recursive delete also removes the thumbs and images subfolders and everything
            ' generated in them.
            Directory.Delete(WorkingFolder, True)
        End If
    End Sub

    ''' <summary>
    ''' Returns False instead of throwing when clearing or creating any of the folders fails, for
    ''' example when a file in the old folder is still in use.
    ''' </summary>
    Public Shared Function PrepareTemp() As Boolean
        Try
            ClearTemp()
            Directory.CreateDirectory(WorkingFolder)
            Directory.CreateDirectory(String.Format("{0}thumbs", WorkingFolder))
            Directory.CreateDirectory(String.Format("{0}images", WorkingFolder))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
