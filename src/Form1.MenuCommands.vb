Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.ComponentModel
Imports System.IO
Imports System.Security.Cryptography
Imports System.IO.Compression
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Permissions


Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the main form's menu commands and viewer-control events: rotating, inserting and
    ''' appending pages, placing images and rich text, reading aloud, signing, mailing, saving as an
    ''' executable, entering a licence and opening web pages. Most handlers follow one path. They
    ''' pick a target page into PrintPage (falling back to CurrentPage, then resetting it to -1) and
    ''' cancel BackgroundWorker1. They act through PdfControl1 and copy its PDFVariant back to the
    ''' form, and also to ResourcePDF for the "mem" document. They rebuild thumbnails unless
    ''' MakeThumpsLock is "true" and start RefreshTimer. A menu item's Enabled flag serves as its
    ''' re-entrancy guard, and On Error Resume Next skips any failing statement.
    ''' </summary>
    Private Sub AddFittedImageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddFittedImageToolStripMenuItem.Click
        ' Under Resume Next every failing statement below is skipped and execution goes on; the
        ' closing Err.Clear leaves no error behind for the caller.
        On Error Resume Next
        ' This item is disabled while it runs, so a second click pumped through DoEvents during
        ' placement finds it disabled and does nothing; a disabled PlaceImage item means that
        ' command is already running.
        If Me.AddFittedImageToolStripMenuItem.Enabled = True And Me.PlaceImageToolStripMenuItem.Enabled = True Then
            Me.AddFittedImageToolStripMenuItem.Enabled = False
            ' Scaled is raised before delegating, so the shared PlaceImage handler runs with it
            ' set.
            Me.Scaled = True
            PlaceImageToolStripMenuItem_Click(sender, e)
            PdfControl1.ClearSelectionBox()
            PdfControl1.Refresh()
            ' -1 marks that no page is chosen, so the next command falls back to CurrentPage.
            Me.PrintPage = -1
            Me.AddFittedImageToolStripMenuItem.Enabled = True
        End If
        Err.Clear()
    End Sub

    Private Sub SpeakLoudToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpeakLoudToolStripMenuItem1.Click
        On Error Resume Next
        ' All three speech items must be enabled, and they are disabled together so no speech
        ' command can start again while Speak runs.
        If Me.SpeakToolStripMenuItem.Enabled = True And Me.SpeakLoudToolStripMenuItem.Enabled = True And Me.SpeakLoudToolStripMenuItem1.Enabled = True Then
            Me.SpeakToolStripMenuItem.Enabled = False : Me.SpeakLoudToolStripMenuItem1.Enabled = False : Me.SpeakLoudToolStripMenuItem.Enabled = False
            ' This handler tests for below 0 rather than below 1, so a PrintPage of 0 is kept as
            ' it is.
            If Me.PrintPage < 0 Then Me.PrintPage = Me.CurrentPage
            ' SpeakSelection is raised only around the Speak call and lowered right after it, so
            ' other callers of Speak see it False.
            Me.SpeakSelection = True
            Me.Speak()
            Me.SpeakSelection = False
            PdfControl1.ClearSelectionBox()
            PdfControl1.Refresh()
            Me.PrintPage = -1
        End If
        Err.Clear()
    End Sub

    Private Sub PdfControl1_Open_Pass(ByVal thePass As String) Handles PdfControl1.Open_Pass
        On Error Resume Next
        ' Only a non-empty password replaces LastPass, so an empty notification keeps the one
        ' remembered earlier.
        If Not (thePass = "") Then LastPass = thePass
    End Sub


    Private Sub AddRichTextToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddRichTextToolStripMenuItem.Click
        On Error Resume Next
        ' A PrintPage of 0 or -1 falls back to CurrentPage, so with -1 and page 4 showing, the box
        ' goes on page 4.
        If Me.PrintPage < 1 Then Me.PrintPage = Me.CurrentPage
        ' RT stays Nothing until AddRichTextBox hands back the box it placed; if it is still
        ' Nothing below, the calls on RT raise errors that Resume Next skips.
        Dim RT As RichTextBox = Nothing
        ' The selection box is converted with CInt, which rounds halves to the even neighbour: a
        ' width of 120.5 becomes 120 and 121.5 becomes 122.
        PdfControl1.AddRichTextBox(Me.PrintPage, New Size(CInt(Me.SelectionBox.Size.Width), CInt(Me.SelectionBox.Size.Height)), New Point(CInt(Me.SelectionBox.Location.X), CInt(Me.SelectionBox.Location.Y)), RT)
        PdfControl1.ClearSelectionBox()
        PdfControl1.ClearCaches()
        Me.PrintPage = -1
        ' DoEvents lets the new box paint before its border style is changed and the whole control
        ' is refreshed.
        RT.Refresh() : Application.DoEvents()
        RT.BorderStyle = BorderStyle.Fixed3D
        PdfControl1.Refresh()
        Err.Clear()
    End Sub


    Private Sub PdfControl1_PageChanged() Handles PdfControl1.PageChanged
        On Error Resume Next
        ' Pages 1 to Pages are handled: in a 10-page document CurrentPage 1 to 10 passes.
        If CurrentPage > 0 And CurrentPage <= PdfControl1.Pages Then
            ' CancelAsync only requests a stop and does not wait; the DoEvents calls let pending
            ' messages run before the page is redrawn.
            If Me.BackgroundWorker1.IsBusy = True Then Me.BackgroundWorker1.CancelAsync() : Application.DoEvents()
            Application.DoEvents()
            ' The form keeps its own copy of the control's PDF data; the "mem" document also
            ' updates ResourcePDF, since that name is accepted elsewhere without any file on disk.
            PDFVariant = PdfControl1.PDFVariant
            If Me.CurrentFile.Text = "mem" Then ResourcePDF = PdfControl1.PDFVariant
            PdfControl1.DrawPDF(Me.CurrentPage, CurrentFile.Text)
            ' Thumps is zero-based while pages start at 1, so PrintPage 3 replaces Thumps(2), with
            ' an image half the width of Panel1.
            If Me.PrintPage > 0 Then Me.Thumps(Me.PrintPage - 1).Image = PdfControl1.PDFImage(CLng(Me.Panel1.Width * 0.5), Me.CurrentPage)
            ' FromTimer is emptied before every MakeThumbs call in this file.
            If Not (Me.MakeThumpsLock = "true") Then Me.FromTimer = "" : Me.MakeThumbs()
            Application.DoEvents()
            PdfControl1.Refresh()
            ' The timer is started only when idle, because setting Interval on a running Windows
            ' Forms timer restarts its countdown.
            If RefreshTimer.Enabled = False Then RefreshTimer.Interval = 50 : RefreshTimer.Enabled = True
        End If
    End Sub

    Private Sub InsertNewPageToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InsertNewPageToolStripMenuItem1.Click
        On Error Resume Next
        If Me.BackgroundWorker1.IsBusy = True Then Me.BackgroundWorker1.CancelAsync() : Application.DoEvents()
        ' With no chosen page, the insert position is CurrentPage; the -1 written after the call
        ' clears the choice for the next command.
        If Me.PrintPage < 1 Then Me.PrintPage = Me.CurrentPage
        PdfControl1.InsertPage(Me.PrintPage)
        PDFVariant = PdfControl1.PDFVariant
        If Me.CurrentFile.Text = "mem" Then ResourcePDF = PdfControl1.PDFVariant
        If Me.BackgroundWorker1.IsBusy = True Then Me.BackgroundWorker1.CancelAsync() : Application.DoEvents()
        ' BookmarkedPage and FramePage are reset before the thumbnails are rebuilt, so the strip
        ' is built afresh around CurrentPage.
        If Not Me.MakeThumpsLock = "true" Then Me.BookmarkedPage = 0 : Me.FramePage = Me.CurrentPage : Me.FromTimer = "" : Me.MakeThumbs()
        Me.PrintPage = -1
        If RefreshTimer.Enabled = False Then RefreshTimer.Interval = 50 : RefreshTimer.Enabled = True
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs the same steps as the other insert handler but ends without Err.Clear, so an error
    ''' skipped here is still in Err when it returns.
    ''' </summary>
    Private Sub InsertNewPageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InsertNewPageToolStripMenuItem.Click
        On Error Resume Next
        If Me.BackgroundWorker1.IsBusy = True Then Me.BackgroundWorker1.CancelAsync() : Application.DoEvents()
        If Me.PrintPage < 1 Then Me.PrintPage = Me.CurrentPage
        PdfControl1.InsertPage(Me.PrintPage)
        PDFVariant = PdfControl1.PDFVariant
        If Me.CurrentFile.Text = "mem" Then ResourcePDF = PdfControl1.PDFVariant
        If Me.BackgroundWorker1.IsBusy = True Then Me.BackgroundWorker1.CancelAsync() : Application.DoEvents()
        If Not Me.MakeThumpsLock = "true" Then Me.BookmarkedPage = 0 : Me.FramePage = Me.CurrentPage : Me.FromTimer = "" : Me.MakeThumbs()
        Me.PrintPage = -1
        If RefreshTimer.Enabled = False Then RefreshTimer.Interval = 50 : RefreshTimer.Enabled = True
    End Sub



    ''' <summary>
    ''' Appends after the last page: with 5 pages, InsertPage receives 6.
    ''' </summary>
    Private Sub AppendNewPageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AppendNewPageToolStripMenuItem.Click
        On Error Resume Next
        Dim cpage As Integer
        ' CurrentPage is saved first and written back right after the insert, so the view stays on
        ' the page that was showing.
        cpage = Me.CurrentPage
        If Me.BackgroundWorker1.IsBusy = True Then Me.BackgroundWorker1.CancelAsync() : Application.DoEvents()
        PdfControl1.InsertPage(Me.PdfControl1.Pages + 1) : Me.CurrentPage = cpage
        PDFVariant = PdfControl1.PDFVariant
        If Me.CurrentFile.Text = "mem" Then ResourcePDF = PdfControl1.PDFVariant
        ' FramePage is one less than the saved page, for example 3 when page 4 was showing.
        If Not Me.MakeThumpsLock = "true" Then Me.BookmarkedPage = 0 : Me.FramePage = cpage - 1 : Me.FromTimer = "" : Me.MakeThumbs()
        If RefreshTimer.Enabled = False Then RefreshTimer.Interval = 50 : RefreshTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Starts the browser named in the call on a web page; if the process cannot start, Resume Next
    ''' swallows the error.
    ''' </summary>
    Private Sub SelravioOnTwitterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelravioOnTwitterToolStripMenuItem.Click
        On Error Resume Next
        Process.Start("IExplore.exe", "http://www.twitter.com/pdfmaker")

    End Sub


    ''' <summary>
    ''' Converts the clipboard's rich text to PDF bytes, asks where to save them, writes the file
    ''' and then opens it in the viewer.
    ''' </summary>
    Private Sub NewFromClipboardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewFromClipboardToolStripMenuItem.Click
        On Error Resume Next
        Dim ret As DialogResult
        If NewFromClipboardToolStripMenuItem.Enabled = True Then
            NewFromClipboardToolStripMenuItem.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If Me.BackgroundWorker1.IsBusy = True Then Me.BackgroundWorker1.CancelAsync() : Application.DoEvents()
            Application.DoEvents()
            ' The PDF is built before the dialog opens, and the wait cursor covers only this step.
            Dim PF As Byte() = SelravioPDFClass.RTF2PDF.PDF(StringHelper.ClipboardRTF, 595, 842)
            Application.DoEvents()
            Me.SaveFileDialog1.Title = Me.translate.translateit("Define a Filename")
            ' The suggested name is the last backslash-separated part of the current file:
            ' "C:\docs\a.pdf" gives "a.pdf", and "mem" gives "mem".
            Me.SaveFileDialog1.FileName = Split(Me.CurrentFile.Text, "\")(UBound(Split(Me.CurrentFile.Text, "\")))
            ' InStrRev finds the last backslash and Left keeps it: "C:\docs\a.pdf" gives
            ' "C:\docs\", and a name with no backslash gives "".
            Me.SaveFileDialog1.InitialDirectory = Strings.Left(Me.CurrentFile.Text, InStrRev(Me.CurrentFile.Text, "\"))
            Me.SaveFileDialog1.DefaultExt = "pdf"
            Me.SaveFileDialog1.Filter = "PDF (*.pdf)|*.pdf"
            Me.SaveFileDialog1.FilterIndex = 1
            Me.SaveFileDialog1.RestoreDirectory = True
            Me.SaveFileDialog1.OverwritePrompt = True
            Me.SaveFileDialog1.CheckPathExists = True
            Me.Cursor = Cursors.Default
            ret = SaveFileDialog1.ShowDialog
            If ret = DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor : Application.DoEvents()
                ' Err is cleared so the next test sees only this step: if PF is Nothing, reading
                ' its Length raises an error and Resume Next continues inside the If, so the
                ' Err.Number check keeps a missing result from being written.
                Err.Clear()
                ' A result of 10 bytes or fewer is not saved.
                If PF.Length > 10 Then
                    If Err.Number = 0 Then
                        FileIO.File(SaveFileDialog1.FileName, True) = PF
                        ' The viewer switches to the new file only if it now exists on disk; the
                        ' control gets the bytes and an empty PDFFile before DoOpen opens the file
                        ' and page 1 is drawn.
                        If File.Exists(Me.SaveFileDialog1.FileName) Then
                            PdfControl1.ClearCaches()
                            PdfControl1.ClearSelectionBox()
                            Application.DoEvents()
                            PDFVariant = PF : If Me.CurrentFile.Text = "mem" Then ResourcePDF = PF
                            PdfControl1.PDFVariant = PF : PdfControl1.PDFFile = ""
                            Me.DoOpen(Me.SaveFileDialog1.FileName)
                            PdfControl1.DrawPDF(1, Me.SaveFileDialog1.FileName)
                        End If
                        ' These assignments repeat after DoOpen and DrawPDF, so the form,
                        ' ResourcePDF and the control end up holding PF whatever DoOpen set.
                        PDFVariant = PF : If Me.CurrentFile.Text = "mem" Then ResourcePDF = PF
                        PdfControl1.PDFVariant = PF
                        If Not Me.MakeThumpsLock = "true" Then Me.FromTimer = "" : Me.MakeThumbs()
                        If RefreshTimer.Enabled = False Then RefreshTimer.Interval = 50 : RefreshTimer.Enabled = True
                    End If
                End If
            End If
            Me.Cursor = Cursors.Default
            NewFromClipboardToolStripMenuItem.Enabled = True
        End If
    End Sub


    Private Sub RotateLeftToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RotateLeftToolStripMenuItem.Click
        On Error Resume Next
        If RotateLeftToolStripMenuItem.Enabled = True Then
            RotateLeftToolStripMenuItem.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If Me.BackgroundWorker1.IsBusy = True Then Me.BackgroundWorker1.CancelAsync() : Application.DoEvents()
            Application.DoEvents()
            ' PrintPage is kept within 1 to Pages: 0 or -1 becomes CurrentPage, and 9 in a 7-page
            ' document becomes 7.
            If Me.PrintPage < 1 Then Me.PrintPage = Me.CurrentPage
            If Me.PrintPage > PdfControl1.Pages Then Me.PrintPage = PdfControl1.Pages
            ' Nothing is redrawn when Rotate returns False, but PrintPage, the cursor and the item
            ' are still reset below.
            If PdfControl1.Rotate(False, Me.PrintPage) = True Then
                PDFVariant = PdfControl1.PDFVariant
                If Me.CurrentFile.Text = "mem" Then ResourcePDF = PdfControl1.PDFVariant
                PdfControl1.ClearCaches()
                PdfControl1.ClearSelectionBox()
                ' DrawPDF gets an empty file name here, while PageChanged passes CurrentFile.Text.
                PdfControl1.DrawPDF(Me.PrintPage, "")
                If Not Me.MakeThumpsLock = "true" Then Me.FromTimer = "" : Me.MakeThumbs()
                If RefreshTimer.Enabled = False Then RefreshTimer.Interval = 50 : RefreshTimer.Enabled = True
            End If
            Me.PrintPage = -1
            Me.Cursor = Cursors.Default
            RotateLeftToolStripMenuItem.Enabled = True
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Mirrors the left rotation with True passed to Rotate, under the same clamping and reset
    ''' rules.
    ''' </summary>
    Private Sub RotateRightToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RotateRightToolStripMenuItem.Click
        On Error Resume Next
        If RotateRightToolStripMenuItem.Enabled = True Then
            RotateRightToolStripMenuItem.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If Me.BackgroundWorker1.IsBusy = True Then Me.BackgroundWorker1.CancelAsync() : Application.DoEvents()
            Application.DoEvents()
            If Me.PrintPage < 1 Then Me.PrintPage = Me.CurrentPage
            If Me.PrintPage > PdfControl1.Pages Then Me.PrintPage = PdfControl1.Pages
            If PdfControl1.Rotate(True, Me.PrintPage) = True Then
                PDFVariant = PdfControl1.PDFVariant
                If Me.CurrentFile.Text = "mem" Then ResourcePDF = PdfControl1.PDFVariant
                PdfControl1.ClearCaches()
                PdfControl1.ClearSelectionBox()
                PdfControl1.DrawPDF(Me.PrintPage, "")
                If Not Me.MakeThumpsLock = "true" Then Me.FromTimer = "" : Me.MakeThumbs()
                If RefreshTimer.Enabled = False Then RefreshTimer.Interval = 50 : RefreshTimer.Enabled = True
            End If
            Me.PrintPage = -1
            Me.Cursor = Cursors.Default
            RotateRightToolStripMenuItem.Enabled = True
        End If
        Err.Clear()
    End Sub

    Private Sub RotateLeftToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RotateLeftToolStripMenuItem1.Click
        On Error Resume Next
        ' The alias runs only when the main item is also enabled, so a click during a rotation
        ' already in progress is ignored; it passes its own sender and e on.
        If RotateLeftToolStripMenuItem1.Enabled = True And RotateLeftToolStripMenuItem.Enabled = True Then
            RotateLeftToolStripMenuItem1.Enabled = False
            RotateLeftToolStripMenuItem_Click(sender, e)
            RotateLeftToolStripMenuItem1.Enabled = True
        End If
        Err.Clear()
    End Sub

    Private Sub RotateRightToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RotateRightToolStripMenuItem1.Click
        On Error Resume Next
        If RotateRightToolStripMenuItem1.Enabled = True And RotateRightToolStripMenuItem.Enabled = True Then
            RotateRightToolStripMenuItem1.Enabled = False
            RotateRightToolStripMenuItem_Click(sender, e)
            RotateRightToolStripMenuItem1.Enabled = True
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Like the other web-page commands, a failure to start the process is swallowed.
    ''' </summary>
    Private Sub SelravioVideosToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelravioVideosToolStripMenuItem.Click
        On Error Resume Next
        Process.Start("IExplore.exe", "http://www.youtube.com/user/PdfMakerSoftware")
    End Sub

    Private Sub SelravioPDFSuiteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelravioPDFSuiteToolStripMenuItem.Click
        On Error Resume Next
        Process.Start("IExplore.exe", "http://www.vendor.example/pdf-applications/pdf-suite/")

    End Sub

    ''' <summary>
    ''' Mails the current file as an attachment with a fixed subject through the mail class.
    ''' </summary>
    Private Sub OutlookMailToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OutlookMailToolStripMenuItem.Click
        On Error Resume Next
        ' The file name must be non-empty and the file must exist; the inner statement tests both
        ' again before creating the mail object.
        If OutlookMailToolStripMenuItem.Enabled = True And Me.CurrentFile.Text <> "" Then
            If File.Exists(Me.CurrentFile.Text) = True Then
                ' The form is sent to the back while the mail is prepared and brought to the front
                ' after SendOutlookMail returns; all four arguments are empty strings.
                OutlookMailToolStripMenuItem.Enabled = False : If Me.CurrentFile.Text <> "" Then If File.Exists(Me.CurrentFile.Text) = True Then Dim NewMail As New mail : NewMail.Mail_Subject = "Your PDF" : NewMail.Mail_Attach = Me.CurrentFile.Text : Me.SendToBack() : NewMail.SendOutlookMail("", "", "", "") : Me.BringToFront()
            End If
            OutlookMailToolStripMenuItem.Enabled = True
        End If
        Err.Clear()
    End Sub

    Private Sub ShowBookmarksToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowBookmarksToolStripMenuItem1.Click
        On Error Resume Next
        ' WasChecked keeps the state from before the toggle, so the rebuild below runs only when
        ' the new state differs.
        Dim WasChecked As Boolean = Me.ShowBookmarksToolStripMenuItem1.Checked
        If Me.ShowBookmarksToolStripMenuItem1.Checked = False Then Me.ShowBookmarksToolStripMenuItem1.Checked = True : Me.UseBookmarks = True Else Me.ShowBookmarksToolStripMenuItem1.Checked = False : Me.UseBookmarks = False
        If Not WasChecked = Me.UseBookmarks Then
            If Me.BackgroundWorker1.IsBusy = True Then Me.BackgroundWorker1.CancelAsync() : Application.DoEvents()
            ' Bookmarks are used only when there are more than one: with a single bookmark the
            ' view falls back to thumbnails even though the item is checked.
            If Me.PdfControl1.BookMarkCount > 1 And Me.ShowBookmarksToolStripMenuItem1.Checked = True Then Me.UseBookmarks = True : Me.MakeBookMarks() Else Me.UseBookmarks = False
            ' Thumbnails are rebuilt only when bookmarks end up off.
            If Not Me.MakeThumpsLock = "true" And Me.UseBookmarks = False Then Me.FromTimer = "" : Me.MakeThumbs()
            If RefreshTimer.Enabled = False Then RefreshTimer.Interval = 50 : RefreshTimer.Enabled = True
        End If
        ' The checked state is saved, not UseBookmarks, so a document with too few bookmarks does
        ' not switch the setting off.
        My.Settings.ShowBookmarks = Me.ShowBookmarksToolStripMenuItem1.Checked
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Writes an .exe that AttachPDF2Myself builds from the current PDF's bytes, read through
    ''' FileIO.File with False.
    ''' </summary>
    Private Sub SaveAsExecutableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAsExecutableToolStripMenuItem.Click
        On Error Resume Next
        Dim result As DialogResult = DialogResult.No
        If SaveAsExecutableToolStripMenuItem.Enabled = True Then
            SaveAsExecutableToolStripMenuItem.Enabled = False
            ' Only an existing file qualifies: empty text, "mem", a name with no backslash or a
            ' missing file ends the command with nothing shown.
            If Not Me.CurrentFile.Text = "" And Not Me.CurrentFile.Text = "mem" Then
                If InStr(Me.CurrentFile.Text, "\") > 0 Then
                    If IO.File.Exists(Me.CurrentFile.Text) = True Then
                        Me.SaveFileDialog1.Title = Me.translate.translateit("Define a Filename")
                        Me.SaveFileDialog1.FileName = Split(Me.CurrentFile.Text, "\")(UBound(Split(Me.CurrentFile.Text, "\")))
                        ' Everything from the first dot on is replaced: "report.v2.pdf" gives
                        ' "report.exe".
                        Me.SaveFileDialog1.FileName = Split(Me.SaveFileDialog1.FileName, ".")(0) & ".exe"
                        Me.SaveFileDialog1.InitialDirectory = Strings.Left(Me.CurrentFile.Text, InStrRev(Me.CurrentFile.Text, "\"))
                        Me.SaveFileDialog1.DefaultExt = "exe"
                        Me.SaveFileDialog1.Filter = "exe (*.exe)|*.exe"
                        Me.SaveFileDialog1.FilterIndex = 1
                        Me.SaveFileDialog1.RestoreDirectory = True
                        Me.SaveFileDialog1.OverwritePrompt = True
                        Me.SaveFileDialog1.CheckPathExists = True
                        result = Me.SaveFileDialog1.ShowDialog
                        If result = DialogResult.OK Then
                            Application.DoEvents()
                            Me.Cursor = Cursors.WaitCursor
                            ' Any existing target is deleted first; the overwrite prompt has
                            ' already asked about it.
                            If IO.File.Exists(Me.SaveFileDialog1.FileName) Then IO.File.Delete(Me.SaveFileDialog1.FileName)
                            ' The success box appears only when AttachPDF2Myself returns True; on
                            ' False only the cursor is restored.
                            If AttachPDF2Myself(FileIO.File(Me.CurrentFile.Text, False), Me.SaveFileDialog1.FileName) Then Me.Cursor = Cursors.Default : MsgBox(Me.translate.translateit("Created EXE file correctly"), MsgBoxStyle.OkOnly, Me.translate.translateit("OK"))
                            Me.Cursor = Cursors.Default
                        End If
                        If RefreshTimer.Enabled = False Then RefreshTimer.Interval = 50 : RefreshTimer.Enabled = True
                    End If
                End If
            End If
            SaveAsExecutableToolStripMenuItem.Enabled = True
        End If
        Err.Clear()
    End Sub

    Private Sub BuySelravioPDFSuiteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BuySelravioPDFSuiteToolStripMenuItem.Click
        On Error Resume Next
        Process.Start("IExplore.exe", "http://www.vendor.example/shop-en")
    End Sub

    ''' <summary>
    ''' An empty name is ignored, and a drop that arrives while HandleDroppedFilesLock is set is
    ''' ignored too.
    ''' </summary>
    Private Sub PdfControl1_FileDropped(ByVal File As String, ByRef MySelf As Object) Handles PdfControl1.FileDropped
        On Error Resume Next
        If Not (File = "") Then
            If Me.HandleDroppedFilesLock = False Then Me.HandleDroppedFiles(File)
        End If
    End Sub

    ''' <summary>
    ''' Signs with the default placement: not invisible, and all position values 0.
    ''' </summary>
    Private Sub SignDocumentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignDocumentToolStripMenuItem.Click
        On Error Resume Next
        ' The command does nothing unless regi reports the libraries installed.
        If Me.SignDocumentToolStripMenuItem.Enabled = True And regi.SelravioLibsInstalled = True Then
            Me.SignDocumentToolStripMenuItem.Enabled = False
            Me.SignDocument(Me.CurrentFile.Text, "")
            Me.SignDocumentToolStripMenuItem.Enabled = True
        End If
        System.Windows.Forms.Application.DoEvents()
        Err.Clear()
    End Sub
    Private Sub SignDocumentToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignDocumentToolStripMenuItem1.Click
        On Error Resume Next
        If Me.SignDocumentToolStripMenuItem1.Enabled = True And regi.SelravioLibsInstalled = True Then
            Me.SignDocumentToolStripMenuItem1.Enabled = False
            ' The selection's edges go through CInt, so 10.5 becomes 10 and 11.5 becomes 12.
            Me.SignDocument(Me.CurrentFile.Text, "", , CInt(Me.SelectionBox.Left), CInt(Me.SelectionBox.Top), CInt(Me.SelectionBox.Width), CInt(Me.SelectionBox.Height))
            Me.SignDocumentToolStripMenuItem1.Enabled = True
        End If
        System.Windows.Forms.Application.DoEvents()
        Err.Clear()
    End Sub

    Private Sub SignDocumentToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignDocumentToolStripMenuItem2.Click
        On Error Resume Next
        If Me.SignDocumentToolStripMenuItem2.Enabled = True And regi.SelravioLibsInstalled = True Then
            Me.SignDocumentToolStripMenuItem2.Enabled = False
            Me.SignDocument(Me.CurrentFile.Text, "")
            Me.SignDocumentToolStripMenuItem2.Enabled = True
        End If
        System.Windows.Forms.Application.DoEvents()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Asks for a target file, signs Document2Sign on PrintPage through the control, then redraws
    ''' that page and its thumbnail.
    ''' </summary>
    Private Sub SignDocument(ByVal Document2Sign As String, ByVal TargetDocument As String, Optional ByVal SignInvisible As Boolean = False, Optional ByVal SLeft As Integer = 0, Optional ByVal SigTop As Integer = 0, Optional ByVal SWidth As Integer = 0, Optional ByVal SHeight As Integer = 0)
        On Error Resume Next
        Dim result As DialogResult = DialogResult.No
        If Me.PrintPage < 1 Then Me.PrintPage = Me.CurrentPage
        ' An empty argument falls back to the current file, and a path that does not exist becomes
        ' empty, which ends the method.
        If Document2Sign = "" Then Document2Sign = Me.CurrentFile.Text
        If Not File.Exists(Document2Sign) Then Document2Sign = ""
        If Not Document2Sign = "" And regi.SelravioLibsInstalled = True Then
            ' CurrentFile must be an existing path with a backslash, or "mem"; in either case
            ' Document2Sign must already exist on disk.
            If (InStr(Me.CurrentFile.Text, "\") > 0) Or (Me.CurrentFile.Text = "mem") Then
                If File.Exists(Me.CurrentFile.Text) = True Or Me.CurrentFile.Text = "mem" Then
                    Me.SaveFileDialog1.Title = Me.translate.translateit("Define a Filename")
                    ' For "mem", Split returns the whole text and InStrRev returns 0, so Left
                    ' gives "" for InitialDirectory and the suggested name "mem" is cleared on the
                    ' next line.
                    Me.SaveFileDialog1.FileName = Split(Me.CurrentFile.Text, "\")(UBound(Split(Me.CurrentFile.Text, "\")))
                    If Not Strings.Left(Me.CurrentFile.Text, InStrRev(Me.CurrentFile.Text, "\")) = "mem" Then Me.SaveFileDialog1.InitialDirectory = Strings.Left(Me.CurrentFile.Text, InStrRev(Me.CurrentFile.Text, "\"))
                    If Me.SaveFileDialog1.FileName = "mem" Then Me.SaveFileDialog1.FileName = ""
                    Me.SaveFileDialog1.DefaultExt = "pdf"
                    Me.SaveFileDialog1.Filter = "PDF (*.pdf)|*.pdf"
                    Me.SaveFileDialog1.FilterIndex = 1
                    Me.SaveFileDialog1.RestoreDirectory = True
                    Me.SaveFileDialog1.OverwritePrompt = True
                    Me.SaveFileDialog1.CheckPathExists = True
                    ' PrintPage is raised to at least 1 before signing, so the Thumps index below
                    ' is never negative.
                    result = Me.SaveFileDialog1.ShowDialog() : If Me.PrintPage < 1 Then Me.PrintPage = 1
                    If result = DialogResult.OK Then
                        Application.DoEvents()
                        ' On success the page is drawn again from CurrentFile.Text, and
                        ' Thumps(PrintPage - 1) gets a fresh image.
                        If PdfControl1.SignDocument(Document2Sign, Me.SaveFileDialog1.FileName, Me.PrintPage, SignInvisible, SLeft, SigTop, SWidth, SHeight) = True Then
                            PdfControl1.DrawPDF(Me.PrintPage, Me.CurrentFile.Text)
                            Me.Thumps(Me.PrintPage - 1).Image = PdfControl1.PDFImage(CLng(Me.Panel1.Width * 0.5), Me.PrintPage)
                        End If
                    End If
                    ' The selection and PrintPage are reset whether or not the dialog was
                    ' confirmed.
                    PdfControl1.ClearSelectionBox() : PdfControl1.Refresh() : Me.PrintPage = -1
                    Application.DoEvents()
                    If RefreshTimer.Enabled = False Then RefreshTimer.Interval = 50 : RefreshTimer.Enabled = True
                End If
            End If
        End If
        Err.Clear()
    End Sub


    ''' <summary>
    ''' Reads a licence key from an input box and stores it if LK accepts it; once there is a
    ''' licence count or a valid key, it hides the licence commands.
    ''' </summary>
    Private Sub EnterLicenseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnterLicenseToolStripMenuItem.Click
        On Error Resume Next
        Dim wasvalid As Boolean = False, lassi As Integer = SelravioHighestLicenseCount
        Dim licence_key As String = InputBox(Me.translate.translateit("Please paste license key here"), Me.translate.translateit("Import License"))
        ' InputBox returns an empty string on cancel, so cancelling or entering only blanks skips
        ' the check.
        If Not Trim(licence_key) = "" Then
            ' save_key gets the trimmed text even when the key is rejected.
            save_key = Trim(licence_key)
            If LK.LicenseValid(licence_key) = True Then
                wasvalid = True
                ' A valid key is written to user settings and to the form, and Save followed by
                ' Reload stores it and reads the settings back.
                My.Settings.LicenseKey = licence_key
                Me.LicenseKey = licence_key
                My.Settings.Save()
                My.Settings.Reload()
            End If
        End If

        lassi = SelravioHighestLicenseCount
        ' A positive count is copied to regi only when it is larger, so regi's count is raised,
        ' never lowered, here.
        If lassi > 0 Then
            If lassi > SelravioHighestLicenseCount Then SelravioHighestLicenseCount = lassi
            If lassi > regi.SelravioHighestLicenseCount Then regi.SelravioHighestLicenseCount = lassi
        End If
        If wasvalid = True Then
            ' A valid key sets both counts to 100.
            lassi = 100 : regi.SelravioHighestLicenseCount = lassi : SelravioHighestLicenseCount = lassi
        End If
        ' A positive count or a valid key hides both the menu item and ToolStripSplitButton3.
        If SelravioHighestLicenseCount > 0 Or wasvalid = True Then EnterLicenseToolStripMenuItem.Visible = False
        If SelravioHighestLicenseCount > 0 Or wasvalid = True Then ToolStripSplitButton3.Visible = False
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The button reuses the menu handler, then hides both controls again based only on the count.
    ''' </summary>
    Private Sub ToolStripSplitButton3_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton3.ButtonClick
        On Error Resume Next
        EnterLicenseToolStripMenuItem_Click(sender, e)
        If SelravioHighestLicenseCount > 0 Then EnterLicenseToolStripMenuItem.Visible = False
        If SelravioHighestLicenseCount > 0 Then ToolStripSplitButton3.Visible = False
        Err.Clear()
    End Sub

End Class
