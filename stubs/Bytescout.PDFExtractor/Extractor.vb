' Stand-in for the commercial Bytescout.PDFExtractor library: what its ImageExtractor and
' MultimediaExtractor share, the loaded document, read with the PdfPig package.
Imports UglyToad.PdfPig
Imports UglyToad.PdfPig.Parser.Parts
Imports UglyToad.PdfPig.Tokens

Public MustInherit Class Extractor
    Implements IDisposable
    Public Property RegistrationName As String
    Public Property RegistrationKey As String
    Protected Document As PdfDocument

    Public Sub LoadDocumentFromFile(ByVal FileName As String)
        Dispose()
        Document = PdfDocument.Open(FileName)
        Load()
    End Sub

    Protected MustOverride Sub Load()

    ' A token, followed through indirect references; Nothing when it is of another type.
    Protected Function Resolve(Of T As {Class, IToken})(ByVal Token As IToken) As T
        Dim Result As T = Nothing
        DirectObjectFinder.TryGet(Token, Document.Structure.TokenScanner, Result)
        Return Result
    End Function

    ' The entry Key of a dictionary, resolved; Nothing when absent or of another type.
    Protected Function Item(Of T As {Class, IToken})(ByVal Dictionary As DictionaryToken, ByVal Key As String) As T
        Dim Value As IToken = Nothing
        If Dictionary IsNot Nothing AndAlso Dictionary.TryGet(NameToken.Create(Key), Value) Then Return Resolve(Of T)(Value)
        Return Nothing
    End Function

    ' A stream's data with its filters undone.
    Protected Function Decoded(ByVal Stream As StreamToken) As Byte()
        Dim Data = Stream.Data
        Dim Filters = Document.Structure.FilterProvider.GetFilters(Stream.StreamDictionary, Document.Structure.TokenScanner)
        For I = 0 To Filters.Count - 1
            Data = Filters(I).Decode(Data, Stream.StreamDictionary, Document.Structure.FilterProvider, I)
        Next
        Return Data.ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Document IsNot Nothing Then Document.Dispose()
        Document = Nothing
    End Sub
End Class
