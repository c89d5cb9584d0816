''' <summary>
''' Extracts embedded images, audio or video clips from a list of PDF files with the Bytescout
''' PDFExtractor library, and can join the extracted clips into a single file. Clips are joined by
''' writing a List.txt concat list and running CutMedia.exe, which is copied from the program folder
''' into the temp folder at load. The code waits for that process by polling the WMI process list.
''' Form fields carry state between handlers: the save folder and media kind of the last extraction
''' feed the Merge tab, and the name chosen by double-clicking a PDF names the merged file. A
''' timer-driven loop collects MP3 files that appear in the temp folder during manual capture.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Next sequence number for files captured in manual mode; Timer1_Tick resets it and sets it to
    ''' the ListBox2 count after each captured file.
    ''' </summary>
    Private MamI As Long
    ''' <summary>
    ''' True while manual capture is running; the unchecked branch of ChManmal only merges when this
    ''' is set.
    ''' </summary>
    Private ManRun As Boolean
    ''' <summary>
    ''' Registered flag. When false, each extraction loop stops early.
    ''' </summary>
    Private VLD As Boolean
    Dim AppPath As String
    Dim SaveDir As String
    ''' <summary>
    ''' Which list last had focus, 0 for ListBox1 and 1 for ListBox2, so CmdDel knows which list to
    ''' edit.
    ''' </summary>
    Dim Who As Integer
    ''' <summary>
    ''' File-name stem of the PDF picked by double-click; CmdMerge uses it for the merged output
    ''' name and for the folder it may delete.
    ''' </summary>
    Dim MergName As String
    Dim TmpPath As String
    ''' <summary>
    ''' Full path of the generated silence clip that is placed between clips when the mute option is
    ''' on.
    ''' </summary>
    Dim MuteAudio As String
    ''' <summary>
    ''' Whether the last extraction was audio; CmdMerge uses it to pick the .mp3 or .mp4 fallback
    ''' output.
    ''' </summary>
    Dim MergAudio As Boolean
    Declare Function MoveFile Lib "kernel32" Alias "MoveFileA" (ByVal lpExistingFileName As String, ByVal lpNewFileName As String) As Long
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A command-line argument of "1" or "True" marks the program as registered without
        ' checking a key.
        VLD = (Command() = "1") Or Command() = "True"
        AppPath = Application.ExecutablePath
        Dim N As Long, Keys As String, KeyDate1 As Object, KeyDate2 As Object, SLK As Object, MuteLen As Double
        ' InStrRev finds the last directory separator; Left keeps everything up to and including
        ' it, so AppPath ends with the separator.
        N = InStrRev(AppPath, IO.Path.DirectorySeparatorChar, -1, vbBinaryCompare)
        AppPath = Microsoft.VisualBasic.Left(AppPath, N)
        CmbType.SelectedIndex = 0

        ' The stored key is 15 digits: six for a time hh:mm:ss, three for a tolerance in seconds,
        ' then six for a second time with its digit pairs reversed.
        Keys = GetSetting("DCPdfExtractor", "Default", "Approval", "")
        If Len(Keys) = 15 Then
            If IsNumeric(Keys) Then
                SLK = Mid(Keys, 1, 2) + ":" + Mid(Keys, 3, 2) + ":" + Mid(Keys, 5, 2)
                Keys = Mid(Keys, 7)
                KeyDate1 = Microsoft.VisualBasic.Left(Keys, 3)
                Keys = Mid(Keys, 4)
                ' Pairs are taken last-to-first, so the digits "563412" become "12:34:56".
                KeyDate2 = Microsoft.VisualBasic.Right(Keys, 2) + ":" + Mid(Keys, 3, 2) + ":" + Microsoft.VisualBasic.Left(Keys, 2)
                KeyDate2 = CDate(KeyDate2)
                ' At load the key passes if both times parse and the tolerance is below 600. The
                ' current time is only compared in CmdReg_Click.
                If (IsDate(SLK) And IsDate(KeyDate2) And (KeyDate1 < 600)) Or VLD Then
                    VLD = True
                    CmdReg.Enabled = False
                    CmdReg.Text = "已赞助"
                End If
            End If
        End If

        TmpPath = Environ("temp")

        On Error Resume Next
        ' CutMedia.exe is later launched by bare name with the temp folder as working directory,
        ' so it must be copied there first. On Error Resume Next lets startup go on if the copy
        ' fails.
        FileCopy(AppPath & "\CutMedia.dll", TmpPath & "\CutMedia.exe")
        MuteLen = 0.5
        ' Fills the silence-length list from 0.5 to 60 seconds in 0.5-second steps, giving 120
        ' entries.
        Do
            CmbMute.Items.Add(MuteLen)
            MuteLen = MuteLen + 0.5
        Loop While MuteLen <= 60
        ' Index 3 is the fourth entry, 2 seconds. ChMute_CheckedChanged and the end of
        ' CmdExtract_Click reset to the same index.
        CmbMute.SelectedIndex = 3

        CmbPdf.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Audio mode uses the PDF-viewer choice, optional silence gaps, optional merge and manual
    ''' capture. The output type list is locked to its first entry because it only applies to
    ''' images.
    ''' </summary>
    Private Sub OptAudio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptAudio.CheckedChanged
        CmbPdf.Enabled = True
        On Error Resume Next
        CmbPdf.SelectedIndex = 0
        ChMute.Checked = False
        ChMute.Enabled = True
        On Error Resume Next
        CmbType.SelectedIndex = 0
        CmbType.Enabled = False
        CmdPlay.Enabled = False
        CmdMerge.Enabled = False
        ChMerge.Checked = False
        ChMerge.Enabled = True
        ChManmal.Checked = False
        ChManmal.Enabled = True
    End Sub

    ''' <summary>
    ''' Video mode allows merging but turns off silence gaps and manual capture.
    ''' </summary>
    Private Sub OptVedio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptVedio.CheckedChanged
        CmbPdf.Enabled = False
        CmbPdf.SelectedIndex = 0
        ChMute.Checked = False
        ChMute.Enabled = False
        CmbType.SelectedIndex = 0
        CmbType.Enabled = False
        CmdPlay.Enabled = False
        CmdMerge.Enabled = False
        ChMerge.Checked = False
        ChMerge.Enabled = True
        ChManmal.Checked = False
        ChManmal.Enabled = False
    End Sub
    ''' <summary>
    ''' Merge mode works on clips already listed in ListBox2.
    ''' </summary>
    Private Sub OptMerge_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMerge.CheckedChanged
        CmbPdf.Enabled = False
        CmbPdf.SelectedIndex = 0
        ChMute.Checked = False
        ChMute.Enabled = True
        CmbType.SelectedIndex = 0
        CmbType.Enabled = False
        ChMerge.Checked = False
        ChMerge.Enabled = False
        ' A nonzero item count converts to True, so Merge and Play are available only when
        ' ListBox2 has items.
        CmdMerge.Enabled = ListBox2.Items.Count
        CmdPlay.Enabled = ListBox2.Items.Count
        ChManmal.Checked = False
        ChManmal.Enabled = False
    End Sub
    Private Sub CmdSaveDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSaveDir.Click
        On Error Resume Next
        ' Cancelling raises error 32755 under Resume Next, so the next line sees a nonzero
        ' Err.Number and leaves the label unchanged.
        If PathOpen.ShowDialog() <> DialogResult.OK Then Err.Raise(32755) 'Cancel was selected
        If Err.Number = 0 Then LSaveDir.Text = PathOpen.SelectedPath
        PathOpen.Dispose()
    End Sub
    ''' <summary>
    ''' Appends the chosen PDF paths to ListBox1 and updates the file count in the status bar.
    ''' </summary>
    Private Sub CmdAddPdfFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAddPdfFiles.Click
        Dim A() As String, M As Long, N As Long
        On Error Resume Next
        If FileOpen.ShowDialog() <> DialogResult.OK Then Err.Raise(32755) 'Cancel was selected
        If Err.Number = 0 Then
            CmdAddPdfFiles.Enabled = False
            CmdExtract.Enabled = False
            A = FileOpen.FileNames
            M = UBound(A)
            ' With one file selected, UBound is 0, so that file is added through FileName instead
            ' of the loop.
            If M <= 0 Then
                ListBox1.Items.Add(FileOpen.FileName)
                Stb.Text = "文件数：" & ListBox1.Items.Count
            Else
                For N = 0 To M
                    ListBox1.Items.Add(FileOpen.FileNames(N))
                    Stb.Text = "文件数：" & ListBox1.Items.Count
                    Application.DoEvents()
                Next
            End If
            MsgBox("文件添加完毕！", vbInformation, "消息")
            CmdAddPdfFiles.Enabled = True
            CmdExtract.Enabled = True
        End If
        FileOpen.Dispose()
        ' The count converts to Boolean, so Delete is enabled only when ListBox1 has entries.
        CmdDel.Enabled = ListBox1.Items.Count
    End Sub
    ''' <summary>
    ''' Image mode enables the output format list, whose index drives the image format chosen in
    ''' CmdExtract_Click.
    ''' </summary>
    Private Sub OptPics_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptPics.CheckedChanged
        CmbPdf.Enabled = False
        CmbPdf.SelectedIndex = 0
        ChMute.Checked = False
        ChMute.Enabled = False
        CmdPlay.Enabled = False
        CmdMerge.Enabled = False
        ChMerge.Checked = False
        ChMerge.Enabled = False
        CmbType.SelectedIndex = 0
        CmbType.Enabled = True
        ChManmal.Checked = False
        ChManmal.Enabled = False
    End Sub
    ''' <summary>
    ''' Extracts media from each PDF in ListBox1 into a folder named after the PDF under the save
    ''' folder. It locks the UI while it runs and restores it at the end. In audio or video mode it
    ''' can also concatenate the clips of each PDF into one file.
    ''' </summary>
    Private Sub CmdExtract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExtract.Click
        Dim CMD As String = "", MergList As String = "", N As Integer, I As Integer, M As Long, Path As String, SubDir As String, FN As String, Ext As String, FileSize As Object
        ' The button's Tag starts empty, so the notice is shown only the first time in a session.
        If CmdExtract.Tag = "" Then
            CmdExtract.Tag = "1"
            MsgBox("如果您本机安装了流氓软件360，请临时关闭它，或者永远卸载它，或者将其对本程序的所有报告添加到白名单中，或者信任本程序的所有操作！" + vbCrLf + _
                   "友情提示：未赞助版每个Pdf文档仅提取前面10个；" + vbCrLf + _
                   "一旦单击提取按钮，无论是否赞助版，有效期为1月！", vbInformation, "消息")
        End If
        SSTab.Enabled = False
        OptAudio.Enabled = False
        OptVedio.Enabled = False
        OptPics.Enabled = False
        OptMerge.Enabled = False
        ChMerge.Enabled = False
        CmdAddPdfFiles.Enabled = False
        CmdSaveDir.Enabled = False
        CmdExtract.Enabled = False
        CmdMerge.Enabled = False
        CmdPlay.Enabled = False
        CmdReg.Enabled = False
        ChDel.Enabled = False
        ChMute.Enabled = False
        CmbMute.Enabled = False

        If OptPics.Checked Then 'Image Fetcher 
            Dim imageExtractor1 As New Bytescout.PDFExtractor.ImageExtractor
            imageExtractor1.RegistrationName = "demo"
            imageExtractor1.RegistrationKey = "demo"
            ' A PDF that fails to load is skipped with Continue For; the remaining files are still
            ' processed.
            For M = 0 To ListBox1.Items.Count - 1
                On Error Resume Next
                imageExtractor1.LoadDocumentFromFile(ListBox1.Items(M))
                If Err.Number <> 0 Then Continue For


                I = 0
                ' Derives the PDF name without folder or extension, for example "C:\in\report.pdf"
                ' gives "report". It takes the text after the last separator, then the text before
                ' the last dot.
                N = InStrRev(ListBox1.Items(M), IO.Path.DirectorySeparatorChar, -1, vbBinaryCompare)
                Path = Mid(ListBox1.Items(M), N + 1)
                N = InStrRev(Path, ".", -1, vbBinaryCompare)
                Path = Microsoft.VisualBasic.Left(Path, N - 1)

                If imageExtractor1.GetFirstImage() Then
                    If PathFileExists(LSaveDir.Text + "\" + Path) = 0 Then
                        MakeSureDirectoryPathExists(LSaveDir.Text + "\" + Path + "\")
                    End If
                    SubDir = LSaveDir.Text + "\" + Path + "\"
                    Do
                        ' Files are numbered 000000, 000001 and so on, with the extension taken
                        ' from the visible text of the format list.
                        FN = SubDir + "\" + Format(I, "000000") + "." + CmbType.Text
                        Do
                            ' The list index picks the matching ImageFormat, so the list order
                            ' must stay PNG, JPG, BMP, GIF, TIFF.
                            If CmbType.SelectedIndex = 0 Then
                                'PNG
                                On Error Resume Next
                                imageExtractor1.SaveCurrentImageToFile(FN, System.Drawing.Imaging.ImageFormat.Png)
                            ElseIf CmbType.SelectedIndex = 1 Then
                                'JPG
                                On Error Resume Next
                                imageExtractor1.SaveCurrentImageToFile(FN, System.Drawing.Imaging.ImageFormat.Jpeg)
                            ElseIf CmbType.SelectedIndex = 2 Then
                                'BMP
                                On Error Resume Next
                                imageExtractor1.SaveCurrentImageToFile(FN, System.Drawing.Imaging.ImageFormat.Bmp)
                            ElseIf CmbType.SelectedIndex = 3 Then
                                'GIF
                                On Error Resume Next
                                imageExtractor1.SaveCurrentImageToFile(FN, System.Drawing.Imaging.ImageFormat.Gif)
                            ElseIf CmbType.SelectedIndex = 4 Then
                                'TIFF
                                On Error Resume Next
                                imageExtractor1.SaveCurrentImageToFile(FN, System.Drawing.Imaging.ImageFormat.Tiff)
                            End If
                            ' Error 61 is a full disk. Retry repeats the save of the same image;
                            ' Cancel leaves the For loop, which ends processing of all remaining
                            ' PDFs. Any other result moves on to the next image.
                            If Err.Number = 61 Then
                                N = MsgBox("输出磁盘" + Microsoft.VisualBasic.Left(SubDir, 1) + "空间不足，请释放空间后重试保存！", vbRetryCancel + vbCritical, "消息")
                                If N <> vbRetry Then Exit For
                            Else
                                Exit Do
                            End If
                        Loop
                        I = I + 1
                        If Not VLD And I > 10 Then Exit Do
                        Prg.Text = "状态：已提取：" & I & "；" & (M + 1) & "/" & ListBox1.Items.Count
                        Application.DoEvents()
                    Loop While imageExtractor1.GetNextImage()
                End If
                Application.DoEvents()
            Next
            imageExtractor1.Dispose()
        Else
            Dim multimediaExtractor1 As New Bytescout.PDFExtractor.MultimediaExtractor
            multimediaExtractor1.RegistrationName = "demo"
            multimediaExtractor1.RegistrationKey = "demo"
            For M = 0 To ListBox1.Items.Count - 1
                ' The concat list is rebuilt for each PDF, so every merged output holds only that
                ' PDF's clips.
                MergList = ""
                On Error Resume Next
                multimediaExtractor1.LoadDocumentFromFile(ListBox1.Items(M))
                If Err.Number <> 0 Then Continue For
                I = 0
                N = InStrRev(ListBox1.Items(M), IO.Path.DirectorySeparatorChar, -1, vbBinaryCompare)
                Path = Mid(ListBox1.Items(M), N + 1)
                N = InStrRev(Path, ".", -1, vbBinaryCompare)
                Path = Microsoft.VisualBasic.Left(Path, N - 1)
                If OptAudio.Checked Then
                    If multimediaExtractor1.GetFirstAudio() Then
                        On Error Resume Next
                        ' The PDF's output folder is emptied first, so the folder scan that
                        ' follows sees only clips from this run.
                        System.IO.Directory.Delete(LSaveDir.Text + "\" + Path, True)
                        If PathFileExists(LSaveDir.Text + "\" + Path) = 0 Then
                            MakeSureDirectoryPathExists(LSaveDir.Text + "\" + Path + "\")
                        End If
                        SubDir = LSaveDir.Text + "\" + Path + "\"
                        Do
                            ' Audio clips keep the extension the extractor reports for each clip.
                            FN = SubDir + Format(I, "000000") + multimediaExtractor1.GetCurrentAudioExtension()
                            Do
                                On Error Resume Next
                                multimediaExtractor1.SaveCurrentAudioToFile(FN)
                                If Err.Number = 61 Then
                                    N = MsgBox("输出磁盘" + Microsoft.VisualBasic.Left(SubDir, 1) + "空间不足，请释放空间后重试保存！", vbRetryCancel + vbCritical, "消息")
                                    If N <> vbRetry Then Exit For
                                Else
                                    Exit Do
                                End If
                            Loop
                            ' Each clip becomes a "file '<path>'" line of the concat list, in
                            ' extraction order.
                            If ChMerge.Checked Then MergList = MergList + "file '" + FN + "'" + vbCrLf
                            I = I + 1
                            If Not VLD And I > 10 Then Exit Do
                            Prg.Text = "状态：已提取：" & I & "；" & (M + 1) & "/" & ListBox1.Items.Count
                            Application.DoEvents()
                        Loop While multimediaExtractor1.GetNextAudio()
                        If ChMerge.Checked Then
                            ' The merged file takes the extension of the first file Dir returns
                            ' from the clip folder.
                            Ext = Dir(SubDir + "*.*", vbNormal)
                            N = InStrRev(Ext, ".", -1, vbBinaryCompare)
                            Ext = Mid(Ext, N)
                            If ChMute.Checked Then
                                ' Cuts a silence clip of the chosen length from Mute.mp3 into the
                                ' temp folder, in the same extension as the clips. The loop then
                                ' waits for CutMedia.exe to finish so the clip exists before the
                                ' list refers to it.
                                CMD = "-ss 0 -t " + CmbMute.Text + " -i """ + AppPath + "\Mute.mp3"" -y -q:a 0 """ + TmpPath + "\Mute" + Ext + """"
                                Call ShellExecute(0, "Open", "CutMedia.exe", CMD, TmpPath, 0)
                                MuteAudio = TmpPath + "\Mute" + Ext
                                Do While CheckApplicationIsRunMe("CutMedia.exe", False)
                                    Application.DoEvents()
                                Loop
                                Dim MergLines() As String = Split(MergList, vbCrLf), LastLine As Long = UBound(MergLines)
                                MergList = ""
                                ' Rebuilds the list so the silence clip follows each real clip;
                                ' blank lines left by Split on the trailing CRLF are skipped.
                                For I = 0 To LastLine
                                    If Trim(MergLines(I)) <> "" Then MergList = MergList + MergLines(I) + vbCrLf + "file '" + MuteAudio + "'" + vbCrLf
                                Next
                            End If
                            System.IO.File.WriteAllText(LSaveDir.Text + "\List.txt", MergList)
                            On Error Resume Next
                            ' Removes an earlier merged output so the check after the first
                            ' attempt reflects only this run.
                            Kill(LSaveDir.Text + "\" + Path + Ext)
                            ' First attempt: join with the audio stream copied unchanged, keeping
                            ' the clips' own extension. The next CMD is prepared as a fallback
                            ' that writes an .mp3 without the copy option.
                            CMD = "-f concat -i """ + LSaveDir.Text + "\List.txt"" -y -q:a 0 -acodec copy """ + LSaveDir.Text + "\" + Path + Ext + """"
                            Call ShellExecute(0, "open", "CutMedia.exe", CMD, TmpPath, 0)
                            CMD = "-f concat -i """ + LSaveDir.Text + "\List.txt"" -y -q:a 0 """ + LSaveDir.Text + "\" + Path + ".mp3"""
                            Prg.Text = "状态：音频合并中...已提取：" & I & "；" & (M + 1) & "/" & ListBox1.Items.Count
                            Do While CheckApplicationIsRunMe("CutMedia.exe", False)
                                On Error Resume Next
                                ' Shows the growing output size in MB rounded to 3 places, for
                                ' example 1,572,864 bytes shows as 1.5. Errors while the file does
                                ' not exist yet are ignored.
                                FileSize = Math.Round(FileLen(LSaveDir.Text + "\" + Path + Ext) / 1024 / 1024, 3)
                                If FileSize > 0 And FileSize < 1 Then FileSize = FileSize & "mb" Else FileSize = FileSize & "mb"
                                Prg.Text = "状态：音频合并中..." & FileSize & "；已提取：" & I & "；" & (M + 1) & "/" & ListBox1.Items.Count
                                Application.DoEvents()
                            Loop
                            ' If the stream-copy attempt produced no file, the fallback command is
                            ' run and its .mp3 output is polled the same way.
                            If Dir(LSaveDir.Text + "\" + Path + Ext, vbNormal) = "" Then
                                Call ShellExecute(0, "open", "CutMedia.exe", CMD, TmpPath, 0)
                                Do While CheckApplicationIsRunMe("CutMedia.exe", False)
                                    On Error Resume Next
                                    FileSize = Math.Round(FileLen(LSaveDir.Text + "\" + Path + ".mp3") / 1024 / 1024, 3)
                                    If FileSize > 0 And FileSize < 1 Then FileSize = FileSize & "mb" Else FileSize = FileSize & "mb"
                                    Prg.Text = "状态：音频合并中..." & FileSize & "；已提取：" & I & "；" & (M + 1) & "/" & ListBox1.Items.Count
                                    Application.DoEvents()
                                Loop
                            End If
                            Prg.Text = "状态：合并完毕！文件大小：" & FileSize
                            On Error Resume Next
                            ' With the delete option on, the per-PDF clip folder is removed after
                            ' merging, leaving only the merged file.
                            If ChDel.Checked Then System.IO.Directory.Delete(LSaveDir.Text + "\" + Path, True)
                        End If
                    End If
                ElseIf OptVedio.Checked Then
                    If multimediaExtractor1.GetFirstVideo() Then
                        On Error Resume Next
                        ' Video mode follows the audio steps, except there is no silence gap. The
                        ' first join copies both audio and video streams, and the fallback writes
                        ' an .mp4 with only audio copied.
                        System.IO.Directory.Delete(LSaveDir.Text + "\" + Path, True)
                        If PathFileExists(LSaveDir.Text + "\" + Path) = 0 Then
                            MakeSureDirectoryPathExists(LSaveDir.Text + "\" + Path + "\")
                        End If
                        SubDir = LSaveDir.Text + "\" + Path + "\"
                        Do
                            FN = SubDir + Format(I, "000000") + multimediaExtractor1.GetCurrentVideoExtension()
                            Do
                                On Error Resume Next
                                multimediaExtractor1.SaveCurrentVideoToFile(FN)
                                If Err.Number = 61 Then
                                    N = MsgBox("输出磁盘" + Microsoft.VisualBasic.Left(SubDir, 1) + "空间不足，请释放空间后重试保存！", vbRetryCancel + vbCritical, "消息")
                                    If N <> vbRetry Then Exit For
                                Else
                                    Exit Do
                                End If
                            Loop
                            If ChMerge.Checked Then MergList = MergList + "file '" + FN + "'" + vbCrLf
                            I = I + 1
                            If Not VLD And I > 10 Then Exit Do
                            Prg.Text = "状态：已提取：" & I & "；" & (M + 1) & "/" & ListBox1.Items.Count
                            Application.DoEvents()
                        Loop While multimediaExtractor1.GetNextVideo()
                        If ChMerge.Checked Then
                            Ext = Dir(SubDir + "*.*", vbNormal)
                            N = InStrRev(Ext, ".", -1, vbBinaryCompare)
                            Ext = Mid(Ext, N)
                            System.IO.File.WriteAllText(LSaveDir.Text + "\List.txt", MergList)
                            On Error Resume Next
                            Kill(LSaveDir.Text + "\" + Path + Ext)
                            CMD = "-f concat -i """ + LSaveDir.Text + "\List.txt"" -y -q:a 0 -acodec copy -vcodec copy """ + LSaveDir.Text + "\" + Path + Ext + """"
                            Call ShellExecute(0, "open", "CutMedia.exe", CMD, TmpPath, 0)
                            CMD = "-f concat -i """ + LSaveDir.Text + "\List.txt"" -y -q:a 0 -acodec copy """ + LSaveDir.Text + "\" + Path + ".mp4"""
                            Prg.Text = "状态：视频合并中...已提取：" & I & "；" & (M + 1) & "/" & ListBox1.Items.Count
                            Do While CheckApplicationIsRunMe("CutMedia.exe", False)
                                On Error Resume Next
                                FileSize = Math.Round(FileLen(LSaveDir.Text + "\" + Path + Ext) / 1024 / 1024, 3)
                                If FileSize > 0 And FileSize < 1 Then FileSize = FileSize & "mb" Else FileSize = FileSize & "mb"
                                Prg.Text = "状态：视频合并中..." & FileSize & "；已提取：" & I & "；" & (M + 1) & "/" & ListBox1.Items.Count
                                Application.DoEvents()
                            Loop
                            If Dir(LSaveDir.Text + "\" + Path + Ext, vbNormal) = "" Then
                                Call ShellExecute(0, "open", "CutMedia.exe", CMD, TmpPath, 0)
                                Do While CheckApplicationIsRunMe("CutMedia.exe", False)
                                    On Error Resume Next
                                    FileSize = Math.Round(FileLen(LSaveDir.Text + "\" + Path + ".mp4") / 1024 / 1024, 3)
                                    If FileSize > 0 And FileSize < 1 Then FileSize = FileSize & "mb" Else FileSize = FileSize & "mb"
                                    Prg.Text = "状态：音频合并中..." & FileSize & "；已提取：" & I & "；" & (M + 1) & "/" & ListBox1.Items.Count
                                    Application.DoEvents()
                                Loop
                            End If
                            Prg.Text = "状态：合并完毕！文件大小：" & FileSize
                            On Error Resume Next
                            If ChDel.Checked Then System.IO.Directory.Delete(LSaveDir.Text + "\" + Path, True)
                        End If
                    End If
                End If
                Application.DoEvents()
            Next
            multimediaExtractor1.Dispose()
            ' Merge mode becomes selectable only after a media extraction, because it reads the
            ' folders that extraction created.
            OptMerge.Enabled = True
        End If
        N = MsgBox("处理完毕！" + vbCrLf + "要打开输出文件夹吗？", vbYesNo + vbInformation, "消息")
        If N = vbYes Then Call Shell("explorer.exe " + LSaveDir.Text, vbNormalFocus)
        SSTab.Enabled = True
        OptAudio.Enabled = True
        OptVedio.Enabled = True
        OptPics.Enabled = True
        ChMerge.Enabled = True
        CmdAddPdfFiles.Enabled = True
        CmdSaveDir.Enabled = True
        CmdExtract.Enabled = True
        CmdReg.Enabled = Not VLD
        ' If clip folders were deleted, there is nothing left to merge, so merge mode stays
        ' disabled.
        If ChDel.Checked Then OptMerge.Enabled = False
        ChDel.Checked = False
        ChDel.Enabled = ChMerge.Checked
        ' Records where and what was extracted; ListBox1_DoubleClick reads SaveDir and CmdMerge
        ' reads MergAudio.
        SaveDir = LSaveDir.Text
        MergAudio = OptAudio.Checked
        ChMute.Checked = False
        ChMute.Enabled = OptAudio.Checked Or OptMerge.Checked
        CmbMute.SelectedIndex = 3
    End Sub
    ''' <summary>
    ''' Reports whether a process with the given name is running by listing Win32_Process through
    ''' WMI and comparing descriptions without regard to case. With start False it returns True on
    ''' the first match; with start True it returns True only when more than one instance exists.
    ''' Any WMI error returns False.
    ''' </summary>
    Function CheckApplicationIsRunMe(ByVal szExeFileName As String, Optional ByVal start As Boolean = False) As Boolean
        On Error GoTo ErrorExit
        ' Set first, so the error exit returns False.
        CheckApplicationIsRunMe = False
        Dim CommandI As Integer = 0, colItems As Object
        Dim objWMIService As Object = GetObject("WinMgmts:")
        colItems = objWMIService.InstancesOf("Win32_Process")
        For Each objItem As Object In colItems
            Dim strName As String = CStr(UCase(objItem.Description))
            If UCase(szExeFileName) = strName Then
                CommandI = CommandI + 1
                If IsNothing(colItems) = False Then colItems = Nothing
                If IsNothing(objWMIService) = False Then objWMIService = Nothing
                If start = False Then
                    CheckApplicationIsRunMe = True
                    Exit Function
                End If
            End If
        Next objItem
        ' Only reached with start True; this is when two or more matches are needed.
        If CommandI > 1 Then CheckApplicationIsRunMe = True

        If IsNothing(colItems) = False Then colItems = Nothing
        If IsNothing(objWMIService) = False Then objWMIService = Nothing
        Exit Function
ErrorExit:
        If IsNothing(colItems) = False Then colItems = Nothing
        If IsNothing(objWMIService) = False Then objWMIService = Nothing
    End Function

    ''' <summary>
    ''' Deleting clip folders only makes sense after a merge, so the delete option follows the merge
    ''' checkbox and is cleared on every change.
    ''' </summary>
    Private Sub ChMerge_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChMerge.CheckedChanged
        ChDel.Checked = False
        ChDel.Enabled = ChMerge.Checked
    End Sub
    ''' <summary>
    ''' Loads the clips extracted from the selected PDF into ListBox2 and switches to the Merge tab.
    ''' It reads the folder named after the PDF under the save folder of the last extraction.
    ''' </summary>
    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        ' OptMerge is only enabled after a media extraction whose folders were kept; otherwise a
        ' beep is the only response.
        If OptMerge.Enabled And ListBox1.SelectedIndex >= 0 Then
            Dim files As String, Path As String, N As Long
            N = InStrRev(ListBox1.Items.Item(ListBox1.SelectedIndex), IO.Path.DirectorySeparatorChar, -1, vbBinaryCompare)
            Path = Mid(ListBox1.Items.Item(ListBox1.SelectedIndex), N + 1)
            N = InStrRev(Path, ".", -1, vbBinaryCompare)
            Path = Microsoft.VisualBasic.Left(Path, N - 1)
            MergName = Path
            ' Dir with a pattern starts the listing and later argument-less calls return the next
            ' file, so the file order is whatever Dir returns.
            files = Dir(SaveDir + "\" + Path + "\*.*", vbNormal)
            If files <> "" Then
                ListBox2.Items.Clear()
                Do
                    ListBox2.Items.Add(SaveDir + "\" + Path + "\" + files)
                    ' Next file from the listing started above; an empty string ends the loop.
                    files = Dir()
                    Application.DoEvents()
                Loop While files <> ""
                SSTab.SelectedTab = TabPage2
                CmdDel.Enabled = ListBox2.Items.Count
            End If
        Else
            Beep()
        End If
    End Sub
    Private Sub ListBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.GotFocus
        Who = 0
    End Sub
    Private Sub ListBox2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox2.DoubleClick
        CmdPlay_Click(sender, e)
    End Sub
    Private Sub ListBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox2.GotFocus
        Who = 1
    End Sub
    ''' <summary>
    ''' Removes the selected entries from whichever list last had focus, after a confirmation. Only
    ''' list entries are removed; files on disk are not touched.
    ''' </summary>
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        Dim N As Integer, M As Long, OM As Long
        ' A nonzero item count converts to True, so a focused list with no entries only beeps.
        If (Who = 0 And ListBox1.Items.Count) Or (Who = 1 And ListBox2.Items.Count) Then
            N = MsgBox("删除选中的？", vbOKCancel + vbExclamation, "消息")
        Else
            Beep()
            Exit Sub
        End If
        If N = vbOK Then
            CmdDel.Enabled = False
            If Who = 0 Then
                ' Walks from the end so RemoveAt does not shift the indexes still to be visited.
                ' Each entry is compared with every selected value, so duplicate entries with the
                ' same text are all removed.
                For M = ListBox1.Items.Count - 1 To 0 Step -1
                    For OM = ListBox1.SelectedItems.Count - 1 To 0 Step -1
                        If ListBox1.Items.Item(M) = ListBox1.SelectedItems(OM) Then
                            On Error Resume Next
                            ListBox1.Items.RemoveAt(M)
                            Stb.Text = "文件数：" & ListBox1.Items.Count
                            Application.DoEvents()
                        End If
                    Next
                Next
            Else
                For M = ListBox2.Items.Count - 1 To 0 Step -1
                    For OM = ListBox2.SelectedItems.Count - 1 To 0 Step -1
                        If ListBox2.Items.Item(M) = ListBox2.SelectedItems(OM) Then
                            On Error Resume Next
                            ListBox2.Items.RemoveAt(M)
                            Stb.Text = "文件数：" & ListBox2.Items.Count
                            Application.DoEvents()
                        End If
                    Next
                Next
            End If
            MsgBox("删除完毕！", vbInformation, "消息")
            CmdDel.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Joins the clips listed in ListBox2, in list order, into one file named after MergName in the
    ''' save folder. The output is an .mp3 or .mp4 fallback depending on MergAudio, with optional
    ''' silence between clips.
    ''' </summary>
    Private Sub CmdMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMerge.Click
        Dim I As Long, N As Integer, Ext As String, CMD As String = "", MergList As String = "", FileSize As Object
        If ListBox2.Items.Count = 0 Then Beep() : Exit Sub
        SSTab.Enabled = False
        OptAudio.Enabled = False
        OptVedio.Enabled = False
        OptPics.Enabled = False
        OptMerge.Enabled = False
        ChMerge.Enabled = False
        CmdAddPdfFiles.Enabled = False
        CmdSaveDir.Enabled = False
        CmdExtract.Enabled = False
        CmdMerge.Enabled = False
        CmdPlay.Enabled = False
        CmdReg.Enabled = False
        ChDel.Enabled = False
        ' The output extension is taken from the first listed clip, for example ".mp3" from
        ' "...\000000.mp3".
        N = InStrRev(ListBox2.Items.Item(0), ".", -1, vbBinaryCompare)
        Ext = Mid(ListBox2.Items.Item(0), N)
        ChMute.Enabled = False
        CmbMute.Enabled = False
        ' Silence clip of the chosen length is made first and the code waits for CutMedia.exe to
        ' exit before the list refers to it.
        If ChMute.Checked Then
            CMD = "-ss 0 -t " + CmbMute.Text + " -i """ + AppPath + "\Mute.mp3"" -y -q:a 0 """ + TmpPath + "\Mute" + Ext + """"
            Call ShellExecute(0, "Open", "CutMedia.exe", CMD, TmpPath, 0)
            MuteAudio = TmpPath + "\Mute" + Ext
            Do While CheckApplicationIsRunMe("CutMedia.exe", False)
                Application.DoEvents()
            Loop
        End If

        For I = 0 To ListBox2.Items.Count - 1
            If ChMute.Checked Then
                ' With silence on, each clip is followed by the silence clip, including after the
                ' last one.
                MergList = MergList & "file '" & ListBox2.Items(I) & "'" & vbCrLf & "file '" & MuteAudio & "'" & vbCrLf
            Else
                MergList = MergList & "file '" & ListBox2.Items(I) & "'" & vbCrLf
            End If
        Next
        System.IO.File.WriteAllText(LSaveDir.Text + "\List.txt", MergList)
        On Error Resume Next
        Kill(LSaveDir.Text + "\" + MergName + Ext)
        ' First attempt copies every stream unchanged; the fallback command below is chosen by the
        ' media kind of the last extraction.
        CMD = "-f concat -i """ + LSaveDir.Text + "\List.txt"" -y -q:a 0 -c copy """ + LSaveDir.Text + "\" + MergName + Ext + """"
        Call ShellExecute(0, "open", "CutMedia.exe", CMD, TmpPath, 0)
        If MergAudio Then
            CMD = "-f concat -i """ + LSaveDir.Text + "\List.txt"" -y -q:a 0 """ + LSaveDir.Text + "\" + MergName + ".mp3"""
        Else
            CMD = "-f concat -i """ + LSaveDir.Text + "\List.txt"" -y -q:a 0 -acodec copy """ + LSaveDir.Text + "\" + MergName + ".mp4"""
        End If

        Do While CheckApplicationIsRunMe("CutMedia.exe", False)
            On Error Resume Next
            FileSize = Math.Round(FileLen(LSaveDir.Text + "\" + MergName + Ext) / 1024 / 1024, 3)
            If FileSize > 0 And FileSize < 1 Then FileSize = FileSize & "mb" Else FileSize = FileSize & "mb"
            If MergAudio Then
                Prg.Text = "状态：音频合并中..." & FileSize
            Else
                Prg.Text = "状态：视频合并中..." & FileSize
            End If
            Application.DoEvents()
        Loop
        ' No output after the copy attempt means the fallback re-encode to .mp3 or .mp4 is run.
        If Dir(LSaveDir.Text + "\" + MergName + Ext, vbNormal) = "" Then
            Call ShellExecute(0, "open", "CutMedia.exe", CMD, TmpPath, 0)
            Do While CheckApplicationIsRunMe("CutMedia.exe", False)
                If MergAudio Then
                    On Error Resume Next
                    FileSize = Math.Round(FileLen(LSaveDir.Text + "\" + MergName + ".mp3") / 1024 / 1024, 3)
                Else
                    On Error Resume Next
                    FileSize = Math.Round(FileLen(LSaveDir.Text + "\" + MergName + ".mp4") / 1024 / 1024, 3)
                End If
                If FileSize > 0 And FileSize < 1 Then FileSize = FileSize & "mb" Else FileSize = FileSize & "mb"
                If MergAudio Then
                    Prg.Text = "状态：音频合并中..." & FileSize
                Else
                    Prg.Text = "状态：视频合并中..." & FileSize
                End If
                Application.DoEvents()
            Loop
        End If
        Prg.Text = "状态：合并完毕！文件大小：" & FileSize
        On Error Resume Next
        ' Deletes the clip folder of the PDF chosen by double-click when the delete option is on.
        If ChDel.Checked Then System.IO.Directory.Delete(LSaveDir.Text + "\" + MergName, True)
        N = MsgBox("合并完毕！" + vbCrLf + "要打开输出文件夹吗？", vbYesNo + vbInformation, "消息")
        ' Opens Explorer with the stream-copy output selected.
        If N = vbYes Then Call Shell("explorer.exe /select, " + LSaveDir.Text + "\" + MergName + Ext, vbMinimizedFocus)
        SSTab.Enabled = True
        OptAudio.Enabled = True
        OptVedio.Enabled = True
        OptPics.Enabled = True
        ChMerge.Enabled = True
        CmdAddPdfFiles.Enabled = True
        CmdSaveDir.Enabled = True
        CmdExtract.Enabled = True
        CmdReg.Enabled = Not VLD
        ChDel.Checked = False
        ChDel.Enabled = ChMerge.Checked
        CmdMerge.Enabled = True
        If MergAudio Then ChMute.Enabled = True : CmbMute.Enabled = True
    End Sub
    ''' <summary>
    ''' Opens the selected clip with its associated program. It passes the file name and uses its
    ''' folder as the working directory.
    ''' </summary>
    Private Sub CmdPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPlay.Click
        Dim Path As String, File As String, N As Long
        If ListBox2.Items.Count = 0 Or ListBox2.SelectedIndex < 0 Then Beep() : Exit Sub
        ' Splits the full path at the last backslash: the text after it is the file name and the
        ' text before it is the folder.
        N = InStrRev(ListBox2.Items.Item(ListBox2.SelectedIndex), "\", -1, vbBinaryCompare)
        File = Mid(ListBox2.Items.Item(ListBox2.SelectedIndex), N + 1)
        Path = Microsoft.VisualBasic.Left(ListBox2.Items.Item(ListBox2.SelectedIndex), N - 1)
        Call ShellExecute(0, "open", File, "", Path, 0)
    End Sub
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Checks a 15-digit registration code against the current time of day and stores it when
    ''' accepted.
    ''' </summary>
    Private Sub CmdReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdReg.Click
        Dim N = InputBox("请输入您获得的合法赞助码(￥128/份)：" + vbCrLf + _
                         "友情提示：未赞助版每个Pdf文档仅提取前面10个；" + vbCrLf + _
                         "一旦单击提取按钮，无论是否赞助版，有效期为1月！", "消息", "00000000000000")

        ' O keeps the full code as typed, because N is cut down while parsing.
        Dim KeyDate1 As Object, KeyDate2 As Object, KeyDate3 As Date, SLK As Object, O As String = N
        If Len(N) <> 15 Then Beep() : Exit Sub
        If IsNumeric(N) = False Then Beep() : Exit Sub
        SLK = Mid(N, 1, 2) + ":" + Mid(N, 3, 2) + ":" + Mid(N, 5, 2)
        N = Mid(N, 7)
        ' Three digits give the allowed difference in seconds, for example "030" allows 30
        ' seconds.
        KeyDate1 = Microsoft.VisualBasic.Left(N, 3)
        N = Mid(N, 4)
        KeyDate2 = Microsoft.VisualBasic.Right(N, 2) + ":" + Mid(N, 3, 2) + ":" + Microsoft.VisualBasic.Left(N, 2)
        ' KeyDate3 is the current time of day. Both times must be valid or CDate raises an error.
        SLK = CDate(SLK) : KeyDate2 = CDate(KeyDate2) : KeyDate3 = TimeString
        ' Both the first time and the pair-reversed second time must lie within the tolerance of
        ' now, measured in seconds in either direction.
        If Math.Abs(DateDiff(DateInterval.Second, CDate(SLK), KeyDate3)) <= KeyDate1 And _
            Math.Abs(DateDiff(DateInterval.Second, KeyDate3, CDate(KeyDate2))) <= KeyDate1 Then
            VLD = True
            On Error Resume Next
            ' Stores the code in the user's settings; Form1_Load reads it back under the same
            ' names.
            SaveSetting("DCPdfExtractor", "Default", "Approval", O)
            CmdReg.Enabled = False
            CmdReg.Text = "已赞助"
        End If
    End Sub
    ''' <summary>
    ''' The silence-length list is usable only while gaps are enabled, and is reset to 2 seconds
    ''' each time.
    ''' </summary>
    Private Sub ChMute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChMute.CheckedChanged
        CmbMute.Enabled = ChMute.Checked
        CmbMute.SelectedIndex = 3
    End Sub
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Checking the box starts manual capture: it clears old MP3s from the temp folder, prepares
    ''' the "Pdf音频提取" output folder and starts Timer1 to collect new MP3s. Unchecking it, after a
    ''' capture, optionally merges the captured files. Both paths then restore the controls.
    ''' </summary>
    Private Sub ChManmal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChManmal.CheckedChanged
        Dim Path As String = LSaveDir.Text + "\Pdf音频提取", CMD As String, MP3 As String, MergList As String, OutName As String, Ext As String, I As Integer, T As Integer
        If ChManmal.Checked Then
            OptVedio.Enabled = False
            OptMerge.Enabled = False
            OptPics.Enabled = False
            MamI = 0
            CmdAddPdfFiles.Enabled = False
            CmdSaveDir.Enabled = False
            CmdExtract.Enabled = False
            ' Removes every MP3 already in the temp folder so Timer1_Tick picks up only files that
            ' appear after capture starts.
            MP3 = Dir(TmpPath + "\*.mp3", vbNormal)
            If MP3 <> "" Then
                Do
                    MP3 = TmpPath + "\" + MP3
                    On Error Resume Next
                    Kill(MP3)
                    MP3 = Dir()
                    Application.DoEvents()
                Loop While MP3 <> ""
            End If
            On Error Resume Next
            ' Without the recursive flag this removes the folder only when it is empty; earlier
            ' captured files otherwise remain.
            System.IO.Directory.Delete(LSaveDir.Text + "\Pdf音频提取")
            If PathFileExists(LSaveDir.Text + "\Pdf音频提取") = 0 Then
                MakeSureDirectoryPathExists(LSaveDir.Text + "\Pdf音频提取\")
            End If
            SSTab.SelectedTab = TabPage2
            SSTab.Enabled = False
            ManRun = True
            Application.DoEvents()
            MsgBox("手动提取Pdf中内嵌的音频准备就绪！" + vbCrLf + _
                   "请打开您要提取音频的Pdf文档，然后按顺序逐一单击喇叭发声，发声完毕，列表中显示成功抓取当前发声音频之后，" + vbCrLf + _
                   "再单击下一个喇叭发声，如此依次操作直到所有喇叭单击发声完毕！" + vbCrLf + _
                   "完毕之后，取消手动提取即可！" + vbCrLf + _
                   "友情提示：目前仅支持用Adobe Acrobat Professional 打开pdf方能手动提取成功！", vbInformation, "消息")
            CmbPdf.Enabled = False
            ' The timer fires once; Timer1_Tick disables it and then loops until this box is
            ' unchecked.
            Timer1.Enabled = True
            Exit Sub
        Else
            If ManRun Then
                If ChMerge.Checked Then
                    MergList = ""
                    Path = LSaveDir.Text + "\Pdf音频提取"
                    OutName = "Pdf文档中提取的音频"
                    Ext = ".mp3"
                    If ChMute.Checked Then
                        ' Silence clip creation matches the extraction path, but with the
                        ' extension fixed to .mp3 because captures are always MP3.
                        CMD = "-ss 0 -t " + CmbMute.Text + " -i """ + AppPath + "\Mute.mp3"" -y -q:a 0 """ + TmpPath + "\Mute" + Ext + """"
                        Call ShellExecute(0, "Open", "CutMedia.exe", CMD, TmpPath, 0)
                        MuteAudio = TmpPath + "\Mute" + Ext
                        Do While CheckApplicationIsRunMe("CutMedia.exe", False)
                            Application.DoEvents()
                        Loop

                        For I = 0 To ListBox2.Items.Count - 1
                            MergList = MergList & "file '" & ListBox2.Items(I) & "'" & vbCrLf & "file '" & MuteAudio & "'" & vbCrLf
                        Next
                    Else
                        For T = 0 To ListBox2.Items.Count - 1
                            MergList = MergList & "file '" & ListBox2.Items(T) & "'" & vbCrLf
                        Next
                    End If

                    System.IO.File.WriteAllText(LSaveDir.Text + "\List.txt", MergList)
                    On Error Resume Next
                    Kill(LSaveDir.Text + "\" + OutName + Ext)
                    ' Only a stream-copy join is run here, with no fallback attempt.
                    CMD = "-f concat -i """ + LSaveDir.Text + "\List.txt"" -y -q:a 0 -acodec copy """ + LSaveDir.Text + "\" + OutName + Ext + """"
                    Call ShellExecute(0, "open", "CutMedia.exe", CMD, TmpPath, 0)
                    Prg.Text = "状态：音频合并中..."
                    Do While CheckApplicationIsRunMe("CutMedia.exe", False)
                        On Error Resume Next
                        ' The size text reuses the MP3 string variable.
                        MP3 = Math.Round(FileLen(LSaveDir.Text + "\" + OutName + Ext) / 1024 / 1024, 3)
                        If MP3 > 0 And MP3 < 1 Then MP3 = MP3 + "mb" Else MP3 = MP3 + "mb"
                        Prg.Text = "状态：音频合并中..." + MP3
                        Application.DoEvents()
                    Loop
                    Prg.Text = "状态：合并完毕！文件大小：" + MP3
                    If ChDel.Checked Then
                        On Error Resume Next
                        System.IO.Directory.Delete(Path, True)
                        On Error Resume Next
                        System.IO.Directory.Delete(Path, True)
                        On Error Resume Next
                        System.IO.Directory.Delete(Path + "\", True)
                    End If
                End If
            End If
        End If
        MsgBox("手动提取音频完毕！", vbInformation, "消息")
        If ChMerge.Checked Then
            ' With merge on, Explorer opens with the merged file selected; otherwise it opens the
            ' capture folder.
            Call Shell("explorer.exe /select, " + LSaveDir.Text + "\Pdf文档中提取的音频.mp3", vbNormalFocus)
        Else
            Call Shell("explorer.exe " + Path, vbNormalFocus)
        End If
        CmbPdf.Enabled = True
        OptVedio.Enabled = True
        OptMerge.Enabled = True
        OptPics.Enabled = True
        ManRun = False
        Timer1.Enabled = False
        SSTab.Enabled = True
        CmdAddPdfFiles.Enabled = True
        CmdSaveDir.Enabled = True
        CmdExtract.Enabled = True
    End Sub
    ''' <summary>
    ''' Collects MP3 files written into the temp folder while manual capture runs. It copies each
    ''' one to the next numbered file in the capture folder and lists it in ListBox2. The loop
    ''' yields with DoEvents and runs until the manual checkbox is cleared.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim ManFile As String, MainFN As String, ManRE As String
        ' The timer is stopped at once so this handler never re-enters; the loop below keeps
        ' running on its own.
        Timer1.Enabled = False
        MamI = 0 : ListBox2.Items.Clear() : Stb.Text = "文件数：" & MamI
        Do
            ManFile = Dir(TmpPath + "\*.mp3", vbNormal)
            If ManFile <> "" Then
                ' Target name uses the current count, so captures are numbered 000000.mp3,
                ' 000001.mp3 and so on in arrival order.
                ManFile = TmpPath + "\" + ManFile : MainFN = LSaveDir.Text + "\Pdf音频提取\" + Format(MamI, "000000") + ".mp3"
                Do
                    On Error Resume Next
                    FileCopy(ManFile, MainFN)
                    ' A file is listed only if the copy succeeded, the target exists and it
                    ' differs from the last added name. MamI then advances, so repeated copies of
                    ' the same source overwrite one target.
                    If Err.Number = 0 And Dir(MainFN, vbNormal) <> "" And ManRE <> MainFN Then ListBox2.Items.Add(MainFN) : ManRE = MainFN : MamI = ListBox2.Items.Count : Stb.Text = "文件数：" & MamI
                    On Error Resume Next
                    ' If the source cannot be deleted, it is copied again and the loop repeats
                    ' until the delete succeeds, so the target gets the latest content of the
                    ' source.
                    Kill(ManFile) : If Err.Number <> 0 Then FileCopy(ManFile, MainFN)
                    Application.DoEvents()
                Loop While Dir(ManFile, vbNormal) <> ""
            End If
            Application.DoEvents()
        Loop While ChManmal.Checked
    End Sub
End Class
