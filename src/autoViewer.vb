' Builds a gallery in the working folder from the images listed in ImagesForExport. The template
' gallerydata.xml is loaded, titled with GalleryName and emptied. It then gets one image entry per
' picture, holding filename, caption, width and height children in that order. The file is saved
' under its template name, then index.html is copied through copyHtml, which puts GalleryName in
' the page title. flashobject.js and viewer.swf are copied with no further changes. ExportProgress
' is raised after each picture and ExportComplete at the end.
Imports System
Imports System.Xml

Public Class AutoViewer
    Inherits AirBase

    Public Overrides Sub DoExport()
        Try
            Dim xml As New XmlDocument

            'load template xml document and then overwrite it
            xml.Load(My.Application.Info.DirectoryPath & "\autoviewer\" & "gallerydata.xml")
            'set title
            xml.DocumentElement.SetAttribute("title", GalleryName)
            'delete existing images
            While xml.DocumentElement.ChildNodes.Count <> 0
                ' Item 0 is removed repeatedly because the child list shifts down after each
                ' removal.
                xml.DocumentElement.RemoveChild(xml.DocumentElement.ChildNodes.Item(0))
            End While

            'add an element for each image
            Dim filename, caption As XmlElement
            Dim img As Image
            Dim imageElement As XmlElement
            Dim width As XmlElement
            Dim height As XmlElement
            For i As Integer = 0 To ImagesForExport.Images.Count - 1
                ' Each entry in ImagesForExport.Images is converted with CStr, so it must hold a
                ' path string.
                img = New Image(CStr(ImagesForExport.Images(i)))

                'generate images with defaults
                img.GenerateImages()

                'create elements with image data
                imageElement = xml.CreateElement("image")
                filename = xml.CreateElement("filename")
                caption = xml.CreateElement("caption")
                width = xml.CreateElement("width")
                height = xml.CreateElement("height")

                'add data
                filename.InnerText = img.ShortFileName
                caption.InnerText = img.Title
                ' Width and Height are read only after GenerateImages has run, and are written as
                ' plain text.
                width.InnerText = CStr(img.Width)
                height.InnerText = CStr(img.Height)

                imageElement.AppendChild(filename)
                imageElement.AppendChild(caption)
                imageElement.AppendChild(width)
                imageElement.AppendChild(height)

                ' Progress follows the append: with eight images and the default allocation of 25,
                ' the first call reports 3, because 1/8 of 25 is 3.125.
                xml.DocumentElement.AppendChild(imageElement)
                'raise event
                RaiseExportEvent(i, ImagesForExport.Images.Count)
            Next

            'save new xml to working directory
            xml.Save(ExportSettings.WorkingFolder & "gallerydata.xml")

            'copy html
            copyHtml(My.Application.Info.DirectoryPath & "\autoviewer\" & "index.html", ExportSettings.WorkingFolder & "index.html")

            'copy js
            System.IO.File.Copy(My.Application.Info.DirectoryPath & "\autoviewer\" & "flashobject.js", ExportSettings.WorkingFolder & "flashobject.js")

            'copy swf
            System.IO.File.Copy(My.Application.Info.DirectoryPath & "\autoviewer\" & "viewer.swf", ExportSettings.WorkingFolder & "viewer.swf")

            'completed successfully
            RaiseExportCompleteEvent()

        Catch ex As InvalidPermissionsException
            ' Both catches show a message and close the application, which leaves the working
            ' folder partly written.
            System.Windows.Forms.MessageBox.Show(ex.Message, "Error!", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            System.Windows.Forms.Application.Exit()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Sorry, an error has occurred exporting the images.", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            System.Windows.Forms.Application.Exit()
        End Try
    End Sub

End Class
