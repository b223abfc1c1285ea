' Stand-ins for two programs of the Windows host that this machine lacks, found by CreateObject
' through their ProgId: Outlook (a mail is written to the outbox folder) and the SAPI voice (text
' is handed to Debian's espeak-ng, which writes it to a WAV file since there is no sound device).
' Both folders lie under $CYLENIX_HOST_OUT (default ~/CyleNixHost).
Imports System.Runtime.InteropServices

Namespace HostStandIns

    Friend Module HostFolders
        Friend Function Folder(ByVal Name As String) As String
            Dim Root As String = Environment.GetEnvironmentVariable("CYLENIX_HOST_OUT")
            If String.IsNullOrEmpty(Root) Then Root = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "CyleNixHost")
            Dim Path As String = System.IO.Path.Combine(Root, Name)
            System.IO.Directory.CreateDirectory(Path)
            Return Path
        End Function
    End Module

    <ProgId("Outlook.Application")>
    Public Class OutlookApplication
        Public Function GetNamespace(ByVal Type As String) As Object
            Return New MapiNamespace()
        End Function

        Public Function CreateItem(ByVal ItemType As Integer) As Object
            Return New MailItem()
        End Function
    End Class

    Public Class MapiNamespace
        Public Sub Logon()
        End Sub
    End Class

    Public Class MailItem
        Public Property [To] As String = ""
        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public ReadOnly Property Attachments As New MailAttachments()

        ''' <summary>Writes the mail (mail.txt and the attached files) into a folder of its own in the outbox.</summary>
        Public Sub Display(Optional ByVal Modal As Boolean = False)
            Dim Mail As String = System.IO.Path.Combine(Folder("outbox"), DateTime.Now.ToString("yyyyMMdd-HHmmss-fff"))
            System.IO.Directory.CreateDirectory(Mail)
            System.IO.File.WriteAllText(System.IO.Path.Combine(Mail, "mail.txt"), "To: " & [To] & vbLf & "Subject: " & Subject & vbLf & vbLf & Body)
            For Each File As String In Attachments.Files
                System.IO.File.Copy(File, System.IO.Path.Combine(Mail, System.IO.Path.GetFileName(File)), True)
            Next
        End Sub
    End Class

    Public Class MailAttachments
        Friend ReadOnly Files As New List(Of String)
        Public Sub Add(ByVal File As String)
            Files.Add(File)
        End Sub
    End Class

    <ProgId("SAPI.spvoice")>
    Public Class SpVoice
        Private Shared Speaking As Process
        Private Shared Count As Integer = 0

        ''' <summary>Flag 1 speaks asynchronously; flag 2 first stops what is speaking.</summary>
        Public Function Speak(ByVal Text As String, Optional ByVal Flags As Integer = 0) As Integer
            SyncLock GetType(SpVoice)
                If (Flags And 2) <> 0 AndAlso Speaking IsNot Nothing AndAlso Not Speaking.HasExited Then Speaking.Kill()
                If Trim(Text) = "" Then Return 0
                Count += 1
                Dim Name As String = System.IO.Path.Combine(Folder("speech"), DateTime.Now.ToString("yyyyMMdd-HHmmss-") & Count)
                System.IO.File.WriteAllText(Name & ".txt", Text)
                Dim Start As New ProcessStartInfo("espeak-ng", "-w """ & Name & ".wav"" -f """ & Name & ".txt""")
                Start.UseShellExecute = False
                Speaking = Process.Start(Start)
            End SyncLock
            If (Flags And 1) = 0 Then Speaking.WaitForExit()
            Return 0
        End Function

        ''' <summary>True once nothing is speaking any more, waiting at most Milliseconds.</summary>
        Public Function WaitUntilDone(ByVal Milliseconds As Integer) As Boolean
            Dim Running As Process = Speaking
            Return Running Is Nothing OrElse Running.WaitForExit(Milliseconds)
        End Function
    End Class
End Namespace
