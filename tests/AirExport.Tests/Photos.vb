''' <summary>
''' Makes the JPEG photos the tests export, and reads back the size of the images written.
''' </summary>
Module Photos

    Public Function Make(ByVal folder As String, ByVal name As String, ByVal width As Integer, ByVal height As Integer, Optional ByVal xmp As String = Nothing) As String
        Dim path As String = System.IO.Path.Combine(folder, name)
        Dim jpeg As New MemoryStream
        Using bmp As New Bitmap(width, height)
            bmp.Save(jpeg, Imaging.ImageFormat.Jpeg)
        End Using
        Dim data As Byte() = jpeg.ToArray()
        Using output As New FileStream(path, FileMode.Create)
            output.Write(data, 0, 2)
            If xmp IsNot Nothing Then
                ' An APP1 segment holding the XMP packet, right after the start-of-image marker.
                Dim payload As Byte() = System.Text.Encoding.UTF8.GetBytes("http://ns.adobe.com/xap/1.0/" & ChrW(0) & xmp)
                output.Write(New Byte() {&HFF, &HE1, CByte((payload.Length + 2) \ 256), CByte((payload.Length + 2) Mod 256)}, 0, 4)
                output.Write(payload, 0, payload.Length)
            End If
            output.Write(data, 2, data.Length - 2)
        End Using
        Return path
    End Function

    Public Function Xmp(ByVal title As String, ByVal taken As String) As String
        Return "<x:xmpmeta xmlns:x=""adobe:ns:meta/""><rdf:RDF xmlns:rdf=""http://www.w3.org/1999/02/22-rdf-syntax-ns#"">" &
            "<rdf:Description xmlns:dc=""http://purl.org/dc/elements/1.1/"" xmlns:exif=""http://ns.adobe.com/exif/1.0/"">" &
            "<dc:title><rdf:Alt><rdf:li xml:lang=""x-default"">" & title & "</rdf:li></rdf:Alt></dc:title>" &
            "<exif:DateTimeOriginal>" & taken & "</exif:DateTimeOriginal></rdf:Description></rdf:RDF></x:xmpmeta>"
    End Function

    Public Function SizeOf(ByVal path As String) As Size
        Using input As New FileStream(path, FileMode.Open), img As System.Drawing.Image = System.Drawing.Image.FromStream(input)
            Return img.Size
        End Using
    End Function

    Public Function NewFolder() As String
        Dim folder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Queues two photos, a 3000x2000 one titled in its XMP and a 400x600 one without XMP, and
    ''' builds the gallery with the given viewer in the working folder, as Export.doTry does.
    ''' </summary>
    Public Function ExportTwo(ByVal viewer As AirExport.AirBase) As String
        Dim folder As String = NewFolder()
        AirExport.ImagesForExport.Reset()
        AirExport.ImagesForExport.AddImage(Make(folder, "a.jpg", 3000, 2000, Xmp("Beach at dusk", "2009-07-04T18:30:00")))
        AirExport.ImagesForExport.AddImage(Make(folder, "b.jpg", 400, 600))
        AirExport.ExportSettings.ResizeOption = AirExport.ExportSettings.ResizeEnum.Medium
        Assert.True(AirExport.ExportSettings.PrepareTemp())
        viewer.GalleryName = "My Trip"
        viewer.FolderName = "MyTrip"
        viewer.DoExport()
        Return AirExport.ExportSettings.WorkingFolder
    End Function

End Module
