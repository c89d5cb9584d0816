Imports System.Drawing
Imports System.IO
Imports System.Text

' Writes the small PDF files the tests extract from: pages that draw images, and annotations that
' embed media (Screen with a rendition, RichMedia assets, Sound).
Class Pdf
    ''' <summary>
    ''' These are the object bodies in the order Add is called. Save numbers them from 3, after
    ''' Pages (1) and Catalog (2).
    ''' </summary>
    Private ReadOnly Objects As New List(Of Byte())
    Private ReadOnly Pages As New List(Of String)
    ''' <summary>
    ''' Code page 28591 maps each character 0 to 255 to one byte. So a string's length is its byte
    ''' count, which the Head.Length below relies on.
    ''' </summary>
    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    ' Adds an object (a stream when Data is given) and returns its reference.
    Function Add(ByVal Dictionary As String, Optional ByVal Data As Byte() = Nothing) As String
        Dim Bytes As New MemoryStream()
        If Data Is Nothing Then
            Bytes.Write(Latin1.GetBytes(Dictionary), 0, Latin1.GetByteCount(Dictionary))
        Else
            Dim Head = "<< " & Dictionary & " /Length " & Data.Length & " >>" & vbLf & "stream" & vbLf
            Bytes.Write(Latin1.GetBytes(Head), 0, Head.Length)
            Bytes.Write(Data, 0, Data.Length)
            ' The 10 bytes are the line feed plus the 9 of "endstream".
            Bytes.Write(Latin1.GetBytes(vbLf & "endstream"), 0, 10)
        End If
        Objects.Add(Bytes.ToArray())
        ' An object's number is its position plus 2, so the first Add returns "3 0 R".
        Return Objects.Count + 2 & " 0 R"
    End Function

    ' A page that draws the images (references to image XObjects) and holds the annotations.
    Sub AddPage(ByVal Images As String(), Optional ByVal Annotations As String() = Nothing)
        ' Each image is scaled to 20x20 units and shifted 25 units right per index. For example,
        ' /Im1 is drawn at x 25.
        Dim Draw = String.Concat(Images.Select(Function(I, N) "q 20 0 0 20 " & N * 25 & " 0 cm /Im" & N & " Do Q "))
        Dim XObjects = String.Concat(Images.Select(Function(I, N) "/Im" & N & " " & I & " "))
        ' The Contents stream is added before the page, so it takes the lower object number. Every
        ' page names object 1, the Pages tree, as its parent.
        Pages.Add(Add("<< /Type /Page /Parent 1 0 R /MediaBox [0 0 300 300] /Contents " & Add("", Latin1.GetBytes(Draw)) &
                      " /Resources << /XObject << " & XObjects & ">> >> /Annots [" & String.Join(" ", If(Annotations, {})) & "] >>"))
    End Sub

    Function AddJpeg(ByVal Width As Integer, ByVal Height As Integer) As String
        Using Picture As New Bitmap(Width, Height), Output As New MemoryStream()
            Picture.Save(Output, Imaging.ImageFormat.Jpeg)
            ' The JPEG bytes of a blank bitmap are stored as they are, under DCTDecode.
            Return Add("/Type /XObject /Subtype /Image /Width " & Width & " /Height " & Height & " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode", Output.ToArray())
        End Using
    End Function

    Function AddFlateRgb(ByVal Width As Integer, ByVal Height As Integer) As String
        ' The image holds three bytes per pixel. For example, a 16x8 image takes 384 bytes.
        Dim Pixels(Width * Height * 3 - 1) As Byte
        ' Pixel bytes cycle through 0 to 250.
        For I = 0 To Pixels.Length - 1 : Pixels(I) = CByte(I Mod 251) : Next
        Using Output As New MemoryStream()
            ' FlateDecode expects a zlib stream: two header bytes, raw deflate data, then the
            ' Adler-32 of the uncompressed bytes. DeflateStream writes only the raw deflate part.
            Output.Write({&H78, &H9C}, 0, 2)
            ' leaveOpen keeps Output usable after Deflate is disposed, which writes the final
            ' block.
            Using Deflate As New Compression.DeflateStream(Output, Compression.CompressionMode.Compress, True)
                Deflate.Write(Pixels, 0, Pixels.Length)
            End Using
            Dim A = 1L, B = 0L
            ' This is Adler-32. A starts at 1 and adds each byte, B adds each A, both modulo
            ' 65521.
            For Each P In Pixels : A = (A + P) Mod 65521 : B = (B + A) Mod 65521 : Next
            ' The checksum is B in the high 16 bits and A in the low. The bytes are reversed so it
            ' is written big-endian, as zlib stores it.
            Output.Write(BitConverter.GetBytes(CUInt(B << 16 Or A)).Reverse().ToArray(), 0, 4)
            Return Add("/Type /XObject /Subtype /Image /Width " & Width & " /Height " & Height & " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /FlateDecode", Output.ToArray())
        End Using
    End Function

    Private Function FileSpec(ByVal Name As String, ByVal Data As Byte()) As String
        ' Both /F and /UF carry the name. MultimediaExtractor.Embedded prefers /UF.
        Return "<< /Type /Filespec /F (" & Name & ") /UF (" & Name & ") /EF << /F " & Add("/Type /EmbeddedFile", Data) & " >> >>"
    End Function

    Function AddScreen(ByVal Name As String, ByVal ContentType As String, ByVal Data As Byte()) As String
        ' The path /A /R /C leads to /CT and /D, which is what MultimediaExtractor.Load follows
        ' for Screen annotations.
        Return Add("<< /Type /Annot /Subtype /Screen /Rect [0 100 50 150] /A << /S /Rendition /R << /S /MR /C << /S /MCD /CT (" &
                   ContentType & ") /D " & FileSpec(Name, Data) & " >> >> >> >>")
    End Function

    Function AddRichMedia(ByVal ParamArray Assets As (Name As String, Data As Byte())()) As String
        ' The Names array alternates a name and its file specification. The extractor reads the
        ' odd positions.
        Return Add("<< /Type /Annot /Subtype /RichMedia /Rect [0 150 50 200] /RichMediaContent << /Assets << /Names [" &
                   String.Join(" ", Assets.Select(Function(A) "(" & A.Name & ") " & FileSpec(A.Name, A.Data))) & "] >> >> >>")
    End Function

    ' A Sound annotation holding Samples as PDF keeps them: 16-bit signed, big-endian.
    Function AddSound(ByVal Rate As Integer, ByVal Samples As Short()) As String
        ' Each Short is reversed from BitConverter's order to big-endian. For example, 7 becomes
        ' 00 07.
        Dim Data = Samples.SelectMany(Function(S) BitConverter.GetBytes(S).Reverse()).ToArray()
        ' These samples are 16-bit, mono and signed, at the given rate.
        Return Add("<< /Type /Annot /Subtype /Sound /Rect [0 200 50 250] /Sound " & Add("/Type /Sound /R " & Rate & " /C 1 /B 16 /E /Signed", Data) & " >>")
    End Function

    Sub Save(ByVal Path As String)
        Using Output As New FileStream(Path, FileMode.Create)
            Dim Offsets As New List(Of Long)
            Dim Write = Sub(Text As String) Output.Write(Latin1.GetBytes(Text), 0, Latin1.GetByteCount(Text))
            ' Pages and Catalog come first as objects 1 and 2, which Add's "+ 2" and "/Root 2 0 R"
            ' rely on.
            Dim All = {Latin1.GetBytes("<< /Type /Pages /Kids [" & String.Join(" ", Pages) & "] /Count " & Pages.Count & " >>"),
                       Latin1.GetBytes("<< /Type /Catalog /Pages 1 0 R >>")}.Concat(Objects).ToList()
            Write("%PDF-1.7" & vbLf)
            For N = 0 To All.Count - 1
                ' Each object's byte offset is recorded before its "N 0 obj" line, for the xref
                ' table.
                Offsets.Add(Output.Position)
                Write(N + 1 & " 0 obj" & vbLf)
                Output.Write(All(N), 0, All(N).Length)
                Write(vbLf & "endobj" & vbLf)
            Next
            Dim Xref = Output.Position
            ' The table starts at object 0, the free head. /Size therefore counts one more than
            ' the objects.
            Write("xref" & vbLf & "0 " & All.Count + 1 & vbLf & "0000000000 65535 f " & vbLf)
            ' Each xref entry is exactly 20 bytes: ten digits, a space, five digits, a space, "n",
            ' a space and a line feed.
            For Each Offset In Offsets : Write(Offset.ToString("0000000000") & " 00000 n " & vbLf) : Next
            ' startxref gives the byte position where "xref" begins.
            Write("trailer" & vbLf & "<< /Size " & All.Count + 1 & " /Root 2 0 R >>" & vbLf & "startxref" & vbLf & Xref & vbLf & "%%EOF" & vbLf)
        End Using
    End Sub
End Class
