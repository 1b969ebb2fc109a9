''' <summary>
''' Builds the two-photo gallery from ExportTwo with each viewer and reads back the data file that
''' viewer writes, checking entries in queue order. AssertPage then checks the shared page, the
''' viewer files and the resized images.
''' </summary>
Public Class ViewerTests

    Private Shared Function Load(ByVal path As String) As XmlDocument
        Dim xml As New XmlDocument
        xml.Load(path)
        Return xml
    End Function

    ''' <summary>
    ''' Every viewer gets the same checks: the page title is the gallery name, and with Medium
    ''' resizing the 3000x2000 photo becomes 1152x768 while the 400x600 one keeps its size.
    ''' </summary>
    Private Shared Sub AssertPage(ByVal working As String, ByVal ParamArray files As String())
        Assert.Contains("<title>My Trip</title>", File.ReadAllText(working & "index.html"))
        For Each name As String In files
            Assert.True(File.Exists(working & name), name)
        Next
        Assert.Equal(New Size(1152, 768), SizeOf(working & "images\a.jpg"))
        Assert.Equal(New Size(400, 600), SizeOf(working & "images\b.jpg"))
    End Sub

    <Fact>
    Public Sub AutoViewerListsEachPhotoWithCaptionAndSize()
        Dim working As String = ExportTwo(New AirExport.AutoViewer)

        Dim xml As XmlDocument = Load(working & "gallerydata.xml")
        Assert.Equal("My Trip", xml.DocumentElement.GetAttribute("title"))
        Dim images As XmlNodeList = xml.SelectNodes("/*/image")
        Assert.Equal(2, images.Count)
        Assert.Equal({"a.jpg", "Beach at dusk", "1152", "768"}, {images(0)("filename").InnerText, images(0)("caption").InnerText, images(0)("width").InnerText, images(0)("height").InnerText})
        ' The photo without XMP has an empty caption; Trim allows for whitespace inside that
        ' element.
        Assert.Equal({"b.jpg", "", "400", "600"}, {images(1)("filename").InnerText, images(1)("caption").InnerText.Trim(), images(1)("width").InnerText, images(1)("height").InnerText})
        AssertPage(working, "flashobject.js", "viewer.swf")
    End Sub

    <Fact>
    Public Sub PostcardViewerListsEachPhotoName()
        Dim working As String = ExportTwo(New AirExport.PostcardViewer)

        ' PostcardViewer lists only file names, in upper-case IMAGE/NAME elements.
        Dim names As XmlNodeList = Load(working & "imagedata.xml").SelectNodes("/*/IMAGE/NAME")
        Assert.Equal({"a.jpg", "b.jpg"}, {names(0).InnerText, names(1).InnerText})
        AssertPage(working, "flashobject.js", "viewer.swf")
    End Sub

    <Fact>
    Public Sub SimpleViewerListsEachPhotoAndMakesThumbnails()
        Dim working As String = ExportTwo(New AirExport.SimpleViewer)

        Dim xml As XmlDocument = Load(working & "gallery.xml")
        Assert.Equal("My Trip", xml.DocumentElement.GetAttribute("title"))
        Dim images As XmlNodeList = xml.SelectNodes("/*/image")
        Assert.Equal({"a.jpg", "Beach at dusk", "b.jpg"}, {images(0)("filename").InnerText, images(0)("caption").InnerText, images(1)("filename").InnerText})
        ' Thumbnails keep the aspect ratio with the long side at 98: 3000x2000 gives 98x65 and
        ' 400x600 gives 65x98.
        Assert.Equal(New Size(98, 65), SizeOf(working & "thumbs\a.jpg"))
        Assert.Equal(New Size(65, 98), SizeOf(working & "thumbs\b.jpg"))
        AssertPage(working, "swfobject.js", "viewer.swf")
    End Sub

    <Fact>
    Public Sub TiltViewerListsEachPhotoWithUrlAndTitle()
        Dim working As String = ExportTwo(New AirExport.TiltViewer)

        ' TiltViewer's photo elements sit one level down, under the root element's first child.
        Dim photos As XmlNodeList = Load(working & "gallery.xml").DocumentElement.FirstChild.SelectNodes("photo")
        Assert.Equal(2, photos.Count)
        Assert.Equal({"images/a.jpg", "Beach at dusk"}, {photos(0).Attributes("imageurl").Value, photos(0)("title").InnerText})
        ' Image URLs are relative to the gallery folder and point into its images folder.
        Assert.Equal("images/b.jpg", photos(1).Attributes("imageurl").Value)
        AssertPage(working, "swfobject.js", "TiltViewer.swf")
    End Sub

End Class
