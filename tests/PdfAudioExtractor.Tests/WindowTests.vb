' Start, the PDF list, the save folder and the sponsor code.
Public Class WindowTests
    <Fact>
    Public Sub StartOpensTheWindowUnpaid()
        ' The body runs through OnWindowThread, so the form, its dialogs and the answering timer
        ' all share one STA thread, and a failure inside is rethrown here with its own stack.
        OnWindowThread(Sub()
            ' The program as the start command runs it: its window opens, and CutMedia.dll is copied to temp.
            Dim Temp = NewFolder()
            Dim Start As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PdfAudioExtractor.exe") & """") With {.UseShellExecute = False}
            Start.EnvironmentVariables("temp") = Temp
            ' Windows are counted by title through xdotool, both before the start and after it, so
            ' a window with that title that is already open does not count as shown.
            Dim Windows = Function() Run("xdotool", "search --name . getwindowname %@").Split(CChar(vbLf)).Count(Function(T) T = "度彩Pdf音频视频图片提取器")
            Dim Before = Windows()
            Using Program = Process.Start(Start)
                Dim Shown = False, Until = Now.AddSeconds(30)
                Do Until Shown OrElse Now > Until
                    Threading.Thread.Sleep(500)
                    Shown = Windows() > Before
                Loop
                ' The child is killed before the asserts, so it does not outlive a failed check.
                Program.Kill()
                Assert.True(Shown)
                Assert.True(IO.File.Exists(IO.Path.Combine(Temp, "CutMedia.exe")))
            End Using

            Dim Form = Open()
            Assert.Equal(120, Form.CmbMute.Items.Count)
            Assert.Equal(0.5, Form.CmbMute.Items(0))
            Assert.Equal(60.0, Form.CmbMute.Items(119))
            Assert.Equal("2", Form.CmbMute.Text)
            Assert.Equal("png", Form.CmbType.Text)
            Assert.Equal("文件数：0", Form.Stb.Text)
            Assert.True(Form.CmdReg.Enabled)
            Form.Close()
        End Sub)
    End Sub

    <Fact>
    Public Sub AddAndDeletePdfFiles()
        OnWindowThread(Sub()
            Dim Folder = NewFolder(), A = IO.Path.Combine(Folder, "a.pdf"), B = IO.Path.Combine(Folder, "b.pdf")
            IO.File.WriteAllText(A, "") : IO.File.WriteAllText(B, "")
            Dim Form = Open()
            ' Delete is pressed on the empty list with nothing queued: any dialog it raised would
            ' be noted in Unexpected, which the Empty check below catches.
            Form.CmdDel.PerformClick()
            ' Cancelling the file dialog must leave the list empty.
            Answers.Enqueue(Press("Cancel"))
            Form.CmdAddPdfFiles.PerformClick()
            Assert.Equal(0, Form.ListBox1.Items.Count)
            Assert.Empty(Unexpected)

            AddPdfs(Form, A, B)
            Assert.Equal({A, B}, Form.ListBox1.Items.Cast(Of String)())
            Assert.Equal("文件数：2", Form.Stb.Text)
            Assert.True(Form.CmdDel.Enabled)

            Form.ListBox1.SelectedIndex = 0
            ' Two OK answers are queued for deleting the selected file, and Assert.Empty(Answers)
            ' later proves that both dialogs came.
            Answers.Enqueue(Press("OK"))
            Answers.Enqueue(Press("OK"))
            Form.CmdDel.PerformClick()
            Assert.Equal({B}, Form.ListBox1.Items.Cast(Of String)())
            Assert.Equal("文件数：1", Form.Stb.Text)
            Assert.Empty(Answers)
            Assert.Empty(Unexpected)
            Form.Close()
        End Sub)
    End Sub

    <Fact>
    Public Sub ChooseTheSaveFolder()
        OnWindowThread(Sub()
            Dim Folder = NewFolder(), Form = Open()
            SaveTo(Form, Folder)
            Assert.Equal(Folder, Form.LSaveDir.Text)
            ' A cancelled folder dialog must keep the folder chosen before.
            Answers.Enqueue(Press("Cancel"))
            Form.CmdSaveDir.PerformClick()
            Assert.Equal(Folder, Form.LSaveDir.Text)
            Form.Close()
        End Sub)
    End Sub

    <Fact>
    Public Sub SponsorCodesThatFailAreRefused()
        OnWindowThread(Sub()
            ' The 15-digit code's times lie twelve hours from now, out of its window of 0 seconds.
            Dim Away = Now.AddHours(12).ToString("HHmmss"), Form = Open()
            ' The third code is HHmmss, then "000", then the same time's pairs in reverse: Away
            ' 143005 gives 143005000053014.
            For Each Code In {"12345", "12345678901234x", Away & "000" & Mid(Away, 5, 2) & Mid(Away, 3, 2) & Mid(Away, 1, 2)}
                Answers.Enqueue(Type(Code, "OK"))
                Form.CmdReg.PerformClick()
                Assert.True(Form.CmdReg.Enabled)
                ' A refused code must store no Approval setting and leave the sponsor button
                ' enabled.
                Assert.Equal("", GetSetting("DCPdfExtractor", "Default", "Approval", ""))
            Next
            Assert.Empty(Unexpected)
            Form.Close()
        End Sub)
    End Sub
End Class
