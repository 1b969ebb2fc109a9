' Stand-in for the edtFTPnet library (namespace EnterpriseDT.Net.Ftp), which no registry serves.
' It holds only the members AirExport calls and hands the FTP work to FluentFTP.
Imports FluentFTP

Public Enum FTPConnectMode
    PASV
End Enum

Public Enum FTPTransferType
    ASCII
    BINARY
End Enum

''' <summary>
''' Thrown when the server refuses the login.
''' </summary>
Public Class FTPException
    Inherits Exception

    Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
    End Sub
End Class

''' <summary>
''' One entry of the current remote folder.
''' </summary>
Public Class FTPFile
    Public ReadOnly Name As String
    Public ReadOnly Dir As Boolean

    Public Sub New(ByVal item As FtpListItem)
        Name = item.Name
        Dir = (item.Type = FtpObjectType.Directory)
    End Sub
End Class

Public Class FTPClient

    Private m_client As New FluentFTP.FtpClient

    Public RemoteHost As String = ""
    Public ControlPort As Integer = 21

    ''' <summary>
    ''' FluentFTP connects and logs in in one step, so this only sets the server and Login opens
    ''' the connection.
    ''' </summary>
    Public Sub Connect()
        m_client.Host = RemoteHost
        m_client.Port = ControlPort
    End Sub

    Public Sub Login(ByVal user As String, ByVal password As String)
        m_client.Credentials = New System.Net.NetworkCredential(user, password)
        Try
            m_client.Connect()
        Catch ex As FluentFTP.Exceptions.FtpAuthenticationException
            Throw New FTPException(ex.Message, ex)
        End Try
    End Sub

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return m_client.IsConnected
        End Get
    End Property

    Public Sub Quit()
        m_client.Disconnect()
    End Sub

    Public WriteOnly Property ConnectMode() As FTPConnectMode
        Set(ByVal value As FTPConnectMode)
            m_client.Config.DataConnectionType = FtpDataConnectionType.PASV
        End Set
    End Property

    Public WriteOnly Property TransferType() As FTPTransferType
        Set(ByVal value As FTPTransferType)
            If value = FTPTransferType.BINARY Then
                m_client.Config.UploadDataType = FtpDataType.Binary
            Else
                m_client.Config.UploadDataType = FtpDataType.ASCII
            End If
        End Set
    End Property

    Public Sub ChDir(ByVal dir As String)
        m_client.SetWorkingDirectory(dir)
    End Sub

    Public Sub MkDir(ByVal dir As String)
        m_client.CreateDirectory(dir)
    End Sub

    ''' <summary>
    ''' Sent as a raw CDUP, since FluentFTP's path checks refuse "..".
    ''' </summary>
    Public Sub CdUp()
        Dim reply As FtpReply = m_client.Execute("CDUP")
        If Not reply.Success Then Throw New FTPException(reply.ErrorMessage, Nothing)
    End Sub

    Public Function DirDetails() As FTPFile()
        Return m_client.GetListing().Select(Function(item) New FTPFile(item)).ToArray()
    End Function

    Public Sub Put(ByVal localFile As String, ByVal remoteFile As String)
        m_client.UploadFile(localFile, remoteFile, FtpRemoteExists.Overwrite)
    End Sub

End Class
