Imports System.IO
Imports System.Linq
Imports System.Security.Cryptography
Imports System.Collections.ObjectModel
Imports System.Diagnostics
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.ComponentModel
Imports System.Configuration
Imports System.Threading
Imports System.Resources
Imports System.Runtime.CompilerServices
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

 
    ''' <summary>
    ''' Main viewer window; the constructor picks one of three start modes. With no arguments it
    ''' shows a document embedded in its own executable, with two arguments containing a print flag
    ''' it stays hidden for silent printing, and otherwise it opens a normal window restored from
    ''' the saved settings. License state from regi, PdfControl1, LK and LicKey is merged by raising
    ''' counts to the highest value, and it decides whether the license menu items are hidden and
    ''' whether Save and Save Decrypted are enabled. AttachPDF2Myself writes a copy of the running
    ''' executable with an encrypted, serialized document between text markers, and
    ''' ExtractPDFFromMyself reads that payload back. OnClosing saves the window geometry that the
    ''' constructor restores.
    ''' </summary>
    Private LicenseKey As String = ""
    Dim FramePage As Integer = -1 ' zero-based index of the thumbnail that the next rebuild frames


    Private BookmarkFile As String = ""

    Private WithEvents PDF_Bookmarks As SelravioPDFClass.PDFBookMarks = New SelravioPDFClass.PDFBookMarks

#Region "Main Window Code"


    ''' <summary>
    ''' When True, the constructor skips all command-line print handling. The constructor sets it
    ''' together with CurrentFile.Text = "mem", which the save handler treats as a saveable
    ''' in-memory document.
    ''' </summary>
    Dim UseResourcePDF As Boolean = False
    Dim UseBookmarks As Boolean = False

    Private HandleDroppedFilesLock As Boolean = False

#Region "PictureBox1 (PdfControl) Mouse Events"

#End Region

#End Region

#Region "Form Sizing"

    Dim Form1_ResizeLock As Boolean = False

    Private MouseInBoxLock As Boolean = False


#End Region

#Region "Mouse and Keyboard Handling"


#End Region


    ''' <summary>
    ''' Set only when a print flag and an existing file path arrive together on the command line.
    ''' The constructor clears it first, so it stays empty in every other start mode.
    ''' </summary>
    Private PrintDocPath As String = ""

    ''' <summary>
    ''' True means silent print mode. The constructor then skips all window, settings, shortcut and
    ''' menu setup.
    ''' </summary>
    Private DoUnloadRightAway As Boolean = False

#Region "New Form1 stuff"

  

    Dim ResizeLock As String = ""

#End Region

#Region "PageMenu"
    Private CalledPageMenuFromSideBar As Boolean = True

#End Region

#Region "Page Up Page Down of PictureBox1"

#End Region

#Region "SystemSlowdownCode"

    Dim WndProcLock As String = ""

#End Region

#Region "Thumbnails"

    Dim MakeThumpsLock As String = ""

#End Region

#Region "VScrollBar1_Scroll"


#End Region


#Region "Printing"

#End Region

    Dim VScrollBar1_ScrollLock As String = ""
    Dim PageOFLock As String = ""
    ''' <summary>
    ''' Written to My.Settings.LastPDFPage on closing, but only while the window is in the Normal
    ''' state.
    ''' </summary>
    Dim CurrentPage As Integer = 0
    Dim PrintPage As Integer = 0

#Region "RefreshTimer"

    Dim FromTimer As String = ""
    Private IgnorePicClic As Boolean = False
    Dim LockThumbs As String = ""

    Dim OpeningDoc As String = ""
    Private FirstLoad As Boolean = True

#End Region

    Private OpenTimerFile As String = ""
    Private BookmarkedPage As Integer = -1



#Region "DoubleClick"

    Dim DoubleClickLock As String = ""

