Imports System.Drawing
Imports System.IO

' Extraction of images, audio and video (提取), unpaid, from PDFs the tests write.
Public Class ExtractionTests
    ' A PDF of 2 pages with 3 images: a 30x20 JPEG and a 16x8 Flate RGB on the first, a 12x24 Flate RGB on the second.
    Private Shared Function ImagesPdf(ByVal Folder As String) As String
        ' Objects are numbered in the order Add is called, and pages in the order AddPage is
        ' called, so the images are numbered 0 to 2 in this order: the 30x20 JPEG, the 16x8 image,
        ' then the 12x24 image on page two.
        Dim Doc As New Pdf, File = Path.Combine(Folder, "pics.pdf")
        Doc.AddPage({Doc.AddJpeg(30, 20), Doc.AddFlateRgb(16, 8)})
        Doc.AddPage({Doc.AddFlateRgb(12, 24)})
        Doc.Save(File)
        Return File
    End Function

    ' A PDF holding, in this order, an mp3 in a Screen annotation, a Sound annotation, an mp4 in
    ' a Screen annotation and, on a second page, a RichMedia annotation with a player, an mp3 and an mp4.
    Friend Shared Function MediaPdf(ByVal Folder As String, ByVal Mp3 As Byte()(), ByVal Mp4 As Byte()()) As String
        Dim Doc As New Pdf, File = Path.Combine(Folder, "media.pdf")
        ' The Sound clip has 4000 samples of I*7 at 8000 Hz, so it lasts 0.5 s. Its first two
        ' samples, 0 and 7, are what ExtractAudioInOrder reads back from the WAV.
        Doc.AddPage({}, {Doc.AddScreen("one.mp3", "audio/mpeg", Mp3(0)), Doc.AddSound(8000, Enumerable.Range(0, 4000).Select(Function(I) CShort(I * 7)).ToArray()),
                         Doc.AddScreen("one.mp4", "video/mp4", Mp4(0))})
        ' player.swf has an extension that is in neither MultimediaExtractor list, so it should be
        ' skipped as both audio and video.
        Doc.AddPage({}, {Doc.AddRichMedia(("player.swf", {1, 2, 3}), ("two.mp3", Mp3(1)), ("two.mp4", Mp4(1)))})
        Doc.Save(File)
        Return File
    End Function

    ''' <summary>
    ''' Each call gets a fresh save folder from NewFolder. The result is Save\&lt;PDF name without
    ''' extension&gt;, the folder where the numbered pieces are expected.
    ''' </summary>
    Private Shared Function ExtractFrom(ByVal Pdf As String, ByVal Choose As Func(Of PdfAudioExtractor.Form1, RadioButton), Optional ByVal Type As Integer = 0) As String
        Dim Save = NewFolder(), Form = Open()
        AddPdfs(Form, Pdf)
        SaveTo(Form, Save)
        Choose(Form).Checked = True
        ' The assertions below expect index 0 to save PNG and index 1 to save JPEG.
        Form.CmbType.SelectedIndex = Type
        Extract(Form)
        ' Any answer still queued, or anything recorded in Unexpected, fails the test here.
        Assert.Empty(Answers)
        Assert.Empty(Unexpected)
        Form.Close()
        Return Path.Combine(Save, Path.GetFileNameWithoutExtension(Pdf))
    End Function

    <Fact>
    Public Sub ExtractImagesInPageOrder()
        OnWindowThread(Sub()
            Dim Pdf = ImagesPdf(NewFolder())
            Dim Pieces = ExtractFrom(Pdf, Function(F) F.OptPics)
            ' Pieces are named with six-digit indices from 000000. OrderBy is needed because
            ' GetFiles does not promise an order.
            Assert.Equal({"000000.png", "000001.png", "000002.png"}, Directory.GetFiles(Pieces).Select(AddressOf Path.GetFileName).OrderBy(Function(N) N))
            For Each Size In {(0, New Size(30, 20)), (1, New Size(16, 8)), (2, New Size(12, 24))}
                Using Picture = Image.FromFile(Path.Combine(Pieces, Format(Size.Item1, "000000") & ".png"))
                    Assert.Equal(Size.Item2, Picture.Size)
                    ' The JPEG source is also expected back as PNG, because ImageExtractor decodes
                    ' every image and saves it in the format asked for.
                    Assert.Equal(Imaging.ImageFormat.Png, Picture.RawFormat)
                End Using
            Next

            ' This is a second extraction into a new folder with type 1. Only 000002.jpg, the last
            ' Flate image, is checked.
            Pieces = ExtractFrom(Pdf, Function(F) F.OptPics, 1)
            Using Picture = Image.FromFile(Path.Combine(Pieces, "000002.jpg"))
                Assert.Equal(Imaging.ImageFormat.Jpeg, Picture.RawFormat)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub ExtractAudioInOrder()
        OnWindowThread(Sub()
            ' Clips of different lengths have different bytes, so the byte comparisons below tell
            ' first and second apart.
            Dim Mp3 = {Clip(".mp3", 1), Clip(".mp3", 2)}, Mp4 = {Clip(".mp4", 1), Clip(".mp4", 2)}
            Dim Pieces = ExtractFrom(MediaPdf(NewFolder(), Mp3, Mp4), Function(F) F.OptAudio)
            ' Audio order is: Screen mp3 (000000), Sound as WAV (000001), RichMedia mp3 (000002).
            ' The mp4 clips, one.mp4 and two.mp4, are not expected here.
            Assert.Equal({"000000.mp3", "000001.wav", "000002.mp3"}, Directory.GetFiles(Pieces).Select(AddressOf Path.GetFileName).OrderBy(Function(N) N))
            Assert.Equal(Mp3(0), File.ReadAllBytes(Path.Combine(Pieces, "000000.mp3")))
            Assert.Equal(Mp3(1), File.ReadAllBytes(Path.Combine(Pieces, "000002.mp3")))
            Assert.Equal(0.5, Duration(Path.Combine(Pieces, "000001.wav")), 2)
            ' Trace of the header skip: samples 0 and 7 are stored big-endian as 00 00 00 07.
            ' Swapped to little-endian they become 0,0,7,0, right after the 44-byte WAV header.
            Assert.Equal({0, 0, 7, 0}, File.ReadAllBytes(Path.Combine(Pieces, "000001.wav")).Skip(44).Take(4).Select(Function(B) CInt(B)))
        End Sub)
    End Sub

    <Fact>
    Public Sub ExtractVideoInOrder()
        OnWindowThread(Sub()
            Dim Mp3 = {Clip(".mp3", 1), Clip(".mp3", 2)}, Mp4 = {Clip(".mp4", 1), Clip(".mp4", 2)}
            Dim Pieces = ExtractFrom(MediaPdf(NewFolder(), Mp3, Mp4), Function(F) F.OptVedio)
            ' Video order is the Screen mp4 first, then the RichMedia mp4 on page two.
            Assert.Equal({"000000.mp4", "000001.mp4"}, Directory.GetFiles(Pieces).Select(AddressOf Path.GetFileName).OrderBy(Function(N) N))
            Assert.Equal(Mp4(0), File.ReadAllBytes(Path.Combine(Pieces, "000000.mp4")))
            Assert.Equal(Mp4(1), File.ReadAllBytes(Path.Combine(Pieces, "000001.mp4")))
        End Sub)
    End Sub

    <Fact>
    Public Sub NothingToExtractWritesNothing()
        OnWindowThread(Sub()
            Dim Doc As New Pdf, Folder = NewFolder(), Pdf = Path.Combine(Folder, "plain.pdf")
            ' This page has no images and no annotations.
            Doc.AddPage({})
            Doc.Save(Pdf)
            For Each Pick In {Function(F As PdfAudioExtractor.Form1) F.OptPics, Function(F As PdfAudioExtractor.Form1) F.OptAudio}
                ' For images and for audio alike, no pieces folder may be created.
                Assert.False(Directory.Exists(ExtractFrom(Pdf, Pick)))
            Next
        End Sub)
    End Sub

    <Fact>
    Public Sub UnpaidStopsAtTheLimit()
        OnWindowThread(Sub()
            Dim Doc As New Pdf, Pdf = Path.Combine(NewFolder(), "many.pdf")
            ' There are 12 small images on one page.
            Doc.AddPage(Enumerable.Range(0, 12).Select(Function(I) Doc.AddFlateRgb(4, 4)).ToArray())
            Doc.Save(Pdf)
            ' The unpaid extraction is expected to stop after 11 of the 12 images.
            Assert.Equal(11, Directory.GetFiles(ExtractFrom(Pdf, Function(F) F.OptPics)).Length)
        End Sub)
    End Sub
End Class
