' Stand-in for Bytescout.PDFExtractor.MultimediaExtractor: finds, with the PdfPig package, the audio
' and video embedded in a PDF's Screen, RichMedia and Sound annotations, in page order and then
' annotation order, and saves the current one.
Imports System.IO
Imports UglyToad.PdfPig.Annotations
Imports UglyToad.PdfPig.Tokens

''' <summary>
''' Audio and video found in a loaded PDF are gathered into two lists by Load, which
''' LoadDocumentFromFile runs once per document. Each list has its own cursor: GetFirst resets it
''' and GetNext advances it. The extension and save methods read the entry at that cursor, so call
''' them only after GetFirst or GetNext has returned True. A Screen clip is sorted by its content
''' type, and a RichMedia asset by its file extension; an asset whose extension is in neither table
''' is dropped. Sound streams are rewritten as WAV with a 44-byte header.
''' </summary>
Public Class MultimediaExtractor
    Inherits Extractor
    Private Class Media
        Public Bytes As Byte(), Extension As String
    End Class
    Private ReadOnly Audios As New List(Of Media), Videos As New List(Of Media)
    Private CurrentAudio As Integer, CurrentVideo As Integer
    Private Shared ReadOnly AudioTypes As String() = {".mp3", ".wav", ".aac", ".m4a", ".ogg", ".wma", ".flac", ".aif", ".aiff"}
    Private Shared ReadOnly VideoTypes As String() = {".mp4", ".m4v", ".mov", ".flv", ".f4v", ".avi", ".wmv", ".mpg", ".mpeg", ".webm", ".3gp"}

    Protected Overrides Sub Load()
        Audios.Clear()
        Videos.Clear()
        For Each Page In Document.GetPages()
            For Each Annotation In Page.GetAnnotations()
                Dim Dictionary = Annotation.AnnotationDictionary
                If Annotation.Type = AnnotationType.Screen Then
                    Dim Action = Item(Of DictionaryToken)(Dictionary, "A")
                    If Item(Of NameToken)(Action, "S")?.Data = "Rendition" Then
                        Dim Clip = Item(Of DictionaryToken)(Item(Of DictionaryToken)(Action, "R"), "C")
                        Dim ContentType = LCase(Item(Of StringToken)(Clip, "CT")?.Data)
                        Dim Found = Embedded(Item(Of DictionaryToken)(Clip, "D"))
                        If Found IsNot Nothing AndAlso ContentType Like "audio/*" Then Audios.Add(Found)
                        If Found IsNot Nothing AndAlso ContentType Like "video/*" Then Videos.Add(Found)
                    End If
                ElseIf Item(Of NameToken)(Dictionary, "Subtype")?.Data = "RichMedia" Then
                    Dim Assets = Item(Of ArrayToken)(Item(Of DictionaryToken)(Item(Of DictionaryToken)(Dictionary, "RichMediaContent"), "Assets"), "Names")
                    For I = 1 To If(Assets Is Nothing, 0, Assets.Length - 1) Step 2
                        Dim Found = Embedded(Resolve(Of DictionaryToken)(Assets(I)))
                        If Found Is Nothing Then Continue For
                        If AudioTypes.Contains(Found.Extension) Then Audios.Add(Found)
                        If VideoTypes.Contains(Found.Extension) Then Videos.Add(Found)
                    Next
                ElseIf Annotation.Type = AnnotationType.Sound Then
                    Dim Sound = Item(Of StreamToken)(Dictionary, "Sound")
                    If Sound IsNot Nothing Then Audios.Add(New Media With {.Bytes = Wave(Sound), .Extension = ".wav"})
                End If
            Next
        Next
    End Sub

    ' The embedded file of a file specification (/EF /F), with the extension of its name.
    Private Function Embedded(ByVal FileSpec As DictionaryToken) As Media
        Dim Stream = Item(Of StreamToken)(Item(Of DictionaryToken)(FileSpec, "EF"), "F")
        If Stream Is Nothing Then Return Nothing
        Dim Name = If(Item(Of StringToken)(FileSpec, "UF"), Item(Of StringToken)(FileSpec, "F"))
        Return New Media With {.Bytes = Decoded(Stream), .Extension = LCase(Path.GetExtension(Name?.Data))}
    End Function

    ' A Sound stream as a WAV file: /R rate, /C channels, /B bits per sample, /E encoding.
    ' PDF's 16-bit samples are big-endian and its 8-bit ones may be signed; WAV wants little-endian
    ' and unsigned 8-bit samples.
    Private Function Wave(ByVal Sound As StreamToken) As Byte()
        Dim Dictionary = Sound.StreamDictionary
        Dim Rate = CInt(Item(Of NumericToken)(Dictionary, "R").Data)
        Dim Channels = CInt(If(Item(Of NumericToken)(Dictionary, "C")?.Data, 1))
        Dim Bits = CInt(If(Item(Of NumericToken)(Dictionary, "B")?.Data, 8))
        Dim Encoding = If(Item(Of NameToken)(Dictionary, "E")?.Data, "Raw")
        Dim Samples = Decoded(Sound)
        Dim Format As Short = If(Encoding = "muLaw", 7, If(Encoding = "ALaw", 6, 1))
        If Bits = 16 Then
            For I = 0 To Samples.Length - 2 Step 2
                Dim High = Samples(I) : Samples(I) = Samples(I + 1) : Samples(I + 1) = High
            Next
        ElseIf Bits = 8 And Encoding = "Signed" Then
            For I = 0 To Samples.Length - 1
                Samples(I) = Samples(I) Xor &H80
            Next
        End If
        Using Output As New MemoryStream(), Writer As New BinaryWriter(Output)
            Writer.Write("RIFF".ToCharArray()) : Writer.Write(36 + Samples.Length) : Writer.Write("WAVEfmt ".ToCharArray())
            Writer.Write(16) : Writer.Write(Format) : Writer.Write(CShort(Channels)) : Writer.Write(Rate)
            Writer.Write(Rate * Channels * Bits \ 8) : Writer.Write(CShort(Channels * Bits \ 8)) : Writer.Write(CShort(Bits))
            Writer.Write("data".ToCharArray()) : Writer.Write(Samples.Length) : Writer.Write(Samples)
            Writer.Flush()
            Return Output.ToArray()
        End Using
    End Function

    Public Function GetFirstAudio() As Boolean
        CurrentAudio = 0
        Return CurrentAudio < Audios.Count
    End Function

    Public Function GetNextAudio() As Boolean
        CurrentAudio += 1
        Return CurrentAudio < Audios.Count
    End Function

    Public Function GetFirstVideo() As Boolean
        CurrentVideo = 0
        Return CurrentVideo < Videos.Count
    End Function

    Public Function GetNextVideo() As Boolean
        CurrentVideo += 1
        Return CurrentVideo < Videos.Count
    End Function

    Public Function GetCurrentAudioExtension() As String
        Return Audios(CurrentAudio).Extension
    End Function

    Public Function GetCurrentVideoExtension() As String
        Return Videos(CurrentVideo).Extension
    End Function

    ' Written through System.IO, which MONO_IOMAP lets take Form1's "\" separators.
    Public Sub SaveCurrentAudioToFile(ByVal FileName As String)
        File.WriteAllBytes(FileName, Audios(CurrentAudio).Bytes)
    End Sub

    Public Sub SaveCurrentVideoToFile(ByVal FileName As String)
        File.WriteAllBytes(FileName, Videos(CurrentVideo).Bytes)
    End Sub
End Class