#End Region


    ''' <summary>
    ''' Raised by SaveToolStripMenuItem_Click only for the length of its direct call into
    ''' SaveDecryptedToolStripMenuItem_Click. It decides the third argument passed to
    ''' PdfControl1.SaveTo.
    ''' </summary>
    Private CalledByNormalSave As Boolean = False


#Region "Speach"

    Dim Page2Speak As String = ""

#End Region

#Region "MouseSelection"
    Dim Scaled As Boolean = False
    Private SpeakSelection As Boolean = False
#End Region

#Region "PDF_Bookmarks_AfterSelect"

    Dim PDF_Bookmarks_AfterSelectLock As Boolean = False

#End Region


    Private LastPass As String = ""

    ''' <summary>
    ''' Need this for a license to run the form.
    ''' </summary>
    ''' <remarks></remarks>
    Dim SelravioHighestLicenseCount As Integer = 0

    ''' <summary>
    ''' Validates license keys in the command-line print path of the constructor.
    ''' </summary>
    Dim LK As New LicKey("<LICENSE_SEED>")
    ''' <summary>
    ''' Captured when the field is initialized, before the constructor body runs.
    ''' My.Application.CommandLineArgs leaves out the program path, so Count = 2 means exactly two
    ''' user arguments.
    ''' </summary>
    Dim CommandLineArgs As ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
#Region "New Form1_Load"
    ''' <summary>
    ''' The order of steps matters. Embedded-document detection comes first, then the command-line
    ''' print check, which is skipped when an embedded document was found, then the normal window
    ''' setup, which is skipped in silent print mode.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Application.AddMessageFilter(Me)
        ' Reading Handle creates the window handle here in the constructor, so the form can be
        ' registered as a shell drop target before it is shown.
        DragAcceptFiles(Handle, True)
        Dim Argnum As Integer = 0
        Dim OtherArgNum As Integer = 0

        SignDocumentToolStripMenuItem.Visible = False
        SignDocumentToolStripMenuItem1.Visible = False
        SignDocumentToolStripMenuItem2.Visible = False
        PrintDocPath = "" ' reset var
        regi.Set_CurrentDirectory("")
        ' The embedded document is looked for only when the program was started with no arguments
        ' at all.
        If CommandLineArgs.Count = 0 Then
            'Check to see if there is a PDF hidden in this EXE, if there is display it.
            Dim lres As Boolean
            Dim Resource() As Byte = New Byte() {}
            lres = ExtractPDFFromMyself(Resource, regi.AppFilePath)
            If lres = True Then
                UseResourcePDF = True
                ResourcePDF = Resource
                PDFVariant = Resource
                CurrentFile.Text = "mem"
            Else ' the exe is probably being debugged
                UseResourcePDF = False
            End If
        End If
        ' A single argument, such as a file path alone, is not handled here. Both conditions are
        ' evaluated because And does not short-circuit.
        If CommandLineArgs.Count > 1 And UseResourcePDF = False Then 'command line
            ' look for print flag to print a document directly to the default printer

            If CommandLineArgs.Count = 2 Then 'Only execute this if a PDF has not already been opened normaly
                ' Arguments 0 and 1 are both checked, so the print flag may come before or after
                ' the file path.
                Argnum = 0
                Do Until Argnum > 1
                    ' The comparison is case-insensitive through LCase and accepts six spellings,
                    ' for example "/P" or "-print".
                    If LCase(CommandLineArgs(Argnum)) = "print" Or LCase(CommandLineArgs(Argnum)) = "/print" Or LCase(CommandLineArgs(Argnum)) = "-print" Or LCase(CommandLineArgs(Argnum)) = "-p" Or LCase(CommandLineArgs(Argnum)) = "/p" Or LCase(CommandLineArgs(Argnum)) = "p" Then
                        ' On the first pass SelravioHighestLicenseCount is still 0, so
                        ' regi.LicensedHighestCount alone decides whether printing is allowed.
                        If regi.LicensedHighestCount > 0 Or SelravioHighestLicenseCount > 0 Then
                            If SelravioHighestLicenseCount > 0 Then
                                'is licensed, remove that menu button
                                EnterLicenseToolStripMenuItem.Visible = False
                            End If
                            If SelravioHighestLicenseCount > 0 Then
                                'is licensed, remove that menu button
                                ToolStripSplitButton3.Visible = False
                            End If
                            ' Counts only ever move upward. The form takes PdfControl1's count if
                            ' it is higher, then pushes its own count into regi if that is higher.
                            If PdfControl1.SelravioHighestLicenseCount > SelravioHighestLicenseCount Then
                                'if the PdfControl1 license is higher use it intead, (the last license.key file will cankle)
                                SelravioHighestLicenseCount = PdfControl1.SelravioHighestLicenseCount
                            End If
                            If SelravioHighestLicenseCount > regi.SelravioHighestLicenseCount Then
                                regi.SelravioHighestLicenseCount = SelravioHighestLicenseCount
                            End If
                            Err.Clear()
                            ' Key lookup order is this field, then the saved setting, then the
                            ' built-in default key.
                            If LicenseKey = "" Then
                                LicenseKey = My.Settings.LicenseKey
                            End If
                            If LicenseKey = "" Then
                                LicenseKey = "<LICENSE_KEY>"
                            End If
                            ' A valid key is saved to the settings and raises every count to 100.
                            If LK.LicenseValid(LicenseKey) Then 'this way it is easy to update the key
                                My.Settings.LicenseKey = LicenseKey
                                My.Settings.Save()
                                'is licensed, remove Normal Menu buttons
                                ToolStripSplitButton3.Visible = False
                                EnterLicenseToolStripMenuItem.Visible = False
                                SelravioHighestLicenseCount = 100
                                regi.SelravioHighestLicenseCount = 100
                                My.Settings.Reload()
                            End If
                            If LicKey.IsAnythingLicensed = True Then
                                'is licensed, remove Normal Menu buttons
                                ToolStripSplitButton3.Visible = False
                                EnterLicenseToolStripMenuItem.Visible = False
                                SelravioHighestLicenseCount = 100
                                regi.SelravioHighestLicenseCount = 100
                            End If
                            Err.Clear()

                            ' Picks the argument that is not the flag. For ("/p", "C:\a.pdf") the
                            ' flag matches at 0, so index 1 is taken as the path.
                            If Argnum = 0 Then
                                OtherArgNum = 1
                            Else
                                OtherArgNum = 0
                            End If
                            ' A path that does not exist does not end the loop, so the other
                            ' argument still gets checked as a flag.
                            If File.Exists(CommandLineArgs(OtherArgNum)) Then
                                PrintDocPath = CommandLineArgs(OtherArgNum)
                                DoUnloadRightAway = True
                                ' Hides the form and its taskbar button, and Exit Do stops further
                                ' argument checks once a printable file is found.
                                Visible = False 'hide this form from the user
                                ShowInTaskbar = False 'hide form from being visable in the taskbar
                                Exit Do
                            End If
                        Else
                            ' When unlicensed, DoUnloadRightAway stays False, so the rest of the
                            ' constructor still runs the normal setup after Application.Exit is
                            ' requested.
                            regi.LicenseRequired()
                            DoUnloadRightAway = False
                            Try
                                Application.Exit()
                            Catch ex As Exception
                                'Form Already closed
                            End Try
                        End If

                    End If
                    Argnum = Argnum + 1
                Loop
            End If


        End If
        ' Everything below runs only when the form is not starting in silent print mode.
        If Not DoUnloadRightAway Then
            My.Settings.Reload()

            ' A size smaller than 200 in either dimension resets it to 640x400 in the Normal
            ' state. For example, a saved 150x900 is replaced.
            If My.Settings.MainFormSize.X < 200 Or My.Settings.MainFormSize.Y < 200 Then
                My.Settings.MainFormSize = New Drawing.Point(640, 400)
                My.Settings.MainFormWindowState = System.Windows.Forms.FormWindowState.Normal
                My.Settings.Save()
            End If
            My.Settings.Reload()

            ' A Minimized state is never restored; it is saved back as Normal.
            If My.Settings.MainFormWindowState = FormWindowState.Minimized Then
                My.Settings.MainFormWindowState = FormWindowState.Normal
                My.Settings.Save()
            End If
            My.Settings.Reload()
            ' The size is stored as a Point (X = width, Y = height) and converted here. OnClosing
            ' stores it with the reverse conversion.
            Size = CType(My.Settings.MainFormSize, Drawing.Size)
            Location = My.Settings.MainFormLocation
            WindowState = My.Settings.MainFormWindowState
            ShowBookmarksToolStripMenuItem1.Checked = My.Settings.ShowBookmarks
            Visible = True
            ShowInTaskbar = True

            CurrentFile.Text = ""
            Pages.Text = ""
            CurrentFile.Text = ""
            Panel1.SendToBack()
            AllowDrop = True
            Panel1.AllowDrop = True
            PdfControl1.AllowDrop = True
            StatusStrip1.AllowDrop = True

            ' The scroll bar starts hidden and disabled.
            VScrollBar1.Enabled = False
            VScrollBar1.Visible = False
            PdfControl1.AllowDrop = True
            'Setting ShortcutKeyDisplayString to Empty String 
            'will remove the visible shortcut.
            Try
                ' Each menu item gets a display string, a visibility flag and a key binding. Any
                ' exception skips the remaining assignments without a message.
                Me.PrintToolStripMenuItem.ShortcutKeyDisplayString = "CTRL-P"
                Me.PrintToolStripMenuItem.ShowShortcutKeys = True
                Me.PrintToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P
                Me.FileOpenToolStripMenuItem.ShortcutKeyDisplayString = "CTRL-O"
                Me.FileOpenToolStripMenuItem.ShowShortcutKeys = True
                Me.FileOpenToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O
                Me.ExitToolStripMenuItem.ShortcutKeyDisplayString = "CTRL-Q"
                Me.ExitToolStripMenuItem.ShowShortcutKeys = True
                Me.ExitToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q
                ' Only the page-navigation display strings go through translateit; the others are
                ' fixed text.
                Me.NextPageToolStripMenuItem.ShortcutKeyDisplayString = translateit("CTRL-PgDown")
                Me.NextPageToolStripMenuItem.ShowShortcutKeys = True
                Me.NextPageToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.PageDown
                Me.PreviousPageToolStripMenuItem.ShortcutKeyDisplayString = translateit("CTRL-PgUp")
                Me.PreviousPageToolStripMenuItem.ShowShortcutKeys = True
                Me.PreviousPageToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.PageUp
                Me.SaveToolStripMenuItem.ShortcutKeyDisplayString = "CTRL-S"
                Me.SaveToolStripMenuItem.ShowShortcutKeys = True
                Me.SaveToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S
                Me.AppendDocumentToolStripMenuItem.ShortcutKeyDisplayString = "CTRL-A"
                Me.AppendDocumentToolStripMenuItem.ShowShortcutKeys = True
                Me.AppendDocumentToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A
                Me.InsertDocumentToolStripMenuItem.ShortcutKeyDisplayString = "CTRL-I"
                Me.InsertDocumentToolStripMenuItem.ShowShortcutKeys = True
                Me.InsertDocumentToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I
                Me.BookmarkPageToolStripMenuItem1.ShortcutKeyDisplayString = "CTRL-B"
                Me.BookmarkPageToolStripMenuItem1.ShowShortcutKeys = True
                Me.BookmarkPageToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B
                Me.DeleteToolStripMenuItem.ShortcutKeyDisplayString = "Delete"
                Me.DeleteToolStripMenuItem.ShowShortcutKeys = True
                Me.DeleteToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
                Me.CopyTextToClipboardToolStripMenuItem.ShortcutKeyDisplayString = "CTRL-T"
                Me.CopyTextToClipboardToolStripMenuItem.ShowShortcutKeys = True
                Me.CopyTextToClipboardToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T
                Me.SpeakToolStripMenuItem.ShortcutKeyDisplayString = "CTRL-R"
                Me.SpeakToolStripMenuItem.ShowShortcutKeys = True
                Me.SpeakToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R
                Me.OutlookMailToolStripMenuItem.ShortcutKeyDisplayString = "CTRL-M"
                Me.OutlookMailToolStripMenuItem.ShowShortcutKeys = True
                Me.OutlookMailToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M
                Me.DeleteToolStripMenuItem1.ShortcutKeyDisplayString = "Delete"
                Me.DeleteToolStripMenuItem1.ShowShortcutKeys = True
                Me.DeleteToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.Delete
            Catch ex As Exception

            End Try
            Try
                ToolStripDropDownButton2.Visible = False
                PageDropDown.Visible = False
            Catch ex As Exception

            End Try
            Err.Clear()
            ' Translates the captions of both context menus and the toolbar.
            TranslatItems(SelectionMenu)
            TranslatItems(PageMenu)
            TranslatItems(ToolStrip1)

            ' The same merge of license counts as in the print path, run for every normal start.
            If LicKey.IsAnythingLicensed = True Then
                'is licensed, remove Normal Menu buttons
                ToolStripSplitButton3.Visible = False
                EnterLicenseToolStripMenuItem.Visible = False
                SelravioHighestLicenseCount = 100
                regi.SelravioHighestLicenseCount = 100
            End If
            ' If neither regi nor the form reports a license, both save items are disabled. Only
            ' the save handler enables them again.
            If regi.LicensedHighestCount > 0 Or SelravioHighestLicenseCount > 0 Then
                If SelravioHighestLicenseCount > 0 Then
                    'is licensed, remove that menu button
                    EnterLicenseToolStripMenuItem.Visible = False
                End If
                If SelravioHighestLicenseCount > 0 Then
                    'is licensed, remove that menu button
                    ToolStripSplitButton3.Visible = False
                End If
                If PdfControl1.SelravioHighestLicenseCount > SelravioHighestLicenseCount Then
                    'if the PdfControl1 license is higher use it intead, (the last license.key file will cankle)
                    SelravioHighestLicenseCount = PdfControl1.SelravioHighestLicenseCount
                End If
                If SelravioHighestLicenseCount > regi.SelravioHighestLicenseCount Then
                    regi.SelravioHighestLicenseCount = SelravioHighestLicenseCount
                End If
                Err.Clear()
            Else
                SaveDecryptedToolStripMenuItem.Enabled = False
                SaveToolStripMenuItem.Enabled = False

            End If
            regi.make_pdf_asso()
        End If



    End Sub
#End Region

    ''' <summary>
    ''' Reads the whole executable as text and finds the first start and end markers. The bytes
    ''' between them are decrypted with sTripleDes and deserialized into a count and the document
    ''' bytes. Any exception is swallowed, leaving the result False. When the count is 0 or the
    ''' document is 10 bytes or shorter, EmbeddedPDF is set to Nothing.
    ''' </summary>
    Private Function ExtractPDFFromMyself(ByRef EmbeddedPDF As Byte(), Optional ByVal ExeName As String = "") As Boolean
        Dim res As Boolean = False
        Try
            Dim str As String = ""
            Dim EmbeddedPDFCount As Integer = 0
            ' These markers must match the ones AttachPDF2Myself writes.
            Dim EmbeddedPDFStartMarker As String = "@@alostart@@"
            Dim EmbeddedPDFEndMarker As String = "@@aloend@@"

            Dim ExtractedBytes As Long = 0
            Dim TotalFileSize As Long = 0
            ' An empty name defaults to the running executable.
            If ExeName = "" Then
                ExeName = regi.AppFilePath
            End If
            If System.IO.File.Exists(ExeName) Then

                Dim ExeBytes() As Byte = FileIO.File(ExeName, False)

                ' Files of 10 bytes or fewer are not searched.
                If ExeBytes.Length > 10 Then
                    str = StringHelper.ByteArrayToTextString(ExeBytes)

                    If InStr(str, EmbeddedPDFStartMarker) > 0 And InStr(str, EmbeddedPDFEndMarker) > 0 Then
                        ' InStr is 1-based, so this gives the 0-based offset just past the start
                        ' marker. Example: start marker at position 101 with length 12 gives
                        ' offset 112; end marker at position 201 gives a size of 201 - 112 - 1 =
                        ' 88 bytes, the 0-based range 112 to 199. This arithmetic treats string
                        ' positions as byte offsets.
                        ExtractedBytes = InStr(str, EmbeddedPDFStartMarker) + Len(EmbeddedPDFStartMarker) - 1
                        TotalFileSize = InStr(str, EmbeddedPDFEndMarker) - ExtractedBytes - 1

                        ' An upper bound of TotalFileSize - 1 gives an array of exactly
                        ' TotalFileSize bytes. If the end marker comes before the start marker,
                        ' the size is negative and the resulting exception is swallowed.
                        Dim Ourbytes(TotalFileSize - 1) As Byte
                        Buffer.BlockCopy(ExeBytes, CInt(ExtractedBytes), Ourbytes, 0, CInt(TotalFileSize))
                        ' Decryption runs before deserialization, the reverse of the
                        ' serialize-then-encrypt order in AttachPDF2Myself.
                        Ourbytes = SelravioPDFClass.sTripleDes.Decrypt(Ourbytes)
                        res = SelravioPDFClass.Serializer.DeSerialize(Ourbytes, EmbeddedPDFCount, EmbeddedPDF)
                        If EmbeddedPDFCount > 0 And EmbeddedPDF.Length > 10 Then
                            res = True
                        Else
                            EmbeddedPDF = Nothing
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        Return res
    End Function

    ''' <summary>
    ''' Copies the running executable's bytes, less any document it already holds, to TargetExe,
    ''' then appends the start marker, the serialized and encrypted document, and the end marker.
    ''' It returns True only when all three appends succeed, and exceptions are swallowed, leaving
    ''' False.
    ''' </summary>
    Private Function AttachPDF2Myself(ByVal PDFVariantbytes As Byte(), Optional ByVal TargetExe As String = "") As Boolean
        Dim res As Boolean = False
        Try
            Dim str As String = ""
            Dim EmbeddedPDFStartMarker As String = "@@alostart@@"
            Dim EmbeddedPDFEndMarker As String = "@@aloend@@"
            ' convert the delimiter to a byte array
            Dim StartMarkerBytes() As Byte = StringHelper.TextStringToByteArray(EmbeddedPDFStartMarker)
            Dim EndMarkerBytes() As Byte = StringHelper.TextStringToByteArray(EmbeddedPDFEndMarker)
            ' Documents of 10 bytes or fewer are ignored, which matches the length check in
            ' ExtractPDFFromMyself.
            If PDFVariantbytes.Length > 10 Then
                If TargetExe = "" Then
                    TargetExe = regi.AppFilePath
                End If
                If System.IO.File.Exists(TargetExe) Then
                    str = StringHelper.ByteArrayToTextString(FileIO.File(TargetExe, False))
                    ' A target that already contains both markers clears TargetExe, so nothing is
                    ' written.
                    If InStr(str, EmbeddedPDFStartMarker) > 0 And InStr(str, EmbeddedPDFEndMarker) > 0 Then 'there already is embedded pdf in that file
                        TargetExe = ""
                    End If
                    str = ""
                End If
                If TargetExe <> "" Then
                    ' The source bytes always come from the running executable, not from
                    ' TargetExe.
                    Dim ExeBytes() As Byte = FileIO.File(regi.AppFilePath, False)
                    ' A running copy that holds a document gives only its bytes before its start
                    ' marker, so the new copy holds one marker pair: the new document's.
                    str = StringHelper.ByteArrayToTextString(ExeBytes)
                    If InStr(str, EmbeddedPDFStartMarker) > 0 Then ReDim Preserve ExeBytes(InStr(str, EmbeddedPDFStartMarker) - 2)
                    If ExeBytes.Length > 10 Then
                        Dim NewBytes() As Byte = SelravioPDFClass.sTripleDes.EnCrypt(SelravioPDFClass.Serializer.Serializer(PDFVariantbytes))
                        If NewBytes.Length > 10 Then

                            ' Writing a fresh copy first means the payload is appended to the
                            ' copy.
                            FileIO.File(TargetExe, True) = ExeBytes

                            ' AndAlso stops at the first failed append, so a partial write returns
                            ' False.
                            If System.IO.File.Exists(TargetExe) AndAlso FileIO.AppendByteToFileOnDisk(TargetExe, StartMarkerBytes) AndAlso FileIO.AppendByteToFileOnDisk(TargetExe, NewBytes) AndAlso FileIO.AppendByteToFileOnDisk(TargetExe, EndMarkerBytes) Then
                                res = True
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        Return res
    End Function

#Region "Form Closing"
    ''' <summary>
    ''' On Error Resume Next lets the window close even if saving the settings fails. Size,
    ''' location, path and page are saved only in the Normal state, so maximized bounds never
    ''' replace the restore size. The window state is always saved. LastPDFPath can be "mem" for an
    ''' embedded document.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        On Error Resume Next
        MyBase.OnClosing(e)
        If WindowState = FormWindowState.Normal Then
            My.Settings.MainFormSize = CType(Size, Point)
            My.Settings.MainFormLocation = Location
            My.Settings.LastPDFPath = CurrentFile.Text
            My.Settings.LastPDFPage = CurrentPage
        End If
        My.Settings.MainFormWindowState = WindowState
        My.Settings.Save()
    End Sub

