' Turns the pictures listed in ImagesForExport into a gallery in the working folder. It loads the
' template gallery.xml, sets its title from GalleryName, replaces its children with one image
' entry per picture, and saves it beside the page, script and player copied from the simpleviewer
' folder. Progress is raised after each image, then ExportComplete fires, leaving the folder that
' the inherited DoFTP or CopyToLocalFolder later sends on.
Imports System
Imports System.Xml

Public Class SimpleViewer
    Inherits AirBase

    Public Overrides Sub DoExport()
        Try
            ' WorkingFolder is joined to file names by plain concatenation, so it must already end
            ' with a path separator.
            Dim xml As New XmlDocument

            'load template xml document and then overwrite it
            xml.Load(My.Application.Info.DirectoryPath & "\simpleviewer\" & "gallery.xml")
            'set title
            xml.DocumentElement.SetAttribute("title", GalleryName)
            'delete existing images
            While xml.DocumentElement.ChildNodes.Count <> 0
                ' Removing item 0 until the count reaches zero empties the root, even though the
                ' list shifts after each removal.
                xml.DocumentElement.RemoveChild(xml.DocumentElement.ChildNodes.Item(0))
            End While

            'add an element for each image
            Dim filename, caption As XmlElement
            Dim img As Image
            Dim imageElement As XmlElement
            For i As Integer = 0 To ImagesForExport.Images.Count - 1
                img = New Image(CStr(ImagesForExport.Images(i)))
                ' MakeThumbnails is set before GenerateImages runs; none of the other three
                ' exporters set it.
                img.MakeThumbnails = True

                'generate images with defaults
                img.GenerateImages()

                'create elements with image data
                imageElement = xml.CreateElement("image")
                filename = xml.CreateElement("filename")
                caption = xml.CreateElement("caption")

                'add data
                filename.InnerText = img.ShortFileName
                caption.InnerText = img.Title

                imageElement.AppendChild(filename)
                imageElement.AppendChild(caption)
                ' After the entry is appended, RaiseExportEvent reports progress: with the default
                ' allocation of 25 and four images it sends 6, 12, 19 and 25, since 12.5 rounds to
                ' even.
                xml.DocumentElement.AppendChild(imageElement)

                'raise event
                RaiseExportEvent(i, ImagesForExport.Images.Count)
            Next

            'save new xml to working directory
            xml.Save(ExportSettings.WorkingFolder & "gallery.xml")

            'copy html
            copyHtml(My.Application.Info.DirectoryPath & "\simpleviewer\" & "index.html", ExportSettings.WorkingFolder & "index.html")

            'copy swfobject.js
            System.IO.File.Copy(My.Application.Info.DirectoryPath & "\simpleviewer\" & "swfobject.js", ExportSettings.WorkingFolder & "swfobject.js")

            'copy swf
            System.IO.File.Copy(My.Application.Info.DirectoryPath & "\simpleviewer\" & "viewer.swf", ExportSettings.WorkingFolder & "viewer.swf")

            'completed successfully
            RaiseExportCompleteEvent()

        Catch ex As InvalidPermissionsException
            ' An InvalidPermissionsException shows its own message, and any other failure shows a
            ' generic one; both end the application instead of raising StoppedByException.
            System.Windows.Forms.MessageBox.Show(ex.Message, "Error!", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            System.Windows.Forms.Application.Exit()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Sorry, an error has occurred exporting the images.", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            System.Windows.Forms.Application.Exit()
        End Try
    End Sub

End Class
