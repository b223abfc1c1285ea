Imports Microsoft.VisualBasic
Imports System
Imports System.Environment
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.IO
Imports Microsoft.Win32
Imports System.Drawing.Text
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shuts the program down: it hides the window and its taskbar button, asks both background
    ''' workers to cancel, stops the thumbnail and refresh timers, then disposes the form and exits.
    ''' On Error Resume Next makes a failing step fall through to the next one, so Application.Exit
    ''' is always reached.
    ''' </summary>
    Private Sub StopAPP()
        On Error Resume Next
        Me.Visible = False
        Me.ShowInTaskbar = False
        ' CancelAsync only requests cancellation and does not wait. The worker ends on its own
        ' once it sees CancellationPending.
        If (Me.BackgroundWorker1.IsBusy) Then
            Me.BackgroundWorker1.CancelAsync()
        End If

        If (Me.PrintWorker.IsBusy) Then
            Me.PrintWorker.CancelAsync()
        End If
        Me.ThumbTimer.Enabled = False
        Me.RefreshTimer.Enabled = False
        ' The form is disposed before Application.Exit, so neither timer can tick again on a
        ' disposed form.
        Me.Dispose()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Bookmarks the page the context menu was opened on (PrintPage). The value name is the text of
    ''' the hash of the trimmed, lower-cased path, so the same path typed in different case maps to
    ''' one entry. Pages above 1 are stored. Page 1 removes the entry instead, because no entry is
    ''' needed to open a document at its first page.
    ''' </summary>
    Private Sub BookmarkPageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BookmarkPageToolStripMenuItem.Click

        On Error Resume Next
        Dim token As String = ""
        Dim key As RegistryKey
        If CurrentFile.Text <> "" And PrintPage > 0 Then
            token = Trim(LCase(CurrentFile.Text))
            ' Assigning the Integer hash to a String stores its decimal text, and a negative hash
            ' keeps its leading minus sign.
            token = token.GetHashCode
            If File.Exists(CurrentFile.Text) And token <> "" Then
                ' CreateSubKey opens the key under the current user's hive, or creates it if it is
                ' missing.
                key = Registry.CurrentUser.CreateSubKey("Software\Selravio\PDFViewer\Bookmarks")
                If PrintPage > 1 Then
                    key.SetValue(token, PrintPage)
                Else
                    ' DeleteValue throws when no entry exists. On Error Resume Next swallows that,
                    ' so Flush and Close still run.
                    key.DeleteValue(token)
                End If
                key.Flush()
                key.Close()
            End If
        End If

        ' Resetting PrintPage to -1 marks that no context-menu page is pending. Other handlers
        ' test PrintPage < 1 and then fall back to CurrentPage.
        PrintPage = -1
    End Sub

    ''' <summary>
    ''' Does the same as the context-menu bookmark, but for the page currently shown (CurrentPage).
    ''' This variant only writes when the page is above 1; on page 1 it writes nothing, and any
    ''' stored value stays as it is.
    ''' </summary>
    Private Sub BookmarkPageToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BookmarkPageToolStripMenuItem1.Click

        On Error Resume Next
        Dim token As String = ""
        Dim key As RegistryKey
        If CurrentFile.Text <> "" And CurrentPage > 0 Then
            token = Trim(LCase(CurrentFile.Text))
            token = token.GetHashCode
            If File.Exists(CurrentFile.Text) And token <> "" Then
                key = Registry.CurrentUser.CreateSubKey("Software\Selravio\PDFViewer\Bookmarks")
                If CurrentPage > 1 Then
                    key.SetValue(token, CurrentPage)
                End If
                key.Flush()
                key.Close()
            End If
        End If

        PrintPage = -1
    End Sub

    ''' <summary>
    ''' Runs the print handler only when InPrinting is not the text "true" and a document is loaded.
    ''' The item stays disabled while that handler runs, so it cannot be started again from this
    ''' item in the meantime.
    ''' </summary>
    Private Sub WithDialogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WithDialogToolStripMenuItem.Click

        On Error Resume Next
        If InPrinting <> "true" And CurrentFile.Text <> "" Then
            WithDialogToolStripMenuItem.Enabled = False
            Me.PrintToolStripMenuItem_Click(sender, e)
            WithDialogToolStripMenuItem.Enabled = True
        End If
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Starts the external reader executable on the current page. For page 5 of C:\a b\x.pdf, the
    ''' arguments become /s /n /A "page=5" "C:\a b\x.pdf". The Chr(34) quotes keep the page option
    ''' and a path with spaces as single arguments. If the executable cannot be found, Start throws
    ''' and the error is cleared.
    ''' </summary>
    Private Sub OpenInAdobeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenInAdobeToolStripMenuItem.Click

        On Error Resume Next
        Dim Reader As New Process
        If CurrentFile.Text <> "" And CurrentPage > 0 Then
            If File.Exists(CurrentFile.Text) Then
                Reader.StartInfo.Arguments = "/s /n /A " + Chr(34) + "page=" + CStr(CurrentPage) + Chr(34) + " " + Chr(34) + CurrentFile.Text + Chr(34)
                Reader.StartInfo.FileName = "AcroRd32.exe"
                Reader.Start()
            End If
        End If
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Does the same as the current-page launcher, but uses the page the context menu was opened
    ''' on. PrintPage is then reset to 0, which the other handlers' PrintPage &lt; 1 checks treat
    ''' just like -1.
    ''' </summary>
    Private Sub OpenInAdobeToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenInAdobeToolStripMenuItem1.Click

        On Error Resume Next
        Dim Reader As New Process
        If CurrentFile.Text <> "" And PrintPage > 0 Then
            If File.Exists(CurrentFile.Text) Then
                Reader.StartInfo.Arguments = "/s /n /A " + Chr(34) + "page=" + CStr(PrintPage) + Chr(34) + " " + Chr(34) + CurrentFile.Text + Chr(34)
                Reader.StartInfo.FileName = "AcroRd32.exe"
                Reader.Start()
            End If
        End If
        PrintPage = 0
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Fires once at startup: the timer disables itself before opening. It passes either the "mem"
    ''' sentinel, for the document held in memory, or the first command-line argument to DoOpen.
    ''' </summary>
    Private Sub OpenTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenTimer.Tick

        On Error Resume Next
        Me.OpenTimer.Enabled = False
        If UseResourcePDF Then
            Me.DoOpen("mem")
        Else
            Me.DoOpen(CommandLineArgs(0))
        End If
        Err.Clear()

    End Sub

    ''' <summary>
    ''' A right-click on a shown page records that page in PrintPage, so every page-menu handler
    ''' acts on it, and then opens the page menu at the cursor. CalledPageMenuFromSideBar = False
    ''' marks that the menu came from the main view and not the thumbnail panel. In thumbnail mode
    ''' (UseBookmarks false), the menu only opens once the first thumbnail exists.
    ''' </summary>
    Private Sub PdfControl1_PDF_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PdfControl1.PDF_MouseUp

        On Error Resume Next
        If CurrentPage > 0 Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                BookmarkedPage = -1
                If UseBookmarks Then
                    PrintPage = CurrentPage
                    CalledPageMenuFromSideBar = False
                    PdfControl1.PageMenuPos = e.Location
                    PageMenu.Show(sender, e.Location)
                Else
                    If Thumps(0) IsNot Nothing Then
                        PrintPage = CurrentPage
                        CalledPageMenuFromSideBar = False
                        PdfControl1.PageMenuPos = e.Location
                        PageMenu.Show(sender, e.Location)
                    End If
                End If
                IgnorePicClic = False
            End If

            ' Disabling and re-enabling Cleanup restarts its 10000 ms countdown, so it fires 10
            ' seconds after the last click on a page.
            Cleanup.Enabled = False
            Cleanup.Interval = 10000
            Cleanup.Enabled = True
        End If
        ' Every mouse-up hands the keyboard focus back to the viewer control.
        If PdfControl1.Focused = False Then
            PdfControl1.Focus()
        End If
        Err.Clear()

    End Sub

    ''' <summary>
    ''' A double-click on an empty view opens the file dialog. DoubleClickLock holds the text "true"
    ''' while the open handler runs, so a second double-click in that time is ignored. Clearing the
    ''' lock afterwards lets the next double-click through. The Cleanup countdown is restarted as
    ''' well.
    ''' </summary>
    Private Sub PdfControl1_PDF_DoubeClickOnEmptyDoc(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PdfControl1.PDF_DoubeClickOnEmptyDoc

        On Error Resume Next
        If DoubleClickLock <> "true" Then
            DoubleClickLock = "true"
            Me.FileOpenToolStripMenuItem_Click(sender, e)
            Cleanup.Enabled = False
            Cleanup.Interval = 10000
            Cleanup.Enabled = True
            DoubleClickLock = ""
        End If

        If PdfControl1.Focused = False Then
            PdfControl1.Focus()
        End If
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Prompts for a page number and jumps to it. InputBox returns text that is converted to
    ''' Integer. Empty or non-numeric input raises a conversion error, which is swallowed and leaves
    ''' num at 0, so the range check fails. The range accepted is 1 to Pages; in a 12-page document,
    ''' entering 13 fails the test num &lt; 13. Pages stays disabled while the prompt is open.
    ''' </summary>
    Private Sub Pages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pages.Click

        On Error Resume Next
        Dim num As Integer = 0
        Pages.Enabled = False
        If CurrentFile.Text <> "" Then
            Err.Clear()

            num = InputBox(translate.translateit("Please enter new Page Number:"), translate.translateit("Page Number"), "", -1, -1)
            ' For an invalid number, or the page already shown, nothing is drawn. RefreshTimer is
            ' only armed at 50 ms if it is not already running, so a pending countdown is not
            ' restarted.
            If num > 0 And num < (PdfControl1.Pages + 1) Then
                If num <> CurrentPage Then
                    PdfControl1.DrawPDF(num, CurrentFile.Text)
                    Pages.Text = translate.translateit("Page") + " " + CStr(num) + " " + translate.translateit("of") + " " + CStr(PdfControl1.Pages)
                ElseIf Not RefreshTimer.Enabled Then
                    RefreshTimer.Interval = 50
                    RefreshTimer.Enabled = True
                End If
            ElseIf Not RefreshTimer.Enabled Then
                RefreshTimer.Interval = 50
                RefreshTimer.Enabled = True
            End If
        End If
        Pages.Enabled = True
        Err.Clear()

    End Sub

    ''' <summary>
    ''' A click anywhere on the status strip opens the page prompt. The Pages.Enabled check skips it
    ''' while Pages_Click is already running, because that handler disables Pages until its prompt
    ''' closes.
    ''' </summary>
    Private Sub StatusStrip1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusStrip1.Click

        On Error Resume Next
        StatusStrip1.Enabled = False
        If Pages.Enabled Then
            Me.Pages_Click(sender, e)
        End If
        StatusStrip1.Enabled = True
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Clicking the file name reopens the file dialog, but only when a document is loaded.
    ''' </summary>
    Private Sub CurrentFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentFile.Click

        On Error Resume Next
        If CurrentFile.Text <> "" Then
            Me.FileOpenToolStripMenuItem_Click(sender, e)
        End If
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Forwards to the main save handler. That handler disables both save items while it runs, so
    ''' this check blocks a second run started from the other menu.
    ''' </summary>
    Private Sub SavePageToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavePageToolStripMenuItem1.Click

        On Error Resume Next
        If Me.SavePageToolStripMenuItem1.Enabled Then
            Me.SavePageToolStripMenuItem_Click(sender, e)
        End If
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Saves one page, either the context-menu page or else the current page. The proposed file
    ''' name is the part before the first dot plus "_" and the page number. For
    ''' C:\docs\report.v2.pdf, page 3, the dialog suggests "report_3" in C:\docs\. For the in-memory
    ''' "mem" document it suggests "mem_3", and InitialDirectory is left empty because InStrRev
    ''' returns 0.
    ''' </summary>
    Private Sub SavePageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavePageToolStripMenuItem.Click

        On Error Resume Next
        Dim res As DialogResult = Windows.Forms.DialogResult.No
        SavePageToolStripMenuItem.Enabled = False
        SavePageToolStripMenuItem1.Enabled = False
        If PrintPage < 1 Then
            PrintPage = CurrentPage
        End If
        If CurrentFile.Text <> "" Then
            If InStr(CurrentFile.Text, "\") > 0 Or CurrentFile.Text = "mem" Then
                If File.Exists(CurrentFile.Text) Or CurrentFile.Text = "mem" Then
                    SaveFileDialog1.Title = translate.translateit("Define Image Filename")
                    SaveFileDialog1.FileName = Split(CurrentFile.Text, "\")(UBound(Split(CurrentFile.Text, "\")))
                    SaveFileDialog1.InitialDirectory = Strings.Left(CurrentFile.Text, InStrRev(CurrentFile.Text, "\"))
                    SaveFileDialog1.FileName = Split(SaveFileDialog1.FileName, ".")(0) + "_" + CStr(PrintPage)
                    SaveFileDialog1.DefaultExt = "pdf"
                    SaveFileDialog1.Filter = "PDF (*.pdf)|*.pdf|Image Files(*.bmp;*.jpg;*.gif;*.tiff;*.tif;*.fax;*.jpeg;*.png;*.wmf;*.emf;*.html)|*.bmp;*.jpg;*.gif;*.tiff;*.tif;*.fax;*.jpeg;*.png;*.wmf;*.emf;*.html"
                    SaveFileDialog1.FilterIndex = 1
                    SaveFileDialog1.RestoreDirectory = True
                    SaveFileDialog1.OverwritePrompt = True
                    SaveFileDialog1.CheckPathExists = True
                    res = SaveFileDialog1.ShowDialog
                    If res = Windows.Forms.DialogResult.OK Then
                        ' The extension is taken after the last dot, then trimmed and lower-cased,
                        ' so "Page.PDF" counts as PDF and the page is extracted as a PDF. Any
                        ' other extension, or a name with no dot at all, takes the image path
                        ' instead.
                        If Trim(LCase(Split(SaveFileDialog1.FileName, ".")(UBound(Split(SaveFileDialog1.FileName, "."))))) = "pdf" Then
                            PdfControl1.ExtractCurrentPage(SaveFileDialog1.FileName, PrintPage)
                        Else
                            PdfControl1.SaveCurrentPageAsImage(SaveFileDialog1.FileName, PrintPage, 300)
                        End If
                    End If
                    If Not RefreshTimer.Enabled Then
                        RefreshTimer.Interval = 50
                        RefreshTimer.Enabled = True
                    End If
                End If
            End If
        End If
        Err.Clear()
        PrintPage = -1
        ' Leaves the dialog with the PDF-only filter for its next use, after PrintPage has been
        ' reset.
        SaveFileDialog1.Filter = "PDF (*.pdf)|*.pdf"

        SavePageToolStripMenuItem1.Enabled = True
        SavePageToolStripMenuItem.Enabled = True
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Forwards to the main delete handler. That handler disables both delete items while it runs.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem1.Click

        On Error Resume Next
        If Me.DeleteToolStripMenuItem1.Enabled Then
            Me.DeleteToolStripMenuItem_Click(sender, e)
        End If
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Deletes the context-menu page, or else the current page. After a successful delete, the
    ''' target is clamped to 1..Pages and becomes the current page. Deleting page 10 of 10 leaves 9
    ''' pages, so CurrentPage becomes 9 and FramePage, which is zero-based, becomes 8.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click

        On Error Resume Next
        Me.DeleteToolStripMenuItem1.Enabled = False
        Me.DeleteToolStripMenuItem.Enabled = False
        If PrintPage < 1 Then
            PrintPage = CurrentPage
        End If
        If PdfControl1.DeletePage(PrintPage) Then
            If PrintPage > PdfControl1.Pages Then
                PrintPage = PdfControl1.Pages
            End If
            If PrintPage < 1 Then
                PrintPage = 1
            End If
            CurrentPage = PrintPage
            FramePage = CurrentPage - 1
            BookmarkedPage = 0
            Pages.Text = translate.translateit("Page") + " " + CStr(CurrentPage) + " " + translate.translateit("of") + " " + CStr(PdfControl1.Pages)
            If LastPass <> "" Then
                PdfControl1.PDFPass = LastPass
            End If
            ' Copies the edited document back from the control. For the in-memory "mem" document,
            ' ResourcePDF is updated too, so it matches the edit.
            PDFVariant = PdfControl1.PDFVariant
            If CurrentFile.Text = "mem" Then
                ResourcePDF = PdfControl1.PDFVariant
            End If
            If CurrentPage < 1 Then
                CurrentPage = 1
            End If
            ' Cancels a running background job and pumps messages once so it can react.
            ' BookmarkedPage then records the page to return to.
            If Me.BackgroundWorker1.IsBusy Then
                Me.BackgroundWorker1.CancelAsync()
                Application.DoEvents()
                BookmarkedPage = PrintPage
            End If
            Err.Clear()
            If Not UseBookmarks Then
                If Thumps(0) IsNot Nothing Then
                    ' Tears the thumbnails down from last to first: it detaches their handlers,
                    ' disposes them and their images and clears the array entries. The loop stops
                    ' at the first entry whose handlers cannot be removed, for example an empty
                    ' entry.
                    For Index As Integer = UBound(Thumps) To LBound(Thumps) Step -1
                        RemoveHandler Thumps(Index).Click, AddressOf ClickThumps
                        RemoveHandler Thumps(Index).MouseDown, AddressOf Thumps_MouseDown
                        RemoveHandler Thumps(Index).MouseUp, AddressOf Thumps_MouseUp
                        If Err.Number <> 0 Then Exit For
                        If Thumps(Index).Image IsNot Nothing Then Thumps(Index).Image.Dispose()
                        Thumps(Index).Image = Nothing
                        Thumps(Index).Dispose()
                        Thumps(Index) = Nothing
                    Next
                End If
                Err.Clear()
                Thumps = Nothing
                Me.Panel1.Controls.Clear()
                ' MakeThumbs is only called when MakeThumpsLock is not "true". This keeps a
                ' rebuild from starting while another is in progress.
                If MakeThumpsLock <> "true" Then
                    FromTimer = ""
                    MakeThumbs()
                End If
            End If
            If Not RefreshTimer.Enabled Then
                RefreshTimer.Interval = 50
                RefreshTimer.Enabled = True
            End If
        End If

        Me.DeleteToolStripMenuItem.Enabled = True
        Me.DeleteToolStripMenuItem1.Enabled = True
        PrintPage = -1
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Copies the context-menu page, or the current page when none is pending, to the clipboard
    ''' with 600 as the second argument, then resets PrintPage. RefreshTimer is armed both before
    ''' and after the copy. The second arm only takes effect if the timer stopped while the copy was
    ''' running.
    ''' </summary>
    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click

        On Error Resume Next
        Me.CopyToClipboardToolStripMenuItem.Enabled = False
        Me.CopyToClipboardToolStripMenuItem1.Enabled = False

        If Not RefreshTimer.Enabled Then
            RefreshTimer.Interval = 50
            RefreshTimer.Enabled = True
        End If
        If PrintPage < 1 Then PrintPage = CurrentPage
        PdfControl1.CopyImage2Clipboard(PrintPage, 600)
        PrintPage = -1
        If Not RefreshTimer.Enabled Then
            RefreshTimer.Interval = 50
            RefreshTimer.Enabled = True
        End If
        Me.CopyToClipboardToolStripMenuItem.Enabled = True
        Me.CopyToClipboardToolStripMenuItem1.Enabled = True
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Forwards to the main copy handler. That handler disables both copy items while it runs.
    ''' </summary>
    Private Sub CopyToClipboardToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem1.Click

        On Error Resume Next
        If Me.CopyToClipboardToolStripMenuItem1.Enabled Then
            Me.CopyToClipboardToolStripMenuItem_Click(sender, e)
        End If
        Err.Clear()

    End Sub

    Private Sub PdfControl1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PdfControl1.DragDrop

        On Error Resume Next

        If e.Data.GetDataPresent("FileDrop") Then
            Dim MyFiles() As String
            ' Assign the files to an array.
            MyFiles = e.Data.GetData("FileDrop", True)
            For Each MyFile As String In MyFiles

            Next
        End If

    End Sub

    ''' <summary>
    ''' Shows the file path in the window title. Blank text leaves the previous title in place.
    ''' </summary>
    Private Sub CurrentFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentFile.TextChanged

        On Error Resume Next
        If Trim(CurrentFile.Text) <> "" Then
            Me.Text = "Selravio PDF Viewer      " + CurrentFile.Text
        End If

    End Sub

    ''' <summary>
    ''' Moves one page forward, unless DoUnloadRightAway is set. On the last page nothing changes.
    ''' BookmarkedPage = -1 marks that the position now comes from navigation. The item stays
    ''' disabled while the page is drawn, which also blocks the PageDown forwarder.
    ''' </summary>
    Private Sub NextPageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextPageToolStripMenuItem.Click

        On Error Resume Next

        NextPageToolStripMenuItem.Enabled = False
        BookmarkedPage = -1
        If Not DoUnloadRightAway Then
            If PdfControl1.Pages > CurrentPage Then
                CurrentPage += 1
                PdfControl1.DrawPDF(CurrentPage, CurrentFile.Text)
                Pages.Text = translate.translateit("Page") + " " + CStr(CurrentPage) + " " + translate.translateit("of") + " " + CStr(PdfControl1.Pages)
            End If
        End If
        NextPageToolStripMenuItem.Enabled = True
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Moves one page back, following the same rules as Next; on page 1 nothing happens.
    ''' </summary>
    Private Sub PreviousPageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviousPageToolStripMenuItem.Click

        On Error Resume Next

        PreviousPageToolStripMenuItem.Enabled = False
        BookmarkedPage = -1
        If Not DoUnloadRightAway Then
            If CurrentPage > 1 Then
                CurrentPage -= 1
                PdfControl1.DrawPDF(CurrentPage, CurrentFile.Text)
                Pages.Text = translate.translateit("Page") + " " + CStr(CurrentPage) + " " + translate.translateit("of") + " " + CStr(PdfControl1.Pages)
            End If
        End If
        PreviousPageToolStripMenuItem.Enabled = True
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Forwards to Previous only when that item is enabled, meaning no previous-page step is
    ''' already running.
    ''' </summary>
    Private Sub PageUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageUpToolStripMenuItem.Click

        On Error Resume Next
        PageUpToolStripMenuItem.Enabled = False
        If PreviousPageToolStripMenuItem.Enabled Then
            Me.PreviousPageToolStripMenuItem_Click(sender, e)
        End If
        PageUpToolStripMenuItem.Enabled = True
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Forwards to Next only when that item is enabled, meaning no next-page step is already
    ''' running.
    ''' </summary>
    Private Sub PageDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageDownToolStripMenuItem.Click

        On Error Resume Next
        PageDownToolStripMenuItem.Enabled = False
        If NextPageToolStripMenuItem.Enabled Then
            Me.NextPageToolStripMenuItem_Click(sender, e)
        End If
        PageDownToolStripMenuItem.Enabled = True
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Appends a chosen document after the last page by passing PdfControl1.Pages as the insert
    ''' position. The dialog suggests the current file's name and folder. A running background job
    ''' is cancelled before the dialog opens. If the dialog is cancelled, only a refresh is armed.
    ''' </summary>
    Private Sub AppendDocumentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppendDocumentToolStripMenuItem.Click

        On Error Resume Next

        AppendDocumentToolStripMenuItem.Enabled = False
        OpenFileDialog1.Title = translate.translateit("Select a File")
        If InStr(CurrentFile.Text, "\") = 0 Then
            OpenFileDialog1.FileName = CurrentFile.Text
        Else
            OpenFileDialog1.FileName = Split(CurrentFile.Text, "\")(UBound(Split(CurrentFile.Text, "\")))
            OpenFileDialog1.InitialDirectory = Strings.Left(CurrentFile.Text, InStrRev(CurrentFile.Text, "\"))
        End If
        OpenFileDialog1.Filter = translate.translateit("Documents") + " (*.pdf;*.bmp;*.jpg;*.gif;*.tiff;*.tif;*.fax;*.jpeg;*.png;*.wmf;*.emf)|*.pdf;*.bmp;*.jpg;*.gif;*.tiff;*.tif;*.fax;*.jpeg;*.png;*.wmf;*.emf"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True
        Err.Clear()
        If (Me.BackgroundWorker1.IsBusy) Then
            Me.BackgroundWorker1.CancelAsync()
            Application.DoEvents()
        End If
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Application.DoEvents()
            Me.AppendPage(OpenFileDialog1.FileName, PdfControl1.Pages)
            Application.DoEvents()
        ElseIf Not RefreshTimer.Enabled Then
            RefreshTimer.Interval = 50
            RefreshTimer.Enabled = True
        End If
        AppendDocumentToolStripMenuItem.Enabled = True
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Inserts NewDocName after page InsertAfter. When InsertAfter is below 1, it falls back to
    ''' CurrentPage, and then to the page count. With InsertAfter -1, CurrentPage 0 and Pages 4, the
    ''' insert comes after page 4. On success, the first inserted page becomes current, and the
    ''' scroll bar is set to its zero-based index. After that, the thumbnails are rebuilt in the
    ''' same way as after a delete.
    ''' </summary>
    Private Sub AppendPage(ByVal NewDocName As String, Optional ByVal InsertAfter As Integer = -1)

        On Error Resume Next

        If InsertAfter < 1 Then
            InsertAfter = CurrentPage
        End If
        If InsertAfter < 1 Then
            InsertAfter = PdfControl1.Pages
        End If
        Cursor.Current = Cursors.WaitCursor
        If (Me.BackgroundWorker1.IsBusy) Then
            Me.BackgroundWorker1.CancelAsync()
            Application.DoEvents()
        End If
        ' If InsertDocument returns False, nothing is changed except the cursor. On Error Resume
        ' Next ensures the cursor is always reset to the default at the end.
        If PdfControl1.InsertDocument(NewDocName, InsertAfter) Then
            CurrentPage = InsertAfter + 1
            VScrollBar1.Value = CurrentPage - 1
            If LastPass <> "" Then
                PdfControl1.PDFPass = LastPass
            End If
            PDFVariant = PdfControl1.PDFVariant
            If CurrentFile.Text = "mem" Then
                ResourcePDF = PdfControl1.PDFVariant
            End If
            If CurrentPage < 1 Then
                CurrentPage = 1
            End If
            If (Me.BackgroundWorker1.IsBusy) Then
                Me.BackgroundWorker1.CancelAsync()
                Application.DoEvents()
                BookmarkedPage = PrintPage
            End If

            If Not UseBookmarks Then
                Err.Clear()
                If Thumps(0) IsNot Nothing Then
                    For Index As Integer = UBound(Thumps) To LBound(Thumps) Step -1
                        RemoveHandler Thumps(Index).Click, AddressOf ClickThumps
                        RemoveHandler Thumps(Index).MouseDown, AddressOf Thumps_MouseDown
                        RemoveHandler Thumps(Index).MouseUp, AddressOf Thumps_MouseUp
                        If Err.Number <> 0 Then Exit For
                        If Thumps(Index).Image IsNot Nothing Then Thumps(Index).Image.Dispose()
                        Thumps(Index).Image = Nothing
                        Thumps(Index).Dispose()
                        Thumps(Index) = Nothing
                    Next
                End If
                Err.Clear()
                Thumps = Nothing
                Me.Panel1.Controls.Clear()
                Application.DoEvents()
                If MakeThumpsLock <> "true" Then
                    ' Before the rebuild, BookmarkedPage and FramePage are reset, and FramePage is
                    ' set to the new current page's zero-based index.
                    BookmarkedPage = 0
                    FramePage = CurrentPage - 1
                    FromTimer = ""
                    MakeThumbs()
                End If
            End If

            If Not RefreshTimer.Enabled Then
                Application.DoEvents()
                RefreshTimer.Interval = 50
                RefreshTimer.Enabled = True
            End If

        End If

        Cursor.Current = Cursors.Default

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Inserts a chosen document after the page the context menu was opened on, or after the
    ''' current page when none is pending. PrintPage is read before the dialog opens and is reset to
    ''' -1 afterwards, whether or not a file was chosen.
    ''' </summary>
    Private Sub InsertDocumentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertDocumentToolStripMenuItem.Click

        On Error Resume Next

        Me.InsertDocumentToolStripMenuItem.Enabled = False
        If PrintPage < 1 Then
            PrintPage = CurrentPage
        End If
        OpenFileDialog1.Title = translate.translateit("Select a File")
        If InStr(CurrentFile.Text, "\") = 0 Then
            OpenFileDialog1.FileName = CurrentFile.Text
        Else
            OpenFileDialog1.FileName = Split(CurrentFile.Text, "\")(UBound(Split(CurrentFile.Text, "\")))
            OpenFileDialog1.InitialDirectory = Strings.Left(CurrentFile.Text, InStrRev(CurrentFile.Text, "\"))
        End If
        OpenFileDialog1.Filter = translate.translateit("Documents") + " (*.pdf;*.bmp;*.jpg;*.gif;*.tiff;*.tif;*.fax;*.jpeg;*.png;*.wmf;*.emf)|*.pdf;*.bmp;*.jpg;*.gif;*.tiff;*.tif;*.fax;*.jpeg;*.png;*.wmf;*.emf"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True
        Err.Clear()
        If (Me.BackgroundWorker1.IsBusy) Then
            Me.BackgroundWorker1.CancelAsync()
            Application.DoEvents()
        End If
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Application.DoEvents()
            Me.AppendPage(OpenFileDialog1.FileName, PrintPage)
            Application.DoEvents()
        ElseIf Not RefreshTimer.Enabled Then
            Application.DoEvents()
            RefreshTimer.Interval = 50
            RefreshTimer.Enabled = True
        End If
        PrintPage = -1
        Me.InsertDocumentToolStripMenuItem.Enabled = True
        Err.Clear()


    End Sub

End Class
