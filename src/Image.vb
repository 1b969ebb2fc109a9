' Represents one source image file. On construction it pulls a title and a capture time from
' embedded XMP metadata, and on request it writes resized JPEG copies into the working folder. The
' constructor stores the path and calls getDetails, which relies on getXmpFromImage scanning the
' file's raw text for an xmpmeta block. GenerateImages calls generateImage for the configured size
' and, when MakeThumbnails is set, once more for a thumbnail. generateImage computes the target
' size, records it in Height and Width, and hands the bitmap to imageResize.
Imports System.Xml
Imports System.IO
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Drawing.Imaging

Public Class Image

    Public FileName As String = ""
    Public Title As String = ""
    Public Taken As DateTime = Nothing
    Public Height As Integer = 0
    Public Width As Integer = 0
    Private m_fileInfo As FileInfo = Nothing
    Private m_makeThumbnails As Boolean = False

    ''' <summary>
    ''' File name without its directory, which is also reused as the output file name.
    ''' </summary>
    Public ReadOnly Property ShortFileName() As String
        Get
            Return m_fileInfo.Name
        End Get
    End Property

    ''' <summary>
    ''' Read by GenerateImages; set it before calling that method to also get a thumbnail.
    ''' </summary>
    Public Property MakeThumbnails() As Boolean
        Get
            Return m_makeThumbnails
        End Get
        Set(ByVal value As Boolean)
            m_makeThumbnails = value
        End Set
    End Property

    Sub New(ByVal file As String)
        m_fileInfo = New FileInfo(file)
        FileName = file
        getDetails()
    End Sub

    ''' <summary>
    ''' Creates images in the temp folder for upload.
    ''' </summary>
    Sub GenerateImages()

        ' The thumbnail goes to the thumbs subfolder and the main copy to images, both under the
        ' source's own file name. The output is JPEG whatever the extension.
        If m_makeThumbnails Then
            generateImage(ExportSettings.ResizeEnum.Thumbnail, _
                          String.Format("{0}thumbs\{1}", ExportSettings.WorkingFolder, m_fileInfo.Name))
        End If

        generateImage(ExportSettings.ResizeOption, _
                      String.Format("{0}images\{1}", ExportSettings.WorkingFolder, m_fileInfo.Name))

    End Sub

    ''' <summary>
    ''' Without XMP, the title stays empty and the file's creation time stands in for the capture
    ''' time.
    ''' </summary>
    Private Sub getDetails()

        Dim imageDetails As XmlDocument = getXmpFromImage()
        If imageDetails Is Nothing Then

            Title = ""
            Taken = m_fileInfo.CreationTime
            Return

        End If

        ' Every prefix used in the XPath queries below must be registered here, or
        ' SelectSingleNode throws for an undefined prefix.
        Dim nsMan As New XmlNamespaceManager(imageDetails.NameTable)
        nsMan.AddNamespace("rdf", "http://www.w3.org/1999/02/22-rdf-syntax-ns#")
        nsMan.AddNamespace("exif", "http://ns.adobe.com/exif/1.0/")
        nsMan.AddNamespace("x", "adobe:ns:meta/")
        nsMan.AddNamespace("xap", "http://ns.adobe.com/xap/1.0/")
        nsMan.AddNamespace("tiff", "http://ns.adobe.com/tiff/1.0/")
        nsMan.AddNamespace("dc", "http://purl.org/dc/elements/1.1/")

        Dim element As XmlElement
        ' Takes the first rdf:li of the title alternatives; if none is found, Title keeps its
        ' current value.
        element = DirectCast(imageDetails.SelectSingleNode("//*/dc:title/rdf:Alt/rdf:li", nsMan), XmlElement)

        If Not element Is Nothing Then
            Title = element.InnerText
        End If

        element = DirectCast(imageDetails.SelectSingleNode("//*/exif:DateTimeOriginal", nsMan), XmlElement)

        If Not element Is Nothing Then
            Dim dateval As String = element.InnerText
            ' XMP writes a T between date and time and glues an offset such as +01:00 to the
            ' seconds. Swapping T for a space and spacing out the plus sign gives a form that
            ' IsDate can accept.
            dateval = dateval.Replace("T", " ")
            dateval = dateval.Replace("+", " +")

            If IsDate(dateval) Then
                Taken = CDate(dateval)
            Else
                ' An unparseable date leaves Taken at the default DateTime value rather than
                ' falling back to the creation time.
                Taken = Nothing
            End If
        Else
            Taken = m_fileInfo.CreationTime
        End If

    End Sub

    Private Sub generateImage(ByVal resizeOption As ExportSettings.ResizeEnum, ByVal outputFile As String)
        Dim img As Drawing.Image
        img = New Bitmap(FileName)

        ' Determine the maximum dimension we should resize the image to.
        Dim maxDimension As Integer
        Dim maxSecondary As Integer

        Select Case resizeOption
            Case ExportSettings.ResizeEnum.Original
                maxDimension = Integer.MaxValue
                maxSecondary = Integer.MaxValue
            Case ExportSettings.ResizeEnum.Smaller
                maxDimension = 640
                maxSecondary = 480
            Case ExportSettings.ResizeEnum.Small
                maxDimension = 800
                maxSecondary = 600
            Case ExportSettings.ResizeEnum.Medium
                maxDimension = 1024
                maxSecondary = 768
            Case ExportSettings.ResizeEnum.Large
                maxDimension = 1280
                maxSecondary = 1024
            Case ExportSettings.ResizeEnum.Thumbnail
                maxDimension = 65
                maxSecondary = 65
        End Select


        ' Only the shorter side is tested: a portrait image's width against maxDimension, and a
        ' landscape or square image's height against maxSecondary. Both sides are then divided by
        ' the same factor, so the aspect ratio is kept.
        Dim resizeDen As Integer
        Dim isPortraitFormat As Boolean

        If img.Height > img.Width Then
            resizeDen = img.Width
            isPortraitFormat = True

        Else
            resizeDen = img.Height
            isPortraitFormat = False
        End If

        ' Example at Medium: for a 3000 by 2000 landscape, the height 2000 exceeds 768, so the
        ' factor is about 2.604, giving 1152 by 768. A 2000 by 3000 portrait compares its width
        ' 2000 with 1024 and becomes 1024 by 1536. Smaller images keep factor 1 and are never
        ' enlarged.
        Dim resizeFactor As Double

        If isPortraitFormat Then
            If resizeDen > maxDimension Then
                resizeFactor = resizeDen / maxDimension

            Else
                resizeFactor = 1
            End If

        Else
            If resizeDen > maxSecondary Then
                resizeFactor = resizeDen / maxSecondary

            Else
                resizeFactor = 1

            End If
        End If

        ' Height and Width describe the last copy generated, which is the main image, because
        ' GenerateImages writes it after the thumbnail.
        Height = CInt(img.Height / resizeFactor)
        Width = CInt(img.Width / resizeFactor)

        Try
            img = imageResize(img, Height, Width)
            ' Saved through a FileStream, whose path the runtime maps, so the file lands in its folder.
            Using output As New FileStream(outputFile, FileMode.Create)
                img.Save(output, ImageFormat.Jpeg)
            End Using
        Finally
            ' Disposes whichever bitmap img points to: the resized one on success, or the original
            ' if imageResize threw before replacing it.
            img.Dispose()
        End Try
        img = Nothing

    End Sub

    ''' <summary>
    ''' Draws image onto a new bitmap of the given size and the same pixel format using bicubic
    ''' interpolation. It then disposes the source and returns the new bitmap, which the caller
    ''' owns.
    ''' </summary>
    Private Function imageResize(ByVal image As System.Drawing.Image, ByVal height As Integer, ByVal width As Integer) As System.Drawing.Image

        Dim bitmp As New System.Drawing.Bitmap(width, height, image.PixelFormat)

        ' These formats are refused before Graphics.FromImage, which cannot draw onto indexed
        ' bitmaps. The new bitmap is disposed first so it is not left open.
        If (bitmp.PixelFormat = System.Drawing.Imaging.PixelFormat.Format1bppIndexed) Or _
            (bitmp.PixelFormat = System.Drawing.Imaging.PixelFormat.Format4bppIndexed) Or _
            (bitmp.PixelFormat = System.Drawing.Imaging.PixelFormat.Format8bppIndexed) Or _
            (bitmp.PixelFormat = System.Drawing.Imaging.PixelFormat.Undefined) Or _
            (bitmp.PixelFormat = System.Drawing.Imaging.PixelFormat.Format16bppArgb1555) Or _
            (bitmp.PixelFormat = System.Drawing.Imaging.PixelFormat.Format16bppGrayScale) Then
            bitmp.Dispose()
            Throw New NotSupportedException("Pixel format of the image is not supported.")
        End If

        Dim grfx As Graphics = System.Drawing.Graphics.FromImage(bitmp)

        grfx.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        grfx.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        grfx.DrawImage(image, 0, 0, bitmp.Width, bitmp.Height)
        grfx.Dispose()

        image.Dispose()
        image = Nothing

        Return bitmp

    End Function


    Private Function Abort() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returns the parsed xmpmeta block, or Nothing when either the opening or the closing tag is
    ''' not found.
    ''' </summary>
    Private Function getXmpFromImage() As XmlDocument

        'Set up regex for XMP tags
        Dim strTagstart As String = "<[a-z]+:xmpmeta"
        Dim strTagEnd As String = "</[a-z]+:xmpmeta>"
        Dim intTagStartPos As Integer = -1
        Dim intTagEndPos As Integer = -1

        ' This is only supported for JPG
        Dim reader As New StreamReader(FileName)
        Dim xmpDoc As XmlDocument = Nothing
        ' The whole file is read as text so the regular expressions can search the binary data for
        ' the XML packet embedded in it.
        Dim strContent As String = reader.ReadToEnd()
        reader.Close()
        reader.Dispose()
        reader = Nothing

        ' Look for the start of the embedded XMP
        Dim match As Match = Regex.Match(strContent, strTagstart, RegexOptions.IgnoreCase)
        If match.Success Then
            intTagStartPos = match.Index
        End If
        match = Nothing

        ' Look for end of embedded XMP
        match = Regex.Match(strContent, strTagEnd, RegexOptions.IgnoreCase)
        If match.Success Then
            ' The end position includes the closing tag, so the cut-out substring is a complete
            ' element.
            intTagEndPos = match.Index + match.Length
        End If

        ' Got both start and end? Cut them out!
        If intTagStartPos > -1 And intTagEndPos > -1 Then

            ' Pull the XMP from the image content
            strContent = strContent.Substring(intTagStartPos, intTagEndPos - intTagStartPos)

            ' parse for XMP structure
            xmpDoc = New XmlDocument()
            ' With no resolver, external resources referenced by the packet are not fetched while
            ' parsing.
            xmpDoc.XmlResolver = Nothing
            xmpDoc.LoadXml(strContent)

        End If

        Return xmpDoc


    End Function

End Class
