' Builds a gallery in the working folder from the pictures in ImagesForExport. The template
' imagedata.xml is emptied and refilled with one IMAGE entry per picture, each holding a single
' NAME child with the short file name. No title attribute is set here, so GalleryName reaches the
' output only through copyHtml's title rewrite. The page, script and player are then copied, and
' progress and completion events are raised as in the other exporters.
Imports System
Imports System.Xml

Public Class PostcardViewer
    Inherits AirBase

    Public Overrides Sub DoExport()
        Try
            Dim xml As New XmlDocument

            'load template xml document and then overwrite it
            xml.Load(My.Application.Info.DirectoryPath & "\postcardviewer\" & "imagedata.xml")
            'delete existing images
            While xml.DocumentElement.ChildNodes.Count <> 0
                ' The root is cleared one child at a time by always removing item 0.
                xml.DocumentElement.RemoveChild(xml.DocumentElement.ChildNodes.Item(0))
            End While

            'add an element for each image
            Dim filename As XmlElement
            Dim img As Image
            Dim imageElement As XmlElement
            For i As Integer = 0 To ImagesForExport.Images.Count - 1
                img = New Image(CStr(ImagesForExport.Images(i)))

                'generate images with defaults
                img.GenerateImages()

                'create elements with image data
                imageElement = xml.CreateElement("IMAGE")
                ' Each entry holds only the file name; no caption, title or size is written.
                filename = xml.CreateElement("NAME")

                'add data
                filename.InnerText = img.ShortFileName

                imageElement.AppendChild(filename)
                xml.DocumentElement.AppendChild(imageElement)
                ' With two images and the default allocation of 25, this reports 12, because 12.5
                ' rounds to even, and then 25.
                RaiseExportEvent(i, ImagesForExport.Images.Count)
            Next

            'save new xml to working directory
            xml.Save(ExportSettings.WorkingFolder & "imagedata.xml")

            'copy html
            copyHtml(My.Application.Info.DirectoryPath & "\postcardviewer\" & "index.html", ExportSettings.WorkingFolder & "index.html")

            'copy js
            System.IO.File.Copy(My.Application.Info.DirectoryPath & "\postcardviewer\" & "flashobject.js", ExportSettings.WorkingFolder & "flashobject.js")

            'copy swf
            System.IO.File.Copy(My.Application.Info.DirectoryPath & "\postcardviewer\" & "viewer.swf", ExportSettings.WorkingFolder & "viewer.swf")

            'completed successfully
            RaiseExportCompleteEvent()
        Catch ex As InvalidPermissionsException
            ' An InvalidPermissionsException keeps its own message, while other failures get a
            ' generic one; both exit the application.
            System.Windows.Forms.MessageBox.Show(ex.Message, "Error!", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            System.Windows.Forms.Application.Exit()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Sorry, an error has occurred exporting the images.", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            System.Windows.Forms.Application.Exit()
        End Try
    End Sub

End Class
