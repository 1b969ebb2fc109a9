' Builds a gallery in the working folder from the pictures in ImagesForExport. The template's root
' gets GalleryName as its title, but the entries sit one level down, under the root's first child.
' Each picture becomes a photo element with an imageurl attribute under images/ and a title child.
' The file is saved, the page, script and TiltViewer.swf are copied, and then progress and
' completion are raised as in the other exporters.
Imports System
Imports System.Xml

Public Class TiltViewer
    Inherits AirBase

    Public Overrides Sub DoExport()
        Try
            Dim xml As New XmlDocument

            'load template xml document and then overwrite it
            xml.Load(My.Application.Info.DirectoryPath & "\tiltviewer\" & "gallery.xml")
            'set title
            xml.DocumentElement.SetAttribute("title", GalleryName)
            'delete existing images
            While xml.DocumentElement.FirstChild.ChildNodes.Count <> 0
                ' Only the first child is cleared; if the root has no children, FirstChild is
                ' Nothing and the export ends in the generic catch.
                xml.DocumentElement.FirstChild.RemoveChild(xml.DocumentElement.FirstChild.ChildNodes.Item(0))
            End While

            'add an element for each image
            Dim img As Image
            Dim imageElement As XmlElement
            Dim caption As XmlElement
            For i As Integer = 0 To ImagesForExport.Images.Count - 1
                ' GenerateImages runs with MakeThumbnails left as the Image class sets it.
                img = New Image(CStr(ImagesForExport.Images(i)))

                'generate images with defaults
                img.GenerateImages()

                'create elements with image data
                imageElement = xml.CreateElement("photo")
                caption = xml.CreateElement("title")

                'add data
                imageElement.SetAttribute("imageurl", "images/" & img.ShortFileName)
                caption.InnerText = img.Title

                imageElement.AppendChild(caption)
                ' RaiseExportEvent follows; with three images and an allocation of 25 it reports
                ' 8, 17 and 25.
                xml.DocumentElement.FirstChild.AppendChild(imageElement)
                'raise event
                RaiseExportEvent(i, ImagesForExport.Images.Count)
            Next

            'save new xml to working directory
            xml.Save(ExportSettings.WorkingFolder & "gallery.xml")

            'copy html
            copyHtml(My.Application.Info.DirectoryPath & "\tiltviewer\" & "index.html", ExportSettings.WorkingFolder & "index.html")

            'copy swfobject.js
            System.IO.File.Copy(My.Application.Info.DirectoryPath & "\tiltviewer\" & "swfobject.js", ExportSettings.WorkingFolder & "swfobject.js")

            'copy swf
            System.IO.File.Copy(My.Application.Info.DirectoryPath & "\tiltviewer\" & "TiltViewer.swf", ExportSettings.WorkingFolder & "TiltViewer.swf")

            'completed successfully
            RaiseExportCompleteEvent()

        Catch ex As InvalidPermissionsException
            ' Both catches show a message and then exit the application, so callers never see an
            ' exception from DoExport.
            System.Windows.Forms.MessageBox.Show(ex.Message, "Error!", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            System.Windows.Forms.Application.Exit()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Sorry, an error has occurred exporting the images.", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            System.Windows.Forms.Application.Exit()
        End Try
    End Sub

End Class
