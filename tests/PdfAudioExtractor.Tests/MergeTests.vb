Imports System.IO

' Merging (提取后自动合并, 自定义合并), playing, opening the output folder and manual extraction.
Public Class MergeTests
    ' A PDF named clips.pdf with each clip in a Screen annotation, in order.
    Private Shared Function ClipsPdf(ByVal ContentType As String, ByVal Clips As Byte()()) As String
        Dim Doc As New Pdf, File = Path.Combine(NewFolder(), "clips.pdf")
        ' Each embedded name is index.subtype, with "mpeg" turned into "mp3". For example,
        ' audio/mpeg gives 0.mp3 and video/mp4 gives 0.mp4.
        Doc.AddPage({}, Clips.Select(Function(C, I) Doc.AddScreen(I & "." & ContentType.Split("/"c)(1).Replace("mpeg", "mp3"), ContentType, C)).ToArray())
        Doc.Save(File)
        Return File
    End Function

    ' Opens the window with Pdf added and Save chosen as the save folder.
    Private Shared Function OpenWith(ByVal Pdf As String, ByVal Save As String) As PdfAudioExtractor.Form1
        Dim Form = Open()
        AddPdfs(Form, Pdf)
        SaveTo(Form, Save)
        Return Form
    End Function

    <Fact>
    Public Sub AutoMergeAudio()
        OnWindowThread(Sub()
            Dim Pdf = ClipsPdf("audio/mpeg", {Clip(".mp3", 1), Clip(".mp3", 2), Clip(".mp3", 1.5)}), Save = NewFolder()
            Dim Form = OpenWith(Pdf, Save)
            Form.ChMerge.Checked = True
            Extract(Form)
            ' The clips last 1 + 2 + 1.5 = 4.5 s, so the merged file should too.
            Assert.Equal(4.5, Duration(Path.Combine(Save, "clips.mp3")), 0.3)
            ' With ChDel unchecked, the three pieces stay in Save\clips.
            Assert.Equal(3, Directory.GetFiles(Path.Combine(Save, "clips")).Length)

            Form.ChMerge.Checked = True
            Form.ChMute.Checked = True
            ' Mute index 1 is expected to lengthen the merge from 4.5 s to 7.5 s, three seconds
            ' more.
            Form.CmbMute.SelectedIndex = 1
            Form.ChDel.Checked = True
            Extract(Form)
            Assert.Equal(7.5, Duration(Path.Combine(Save, "clips.mp3")), 0.3)
            Assert.Empty(Answers)
            ' With ChDel checked, the pieces folder is gone after the merge.
            Assert.False(Directory.Exists(Path.Combine(Save, "clips")))
            Assert.Empty(Unexpected)
            Form.Close()
        End Sub)
    End Sub

    <Fact>
    Public Sub AutoMergeVideo()
        OnWindowThread(Sub()
            Dim Pdf = ClipsPdf("video/mp4", {Clip(".mp4", 1), Clip(".mp4", 2)}), Save = NewFolder()
            Dim Form = OpenWith(Pdf, Save)
            Form.OptVedio.Checked = True
            Form.ChMerge.Checked = True
            Extract(Form)
            ' Sorted, the stream kinds must be exactly one audio and one video.
            Assert.Equal({"audio", "video"}, Streams(Path.Combine(Save, "clips.mp4")).Split(" "c).OrderBy(Function(S) S))
            ' The clips last 1 + 2 = 3 s.
            Assert.Equal(3, Duration(Path.Combine(Save, "clips.mp4")), 0.3)
            Assert.Empty(Unexpected)
            Form.Close()
        End Sub)
    End Sub

    <Fact>
    Public Sub CustomMergePlayAndOpenTheFolder()
        OnWindowThread(Sub()
            Dim Pdf = ClipsPdf("audio/mpeg", {Clip(".mp3", 1), Clip(".mp3", 2), Clip(".mp3", 1.5)}), Save = NewFolder()
            ' The test later reads the first line of each of these files as the argument that
            ' xdg-open or explorer.exe received.
            Dim Player = Recorder("xdg-open"), Explorer = Recorder("explorer.exe")
            Dim Form = OpenWith(Pdf, Save)
            Extract(Form)
            Form.ListBox1.SelectedIndex = -1
            ' With nothing selected, a double-click must add no pieces.
            DoubleClick(Form.ListBox1)
            Assert.Equal(0, Form.ListBox2.Items.Count)
            Form.ListBox1.SelectedIndex = 0
            DoubleClick(Form.ListBox1)
            Dim Pieces = Path.Combine(Save, "clips")
            ' ListBox2 holds paths with "\" separators, so they are turned to "/" before the file
            ' name is taken.
            Assert.Equal({"000000", "000001", "000002"}, Form.ListBox2.Items.Cast(Of String).Select(Function(P) Path.GetFileNameWithoutExtension(Replace(P, "\", "/"))))

            Form.OptMerge.Checked = True
            Form.ListBox2.SelectedIndex = 1
            Form.CmdPlay.PerformClick()
            WaitFor(Function() File.Exists(Player))
            ' xdg-open must get the Unix path of the selected piece, 000001.mp3, because
            ' NativeMethods.ShellExecute converts the separators.
            Assert.Equal(Path.Combine(Pieces, "000001.mp3"), File.ReadAllLines(Player)(0))

            Assert.True(Form.ListBox2.Focus())
            ' Two OK answers are queued for CmdDel and a Yes for CmdMerge. Each is queued before
            ' its click.
            Answers.Enqueue(Press("OK"))
            Answers.Enqueue(Press("OK"))
            Form.CmdDel.PerformClick()
            Answers.Enqueue(Press("Yes"))
            Form.CmdMerge.PerformClick()
            ' Piece 000001 (2 s) was deleted, so the merge lasts 1 + 1.5 = 2.5 s.
            Assert.Equal(2.5, Duration(Path.Combine(Save, "clips.mp3")), 0.3)
            WaitFor(Function() File.Exists(Explorer))
            ' The explorer.exe argument keeps the Windows "\" between the save folder and the file
            ' name.
            Assert.Equal("/select, " & Save & "\clips.mp3", File.ReadAllLines(Explorer)(0))

            Form.ListBox2.Items.Clear()
            File.Delete(Path.Combine(Save, "clips.mp3"))
            Form.CmdMerge.PerformClick()
            ' With the list empty, CmdMerge must write no file.
            Assert.False(File.Exists(Path.Combine(Save, "clips.mp3")))
            Assert.Empty(Answers)
            Assert.Empty(Unexpected)
            Form.Close()
        End Sub)
    End Sub

    <Fact>
    Public Sub ManualExtractionCopiesWhatAcrobatDrops()
        OnWindowThread(Sub()
            ' Dropped counts the mp3 files put in the temp folder so far.
            Dim Clips = {Clip(".mp3", 1), Clip(".mp3", 2)}, Save = NewFolder(), Form = Open(), Dropped = 0
            SaveTo(Form, Save)
            Form.ChMerge.Checked = True
            ' Adobe Acrobat's part: an mp3 in the temp folder for each speaker icon clicked, the next once the last is listed.
            Dim Acrobat As New Timer With {.Interval = 300}
            AddHandler Acrobat.Tick, Sub()
                                         ' The next clip is dropped only after ListBox2 has listed
                                         ' every one dropped so far.
                                         If Form.ListBox2.Items.Count < Dropped Then Return
                                         If Dropped < Clips.Length Then
                                             Dim Part = Path.Combine(Environ("temp"), "speaker" & Dropped & ".part")
                                             File.WriteAllBytes(Part, Clips(Dropped))
                                             ' The .mp3 name appears only after all of the clip's
                                             ' bytes are written.
                                             File.Move(Part, Path.ChangeExtension(Part, ".mp3"))
                                             Dropped += 1
                                         Else
                                             Acrobat.Stop()
                                             ' An OK is queued for the message that unchecking
                                             ' ChManmal is expected to show.
                                             Answers.Enqueue(Press("OK"))
                                             Form.ChManmal.Checked = False
                                         End If
                                     End Sub
            ' This OK is for checking ChManmal.
            Answers.Enqueue(Press("OK"))
            Form.ChManmal.Checked = True
            Acrobat.Start()
            Dim Merged = Path.Combine(Save, "Pdf文档中提取的音频.mp3")
            ' The wait lasts until the timer has stopped and every queued answer has been used.
            WaitFor(Function() Not Acrobat.Enabled AndAlso Answers.Count = 0, 60)
            For I = 0 To 1
                ' Each dropped clip must be copied byte for byte into Save\Pdf音频提取 under its
                ' index.
                Assert.Equal(Clips(I), File.ReadAllBytes(Path.Combine(Save, "Pdf音频提取", Format(I, "000000") & ".mp3")))
            Next
            Assert.Equal(2, Form.ListBox2.Items.Count)
            ' The merged file should last 1 + 2 = 3 s.
            Assert.Equal(3, Duration(Merged), 0.3)
            Assert.Empty(Unexpected)
            Form.Close()
        End Sub)
    End Sub
End Class
