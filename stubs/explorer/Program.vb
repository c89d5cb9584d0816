' Stand-in for Windows Explorer (explorer.exe), a host program that is not rebuilt here:
' "explorer.exe DIR" and "explorer.exe /select, FILE" print the folder it would show, and end.
Module Program
    Sub Main()
        Dim Target = Replace(Replace(Trim(Command()), "\", "/"), """", "")
        If LCase(Target) Like "/select,*" Then Target = IO.Path.GetDirectoryName(Trim(Mid(Target, 9)))
        Console.WriteLine(Trim(Target))
    End Sub
End Module
