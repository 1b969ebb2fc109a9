Imports System.Text.RegularExpressions
Imports EnterpriseDT.Net.Ftp

''' <summary>
''' Base for the gallery exporters. A derived DoExport builds the gallery in
''' ExportSettings.WorkingFolder. DoFTP or CopyToLocalFolder then publishes that folder under
''' FolderName.
''' </summary>
Public MustInherit Class AirBase

    Private m_galleryName As String = ""
    Private m_folderName As String = ""
    ''' <summary>
    ''' DoFTP sets this client to Nothing when it finishes, so each instance can publish by FTP
    ''' only once.
    ''' </summary>
    Private m_ftp As New FTPClient
    Dim m_numItems As Integer = 0
    Dim m_uploadedItems As Integer = 0

    'other properties
    Public ExportPercentageAllocation As Integer = 25
    ''' <summary>
    ''' Upload progress is added on top of ExportPercentageAllocation, so the two must add up to
    ''' 100 for the bar to finish at 100.
    ''' </summary>
    Public FTPPercentageAllocation As Integer = 75

    'abstract sub for derived classes
    Public MustOverride Sub DoExport()

    'events
    Public Event ExportProgress(ByVal percentage As Integer)
    Public Event FTPProgress(ByVal percentage As Integer)
    Public Event ExportComplete()
    Public Event FTPComplete()
    Public Event StoppedByException(ByVal message As String) 'event fired if export or FTP fails

    'properties
    Public Property GalleryName() As String
        Get
            Return m_galleryName
        End Get
        Set(ByVal Value As String)
            m_galleryName = Value
        End Set
    End Property

    Public Property FolderName() As String
        Get
            Return m_folderName
        End Get
        Set(ByVal Value As String)
            m_folderName = Value
        End Set
    End Property

    'copy html function
    Protected Sub copyHtml(ByVal source As String, ByVal destination As String)
        Dim html As String = ""
        Dim reader As System.IO.StreamReader = Nothing
        Dim writer As System.IO.StreamWriter = Nothing

        Try

            'read in the html
            reader = New System.IO.StreamReader(source)
            html = reader.ReadToEnd
            'replace title
            html = Regex.Replace(html, "\<title\>[^\<]*\</title\>", String.Format("<title>{0}</title>", m_galleryName), Text.RegularExpressions.RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.IgnorePatternWhitespace)
            'write out the html
            writer = New System.IO.StreamWriter(destination)
            writer.Write(html)

        Catch ex As Exception
            Throw
        Finally
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
                reader = Nothing
            End If
            If writer IsNot Nothing Then
                writer.Close()
                writer.Dispose()
                writer = Nothing
            End If
        End Try

    End Sub

    'FTP functions
    Public Sub DoFTP()
        Try
            Dim dirStructure() As String 'to keep track of directory structure
            Dim rootDir As New System.IO.DirectoryInfo(ExportSettings.WorkingFolder)

            ' Files are counted first because raiseUploadEvent divides by this count. With no
            ' files, no upload event is raised.
            addItemsToCount(rootDir)

            'connect to the FTP server
            m_ftp.RemoteHost = ExportSettings.ServerName
            m_ftp.ControlPort = CInt(ExportSettings.PortNumber)


            m_ftp.Connect()

            ' Declared as FTPException, so the Catch below only takes login failures of that
            ' type. Anything else reaches the outer handler, which closes the application.
            Dim ex As EnterpriseDT.Net.Ftp.FTPException

            Try

                If ExportSettings.AuthMode = ExportSettings.AuthModeEnum.Authenticate Then
                    m_ftp.Login(ExportSettings.Login, ExportSettings.Password)
                Else
                    m_ftp.Login("anonymous", "anonymous@anonymous.com") 'anonymous login
                End If

            Catch ex
                'sometimes the FTP.Login function still throws an FTPException
                RaiseEvent StoppedByException("Sorry, an error has occurred transferring the images via FTP." & ControlChars.NewLine & ControlChars.NewLine & _
                   "Your login and password were not recognised.")
                If m_ftp.IsConnected Then
                    m_ftp.Quit()
                End If
                ' Exit Sub still runs the Finally block, which releases the client.
                Exit Sub
            End Try

            'set transfer and connection mode
            m_ftp.ConnectMode = FTPConnectMode.PASV
            m_ftp.TransferType = FTPTransferType.ASCII 'used for moving around folders

            'navigate to root folder:
            'first get to the root directory
            dirStructure = ExportSettings.RootFolder.Split("/"c)
            If dirStructure.Length > 0 AndAlso String.IsNullOrEmpty(dirStructure(0)) Then m_ftp.ChDir("/")
            'step through and set root folder
            For dCtr As Integer = 0 To dirStructure.Length - 1
                If Not String.IsNullOrEmpty(dirStructure(dCtr)) Then
                    'first check that folder exists (via List - doesn't throw exception)
                    If Not dirExists(dirStructure(dCtr)) Then
                        'create the folder
                        m_ftp.MkDir(dirStructure(dCtr))
                    End If
                    'navigate to the folder
                    m_ftp.ChDir(dirStructure(dCtr))
                End If
            Next

            'navigate to exported folder
            If Not dirExists(FolderName) Then 'create directory if necessary
                m_ftp.MkDir(FolderName)
            End If
            m_ftp.ChDir(FolderName)

            'set binary mode for upload
            m_ftp.TransferType = FTPTransferType.BINARY

            ' Uploads the contents of the working folder, not the folder itself, into
            ' FolderName. Its final CdUp leaves the client in the root folder.
            uploadDirectory(rootDir)

            RaiseEvent FTPComplete()

        Catch ex As Exception
            ' Any other failure closes the application, so FTPComplete is never raised.
            System.Windows.Forms.MessageBox.Show("Sorry, an error has occurred transferring the images via FTP.", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            System.Windows.Forms.Application.Exit()
        Finally
            'disconnect from FTP server
            If m_ftp.IsConnected = True Then
                m_ftp.Quit()
            End If

            m_ftp = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Looks only in the current remote directory. The name match is case-sensitive, and a
    ''' plain file with the same name does not count.
    ''' </summary>
    Private Function dirExists(ByVal dirName As String) As Boolean
        For Each file As FTPFile In m_ftp.DirDetails()
            If file.Name = dirName And file.Dir = True Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Each call ends with CdUp, which balances the ChDir its caller made before calling it.
    ''' Subfolders are handled before the files of this folder.
    ''' </summary>
    Private Sub uploadDirectory(ByVal dir As System.IO.DirectoryInfo) 'upload current dir and all sub dirs
        'upload sub dirs
        For Each subDir As System.IO.DirectoryInfo In dir.GetDirectories
            If Not dirExists(subDir.Name) Then m_ftp.MkDir(subDir.Name)
            m_ftp.ChDir(subDir.Name)
            uploadDirectory(subDir)
        Next

        'upload files in this dir
        For Each file As System.IO.FileInfo In dir.GetFiles
            m_ftp.Put(file.FullName, file.Name)
            raiseUploadEvent()
        Next

        m_ftp.CdUp()
    End Sub

    'progress events
    Protected Sub RaiseExportEvent(ByVal position As Integer, ByVal length As Integer)
        position += 1 'position zero-based
        'work out percentage exported
        Dim perc As Integer = CInt(position / length * 100 * (ExportPercentageAllocation / 100))
        If perc > ExportPercentageAllocation Then perc = ExportPercentageAllocation
        RaiseEvent ExportProgress(perc)
    End Sub

    ''' <summary>
    ''' For example, file 3 of 10 with the defaults gives 22.5, which rounds to 22, so 47 is
    ''' reported. The last file reports 25 + 75 = 100.
    ''' </summary>
    Private Sub raiseUploadEvent()
        m_uploadedItems += 1
        Dim perc As Integer = CInt(m_uploadedItems / m_numItems * 100 * (FTPPercentageAllocation / 100))
        If perc > FTPPercentageAllocation Then perc = FTPPercentageAllocation
        RaiseEvent FTPProgress(ExportPercentageAllocation + perc)
    End Sub

    ''' <summary>
    ''' Counts only files and walks the same tree as uploadDirectory, so the total matches the
    ''' number of upload events.
    ''' </summary>
    Private Sub addItemsToCount(ByVal dir As System.IO.DirectoryInfo)
        'sub dirs
        For Each subDir As System.IO.DirectoryInfo In dir.GetDirectories
            addItemsToCount(subDir)
        Next

        'files in this dir
        For Each file As System.IO.FileInfo In dir.GetFiles
            m_numItems += 1
        Next

    End Sub

    Protected Sub RaiseExportCompleteEvent()
        RaiseEvent ExportComplete()
    End Sub

    'copy to local folder
    Public Sub CopyToLocalFolder()
        Try
            Dim workingDirectory As New System.IO.DirectoryInfo(ExportSettings.WorkingFolder)
            Dim localDirectory As New System.IO.DirectoryInfo(ExportSettings.LocalFolder & Me.FolderName)

            'ensure local directory exists
            ensureLocalFolder(localDirectory)

            'copy directory structure and files
            copyFolder(workingDirectory, localDirectory)

            'delete files from working directory
            workingDirectory.Delete(True)

        Catch ex As Exception
            'failed to copy or sync files
            Throw New InvalidPermissionsException
        End Try
    End Sub

    ''' <summary>
    ''' Creates missing ancestors first and stops at the first one that exists. If none exists,
    ''' Parent becomes Nothing and the call fails.
    ''' </summary>
    Private Sub ensureLocalFolder(ByVal dir As System.IO.DirectoryInfo)
        'if doesn't exist, create it and all folders between this and the parent
        'or the root
        If Not dir.Exists Then
            ensureLocalFolder(dir.Parent)
            dir.Create()
        End If
    End Sub

    Private Sub copyFolder(ByVal working As System.IO.DirectoryInfo, ByVal local As System.IO.DirectoryInfo)

        If Not local.Exists Then local.Create()

        'copy files
        For Each file As System.IO.FileInfo In working.GetFiles
            ' Files of the same name are overwritten. Files that exist only in the local
            ' folder are kept.
            file.CopyTo(local.FullName & "\" & file.Name, True)
        Next

        'copy subdirectories
        For Each subDirWorking As System.IO.DirectoryInfo In working.GetDirectories
            'sync this folder
            copyFolder(subDirWorking, New System.IO.DirectoryInfo(local.FullName & "\" & subDirWorking.Name))
        Next

    End Sub

End Class
