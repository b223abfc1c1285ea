''' <summary>The program run as a process of its own, under the environment of the start command.</summary>
Friend Module Processes
    ''' <summary>
    ''' Built from the test assembly's folder two levels up, then into bin. GetFullPath folds the
    ''' ".." parts so mono gets an absolute path.
    ''' </summary>
    Public ReadOnly ProgramExe As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(GetType(Processes).Assembly.Location), "..", "..", "bin", "CyleNix.exe"))

    Public Function Launch(ByVal Exe As String, ByVal ParamArray Args As String()) As Process
        ' Each argument is wrapped in double quotes so a path with spaces stays one argument. For
        ' example, Launch(Exe, "/p", "a b.pdf") passes "Exe" "/p" "a b.pdf" to mono.
        Dim Start As New ProcessStartInfo("mono", """" & Exe & """ " & String.Join(" ", Args.Select(Function(A) """" & A & """")))
        Start.UseShellExecute = False
        Return Process.Start(Start)
    End Function

    Public Function Xdotool(ByVal Args As String) As String
        Dim Start As New ProcessStartInfo("xdotool", Args)
        Start.UseShellExecute = False
        Start.RedirectStandardOutput = True
        Start.RedirectStandardError = True
        Using Run As Process = Process.Start(Start)
            ' Standard output is read to the end before WaitForExit, so the process cannot stall
            ' on a full output pipe while the test waits for it.
            Dim Output As String = Run.StandardOutput.ReadToEnd()
            Run.WaitForExit()
            ' Trimmed so an empty result is exactly "" and the trailing newline adds no empty id.
            Return Output.Trim()
        End Using
    End Function

    ''' <summary>The ids of the shown windows whose title matches Pattern (a regular expression); none after 30 seconds.</summary>
    Public Function FindWindows(ByVal Pattern As String) As String()
        Dim Until As DateTime = DateTime.Now.AddSeconds(30)
        Do
            ' The pattern goes to xdotool in double quotes, and --onlyvisible leaves out hidden
            ' windows.
            Dim Found As String = Xdotool("search --onlyvisible --name """ & Pattern & """")
            ' xdotool prints one id per line, so several matching windows give several ids.
            If Found <> "" Then Return Found.Split(ChrW(10))
            Threading.Thread.Sleep(300)
        Loop While DateTime.Now < Until
        ' The loop body runs at least once. After 30 seconds with no match, an empty array is
        ' returned.
        Return {}
    End Function

    Public Function FindWindow(ByVal Pattern As String) As String
        ' Gives "" when nothing was found, which callers test with Assert.NotEqual("", ...).
        Return FindWindows(Pattern).DefaultIfEmpty("").First()
    End Function

    ''' <summary>Where a window lies on the screen.</summary>
    Public Function Bounds(ByVal Window As String) As Rectangle
        ' The --shell output is KEY=value lines. Pieces without exactly one "=" are dropped and
        ' the values become integers. If a key is absent, the next line throws.
        Dim Values = Xdotool("getwindowgeometry --shell " & Window).Split(ChrW(10)).Select(Function(L) L.Split("="c)).Where(Function(P) P.Length = 2).ToDictionary(Function(P) P(0), Function(P) CInt(P(1)))
        Return New Rectangle(Values("X"), Values("Y"), Values("WIDTH"), Values("HEIGHT"))
    End Function

    ''' <summary>Clicks the button with that text that lies nearest to the window Box.</summary>
    Public Sub ClickButton(ByVal Box As String, ByVal Text As String)
        Dim Area As Rectangle = Bounds(Box)
        Dim Distance As Func(Of String, Double) = Function(W)
                                                      Dim B As Rectangle = Bounds(W)
                                                      ' Distance is measured between centres, summing the
                                                      ' horizontal and vertical gaps. For example, centres
                                                      ' (400,300) and (410,330) give 10 + 30 = 40.
                                                      Return Math.Abs(B.X + B.Width / 2 - Area.X - Area.Width / 2) + Math.Abs(B.Y + B.Height / 2 - Area.Y - Area.Height / 2)
                                                  End Function
        ' The anchors make only a window titled exactly Text match. First throws when no such
        ' window exists.
        Dim Button As String = FindWindows("^" & Text & "$").OrderBy(Distance).First()
        ' Clicks 5 pixels in from the button's top-left corner.
        Xdotool("mousemove --window " & Button & " 5 5 click 1")
    End Sub

    ''' <summary>How many printed jobs cups-pdf has written into ~/PDF.</summary>
    Public Function PrintedCount() As Integer
        Dim Folder As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Returns 0 when the folder does not exist yet, so a count taken before any job still
        ' compares.
        If Not System.IO.Directory.Exists(Folder) Then Return 0
        Return System.IO.Directory.GetFiles(Folder, "*.pdf").Length
    End Function
End Module
