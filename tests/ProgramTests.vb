''' <summary>Jobs 3, 11, 13 and 15, run as the user runs them: the program in a process of its own.</summary>
Public Class ProgramTests

    <Fact>
    Public Sub CommandLineFileOpens()
        Dim File As String = MakePdf("cmdline.pdf", 2)
        Using Program As Process = Launch(ProgramExe, File)
            Assert.NotEqual("", FindWindow("Selravio PDF Viewer *" & File))
            Program.Kill()
        End Using
    End Sub

    <Fact>
    Public Sub SilentPrintWhileUnlicensedSaysSoAndEnds()
        Dim File As String = MakePdf("silent.pdf", 2)
        Dim Printed As Integer = PrintedCount()
        Using Program As Process = Launch(ProgramExe, "/p", File)
            Dim Box As String = FindWindow("License required")
            Assert.NotEqual("", Box)
            Xdotool("key --window " & Box & " Return")
            Assert.True(Program.WaitForExit(20000))
        End Using
        Pause(2000)
        Assert.Equal(Printed, PrintedCount())
    End Sub

    <Fact>
    Public Sub ExitKeyEndsTheProgram()
        Using Program As Process = Launch(ProgramExe)
            Dim Window As String = FindWindow("Selravio PDF")
            Xdotool("windowfocus " & Window)
            Xdotool("key ctrl+q")
            Assert.True(Program.WaitForExit(20000))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingSavesTheWindowAndPageForTheNextStart()
        Dim File As String = MakePdf("closing.pdf", 3)
        Dim Form As Form1 = StartForm(File)
        Assert.True(WaitFor(Function() Form.Pages.Text = "Page 1 of 3"))
        Run(Sub()
                Form.Bounds = New Rectangle(50, 60, 720, 530)
                Form.NextPageToolStripMenuItem.PerformClick()
            End Sub)
        CloseForm(Form)
        Form = StartForm()
        Try
            Run(Sub()
                    Assert.Equal(New Rectangle(50, 60, 720, 530), Form.Bounds)
                    Assert.Equal(File, CyleNix.My.Settings.LastPDFPath)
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
            WithDialogs(Sub() Form.SaveAsExecutableToolStripMenuItem.PerformClick(), FileAnswer(Form.SaveFileDialog1, Copy), BoxAnswer())
            Assert.Contains("Created EXE file correctly", LastDialogText)
        Finally
            CloseForm(Form)
        End Try
        Using Program As Process = Launch(Copy)
            Assert.NotEqual("", FindWindow("Selravio PDF Viewer *mem"))
            Program.Kill()
        End Using
    End Sub
End Class
