''' <summary>
''' Checks that a built gallery is copied under FolderName inside LocalFolder, and that a failed
''' copy raises InvalidPermissionsException.
''' </summary>
Public Class PublishTests

    <Fact>
    Public Sub CopyToLocalFolderLeavesTheGalleryUnderFolderNameAndRemovesTheWorkingFolder()
        Dim viewer As New AirExport.SimpleViewer
        ExportTwo(viewer)
        Dim local As String = NewFolder()
        AirExport.ExportSettings.LocalFolder = local & "\"

        viewer.CopyToLocalFolder()

        For Each name As String In {"gallery.xml", "index.html", "swfobject.js", "viewer.swf", "images/a.jpg", "images/b.jpg", "thumbs/a.jpg", "thumbs/b.jpg"}
            Assert.True(File.Exists(Path.Combine(local, "MyTrip", name)), name)
        Next
        ' A successful copy is also expected to delete the working folder.
        Assert.False(Directory.Exists(AirExport.ExportSettings.WorkingFolder))
    End Sub

    <Fact>
    Public Sub CopyToAFolderThatCannotBeWrittenRaisesInvalidPermissions()
        Dim viewer As New AirExport.PostcardViewer
        ExportTwo(viewer)
        ' An ordinary file sits where LocalFolder expects a folder, so nothing can be created
        ' beneath it.
        Dim blocker As String = Path.Combine(NewFolder(), "file")
        File.WriteAllText(blocker, "")
        AirExport.ExportSettings.LocalFolder = blocker & "/"

        Assert.Throws(Of AirExport.InvalidPermissionsException)(Sub() viewer.CopyToLocalFolder())
    End Sub

End Class