#End Region


    ''' <summary>
    ''' The menu item is disabled while the shared handler runs, so it cannot be entered again. The
    ''' flag tells that handler this is a normal save.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        On Error Resume Next
        SaveToolStripMenuItem.Enabled = False
        CalledByNormalSave = True 'form save Mode
        SaveDecryptedToolStripMenuItem_Click(sender, e)
        ' The flag is reset right away, so a direct click on Save Decrypted passes False.
        CalledByNormalSave = False
        SaveToolStripMenuItem.Enabled = True
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Disables its own item first; it is re-enabled only inside the branch for a path or "mem". If
    ''' CurrentFile.Text is empty or names a missing file, the item stays disabled.
    ''' </summary>
    Private Sub SaveDecryptedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveDecryptedToolStripMenuItem.Click
        On Error Resume Next

        Dim result As DialogResult = Windows.Forms.DialogResult.No

        SaveDecryptedToolStripMenuItem.Enabled = False
        CreateCOMObject.ComLoader.clearMapHCR()
        If CurrentFile.Text <> "" Then


            ' Only a text containing a backslash (a file path) or the "mem" marker qualifies.
            If InStr(CurrentFile.Text, "\") > 0 Or CurrentFile.Text = "mem" Then 'we created the document if there is no file to overwrite
                If IO.File.Exists(CurrentFile.Text) Or CurrentFile.Text = "mem" Then


                    ' Configure the dialog box.
                    SaveFileDialog1.Title = translateit("Define a Filename")
                    ' The proposed name is the text after the last backslash, so "mem" proposes
                    ' "mem". For "C:\Docs\a.pdf" the initial directory is "C:\Docs\"; for "mem",
                    ' InStrRev returns 0 and it becomes "".
                    SaveFileDialog1.FileName = Split(CurrentFile.Text, "\")(UBound(Split(CurrentFile.Text, "\"), 1))
                    SaveFileDialog1.InitialDirectory = Strings.Left(CurrentFile.Text, InStrRev(CurrentFile.Text, "\"))

                    SaveFileDialog1.DefaultExt = "pdf"
                    SaveFileDialog1.Filter = "PDF (*.pdf)|*.pdf"
                    SaveFileDialog1.FilterIndex = 1
                    SaveFileDialog1.RestoreDirectory = True
                    SaveFileDialog1.OverwritePrompt = True 'stops overwriting and confirms overwritting...
                    SaveFileDialog1.CheckPathExists = True

                    ' Show the dialog box and save the document.
                    result = SaveFileDialog1.ShowDialog()
                    If result = Windows.Forms.DialogResult.OK Then
                        ' Lets pending window messages run after the dialog closes, before the
                        ' save starts.
                        Application.DoEvents()
                        ' The third argument is True only for a normal save. CurrentFile.Text
                        ' changes to the new name only if SaveTo succeeds and the file exists
                        ' afterwards.
                        If PdfControl1.SaveTo(SaveFileDialog1.FileName, True, CalledByNormalSave) Then
                            If IO.File.Exists(SaveFileDialog1.FileName) Then
                                CurrentFile.Text = SaveFileDialog1.FileName
                            End If
                        End If
                    End If
                    ' Licensing is checked again after every save attempt, whether or not the
                    ' dialog was cancelled.
                    If LicKey.IsAnythingLicensed = True Then
                        'is licensed, remove Normal Menu buttons
                        ToolStripSplitButton3.Visible = False
                        EnterLicenseToolStripMenuItem.Visible = False
                        SelravioHighestLicenseCount = 100
                        regi.SelravioHighestLicenseCount = 100
                    End If
                    If regi.LicensedHighestCount > 0 Or SelravioHighestLicenseCount > 0 Then
                        If SelravioHighestLicenseCount > 0 Then
                            'is licensed, remove that menu button
                            EnterLicenseToolStripMenuItem.Visible = False
                        End If
                        If SelravioHighestLicenseCount > 0 Then
                            'is licensed, remove that menu button
                            ToolStripSplitButton3.Visible = False
                        End If
                        If PdfControl1.SelravioHighestLicenseCount > SelravioHighestLicenseCount Then
                            'if the PdfControl1 license is higher use it intead, (the last license.key file will cankle)
                            SelravioHighestLicenseCount = PdfControl1.SelravioHighestLicenseCount
                        End If
                        If SelravioHighestLicenseCount > regi.SelravioHighestLicenseCount Then
                            regi.SelravioHighestLicenseCount = SelravioHighestLicenseCount
                        End If
                        Err.Clear()
                        ' Save Decrypted is enabled only when the control reports a non-empty
                        ' DocumentFingerPrint, while Save is enabled for any licensed state.
                        If PdfControl1.DocumentFingerPrint <> "" Then
                            SaveDecryptedToolStripMenuItem.Enabled = True
                        Else
                            SaveDecryptedToolStripMenuItem.Enabled = False
                        End If
                        SaveToolStripMenuItem.Enabled = True
                    Else
                        SaveToolStripMenuItem.Enabled = False
                        SaveDecryptedToolStripMenuItem.Enabled = False
                    End If
                    ' Restarts RefreshTimer with a 50 ms interval if it was stopped.
                    If RefreshTimer.Enabled = False Then
                        RefreshTimer.Interval = 50
                        RefreshTimer.Enabled = True
                    End If
                End If
            End If
        End If
        Err.Clear()
    End Sub


#Region "CopyItems"

#End Region


End Class
