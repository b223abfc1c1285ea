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

    ''' <summary>
    ''' A voice without a sound device: espeak-ng writes the speech to a WAV file, and the voice counts as
    ''' speaking for as long as that audio lasts. A purge stops it and leaves a .stopped mark beside it.
    ''' </summary>
    <ProgId("SAPI.spvoice")>
    Public Class SpVoice
        Private Shared Speaking As Process
        Private Shared Current As String = ""
        Private Shared Until As DateTime = DateTime.MaxValue
        Private Shared Count As Integer = 0

        ''' <summary>Flag 1 speaks asynchronously; flag 2 first stops what is speaking.</summary>
        Public Function Speak(ByVal Text As String, Optional ByVal Flags As Integer = 0) As Integer
            SyncLock GetType(SpVoice)
                If (Flags And 2) <> 0 AndAlso Speaking IsNot Nothing Then
                    If Not Speaking.HasExited Then Speaking.Kill()
                    System.IO.File.WriteAllText(Current & ".stopped", "")
                    Speaking = Nothing
                End If
                If Trim(Text) = "" Then Return 0
                Count += 1
                Current = System.IO.Path.Combine(Folder("speech"), DateTime.Now.ToString("yyyyMMdd-HHmmss-") & Count.ToString("0000"))
                System.IO.File.WriteAllText(Current & ".txt", Text)
                Dim Start As New ProcessStartInfo("espeak-ng", "-w """ & Current & ".wav"" -f """ & Current & ".txt""")
                Start.UseShellExecute = False
                Speaking = Process.Start(Start)
                Until = DateTime.MaxValue
            End SyncLock
            If (Flags And 1) = 0 Then WaitUntilDone(-1)
            Return 0
        End Function

        ''' <summary>True once nothing is speaking any more, waiting at most Milliseconds (-1: no limit).</summary>
        Public Function WaitUntilDone(ByVal Milliseconds As Integer) As Boolean
            Dim Limit As DateTime = If(Milliseconds < 0, DateTime.MaxValue, DateTime.Now.AddMilliseconds(Milliseconds))
            Do
                SyncLock GetType(SpVoice)
                    If Speaking Is Nothing Then Return True
                    If Speaking.HasExited And Until = DateTime.MaxValue Then Until = DateTime.Now.Add(AudioLength(Current & ".wav"))
                    If DateTime.Now >= Until Then
                        Speaking = Nothing
                        Return True
                    End If
                End SyncLock
                If DateTime.Now >= Limit Then Return False
                Threading.Thread.Sleep(20)
            Loop
        End Function

        ''' <summary>How long the audio of a WAV file plays (its data bytes over the bytes per second of its header).</summary>
        Private Shared Function AudioLength(ByVal Wav As String) As TimeSpan
            Try
                Dim Bytes As Byte() = System.IO.File.ReadAllBytes(Wav)
                Return TimeSpan.FromSeconds((Bytes.Length - 44) / BitConverter.ToInt32(Bytes, 28))
            Catch ex As Exception
                Return TimeSpan.Zero
            End Try
        End Function
    End Class
End Namespace
