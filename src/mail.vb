Option Explicit On
Option Strict Off

''' <summary>
''' Builds and shows an Outlook mail item through late-bound COM calls; values set through the
''' write-only properties act as fallbacks for any SendOutlookMail argument left empty.
''' </summary>
Public Class mail

    ''' <summary>
    ''' Each field starts as an empty string and is read only when the matching SendOutlookMail
    ''' argument is empty.
    ''' </summary>
    Private eMailTo As String = ""
    Private eMailSubject As String = ""
    Private eMailBody As String = ""
    Private eMailAttach As String = ""

    Public WriteOnly Property Mail_To() As String
        Set(ByVal value As String)
            eMailTo = value
        End Set
    End Property
    Public WriteOnly Property Mail_Subject() As String
        Set(ByVal value As String)
            eMailSubject = value
        End Set
    End Property
    Public WriteOnly Property Mail_Body() As String
        Set(ByVal value As String)
            eMailBody = value
        End Set
    End Property
    Public WriteOnly Property Mail_Attach() As String
        Set(ByVal value As String)
            eMailAttach = value
        End Set
    End Property
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Every step sits inside a Try whose Catch is empty, so a COM failure ends the call silently
    ''' with no mail shown.
    ''' </summary>
    Sub SendOutlookMail(Optional ByVal MailTo As String = "", Optional ByVal Subject As String = "", Optional ByVal Body As String = "", Optional ByVal FilePath As String = "")
        Dim newMail As Object = Nothing
        Dim OLapp As Object = Nothing
        Dim MapiObj As Object = Nothing
        Try
            ' Attaches to an Outlook instance that is already running; this throws when none is
            ' registered, leaving OLapp Nothing.
            OLapp = Runtime.InteropServices.Marshal.GetActiveObject("Outlook.Application")

        Catch ex As Exception
            'Do nothing...goes to next bit to creat the application

        End Try

        Try
            'check to see if outlook is running
            If OLapp Is Nothing Then
                ' Starts a new Outlook instance only when attaching failed.
                OLapp = CreateObject("Outlook.Application")
            End If

            If Not OLapp Is Nothing Then
                'UPDATE: This does not start the object. The call to logon does that.
                'LoadMAPI if not already logged on
                MapiObj = OLapp.GetNamespace("MAPI")
                MapiObj.Logon()
                'Create the mail object using the application object
                newMail = OLapp.CreateItem(0)
                If MailTo = "" Then
                    MailTo = Me.eMailTo
                End If
                ' InStr is 1-based and returns 0 when "@" is absent; "a@b" gives 2 and sets To,
                ' while "sales" gives 0 and leaves To blank.
                If InStr(MailTo, "@") > 0 Then
                    newMail.To = MailTo
                End If

                If Subject = "" Then
                    Subject = eMailSubject
                End If
                If Subject <> "" Then
                    newMail.Subject = Subject
                End If


                If Body = "" Then
                    Body = Me.eMailBody
                End If
                If Body <> "" Then
                    newMail.Body = Body
                End If

                If FilePath = "" Then
                    FilePath = Me.eMailAttach
                End If
                If FilePath <> "" Then
                    ' A path to a file that does not exist is skipped, and the mail still opens
                    ' without an attachment.
                    If System.IO.File.Exists(FilePath) Then
                        newMail.Attachments.Add(FilePath)
                    End If
                End If
                ' Passing True shows the mail modally, so the call waits until the user closes the
                ' mail window.
                newMail.Display(True)
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
