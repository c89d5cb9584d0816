Imports System.Reflection
Imports System.Threading

' Works Form1 as a user does. Its modal dialogs (message boxes, InputBox, file and folder dialogs)
' are answered from a timer, in the order the test queued the answers.
Module Ui
    Public ReadOnly Answers As New Queue(Of Action(Of Form))
    Public Unexpected As New List(Of String)
    Private WithEvents Clock As New System.Windows.Forms.Timer With {.Interval = 200}
    Private ReadOnly Jobs As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly Window As New Thread(Sub()
                                              For Each Job In Jobs.GetConsumingEnumerable()
                                                  Job()
                                              Next
                                          End Sub) With {.IsBackground = True}

    ' Runs a test's body on the one thread that all the tests' windows, dialogs and timers live on.
    Sub OnWindowThread(ByVal Body As Action)
        Dim Failure As Exception = Nothing, Done As New ManualResetEventSlim()
        If Not Window.IsAlive Then Window.SetApartmentState(ApartmentState.STA) : Window.Start()
        Jobs.Add(Sub()
                     Try
                         Body()
                     Catch E As Exception
                         Failure = E
                     End Try
                     Done.Set()
                 End Sub)
        Assert.True(Done.Wait(TimeSpan.FromMinutes(3)), "the test did not end")
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ' A fresh folder for a test.
    Function NewFolder() As String
        Dim Folder = IO.Path.Combine(IO.Path.GetTempPath(), "pdfx-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ' Opens the window as the program does, with a temp folder of its own. Under the test host,
    ' Application.ExecutablePath is the host's, so the program's folder is set to this one, where
    ' the build puts CutMedia.dll and Mute.mp3, and Form1_Load's copy of CutMedia.dll is made here.
    Function Open() As PdfAudioExtractor.Form1
        Environment.SetEnvironmentVariable("temp", NewFolder())
        Answers.Clear()
        Unexpected.Clear()
        Dim Form As New PdfAudioExtractor.Form1
        Form.Show()
        Application.DoEvents()
        GetType(PdfAudioExtractor.Form1).GetField("AppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Form, AppDomain.CurrentDomain.BaseDirectory)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CutMedia.dll"), IO.Path.Combine(Environ("temp"), "CutMedia.exe"), True)
        Clock.Start()
        Return Form
    End Function

    Private Sub Clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clock.Tick
        Dim Dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Visible AndAlso Not TypeOf F Is PdfAudioExtractor.Form1)
        If Dialog Is Nothing Then Return
        ' A timer whose Tick throws never ticks again under Mono: what goes wrong here is noted instead.
        Clock.Stop()
        Try
            If Answers.Count > 0 Then
                Answers.Dequeue()(Dialog)
            Else
                Unexpected.Add(Dialog.Text & ": " & String.Join(" ", Dialog.Controls.Cast(Of Control).Select(Function(C) C.Text)))
                Find(Of Button)(Dialog, Function(B) B.DialogResult = DialogResult.Cancel OrElse B.Text = "OK").PerformClick()
            End If
        Catch Failure As Exception
            Unexpected.Add(Dialog.Text & ": " & Failure.Message)
        End Try
        Clock.Start()
    End Sub

    Function Find(Of T As Control)(ByVal Parent As Control, Optional ByVal Match As Func(Of T, Boolean) = Nothing) As T
        For Each Child As Control In Parent.Controls
            If TypeOf Child Is T AndAlso (Match Is Nothing OrElse Match(Child)) Then Return Child
            Dim Found = Find(Child, Match)
            If Found IsNot Nothing Then Return Found
        Next
        Return Nothing
    End Function

    ' An answer that presses the dialog's button labelled Label ("OK", "Yes", "No", "Open", ...).
    Function Press(ByVal Label As String) As Action(Of Form)
        Return Sub(Dialog) Find(Of Button)(Dialog, Function(B) B.Text.Replace("&", "") = Label).PerformClick()
    End Function

    ' An answer that types Text into the dialog's box (a file dialog's File name, the InputBox), then presses Label.
    Function Type(ByVal Text As String, ByVal Label As String) As Action(Of Form)
        Return Sub(Dialog)
                   Dim Box As Control = Find(Of TextBox)(Dialog)
                   If Box Is Nothing Then Box = Find(Of ComboBox)(Dialog, Function(C) C.Text = "" AndAlso C.GetType() Is GetType(ComboBox))
                   Box.Text = Text
                   Press(Label)(Dialog)
               End Sub
    End Function

    ' The answer to the folder dialog of 保存目录: walk its tree down to Folder, select it, press OK.
    Function PickFolder(ByVal Folder As String) As Action(Of Form)
        Return Sub(Dialog)
                   Dim Tree = Find(Of TreeView)(Dialog)
                   Tree.SelectedNode = Walk(Tree.Nodes, Folder)
                   Press("OK")(Dialog)
               End Sub
    End Function

    Private Function Walk(ByVal Nodes As TreeNodeCollection, ByVal Folder As String) As TreeNode
        For Each Node As TreeNode In Nodes
            Dim Tag = CStr(Node.Tag)
            If Tag = Folder Then Return Node
            If Node.Text = "Desktop" OrElse Tag = "MyComputer://" OrElse (Tag Like "/*" AndAlso (Folder & "/").StartsWith(Tag.TrimEnd("/"c) & "/")) Then
                Node.Expand()
                Dim Found = Walk(Node.Nodes, Folder)
                If Found IsNot Nothing Then Return Found
            End If
        Next
        Return Nothing
    End Function

    ' Chooses the save folder through 保存目录 and its dialog.
    Sub SaveTo(ByVal Form As PdfAudioExtractor.Form1, ByVal Folder As String)
        Answers.Enqueue(PickFolder(Folder))
        Form.CmdSaveDir.PerformClick()
    End Sub

    ' Adds PDF files of one folder through 添加Pdf文件: its dialog goes to the folder, then opens the files
    ' named as "a.pdf" "b.pdf"; the message that follows is answered OK.
    Sub AddPdfs(ByVal Form As PdfAudioExtractor.Form1, ByVal ParamArray Files As String())
        Answers.Enqueue(Type(IO.Path.GetDirectoryName(Files(0)), "Open"))
        Answers.Enqueue(Type("""" & String.Join(""" """, Files.Select(AddressOf IO.Path.GetFileName)) & """", "Open"))
        Answers.Enqueue(Press("OK"))
        Form.CmdAddPdfFiles.PerformClick()
    End Sub

    ' Presses 提取: the notice shown the first time is answered OK, and the offer to open the output folder No.
    Sub Extract(ByVal Form As PdfAudioExtractor.Form1)
        If Form.CmdExtract.Tag = "" Then Answers.Enqueue(Press("OK"))
        Answers.Enqueue(Press("No"))
        Form.CmdExtract.PerformClick()
    End Sub

    ' A double-click on a list, as the mouse gives it.
    Sub DoubleClick(ByVal List As ListBox)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(List, {EventArgs.Empty})
    End Sub

    ' Pumps the window's events until Done, for at most Seconds.
    Sub WaitFor(ByVal Done As Func(Of Boolean), Optional ByVal Seconds As Integer = 30)
        Dim Until = Now.AddSeconds(Seconds)
        Do Until Done() OrElse Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ' Puts a program named Name first on PATH that appends its arguments to a file, and returns that file.
    Function Recorder(ByVal Name As String) As String
        Dim Folder = NewFolder(), Log = IO.Path.Combine(Folder, Name & ".log")
        IO.File.WriteAllText(IO.Path.Combine(Folder, Name), "#!/bin/sh" & vbLf & "printf '%s\n' ""$*"" >> '" & Log & "'" & vbLf)
        Process.Start("chmod", "+x """ & IO.Path.Combine(Folder, Name) & """").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & Environ("PATH"))
        Return Log
    End Function
End Module
