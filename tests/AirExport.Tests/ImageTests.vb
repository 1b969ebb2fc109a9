''' <summary>
''' Checks that AirExport.Image reads its title and capture time from XMP and falls back to the file
''' creation time without it. It also checks that the image is scaled to the chosen resize option.
''' </summary>
Public Class ImageTests

    <Fact>
    Public Sub XmpGivesTitleAndTakenDate()
        Dim photo As String = Photos.Make(NewFolder(), "x.jpg", 40, 30, Xmp("Harbour &amp; boats", "2009-07-04T18:30:00"))

        Dim img As New AirExport.Image(photo)

        ' The XMP holds "&amp;", an XML entity, so the title read back holds a plain "&".
        Assert.Equal("Harbour & boats", img.Title)
        Assert.Equal(New DateTime(2009, 7, 4, 18, 30, 0), img.Taken)
    End Sub

    <Fact>
    Public Sub WithoutXmpTitleIsEmptyAndTakenIsCreationTime()
        Dim photo As String = Photos.Make(NewFolder(), "x.jpg", 40, 30)

        Dim img As New AirExport.Image(photo)

        Assert.Equal("", img.Title)
        Assert.Equal(New FileInfo(photo).CreationTime, img.Taken)
    End Sub

    ''' <summary>
    ''' With the aspect ratio kept, 3000x2000 at Medium gives 1152x768 and 2000x3000 at Smaller
    ''' gives 640x960. A 400x300 photo at Large stays 400x300 because it is not enlarged.
    ''' </summary>
    <Theory>
    <InlineData(3000, 2000, AirExport.ExportSettings.ResizeEnum.Medium, 1152, 768)>
    <InlineData(2000, 3000, AirExport.ExportSettings.ResizeEnum.Smaller, 640, 960)>
    <InlineData(400, 300, AirExport.ExportSettings.ResizeEnum.Large, 400, 300)>
    Public Sub ScalesDownToTheChosenSizeAndNeverEnlarges(ByVal width As Integer, ByVal height As Integer, ByVal size As AirExport.ExportSettings.ResizeEnum, ByVal newWidth As Integer, ByVal newHeight As Integer)
        Dim img As New AirExport.Image(Photos.Make(NewFolder(), "x.jpg", width, height))
        AirExport.ExportSettings.ResizeOption = size
        ' PrepareTemp must succeed before GenerateImages, whose output is then read from the
        ' images folder under WorkingFolder.
        Assert.True(AirExport.ExportSettings.PrepareTemp())

        img.GenerateImages()

        Assert.Equal(New Size(newWidth, newHeight), New Size(img.Width, img.Height))
        Assert.Equal(New Size(newWidth, newHeight), SizeOf(AirExport.ExportSettings.WorkingFolder & "images\x.jpg"))
    End Sub

End Class
