' Media made and measured with Debian's ffmpeg and ffprobe; what a program prints.
Module Media
    Function Run(ByVal Program As String, ByVal Arguments As String) As String
        Using Child = Process.Start(New ProcessStartInfo(Program, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Output = Child.StandardOutput.ReadToEnd()
            Child.WaitForExit()
            Return Output.Trim()
        End Using
    End Function

    ' A clip of Seconds: an mp3 tone (44.1 kHz stereo, as Mute.mp3), or an mp4 with video and audio.
    Function Clip(ByVal Extension As String, ByVal Seconds As Double) As Byte()
        Dim File = IO.Path.Combine(NewFolder(), "clip" & Extension)
        Dim Video = If(Extension = ".mp4", "-f lavfi -i testsrc=s=64x48:r=10 -pix_fmt yuv420p", "")
        Run("ffmpeg", "-nostdin -loglevel error -f lavfi -i sine=f=440:r=44100 " & Video & " -ac 2 -t " & Seconds.ToString(Globalization.CultureInfo.InvariantCulture) & " """ & File & """")
        Return IO.File.ReadAllBytes(File)
    End Function

    Function Duration(ByVal File As String) As Double
        Return Double.Parse(Run("ffprobe", "-v error -show_entries format=duration -of csv=p=0 """ & File & """"), Globalization.CultureInfo.InvariantCulture)
    End Function

    ' The kinds of the file's streams: "audio", "video video audio", ...
    Function Streams(ByVal File As String) As String
        Return Run("ffprobe", "-v error -show_entries stream=codec_type -of csv=p=0 """ & File & """").Replace(vbLf, " ")
    End Function
End Module
