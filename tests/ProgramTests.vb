''' <summary>The command line, silent print, Exit, closing and Save as Application, run as the user runs them: the program in a process of its own.</summary>
Public Class ProgramTests

    <Fact>
    Public Sub CommandLineFileOpens()
        Dim File As String = MakePdf("cmdline.pdf", 2)
        ' The file is the only argument, as when a document is opened from outside the program.
        Using Program As Process = Launch(ProgramExe, File)
            Try
                ' The title pattern is a regular expression in which " *" allows any number of
                ' spaces before the path.
                Assert.NotEqual("", FindWindow("Selravio PDF Viewer *" & File))
            Finally
                ' Killed in Finally so the program never outlives the test, pass or fail.
                Program.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SilentPrintWhileUnlicensedSaysSoAndEnds()
        Dim File As String = MakePdf("silent.pdf", 2)
        ' Count taken before the run. A /p start without a licence must leave it unchanged.
        Dim Printed As Integer = PrintedCount()
        Using Program As Process = Launch(ProgramExe, "/p", File)
            Dim Box As String = FindWindow("License required")
            Assert.NotEqual("", Box)
            ' A click before the new box takes input is lost: click again then.
            For Press As Integer = 1 To 3
                ' ClickButton picks the OK nearest the licence box, in case another OK window
                ' exists.
                ClickButton(Box, "OK")
                ' Up to three clicks are made, each followed by a wait of up to 7 seconds for the
                ' process to end.
                If Program.WaitForExit(7000) Then Exit For
            Next
            Assert.True(Program.HasExited)
        End Using
        ' Gives any job that might still arrive time to land before the counts are compared.
        Pause(2000)
        Assert.Equal(Printed, PrintedCount())
    End Sub

    <Fact>
    Public Sub ExitKeyEndsTheProgram()
        Using Program As Process = Launch(ProgramExe)
            Dim Window As String = FindWindow("Selravio PDF")
            ' A key pressed before the new window takes input is lost: press it again then.
            For Press As Integer = 1 To 3
                ' The window is focused first so the key reaches it rather than another window.
                Xdotool("windowfocus " & Window)
                Xdotool("key ctrl+q")
                If Program.WaitForExit(7000) Then Exit For
            Next
            Assert.True(Program.HasExited)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingSavesTheWindowAndPageForTheNextStart()
        Dim File As String = MakePdf("closing.pdf", 3)
        ' Unlike Launch, this form runs inside the test process, so its settings can be read
        ' directly after the restart below.
        Dim Form As Form1 = StartForm(File)
        Assert.True(WaitFor(Function() Form.Pages.Text = "Page 1 of 3"))
        Run(Sub()
                ' Window bounds and page are both changed, and closing must store them.
                Form.Bounds = New Rectangle(50, 60, 720, 530)
                Form.NextPageToolStripMenuItem.PerformClick()
            End Sub)
        CloseForm(Form)
        ' Restarted without a file, so the last file, page and bounds can only come from the
        ' settings.
        Form = StartForm()
        Try
            Run(Sub()
                    Assert.Equal(New Rectangle(50, 60, 720, 530), Form.Bounds)
                    Assert.Equal(File, CyleNix.My.Settings.LastPDFPath)
                    ' One Next from page 1 leaves page 2 stored.
                    Assert.Equal(2, CyleNix.My.Settings.LastPDFPage)
                End Sub)
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub SaveAsApplicationMakesACopyThatShowsTheDocument()
        Dim File As String = MakePdf("embedded.pdf", 2)
        Dim Copy As String = PathOf("embedded.exe")
        Dim Form As Form1 = StartForm(WindowsPath(File))
        Try
            Assert.True(WaitFor(Function() Form.Pages.Text = "Page 1 of 2"))
            ' Answers the save dialog with Copy, then the message box that follows it.
            WithDialogs(Sub() Form.SaveAsExecutableToolStripMenuItem.PerformClick(), FileAnswer(Form.SaveFileDialog1, Copy), BoxAnswer())
            Assert.Contains("Created EXE file correctly", LastDialogText)
        Finally
            CloseForm(Form)
        End Try
        ' The copy opens another document and saves it as an application in its turn.
        Dim Other As String = MakePdf("second.pdf", 3)
        Dim SecondCopy As String = PathOf("second.exe")
        Using Program As Process = Launch(Copy)
            Try
                ' The copy's window is matched by a title ending in mem, not by a file name.
                Dim Window As String = FindWindow("Selravio PDF Viewer *mem")
                Assert.NotEqual("", Window)
                ' Ctrl+O is retried up to three times until the Select a File dialog is found.
                ' Each FindWindow call itself waits up to 30 seconds.
                For Press As Integer = 1 To 3
                    Xdotool("windowfocus " & Window)
                    Xdotool("key ctrl+o")
                    If FindWindow("^Select a File$") <> "" Then Exit For
                Next
                ' Pause so the dialog's text field is ready before the path is typed into it.
                Pause(1500)
                Xdotool("type --delay 20 """ & WindowsPath(Other) & """")
                Xdotool("key Return")
                Assert.NotEqual("", FindWindow("Selravio PDF Viewer .*second.pdf"))
                For Press As Integer = 1 To 3
                    ' Clicks at fixed offsets inside the window: the first opens a menu, and the
                    ' second clicks the entry at 120,146 that should bring up Define a Filename.
                    ' Both depend on the menu layout.
                    Xdotool("mousemove --window " & Window & " 25 12 click 1")
                    Pause(1000)
                    Xdotool("mousemove --window " & Window & " 120 146 click 1")
                    If FindWindow("^Define a Filename$") <> "" Then Exit For
                Next
                Pause(1500)
                Xdotool("type --delay 20 """ & SecondCopy & """")
                Xdotool("key Return")
                ' An OK window shows that the second copy reported being written.
                Assert.NotEqual("", FindWindow("^OK$"))
            Finally
                Program.Kill()
            End Try
        End Using
        ' The second copy holds the document it was made from, as its start reads it.
        Dim Args As Object() = {Nothing, SecondCopy}
        Run(Sub()
                Using Reader As New Form1()
                    ' The method is private, so it is reached by reflection with instance and
                    ' non-public binding flags.
                    GetType(Form1).GetMethod("ExtractPDFFromMyself", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Reader, Args)
                End Using
            End Sub)
        Assert.NotNull(Args(0))
        System.IO.File.WriteAllBytes(PathOf("second-embedded.pdf"), CType(Args(0), Byte()))
        ' Three pages show that the second copy holds second.pdf, not the 2-page document of the
        ' first copy.
        Assert.Equal(3, PageTexts(PathOf("second-embedded.pdf")).Count)
    End Sub
End Class
