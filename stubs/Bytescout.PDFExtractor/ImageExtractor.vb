' Stand-in for Bytescout.PDFExtractor.ImageExtractor: steps through a PDF's images, page by page,
' with the PdfPig package, and saves the current one in the format asked for.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports UglyToad.PdfPig.Content

Public Class ImageExtractor
    Inherits Extractor
    Private ReadOnly Images As New List(Of IPdfImage)
    Private Current As Integer

    Protected Overrides Sub Load()
        Images.Clear()
        For Each Page In Document.GetPages()
            Images.AddRange(Page.GetImages())
        Next
    End Sub

    Public Function GetFirstImage() As Boolean
        Current = 0
        Return Current < Images.Count
    End Function

    Public Function GetNextImage() As Boolean
        Current += 1
        Return Current < Images.Count
    End Function

    ' A JPEG keeps its own bytes; any other image is decoded by PdfPig to PNG. The file is written
    ' through System.IO, since System.Drawing hands a path to libgdiplus as it is.
    Public Sub SaveCurrentImageToFile(ByVal FileName As String, ByVal Format As ImageFormat)
        Dim Bytes As Byte() = Nothing
        If Not Images(Current).TryGetPng(Bytes) Then Bytes = Images(Current).RawMemory.ToArray()
        Using Source As New MemoryStream(Bytes), Picture = Image.FromStream(Source), Target As New FileStream(FileName, FileMode.Create)
            Picture.Save(Target, Format)
        End Using
    End Sub
End Class
