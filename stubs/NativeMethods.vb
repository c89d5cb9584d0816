' Stand-in for the Windows API functions that Form1 declares (imagehlp's MakeSureDirectoryPathExists,
' shlwapi's PathFileExists, shell32's ShellExecute): no Windows DLL can be had here. Paths arrive
' with "\" separators.
Module NativeMethods
    Private Function UnixPath(ByVal Path As String) As String
        Return Replace(Path, "\", "/")
    End Function

    ' Creates every folder of the path; nonzero on success.
    Public Function MakeSureDirectoryPathExists(ByVal DirPath As String) As Long
        IO.Directory.CreateDirectory(UnixPath(DirPath))
        Return 1
    End Function

    ' Nonzero when the file or folder exists.
    Public Function PathFileExists(ByVal pszPath As String) As Long
        Return If(IO.File.Exists(UnixPath(pszPath)) Or IO.Directory.Exists(UnixPath(pszPath)), 1, 0)
    End Function

    ' lpFile is found in lpDirectory. A program (.exe) runs there with lpParameters, and the call
    ' returns when it has ended: Form1 waits in CheckApplicationIsRunMe, which can't see processes
    ' here. A document goes to the desktop's opener (xdg-open). Over 32 on success.
    Public Function ShellExecute(ByVal hwnd As Long, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Long) As Long
        Dim Target = IO.Path.Combine(UnixPath(lpDirectory), UnixPath(lpFile))
        If LCase(IO.Path.GetExtension(Target)) = ".exe" Then
            Using Program = Process.Start(New ProcessStartInfo(Target, UnixPath(lpParameters)) With {.UseShellExecute = False, .WorkingDirectory = UnixPath(lpDirectory)})
                Program.WaitForExit()
            End Using
        Else
            Process.Start(New ProcessStartInfo("xdg-open", """" & Target & """") With {.UseShellExecute = False})
        End If
        Return 33
    End Function
End Module
