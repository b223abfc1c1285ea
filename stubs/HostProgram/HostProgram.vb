' Stand-in for two programs of the Windows host, the web browser (IExplore.exe) and the external
' PDF reader (AcroRd32.exe): one program under both names that records the arguments it was given,
' a line per start, in $CYLENIX_HOST_OUT/programs/<name>.log (default ~/CyleNixHost). Its first
' argument is the name it was started by (see the launchers IExplore.exe and AcroRd32.exe).
Module HostProgram
    Sub Main(ByVal Args As String())
        Dim Root As String = Environment.GetEnvironmentVariable("CYLENIX_HOST_OUT")
        If String.IsNullOrEmpty(Root) Then Root = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "CyleNixHost")
        Dim Folder As String = System.IO.Path.Combine(Root, "programs")
        System.IO.Directory.CreateDirectory(Folder)
        Dim Name As String = Args(0)
        Dim Quoted As New List(Of String)
        For Each Arg As String In Args.Skip(1)
            Quoted.Add("""" & Arg & """")
        Next
        System.IO.File.AppendAllText(System.IO.Path.Combine(Folder, Name & ".log"), String.Join(" ", Quoted) & vbLf)
    End Sub
End Module
