''' <summary>The program run as a process of its own, under the environment of the start command.</summary>
Friend Module Processes
    Public ReadOnly ProgramExe As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(GetType(Processes).Assembly.Location), "..", "..", "bin", "CyleNix.exe"))

    Public Function Launch(ByVal Exe As String, ByVal ParamArray Args As String()) As Process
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
            Dim Output As String = Run.StandardOutput.ReadToEnd()
            Run.WaitForExit()
            Return Output.Trim()
        End Using
    End Function

    ''' <summary>The id of the first window whose title matches Pattern (a regular expression), or "" after 30 seconds.</summary>
    Public Function FindWindow(ByVal Pattern As String) As String
        Dim Until As DateTime = DateTime.Now.AddSeconds(30)
        Do
            Dim Found As String = Xdotool("search --name """ & Pattern & """")
            If Found <> "" Then Return Found.Split(ChrW(10))(0)
            Threading.Thread.Sleep(300)
        Loop While DateTime.Now < Until
        Return ""
    End Function

    ''' <summary>How many printed jobs cups-pdf has written into ~/PDF.</summary>
    Public Function PrintedCount() As Integer
        Dim Folder As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        If Not System.IO.Directory.Exists(Folder) Then Return 0
        Return System.IO.Directory.GetFiles(Folder, "*.pdf").Length
    End Function
End Module
