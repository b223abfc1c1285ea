Imports System.Xml
Imports system
Imports System.Security.Cryptography
Imports System.IO
Imports System.Collections.ObjectModel
Imports Microsoft.Win32
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    Private CurrentPDFDocument As String

    ''' <summary>
    ''' Thumbnail boxes, each wired to ClickThumps, Thumps_MouseDown and Thumps_MouseUp; those
    ''' handlers are detached before the array is set to Nothing so the old boxes stop calling back
    ''' into the form.
    ''' </summary>
    Private Thumps() As SelravioPDFClass.MyPictureBox

    Dim EmptyVariant() As Byte ' stays empty

    ''' <summary>
    ''' Lets the user pick a document: the dialog is prefilled from the current file or the last
    ''' path, and any running work is cancelled. On OK every in-memory source is cleared and DoOpen
    ''' is called; on Cancel the thumbnails and refresh timer are restarted.
    ''' </summary>
    Private Sub FileOpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileOpenToolStripMenuItem.Click
        On Error Resume Next
        Dim res As DialogResult
        Dim blank(-1) As Byte
        ' The disabled menu item serves as a re-entry guard; it is enabled again at the end
        ' whatever the outcome.
        If FileOpenToolStripMenuItem.Enabled = False Then Exit Sub
        FileOpenToolStripMenuItem.Enabled = False
        CreateCOMObject.ComLoader.clearMapHCR()
        Pages.Text = ""

        OpenFileDialog1.Title = translateit("Select a File")

        ' A current name with no backslash, such as "mem" or a URL, is used as the file name as it
        ' stands. With no current file, the saved LastPDFPath is split, e.g. "C:\Docs\a.pdf" gives
        ' FileName "a.pdf" and InitialDirectory "C:\Docs\".
        If InStr(CurrentFile.Text, "\") = 0 Then
            If Trim(CurrentFile.Text) <> "" Then
                OpenFileDialog1.FileName = CurrentFile.Text
            Else
                If InStr(My.Settings.LastPDFPath, "\") > 0 Then
                    OpenFileDialog1.FileName = Split(My.Settings.LastPDFPath, "\")(UBound(Split(My.Settings.LastPDFPath, "\")))
                    OpenFileDialog1.InitialDirectory = Microsoft.VisualBasic.Left(My.Settings.LastPDFPath, InStrRev(My.Settings.LastPDFPath, "\"))
                Else
                    OpenFileDialog1.FileName = ""
                    OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                End If
            End If
        Else
            OpenFileDialog1.FileName = Split(CurrentFile.Text, "\")(UBound(Split(CurrentFile.Text, "\")))
            OpenFileDialog1.InitialDirectory = Microsoft.VisualBasic.Left(CurrentFile.Text, InStrRev(CurrentFile.Text, "\"))
        End If
        OpenFileDialog1.Filter = translateit("Documents") & " (*.pdf;*.bmp;*.jpg;*.gif;*.tiff;*.tif;*.fax;*.jpeg;*.png;*.wmf;*.emf;*.rtf;*.txt)|*.pdf;*.bmp;*.jpg;*.gif;*.tiff;*.tif;*.fax;*.jpeg;*.png;*.wmf;*.emf;*.rtf;*.txt;*.xml"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True

        ' In thumbnail mode the panel is emptied first; the per-thumbnail handlers are only
        ' detached when no file is current.
        If UseBookmarks = False Then
            Panel1.Controls.Clear()
            VScrollBar1.Value = 1
            VScrollBar1.Enabled = False
            VScrollBar1.Visible = False
            Err.Clear()
            If Trim(CurrentFile.Text) = "" Then
                If Not Thumps(0) Is Nothing Then
                    Dim Index As Integer
                    For Index = LBound(Thumps) To UBound(Thumps)
                        RemoveHandler Thumps(Index).Click, AddressOf ClickThumps
                        RemoveHandler Thumps(Index).MouseDown, AddressOf Thumps_MouseDown
                        RemoveHandler Thumps(Index).MouseUp, AddressOf Thumps_MouseUp
                        ' Under On Error Resume Next a failing RemoveHandler would otherwise be
                        ' skipped silently, so the loop stops at the first error.
                        If Err.Number <> 0 Then Exit For
                    Next
                    Err.Clear()
                    Thumps = Nothing
                End If
            End If
        End If
        Err.Clear()
        ' Asks the background worker to stop and pumps messages once before the modal dialog
        ' opens; it does not wait for the worker to finish.
        If BackgroundWorker1.IsBusy Then
            BackgroundWorker1.CancelAsync()
            Application.DoEvents()
        End If
        Err.Clear()

        res = OpenFileDialog1.ShowDialog()
        ' Clearing UseResourcePDF, ResourcePDF and the control's variants and file makes DoOpen
        ' treat the chosen path as a file, not embedded data.
        If res = DialogResult.OK Then
            SaveAsExecutableToolStripMenuItem.Enabled = True

            PdfControl1.ClearSelectionBox()
            Application.DoEvents()
            UseResourcePDF = False
            ResourcePDF = blank
            PDFVariant = blank
            PdfControl1.PDFVariant = blank
            PdfControl1.MemVariant = blank
            PdfControl1.PDFFile = ""
            CurrentFile.Text = ""
            DoOpen(OpenFileDialog1.FileName)
        Else
            ' Cancelled dialog: the thumbnails are rebuilt unless MakeThumpsLock is set or the
            ' bookmark tree is showing.
            If MakeThumpsLock <> "true" And UseBookmarks = False Then
                FromTimer = ""
                MakeThumbs()
            End If

            If RefreshTimer.Enabled = False Then
                RefreshTimer.Interval = 50
                RefreshTimer.Enabled = True
            End If

        End If
        FileOpenToolStripMenuItem.Enabled = True
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Opens a path, a URL-like string containing "/", or "mem" for ResourcePDF. It picks the start
    ''' page from the registry or settings, draws it, and saves the path. It then updates the
    ''' counter and licence-dependent menus and shows either the bookmark tree or the thumbnails.
    ''' </summary>
    Private Sub DoOpen(ByVal File2Open As String)
        On Error Resume Next

        Dim pageNumber As Integer = 1
        Dim token As String
        Dim origtoken As String

        ' LockThumbs and OpeningDoc stay set for the whole open and are cleared again at the end,
        ' so every exit path releases them.
        LockThumbs = "true"
        OpeningDoc = "true"
        PdfControl1.ClearSelectionBox()
        ToolStripDropDownButton2.Visible = True
        PageDropDown.Visible = True
        If Not DoUnloadRightAway Then
            If File2Open <> "" Then
                Err.Clear()
                ' Strings containing "/" and "mem" are accepted without a disk check. A missing
                ' local path falls back to the file already shown, so a bad name reopens the
                ' current document.
                If InStr(File2Open, "/") > 0 Or File2Open = "mem" Then
                    SaveAsExecutableToolStripMenuItem.Enabled = True
                    CurrentFile.Text = File2Open
                Else
                    If (System.IO.File.Exists(File2Open)) Then
                        CurrentFile.Text = File2Open
                    Else
                        File2Open = CurrentFile.Text
                        CurrentFile.Text = File2Open
                    End If
                End If
            Else
                File2Open = CurrentFile.Text
                CurrentFile.Text = File2Open
            End If
            CreateCOMObject.ComLoader.clearMapHCR()
            If CurrentFile.Text <> "" Or File2Open = "mem" Then
                If (System.IO.File.Exists(CurrentFile.Text) Or InStr(CurrentFile.Text, "/") > 0 Or File2Open = "mem") Then
                    ' The variant is reset on each open and loaded from ResourcePDF only for
                    ' embedded data longer than 10 bytes.
                    PDFVariant = EmptyVariant
                    If File2Open = "mem" Or UseResourcePDF = True Then
                        If ResourcePDF.Length > 10 Then
                            PDFVariant = ResourcePDF
                        End If
                    End If
                    CurrentPDFDocument = CurrentFile.Text
                    origtoken = Trim(LCase(CurrentFile.Text))
                    Me.Text = "Selravio PDF Viewer      " & CurrentFile.Text
                    ' The registry value name is the hash code of the trimmed, lower-cased path,
                    ' so "C:\A.pdf " and "c:\a.pdf" share one saved page.
                    token = CStr(origtoken.GetHashCode)
                    Dim regKey As Microsoft.Win32.RegistryKey
                    regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Selravio\PDFViewer\Bookmarks")
                    ' This local shadows the field of the same name, so the field is written
                    ' through Me.CurrentPage.
                    Dim CurrentPage As Integer = 1
                    ' A missing value makes GetValue return Nothing, which CInt turns into 0, so
                    ' the settings branch below is used.
                    CurrentPage = CInt(regKey.GetValue(token))
                    regKey.Close()
                    Err.Clear()
                    If CurrentPage > 1 Then
                        pageNumber = CurrentPage
                        Me.CurrentPage = CurrentPage
                        BookmarkedPage = CurrentPage
                    Else
                        ' Falls back to LastPDFPage only when LastPDFPath matches this document,
                        ' ignoring case and spaces; otherwise the document starts at page 1.
                        If LCase(Trim(My.Settings.LastPDFPath)) = LCase(Trim(CurrentFile.Text)) And My.Settings.LastPDFPage > 1 Then
                            pageNumber = My.Settings.LastPDFPage
                            Me.CurrentPage = My.Settings.LastPDFPage
                        Else
                            pageNumber = 1
                            Me.CurrentPage = 1
                        End If
                        If pageNumber < 1 Then pageNumber = 1
                        If Me.CurrentPage < 1 Then Me.CurrentPage = 1
                    End If

                    If FirstLoad = True Then
                        FirstLoad = False
                    Else
                        PdfControl1.ReloadPDFObject()
                    End If
                    ' MemVariant is assigned both before PDFFile and again before DrawPDF, so the
                    ' control holds the embedded bytes at each call that uses "mem".
                    If CurrentFile.Text = "mem" Then PdfControl1.MemVariant = ResourcePDF
                    PdfControl1.PDFFile = CurrentFile.Text

                    ' Clamps the start page to the document: a saved page 40 in a 12-page document
                    ' becomes 12, and a zero page count gives 1.
                    If pageNumber > PdfControl1.Pages Then pageNumber = PdfControl1.Pages
                    If pageNumber < 1 Then pageNumber = 1
                    If CurrentFile.Text = "mem" Then PdfControl1.MemVariant = ResourcePDF
                    PdfControl1.DrawPDF(pageNumber, CurrentFile.Text)
                    If PdfControl1.PDFPass <> "" Then
                        LastPass = PdfControl1.PDFPass
                    End If

                    My.Settings.LastPDFPath = CurrentFile.Text
                    My.Settings.Save()
                    Pages.Text = translateit("Page") & " " & pageNumber & " " & translateit("of") & " " & PdfControl1.Pages
                    ' Any licence forces the count to 100 here and in regi, and hides both
                    ' licence-entry menus.
                    If LicKey.IsAnythingLicensed = True Then
                        ToolStripSplitButton3.Visible = False
                        EnterLicenseToolStripMenuItem.Visible = False
                        SelravioHighestLicenseCount = 100
                        regi.SelravioHighestLicenseCount = 100
                    End If
                    If regi.LicensedHighestCount > 0 Or SelravioHighestLicenseCount > 0 Then
                        If SelravioHighestLicenseCount > 0 Then EnterLicenseToolStripMenuItem.Visible = False
                        If SelravioHighestLicenseCount > 0 Then ToolStripSplitButton3.Visible = False
                        ' The form keeps the larger of its own and the control's count, and regi's
                        ' count is only ever raised.
                        If PdfControl1.SelravioHighestLicenseCount > SelravioHighestLicenseCount Then SelravioHighestLicenseCount = PdfControl1.SelravioHighestLicenseCount
                        If SelravioHighestLicenseCount > regi.SelravioHighestLicenseCount Then regi.SelravioHighestLicenseCount = SelravioHighestLicenseCount
                        Err.Clear()
                        SaveToolStripMenuItem.Enabled = True
                        ' Saving decrypted is offered only when the control reports a document
                        ' fingerprint.
                        If PdfControl1.DocumentFingerPrint <> "" Then
                            SaveDecryptedToolStripMenuItem.Enabled = True
                        Else
                            SaveDecryptedToolStripMenuItem.Enabled = False
                        End If
                    End If
                    ' Printing stays disabled while a print job is still running.
                    If PrintWorker.IsBusy = False Then
                        PrintToolStripMenuItem.Enabled = True
                    End If
                    LockThumbs = ""
                    OpeningDoc = ""

                    ' Takes the document bytes back from the control, so PDFVariant matches what
                    ' was actually loaded.
                    PDFVariant = PdfControl1.PDFVariant

                    ' The bookmark tree replaces the thumbnails only when the document has more
                    ' than one bookmark and the menu option is checked.
                    If PdfControl1.BookMarkCount > 1 And ShowBookmarksToolStripMenuItem1.Checked = True Then
                        UseBookmarks = True
                        MakeBookMarks()
                    Else
                        UseBookmarks = False
                    End If

                    If MakeThumpsLock <> "true" And UseBookmarks = False Then
                        FromTimer = ""
                        FramePage = pageNumber - 1
                        ' A new document's strip starts at its top, scroll bar and panel alike.
                        VScrollBar1.Value = 1 : PanelScroll()
                        MakeThumbs()
                    End If

                    If RefreshTimer.Enabled = False Then
                        RefreshTimer.Interval = 50
                        RefreshTimer.Enabled = True
                    End If
                Else
                    ' Neither an existing file, a URL-like string nor "mem": the current name is
                    ' cleared and nothing is drawn.
                    CurrentFile.Text = ""
                End If
            Else
                CurrentFile.Text = ""
            End If
        End If
        LockThumbs = ""
        OpeningDoc = ""
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Replaces the bookmark tree with a new one that fills Panel1. The old tree's handlers are
    ''' detached before it is dropped, so only the new tree raises AfterSelect and the hover events.
    ''' PDFObject is set last, after the tree is sized and placed.
    ''' </summary>
    Private Sub MakeBookMarks()
        On Error Resume Next
        RemoveHandler PDF_Bookmarks.AfterSelect, AddressOf PDF_Bookmarks_AfterSelect
        RemoveHandler PDF_Bookmarks.RightMouseUP, AddressOf PDF_Bookmarks_RightMouseUP
        RemoveHandler PDF_Bookmarks.MouseHover, AddressOf PDF_Bookmarks_MouseHover
        RemoveHandler PDF_Bookmarks.Mouse_Hover, AddressOf PDF_Bookmarks_Mouse_Hover
        PDF_Bookmarks = Nothing
        Err.Clear()
        Panel1.Controls.Clear()
        Panel1.Top = ToolStrip1.Height
        VScrollBar1.Visible = False
        ' Records which file the tree was built for.
        BookmarkFile = CurrentFile.Text
        Panel1.Height = StatusStrip1.Top - ToolStrip1.Height
        PDF_Bookmarks = New SelravioPDFClass.PDFBookMarks
        Err.Clear()
        Panel1.Controls.Add(PDF_Bookmarks)
        AddHandler PDF_Bookmarks.AfterSelect, AddressOf PDF_Bookmarks_AfterSelect
        AddHandler PDF_Bookmarks.RightMouseUP, AddressOf PDF_Bookmarks_RightMouseUP
        AddHandler PDF_Bookmarks.MouseHover, AddressOf PDF_Bookmarks_MouseHover
        AddHandler PDF_Bookmarks.Mouse_Hover, AddressOf PDF_Bookmarks_Mouse_Hover
        PDF_Bookmarks.Left = 0
        PDF_Bookmarks.Top = 0
        PDF_Bookmarks.Height = Panel1.Height
        PDF_Bookmarks.Width = Panel1.Width
        PDF_Bookmarks.BorderStyle = BorderStyle.None
        PDF_Bookmarks.BackColor = Me.BackColor

        PDF_Bookmarks.PDFObject = PdfControl1.WorkingObject

    End Sub

    ''' <summary>
    ''' Hovering gives the tree focus if it does not have it; the control raises both MouseHover and
    ''' its own Mouse_Hover, and each is handled alike.
    ''' </summary>
    Private Sub PDF_Bookmarks_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PDF_Bookmarks.MouseHover
        On Error Resume Next
        If PDF_Bookmarks.Focused = False Then PDF_Bookmarks.Focus()
    End Sub
    Private Sub PDF_Bookmarks_Mouse_Hover(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        If PDF_Bookmarks.Focused = False Then PDF_Bookmarks.Focus()
    End Sub
    Private Sub PDF_Bookmarks_RightMouseUP(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal myNode As SelravioPDFClass.myTreeNode)
        On Error Resume Next
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Jumps to a bookmark's page, updates the counter and the tracked pages, and opens an http or
    ''' https link if the node has one.
    ''' </summary>
    Private Sub PDF_Bookmarks_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs, ByVal myNode As SelravioPDFClass.myTreeNode)
        ' Any AfterSelect raised while this one is running is dropped, including one raised by
        ' setting Select_Node.
        If PDF_Bookmarks_AfterSelectLock = True Then Exit Sub
        PDF_Bookmarks_AfterSelectLock = True
        Try
            If myNode.Page > 0 Then
                PdfControl1.DrawPDF(myNode.Page, CurrentFile.Text)
                ' The counter shows the page drawn: node page 4 is drawn with DrawPDF(4) and shown as
                ' "Page 4 of N".
                Pages.Text = translateit("Page") & " " & myNode.Page & " " & translateit("of") & " " & PdfControl1.Pages
                PrintPage = myNode.Page
                CurrentPage = myNode.Page
                PDF_Bookmarks.Select_Node = myNode
                If RefreshTimer.Enabled = False Then
                    RefreshTimer.Interval = 50
                    RefreshTimer.Enabled = True
                End If
            End If

            If myNode.WebLink <> "" Then
                ' A link is opened only when it contains "http" and parses as an absolute URI
                ' whose scheme is http or https; it is passed quoted.
                If InStr(myNode.WebLink, "http") > 0 Then
                    Dim linkUri As Uri = Nothing
                    If Uri.TryCreate(myNode.WebLink, UriKind.Absolute, linkUri) AndAlso (linkUri.Scheme = Uri.UriSchemeHttp Or linkUri.Scheme = Uri.UriSchemeHttps) Then
                        Process.Start("IExplore.exe", """" & linkUri.AbsoluteUri & """")
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        ' The lock is released after the Try, and the empty Catch swallows every error, so an
        ' exception cannot leave the handler locked.
        PDF_Bookmarks_AfterSelectLock = False
    End Sub

    ''' <summary>
    ''' Activation, entry and focus all restart the 50 ms refresh timer if it is not already
    ''' running.
    ''' </summary>
    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        On Error Resume Next
        If RefreshTimer.Enabled = False Then
            RefreshTimer.Interval = 50
            RefreshTimer.Enabled = True
        End If
    End Sub
    Private Sub Form1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        If RefreshTimer.Enabled = False Then
            RefreshTimer.Interval = 50
            RefreshTimer.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' If speech is running, AbortSpeak is set and the lock is polled up to 15 times at 10 ms,
    ''' about 150 ms at most. Both workers are then asked to cancel, and closing goes on without
    ''' waiting for them.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        Dim T As Integer = -1
        If regi.Text2Speaklock = "true" Then
            regi.AbortSpeak = True
            T = 1
            Do
                Threading.Thread.Sleep(10)
                If regi.Text2Speaklock <> "true" Then
                    regi.AbortSpeak = False
                    Exit Do
                End If
                T += 1
            Loop Until T > 15
        End If
        If PrintWorker.IsBusy Then
            PrintWorker.CancelAsync()
        End If
        If BackgroundWorker1.IsBusy Then
            BackgroundWorker1.CancelAsync()
        End If
        Err.Clear()
    End Sub
    Private Sub Form1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        On Error Resume Next
        If RefreshTimer.Enabled = False Then
            RefreshTimer.Interval = 50
            RefreshTimer.Enabled = True
        End If
        Err.Clear()
    End Sub
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next

        Set_CurrentDirectory("")
        ' In print-and-exit mode the window is hidden and the saved size and position are not
        ' restored.
        If DoUnloadRightAway Then
            Me.Visible = False
            Me.ShowInTaskbar = False
        Else

            My.Settings.Reload()
            ' Default window size of 640 by 400, used when the saved size is under 200 on either side.
            If My.Settings.MainFormSize.X < 200 Or My.Settings.MainFormSize.Y < 200 Then
                My.Settings.MainFormSize = New System.Drawing.Point(640, 400)
                My.Settings.MainFormWindowState = FormWindowState.Normal
                My.Settings.Save()
            End If
            My.Settings.Reload()
            Me.Size = My.Settings.MainFormSize
            Me.Location = My.Settings.MainFormLocation
            Me.WindowState = My.Settings.MainFormWindowState
        End If

        Me.AllowDrop = True
        ToolStripProgressBar1.Visible = False


        SaveDecryptedToolStripMenuItem.Enabled = False
        SaveToolStripMenuItem.Enabled = False

        PrintToolStripMenuItem.Enabled = False


        ' Panel1 sits at the left, between the toolbar and the status strip, and the viewer fills
        ' the rest. For example, a client width of 1000 and a panel width of 200 put the viewer at
        ' x 200 with width 800.
        Panel1.SendToBack()
        Panel1.Top = ToolStrip1.Height
        VScrollBar1.Top = ToolStrip1.Height

        PdfControl1.Top = ToolStrip1.Height
        Panel1.Height = StatusStrip1.Top - ToolStrip1.Height
        VScrollBar1.Height = StatusStrip1.Top - ToolStrip1.Height
        Panel1.Left = 0
        VScrollBar1.Left = Panel1.Width - VScrollBar1.Width
        PdfControl1.Left = Panel1.Width
        PdfControl1.Width = Me.ClientSize.Width - Panel1.Width
        PdfControl1.Height = StatusStrip1.Top - ToolStrip1.Height
        Err.Clear()


        ' Exactly one non-blank argument is opened through OpenTimer after 100 ms, and embedded
        ' data takes precedence as "mem". Zero or several arguments open nothing.
        If CommandLineArgs.Count = 1 And UseResourcePDF = False Then
            If Trim(CommandLineArgs(0)) <> "" Then
                If Err.Number = 0 Then
                    OpenTimer.Interval = 100
                    OpenTimer.Enabled = True
                    SaveAsExecutableToolStripMenuItem.Enabled = True
                    OpenTimerFile = CommandLineArgs(0)
                    CreateCOMObject.ComLoader.clearMapHCR()
                    CurrentFile.Text = CommandLineArgs(0)
                End If
            End If
        ElseIf UseResourcePDF = True Then
            OpenTimer.Interval = 100
            OpenTimer.Enabled = True
            OpenTimerFile = "mem"
            CurrentFile.Text = "mem"
        End If


        ' Print-and-exit mode prints the whole document if PrintDocPath exists, and stops the app
        ' either way.
        If DoUnloadRightAway Then
            If PrintDocPath <> "" Then
                If System.IO.File.Exists(PrintDocPath) Then
                    StartPDFThread("print all")
                End If
            End If
            StopAPP()

        End If

        Err.Clear()
    End Sub
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        On Error Resume Next
        If Form1_ResizeLock = False Then
            Form1_ResizeLock = True
            If Not DoUnloadRightAway Then
                If WndProcLock <> "true" And ResizeLock <> "true" Then
                    FormResize()
                End If
            End If
            Form1_ResizeLock = False
        End If
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Recomputes the viewer's bounds from the current toolbar, status strip and Panel1 width;
    ''' Panel1's own width is never changed here. Starting ThumbTimer with FromTimer cleared
    ''' rebuilds the thumbnails for the new size.
    ''' </summary>
    Private Sub FormResize()
        On Error Resume Next
        If DoUnloadRightAway Then Exit Sub
        If ResizeLock = "true" Then Exit Sub
        ResizeLock = "true"

        PdfControl1.Top = ToolStrip1.Height
        PdfControl1.Left = Panel1.Width
        PdfControl1.Width = Me.ClientSize.Width - Panel1.Width
        VScrollBar1.Height = StatusStrip1.Top - ToolStrip1.Height
        PdfControl1.Height = StatusStrip1.Top - ToolStrip1.Height
        FromTimer = ""
        ThumbTimer.Enabled = True

        ' In bookmark mode the panel and tree are stretched to the viewer's new height.
        If UseBookmarks = True Then
            Panel1.Height = PdfControl1.Height
            PDF_Bookmarks.Height = PdfControl1.Height
        End If

        ' The z-order keeps the panel behind the viewer and the status strip on top.
        Panel1.SendToBack()
        StatusStrip1.BringToFront()
        ResizeLock = ""
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Handles the licence count the control reports. Any licence forces it to 100. Otherwise a
    ''' positive count replaces the form's value as it stands, even if lower, while regi's value
    ''' only rises.
    ''' </summary>
    Private Sub PdfControl1_Selravio_HighestLicenseCount(ByVal theLicenseCount As Integer) Handles PdfControl1.Selravio_HighestLicenseCount
        On Error Resume Next
        If LicKey.IsAnythingLicensed = True Then
            ToolStripSplitButton3.Visible = False
            EnterLicenseToolStripMenuItem.Visible = False
            SelravioHighestLicenseCount = 100
            regi.SelravioHighestLicenseCount = 100
            theLicenseCount = 100
        End If

        If theLicenseCount > 0 Then
            If SelravioHighestLicenseCount > 0 Then EnterLicenseToolStripMenuItem.Visible = False
            If SelravioHighestLicenseCount > 0 Then ToolStripSplitButton3.Visible = False
            SelravioHighestLicenseCount = theLicenseCount
            If SelravioHighestLicenseCount > regi.SelravioHighestLicenseCount Then regi.SelravioHighestLicenseCount = SelravioHighestLicenseCount
        End If
        Err.Clear()
    End Sub
    Private Sub PdfControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PdfControl1.Click
        FromTimer = "true"
        If PdfControl1.Focused = False Then PdfControl1.Focus()
        ' With no thumbnails yet, a click builds them. Turning Cleanup off and on again restarts
        ' its 10-second countdown, as in the handlers below.
        If Thumps Is Nothing OrElse Thumps(0) Is Nothing Then
            MakeThumbs()
            Cleanup.Enabled = False
            Cleanup.Interval = 10000
            Cleanup.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Follows file-name changes reported by the control outside DoOpen, and saves LastPDFPath only
    ''' when it actually changed.
    ''' </summary>
    Private Sub PdfControl1_GotNewFileName(ByVal TheNewFileName As String) Handles PdfControl1.GotNewFileName
        On Error Resume Next
        If OpeningDoc = "true" Then Exit Sub
        CurrentFile.Enabled = True
        CurrentFile.Text = TheNewFileName
        CurrentPDFDocument = TheNewFileName

        My.Settings.Reload()
        If My.Settings.LastPDFPath <> CurrentFile.Text Then
            My.Settings.LastPDFPath = CurrentFile.Text
            My.Settings.Save()
        End If
        GC.Collect()
        Cleanup.Enabled = False
        Cleanup.Interval = 10000
        Cleanup.Enabled = True
        Err.Clear()
    End Sub
    Private Sub PdfControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PdfControl1.Load
        Panel1.Left = 0
        ToolStrip1.Top = 0
    End Sub
    ''' <summary>
    ''' Keeps CurrentPage in step with the page just drawn, forwards both numbers to
    ''' PdfControl1_PageOF and restarts the Cleanup countdown.
    ''' </summary>
    Private Sub PdfControl1_PageRendered(ByVal CurrentPDFPage As Integer, ByVal AllPages As Integer) Handles PdfControl1.PageRendered
        On Error Resume Next
        CurrentPage = CurrentPDFPage
        PdfControl1_PageOF(CurrentPDFPage, AllPages)
        Cleanup.Enabled = False
        Cleanup.Interval = 10000
        Cleanup.Enabled = True
        Err.Clear()
    End Sub

End Class
