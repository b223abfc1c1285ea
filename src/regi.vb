Imports Microsoft.Win32

''' <summary>
''' Program-wide state and helpers: where the program lives, the licence counts, the .pdf
''' registration for the user, and reading a page aloud.
''' </summary>
Public Module regi

    ''' <summary>The highest licence count found so far; it is only ever raised.</summary>
    Public SelravioHighestLicenseCount As Integer = 0
    ''' <summary>"true" while SpeakPage is speaking.</summary>
    Public Text2Speaklock As String = ""
    ''' <summary>Set to stop a running SpeakPage.</summary>
    Public AbortSpeak As Boolean = False
    ''' <summary>The text that the next SpeakPage reads.</summary>
    Public PageToSpeak As String = ""

    ''' <summary>Full path of the running program.</summary>
    Public ReadOnly Property AppFilePath() As String
        Get
            Return GetType(regi).Assembly.Location
        End Get
    End Property

    ''' <summary>Makes the given folder, or the program's own folder when it is empty, the current directory.</summary>
    Public Sub Set_CurrentDirectory(ByVal Folder As String)
        If Trim(Folder) = "" Then Folder = IO.Path.GetDirectoryName(AppFilePath)
        If IO.Directory.Exists(Folder) Then Environment.CurrentDirectory = Folder
    End Sub

    ''' <summary>The licence count that the program runs with: the highest that any check reported.</summary>
    Public ReadOnly Property LicensedHighestCount() As Integer
        Get
            If LicKey.IsAnythingLicensed Then Return 100
            Return SelravioHighestLicenseCount
        End Get
    End Property

    ''' <summary>Tells the user that the function needs a licence.</summary>
    Public Sub LicenseRequired()
        MsgBox(translate.translateit("A license is required for this function."), MsgBoxStyle.Exclamation, translate.translateit("License required"))
    End Sub

    ''' <summary>Registers this program for .pdf files of the current user.</summary>
    Public Sub make_pdf_asso()
        Try
            Using Ext As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\.pdf")
                Ext.SetValue("", "CyleNix.pdf")
            End Using
            Using Command As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\CyleNix.pdf\shell\open\command")
                Command.SetValue("", Chr(34) & AppFilePath & Chr(34) & " " & Chr(34) & "%1" & Chr(34))
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>True when the signing libraries lie beside the program.</summary>
    Public ReadOnly Property SelravioLibsInstalled() As Boolean
        Get
            Return IO.File.Exists(IO.Path.Combine(IO.Path.GetDirectoryName(AppFilePath), "SelravioSign.dll"))
        End Get
    End Property

    ''' <summary>
    ''' Speaks PageToSpeak through the system voice; Text2Speaklock is "true" meanwhile, and setting
    ''' AbortSpeak stops it.
    ''' </summary>
    Public Sub SpeakPage()
        Dim Voice As Object = Nothing
        Text2Speaklock = "true"
        Try
            Voice = CreateObject("SAPI.spvoice")
            Voice.Speak(PageToSpeak, 1) ' 1: asynchronous
            Do Until Voice.WaitUntilDone(50)
                If AbortSpeak Then
                    Voice.Speak("", 2) ' 2: purge what is speaking
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        Voice = Nothing
        Text2Speaklock = ""
    End Sub
End Module
