' Stand-in for CutMedia, the program's own renamed ffmpeg build: hands its arguments to Debian's
' ffmpeg and returns ffmpeg's exit code. The concat list Form1 writes names its files with "\"
' separators, so ffmpeg gets a copy of it with "/" ones; and today's ffmpeg wants -safe 0 before
' it takes the absolute paths in such a list.
Module Program
    Function Main(ByVal Args As String()) As Integer
        Dim Arguments As New List(Of String)(Args), List As String = Nothing
        Dim Concat = Arguments.IndexOf("concat")
        If Concat > 0 AndAlso Arguments(Concat - 1) = "-f" AndAlso Arguments(Concat + 1) = "-i" Then
            List = IO.Path.GetTempFileName()
            IO.File.WriteAllText(List, Replace(IO.File.ReadAllText(Arguments(Concat + 2)), "\", "/"))
            Arguments(Concat + 2) = List
            Arguments.InsertRange(Concat + 1, {"-safe", "0"})
        End If
        Using FFmpeg = Process.Start(New ProcessStartInfo("ffmpeg", "-nostdin -loglevel error """ & String.Join(""" """, Arguments) & """") With {.UseShellExecute = False})
            FFmpeg.WaitForExit()
            If List IsNot Nothing Then IO.File.Delete(List)
            Return FFmpeg.ExitCode
        End Using
    End Function
End Module
