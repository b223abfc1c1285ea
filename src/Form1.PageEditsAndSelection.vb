Option Explicit On
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Runtime.InteropServices.Marshal

Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Serialization
Imports System.Xml.XPath

Imports System.Security.Principal
Imports System.Security.Permissions


Partial Class Form1
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter
    ''' <summary>
    ''' Runs the insert-document action only when InsertDocumentToolStripMenuItem is enabled; that
    ''' item counts as busy while disabled, so a second click arriving during the DoEvents pumping
    ''' is ignored. This item stays disabled until the delegated handler returns.
    ''' </summary>
    Private Sub InsertDocumentToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertDocumentToolStripMenuItem1.Click
        On Error Resume Next
        InsertDocumentToolStripMenuItem1.Enabled = False
        If InsertDocumentToolStripMenuItem.Enabled = True Then
            Application.DoEvents()
            InsertDocumentToolStripMenuItem_Click(sender, e)
            Application.DoEvents()
        End If
        InsertDocumentToolStripMenuItem1.Enabled = True
    End Sub

    ''' <summary>
    ''' Swaps the chosen page with the page above it in PdfControl1, swaps their sidebar thumbnails,
    ''' then throws away the whole thumbnail strip and rebuilds it from the modified document.
    ''' PrintPage is 1-based while Thumps is 0-based, so page N is Thumps(N - 1).
    ''' </summary>
    Private Sub MovePageUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePageUpToolStripMenuItem.Click
        On Error Resume Next
        Dim mypic As SelravioPDFClass.MyPictureBox = New SelravioPDFClass.MyPictureBox
        Dim Gap As Integer = -1

        MovePageUpToolStripMenuItem.Enabled = False
        ' PrintPage is -1 when no context menu picked a page, so the target falls back to
        ' CurrentPage and then to the scrollbar position.
        If PrintPage < 1 Then PrintPage = CurrentPage
        If PrintPage < 1 Then PrintPage = VScrollBar1.Value
        ' Page 1 cannot move up, hence PrintPage - 1 > 0; with 10 pages the valid range is 2 to
        ' 10.
        If PrintPage > 0 And PrintPage < PdfControl1.Pages + 1 And PrintPage - 1 > 0 Then
            ' Nothing below runs unless the control reports the move succeeded, so a failed move
            ' leaves the thumbnails and cached document untouched.
            If PdfControl1.MovePageTo(PrintPage - 1, PrintPage) Then
                CurrentPage = PrintPage - 1
                If UseBookmarks = False Then
                    ' mypic is a temporary holder for a three-way swap of image, width and height
                    ' between the upper thumbnail Thumps(PrintPage - 2) and the moved one
                    ' Thumps(PrintPage - 1).
                    mypic.Image = Thumps(PrintPage - 2).Image
                    mypic.Width = Thumps(PrintPage - 2).Width
                    mypic.Height = Thumps(PrintPage - 2).Height
                    ' Gap is the vertical space below the upper thumbnail. Example: upper Top 10
                    ' and Height 100, lower Top 120, so Gap is 10.
                    Gap = Thumps(PrintPage - 1).Top - Thumps(PrintPage - 2).Top - Thumps(PrintPage - 2).Height
                    Thumps(PrintPage - 2).Image = Thumps(PrintPage - 1).Image
                    Thumps(PrintPage - 2).Height = Thumps(PrintPage - 1).Height
                    Thumps(PrintPage - 2).Width = Thumps(PrintPage - 1).Width
                    Thumps(PrintPage - 1).Image = mypic.Image
                    Thumps(PrintPage - 1).Height = mypic.Height
                    Thumps(PrintPage - 1).Width = mypic.Width
                    ' The lower thumbnail is repositioned so the original gap is kept after the
                    ' heights swap. With the example above and a new upper height of 80, the lower
                    ' Top becomes 10 + 80 + 10 = 100.
                    Thumps(PrintPage - 1).Top = Thumps(PrintPage - 2).Top + Thumps(PrintPage - 2).Height + Gap

                    ' The last password is applied again before the modified document is read back
                    ' from the control.
                    If LastPass <> "" Then
                        PdfControl1.PDFPass = LastPass
                    End If
                    ' The form's copy of the document bytes is refreshed so later saves and
                    ' redraws see the new page order. An in-memory document ("mem") also gets its
                    ' resource copy replaced.
                    PDFVariant = PdfControl1.PDFVariant
                    If CurrentFile.Text = "mem" Then ResourcePDF = PdfControl1.PDFVariant

                    ' CancelAsync only requests cancellation; DoEvents lets the worker see it
                    ' before the thumbnail array it may be using is torn down.
                    If BackgroundWorker1.IsBusy = True Then
                        BackgroundWorker1.CancelAsync()
                        Application.DoEvents()
                    End If

                    ' With no first thumbnail there is nothing to detach, so teardown jumps
                    ' straight to clearing the array and panel.
                    If Thumps(0) Is Nothing Then GoTo ThumbsReleased
                    Dim ii As Integer
                    ' Walks from the last thumbnail to the first, detaching the three mouse
                    ' handlers so discarded picture boxes no longer call back into the form, and
                    ' disposing each picture box and its image.
                    For ii = UBound(Thumps) To LBound(Thumps) Step -1
                        RemoveHandler Thumps(ii).Click, AddressOf ClickThumps
                        RemoveHandler Thumps(ii).MouseDown, AddressOf Thumps_MouseDown
                        RemoveHandler Thumps(ii).MouseUp, AddressOf Thumps_MouseUp

                        ' Under On Error Resume Next, a missing entry makes RemoveHandler raise an
                        ' error, and the loop stops at the first such gap.
                        If Err.Number <> 0 Then Exit For

                        If Thumps(ii).Image IsNot Nothing Then Thumps(ii).Image.Dispose()
                        Thumps(ii).Image = Nothing
                        Thumps(ii).Dispose()
                        Thumps(ii) = Nothing
                    Next ii

ThumbsReleased:
                    Err.Clear()
                    ' The array and all panel children are dropped together, so MakeThumbs starts
                    ' from an empty sidebar.
                    Thumps = Nothing
                    Panel1.Controls.Clear()
                    Application.DoEvents()

                    ' MakeThumpsLock set to "true" means another thumbnail build owns the sidebar,
                    ' so no second build is started. The sidebar then stays empty until that build
                    ' fills it.
                    If MakeThumpsLock <> "true" Then
                        FromTimer = ""
                        MakeThumbs()
                    End If
                End If


                ' Cached renders still show the old page order, so they are cleared. A 50 ms
                ' refresh is armed only when the timer is idle, so repeated moves do not keep
                ' pushing the refresh back.
                PdfControl1.ClearCaches()
                Application.DoEvents()
                If RefreshTimer.Enabled = False Then
                    RefreshTimer.Interval = 50
                    RefreshTimer.Enabled = True
                End If
            End If
        End If
        ' Resets the context page so the next action falls back to the current page again.
        PrintPage = -1
        MovePageUpToolStripMenuItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Mirror of the move-up handler. The chosen page swaps with the one below it, so
    ''' Thumps(PrintPage - 1) and Thumps(PrintPage) exchange content before the sidebar is rebuilt.
    ''' </summary>
    Private Sub MovePageDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePageDownToolStripMenuItem.Click
        On Error Resume Next
        Dim mypic As SelravioPDFClass.MyPictureBox = New SelravioPDFClass.MyPictureBox
        Dim Gap As Integer = -1
        MovePageDownToolStripMenuItem.Enabled = False

        If PrintPage < 1 Then PrintPage = CurrentPage
        If PrintPage < 1 Then PrintPage = VScrollBar1.Value
        ' The last page cannot move down: PrintPage + 1 must not exceed Pages. With 10 pages the
        ' valid range is 1 to 9.
        If PrintPage > 0 And PrintPage < PdfControl1.Pages + 1 And PrintPage + 1 < PdfControl1.Pages + 1 Then
            If PdfControl1.MovePageTo(PrintPage + 1, PrintPage) Then
                If UseBookmarks = False Then
                    mypic.Image = Thumps(PrintPage).Image
                    mypic.Width = Thumps(PrintPage).Width
                    mypic.Height = Thumps(PrintPage).Height
                    ' Gap between the current thumbnail's bottom and the next one's top, kept when
                    ' the lower thumbnail is repositioned.
                    Gap = Thumps(PrintPage).Top - Thumps(PrintPage - 1).Top - Thumps(PrintPage - 1).Height
                    Thumps(PrintPage).Image = Thumps(PrintPage - 1).Image
                    Thumps(PrintPage).Height = Thumps(PrintPage - 1).Height
                    Thumps(PrintPage).Width = Thumps(PrintPage - 1).Width
                    Thumps(PrintPage - 1).Image = mypic.Image
                    Thumps(PrintPage - 1).Height = mypic.Height
                    Thumps(PrintPage - 1).Width = mypic.Width
                    Thumps(PrintPage).Top = Thumps(PrintPage - 1).Top + Thumps(PrintPage - 1).Height + Gap

                    If LastPass <> "" Then
                        PdfControl1.PDFPass = LastPass
                    End If
                    PDFVariant = PdfControl1.PDFVariant
                    If CurrentFile.Text = "mem" Then ResourcePDF = PdfControl1.PDFVariant

                    If BackgroundWorker1.IsBusy = True Then
                        BackgroundWorker1.CancelAsync()
                        Application.DoEvents()
                    End If

                    If Thumps(0) Is Nothing Then GoTo ThumbsReleased

                    Dim ii As Integer
                    For ii = UBound(Thumps) To LBound(Thumps) Step -1
                        RemoveHandler Thumps(ii).Click, AddressOf ClickThumps
                        RemoveHandler Thumps(ii).MouseDown, AddressOf Thumps_MouseDown
                        RemoveHandler Thumps(ii).MouseUp, AddressOf Thumps_MouseUp

                        If Err.Number <> 0 Then Exit For

                        If Thumps(ii).Image IsNot Nothing Then Thumps(ii).Image.Dispose()
                        Thumps(ii).Image = Nothing
                        Thumps(ii).Dispose()
                        Thumps(ii) = Nothing
                    Next ii

ThumbsReleased:
                    Err.Clear()
                    Thumps = Nothing
                    Panel1.Controls.Clear()
                    Application.DoEvents()

                    If MakeThumpsLock <> "true" Then
                        FromTimer = ""
                        MakeThumbs()
                    End If
                End If


                PdfControl1.ClearCaches()
                Application.DoEvents()
                If RefreshTimer.Enabled = False Then
                    RefreshTimer.Interval = 50
                    RefreshTimer.Enabled = True
                End If
            End If
        End If
        PrintPage = -1
        MovePageDownToolStripMenuItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Delegates only when the primary move-up item is enabled; the primary disables itself while
    ''' it runs, which blocks re-entry.
    ''' </summary>
    Private Sub MovePageUpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePageUpToolStripMenuItem1.Click
        On Error Resume Next
        MovePageUpToolStripMenuItem1.Enabled = False
        If MovePageUpToolStripMenuItem.Enabled = True Then
            MovePageUpToolStripMenuItem_Click(sender, e)
            Application.DoEvents()
        End If
        PrintPage = -1
        MovePageUpToolStripMenuItem1.Enabled = True
        Err.Clear()
    End Sub
    Private Sub MovePageDownToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePageDownToolStripMenuItem1.Click
        On Error Resume Next
        MovePageDownToolStripMenuItem1.Enabled = False
        If MovePageDownToolStripMenuItem.Enabled = True Then
            MovePageDownToolStripMenuItem_Click(sender, e)
            Application.DoEvents()
        End If
        PrintPage = -1
        MovePageDownToolStripMenuItem1.Enabled = True
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Copies the whole page's text to the clipboard. The item's enabled state doubles as a busy
    ''' flag, so clicks made during DoEvents are dropped.
    ''' </summary>
    Private Sub CopyTextToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyTextToClipboardToolStripMenuItem.Click
        On Error Resume Next
        If CopyTextToClipboardToolStripMenuItem.Enabled = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        CopyTextToClipboardToolStripMenuItem.Enabled = False

        ' With no page chosen from a menu, the page currently shown is copied.
        If PrintPage < 1 Then PrintPage = CurrentPage
        PdfControl1.CopyPageAsText2Clipboard(PrintPage)
        Application.DoEvents()

        CopyTextToClipboardToolStripMenuItem.Enabled = True
        PrintPage = -1

        Me.Cursor = Cursors.Default
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Second entry point for the same copy; it runs only if the primary item is not already busy.
    ''' </summary>
    Private Sub CopyAsTextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyAsTextToolStripMenuItem.Click
        On Error Resume Next
        If CopyAsTextToolStripMenuItem.Enabled = False Then Exit Sub
        CopyAsTextToolStripMenuItem.Enabled = False
        If CopyTextToClipboardToolStripMenuItem.Enabled = True Then
            CopyTextToClipboardToolStripMenuItem_Click(sender, e)
            Application.DoEvents()
        End If
        CopyAsTextToolStripMenuItem.Enabled = True
        PrintPage = -1
        Err.Clear()
    End Sub

    ''' <summary>
    ''' One-shot timer: it stops itself on each tick, and the 10-second interval only applies the
    ''' next time something enables it.
    ''' </summary>
    Private Sub Cleanup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cleanup.Tick
        Cleanup.Enabled = False
        Cleanup.Interval = 10000
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Focus follows the mouse so wheel and key input reach the panel under the pointer without a
    ''' click.
    ''' </summary>
    Private Sub Panel1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.MouseEnter
        If Panel1.Focused = False Then Panel1.Focus()
    End Sub

    Private Sub Panel1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.MouseHover
        If Panel1.Focused = False Then Panel1.Focus()
    End Sub

    ''' <summary>
    ''' The same focus-follows-mouse rule applies to the PDF view for enter, hover, move,
    ''' double-click and the control's own MouseIn event.
    ''' </summary>
    Private Sub PdfControl1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PdfControl1.MouseEnter
        If PdfControl1.Focused = False Then PdfControl1.Focus()
    End Sub

    Private Sub PdfControl1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PdfControl1.MouseHover
        If PdfControl1.Focused = False Then PdfControl1.Focus()
    End Sub

    Private Sub PdfControl1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PdfControl1.MouseMove
        If PdfControl1.Focused = False Then PdfControl1.Focus()
    End Sub

    Private Sub PdfControl1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PdfControl1.DoubleClick
        If PdfControl1.Focused = False Then PdfControl1.Focus()
    End Sub
    Private Sub PdfControl1_MouseIn() Handles PdfControl1.MouseIn
        If PdfControl1.Focused = False Then PdfControl1.Focus()
    End Sub
    ''' <summary>
    ''' Wheel over the thumbnail panel moves VScrollBar1 one step per notch when there are more than
    ''' three thumbnails. With three or fewer, focus moves to the PDF view instead.
    ''' </summary>
    Private Sub Panel1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseWheel
        On Error Resume Next
        Dim ThumbCount As Integer = 0
        If CurrentFile.Text <> "" Then
            If DoUnloadRightAway = True Then Exit Sub
            Err.Clear()
            ' Length on a Nothing array raises an error, which is caught here and turned into a
            ' count of 0.
            ThumbCount = Thumps.Length
            If Err.Number <> 0 Then ThumbCount = 0
            If ThumbCount > 3 Then
                ' A negative Delta means the wheel rolled toward the user, which moves one step
                ' down the strip.
                If e.Delta < 0 Then
                    VScrollBar1.Value = VScrollBar1.Value + 1
                    ' Setting Value past Maximum throws. Example: Value is already Maximum and the
                    ' wheel rolls down, so the error is caught and Value is pinned to Maximum.
                    If Err.Number <> 0 Then VScrollBar1.Value = VScrollBar1.Maximum
                    If VScrollBar1.Value > VScrollBar1.Maximum Then
                        VScrollBar1.Value = VScrollBar1.Maximum
                    End If
                    Err.Clear()
                Else
                    VScrollBar1.Value = VScrollBar1.Value - 1
                    If Err.Number <> 0 Then VScrollBar1.Value = VScrollBar1.Minimum
                    If VScrollBar1.Value < VScrollBar1.Minimum Then
                        VScrollBar1.Value = VScrollBar1.Minimum
                    End If
                    Err.Clear()
                End If
                Err.Clear()
                ' The panel content is repositioned only after the scrollbar value has settled
                ' inside its range.
                PanelScroll()
            Else
                If PdfControl1.Focused = False Then PdfControl1.Focus()
            End If
        End If
    End Sub

    Private Sub InsertFileAttachmentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertFileAttachmentToolStripMenuItem.Click
        On Error Resume Next
        InsertFileAttachmentToolStripMenuItem.Enabled = False
        AttachPage(sender, e)
        InsertFileAttachmentToolStripMenuItem.Enabled = True
    End Sub
    ''' <summary>
    ''' Embeds a user-chosen file of any type into the document at PrintPage. The result is reported
    ''' in a translated message box, and PrintPage is reset afterward.
    ''' </summary>
    Private Sub AttachPage(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        OpenFileDialog1.Filter = translate.translateit("All Files") & " (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' When the menu came from the page view rather than the sidebar, the control is told
            ' to place the attachment at the menu's position.
            If CalledPageMenuFromSideBar = False Then
                PdfControl1.UseMenuPosition = True
            Else
                PdfControl1.UseMenuPosition = False
            End If

            If PdfControl1.EmbedFile(OpenFileDialog1.FileName, PrintPage) = True Then
                MsgBox(translate.translateit("Attached file correctly"), MsgBoxStyle.OkOnly, translate.translateit("OK"))
            Else
                MsgBox(translate.translateit("File could not be attached!"), MsgBoxStyle.Critical, translate.translateit("Problem"))
            End If

        End If
        PrintPage = -1
        Err.Clear()
    End Sub

    Private Sub InsertFileAttachmentToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertFileAttachmentToolStripMenuItem1.Click
        On Error Resume Next
        InsertFileAttachmentToolStripMenuItem1.Enabled = False
        AttachPage(sender, e)
        InsertFileAttachmentToolStripMenuItem1.Enabled = True
        PrintPage = -1
        Err.Clear()
    End Sub
    Private Sub InsertFileAttachmentToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertFileAttachmentToolStripMenuItem2.Click
        On Error Resume Next
        InsertFileAttachmentToolStripMenuItem2.Enabled = False
        AttachPage(sender, e)
        InsertFileAttachmentToolStripMenuItem2.Enabled = True
        PrintPage = -1
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs when the control reports an encrypted document. Saving stays unchanged unless some
    ''' license count is positive.
    ''' </summary>
    Private Sub PdfControl1_DocumentIsEncrypted() Handles PdfControl1.DocumentIsEncrypted
        On Error Resume Next
        If regi.LicensedHighestCount > 0 Or SelravioHighestLicenseCount > 0 Then
            If SelravioHighestLicenseCount > 0 Then EnterLicenseToolStripMenuItem.Visible = False
            If SelravioHighestLicenseCount > 0 Then ToolStripSplitButton3.Visible = False
            ' The three license counts move toward the highest: form from control, then registry
            ' object from form. Example: form 2, control 5, regi 3 gives 5 for both form and regi.
            If PdfControl1.SelravioHighestLicenseCount > SelravioHighestLicenseCount Then SelravioHighestLicenseCount = PdfControl1.SelravioHighestLicenseCount
            If SelravioHighestLicenseCount > regi.SelravioHighestLicenseCount Then regi.SelravioHighestLicenseCount = SelravioHighestLicenseCount
            Err.Clear()

            ' Saving a decrypted copy is offered only when the control produced a document
            ' fingerprint.
            If PdfControl1.DocumentFingerPrint <> "" Then
                SaveDecryptedToolStripMenuItem.Enabled = True
            End If
            SaveToolStripMenuItem.Enabled = True
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Same license handling for an unencrypted document. The decrypted-save item is always
    ''' disabled first, because there is nothing to decrypt.
    ''' </summary>
    Private Sub PdfControl1_DocumentIsNotEncrypted() Handles PdfControl1.DocumentIsNotEncrypted
        On Error Resume Next
        SaveDecryptedToolStripMenuItem.Enabled = False
        If regi.LicensedHighestCount > 0 Or SelravioHighestLicenseCount > 0 Then
            If SelravioHighestLicenseCount > 0 Then EnterLicenseToolStripMenuItem.Visible = False
            If SelravioHighestLicenseCount > 0 Then ToolStripSplitButton3.Visible = False
            If PdfControl1.SelravioHighestLicenseCount > SelravioHighestLicenseCount Then SelravioHighestLicenseCount = PdfControl1.SelravioHighestLicenseCount
            If SelravioHighestLicenseCount > regi.SelravioHighestLicenseCount Then regi.SelravioHighestLicenseCount = SelravioHighestLicenseCount
            Err.Clear()
            SaveToolStripMenuItem.Enabled = True
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Moves the chosen page to a typed page number. Because any page can shift, the thumbnail
    ''' strip is always rebuilt rather than two entries being swapped.
    ''' </summary>
    Private Sub MovePageToToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePageToToolStripMenuItem.Click
        On Error Resume Next
        Dim Neueseite As Integer = 0
        MovePageToToolStripMenuItem.Enabled = False
        ' Stale errors are cleared so that Err.Number in the test below reflects only the InputBox
        ' conversion.
        Err.Clear()
        If PrintPage < 1 Then PrintPage = CurrentPage
        If PrintPage > PdfControl1.Pages Then PrintPage = PdfControl1.Pages
        If CurrentPage > PdfControl1.Pages Then CurrentPage = PdfControl1.Pages

        ' Empty or non-numeric input makes CInt fail; under On Error Resume Next, Neueseite stays
        ' 0 and Err.Number is set, so the move is skipped.
        Neueseite = CInt(InputBox(translate.translateit("Please enter new Page Number:"), translate.translateit("Page Number"), ""))

        ' The target must be a real page different from the source. Example: with 8 pages, moving
        ' page 3 to 3 or to 9 does nothing.
        If Neueseite > 0 And Neueseite < PdfControl1.Pages + 1 And Err.Number = 0 And Neueseite <> PrintPage And PrintPage > 0 And PrintPage < PdfControl1.Pages + 1 Then

            If PdfControl1.MovePageTo(Neueseite, PrintPage) = True Then
                If LastPass <> "" Then
                    PdfControl1.PDFPass = LastPass
                End If
                PDFVariant = PdfControl1.PDFVariant
                If CurrentFile.Text = "mem" Then ResourcePDF = PdfControl1.PDFVariant

                If BackgroundWorker1.IsBusy = True Then
                    BackgroundWorker1.CancelAsync()
                    Application.DoEvents()
                End If

                ' In bookmark mode the thumbnail strip is not shown, so only caches and the
                ' refresh timer are handled.
                If UseBookmarks = False Then
                    If Thumps(0) Is Nothing Then GoTo ThumbsReleased

                    Dim ii As Integer
                    For ii = UBound(Thumps) To LBound(Thumps) Step -1
                        RemoveHandler Thumps(ii).Click, AddressOf ClickThumps
                        RemoveHandler Thumps(ii).MouseDown, AddressOf Thumps_MouseDown
                        RemoveHandler Thumps(ii).MouseUp, AddressOf Thumps_MouseUp

                        If Err.Number <> 0 Then Exit For
                        If Thumps(ii).Image IsNot Nothing Then Thumps(ii).Image.Dispose()
                        Thumps(ii).Image = Nothing
                        Thumps(ii).Dispose()
                        Thumps(ii) = Nothing
                    Next ii
ThumbsReleased:
                    Err.Clear()
                    Thumps = Nothing
                    Panel1.Controls.Clear()
                    Application.DoEvents()


                    If MakeThumpsLock <> "true" Then
                        FromTimer = ""
                        MakeThumbs()
                    End If

                End If

                PdfControl1.ClearCaches()
                Application.DoEvents()
                If RefreshTimer.Enabled = False Then
                    RefreshTimer.Interval = 50
                    RefreshTimer.Enabled = True
                End If
            End If
        End If
        PrintPage = -1
        Err.Clear()
        MovePageToToolStripMenuItem.Enabled = True
    End Sub
    ''' <summary>
    ''' Secondary entry point that delegates only while the primary move-to item is idle.
    ''' </summary>
    Private Sub MovePageToToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePageToToolStripMenuItem1.Click
        On Error Resume Next
        MovePageToToolStripMenuItem1.Enabled = False
        If MovePageToToolStripMenuItem.Enabled = True Then
            MovePageToToolStripMenuItem_Click(sender, e)
        End If
        MovePageToToolStripMenuItem1.Enabled = True
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Reads the page, or the selected region, aloud on a background thread. Any speech still
    ''' running is stopped first, so each call restarts speech with the new text.
    ''' </summary>
    Private Sub Speak()
        Dim ii As Integer = -1

        Application.DoEvents()

        Try
            ' The string "true" in Text2Speaklock marks speech in progress. AbortSpeak asks the
            ' speaking thread to stop.
            If regi.Text2Speaklock = "true" Then
                regi.AbortSpeak = True
                ' Waits up to 15 times 10 ms for the speaking thread to release the lock, then a
                ' further 100 ms, before forcing the lock clear.
                For ii = 1 To 15
                    System.Threading.Thread.Sleep(10)
                    If regi.Text2Speaklock <> "true" Then
                        regi.AbortSpeak = False
                        Exit For
                    End If
                Next
                System.Threading.Thread.Sleep(100)

                regi.AbortSpeak = False
                regi.Text2Speaklock = ""
                regi.AbortSpeak = False
                Dim sapi
                ' A fresh SAPI voice speaks a single space with the purge flag (2), which drops
                ' any speech still queued.
                sapi = CreateObject("SAPI.spvoice")
                sapi.speak(" ", 2)
                sapi = Nothing
            End If
        Catch ex As Exception
        End Try

        Try
            If regi.Text2Speaklock <> "true" Then
                If PrintPage < 1 And CurrentPage > 0 Then PrintPage = CurrentPage
                ' Zero coordinates request the whole page's text; otherwise the rectangle from the
                ' last selection menu limits the text.
                If SpeakSelection = False Then
                    regi.PageToSpeak = PdfControl1.PageText(PrintPage, 0, 0, 0, 0)
                Else
                    regi.PageToSpeak = PdfControl1.PageText(PrintPage, CInt(SelectionBox.Left), _
                        CInt(SelectionBox.Top), CInt(SelectionBox.Width), CInt(SelectionBox.Height))
                End If

                regi.AbortSpeak = False

                ' Marked as a background thread so it does not keep the process alive after the
                ' window closes. The text goes through regi.PageToSpeak, not through a parameter.
                Dim mythread As System.Threading.Thread = New System.Threading.Thread(AddressOf regi.SpeakPage)
                mythread.IsBackground = True
                mythread.Priority = System.Threading.ThreadPriority.AboveNormal
                mythread.Start()
            End If
        Catch ex As Exception
        End Try

        ' The menu items are re-enabled as soon as the thread starts, not when speech ends.
        SpeakLoudToolStripMenuItem1.Enabled = True
        SpeakLoudToolStripMenuItem.Enabled = True
        SpeakToolStripMenuItem.Enabled = True
    End Sub
    ''' <summary>
    ''' Both speak items must be idle. Both are disabled before Speak runs, and Speak re-enables
    ''' them.
    ''' </summary>
    Private Sub SpeakToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeakToolStripMenuItem.Click
        On Error Resume Next
        If SpeakToolStripMenuItem.Enabled = True And SpeakLoudToolStripMenuItem.Enabled = True Then
            SpeakToolStripMenuItem.Enabled = False
            SpeakLoudToolStripMenuItem.Enabled = False
            Speak()
            PrintPage = -1
        End If
        Err.Clear()
    End Sub
    Private Sub SpeakLoudToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeakLoudToolStripMenuItem.Click
        On Error Resume Next
        If SpeakToolStripMenuItem.Enabled = True And SpeakLoudToolStripMenuItem.Enabled = True Then
            SpeakToolStripMenuItem.Enabled = False
            SpeakLoudToolStripMenuItem.Enabled = False
            Speak()
            PrintPage = -1
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Stores the selection rectangle and click point from the PDF view and opens the selection
    ''' menu there; the copy and place-image items read these fields.
    ''' </summary>
    Private Sub PdfControl1_MouseInBox(ByVal Posi As System.Drawing.Point, ByVal Box As System.Drawing.RectangleF) Handles PdfControl1.MouseInBox
        On Error Resume Next
        If CurrentFile.Text = "" Then Exit Sub
        ' Blocks a second MouseInBox while the menu is being opened. ContextMenuStrip.Show does
        ' not wait for a choice, so the lock is released right after.
        If MouseInBoxLock = True Then Exit Sub
        MouseInBoxLock = True

        ' PrintPage is set from the current page and clamped to 1 through Pages; page 0 becomes 1
        ' and a value past the end becomes the last page.
        SelectionLocation = Posi
        SelectionBox = Box
        PrintPage = CurrentPage

        If PrintPage < 1 Then PrintPage = 1
        If PrintPage > PdfControl1.Pages Then PrintPage = PdfControl1.Pages

        SelectionMenu.Show(PdfControl1, Posi)
        Application.DoEvents()

        MouseInBoxLock = False
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Places a user-chosen image into the last selection rectangle on PrintPage, redraws that page
    ''' and replaces its sidebar thumbnail.
    ''' </summary>
    Private Sub PlaceImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlaceImageToolStripMenuItem.Click
        On Error Resume Next
        If PlaceImageToolStripMenuItem.Enabled = False Then Exit Sub
        PlaceImageToolStripMenuItem.Enabled = False

        Dim TargetBox As New System.Drawing.RectangleF
        ' The rectangle is copied before the file dialog opens, so a selection changed during the
        ' dialog does not move the image.
        TargetBox = SelectionBox

        OpenFileDialog1.Title = translate.translateit("Select a File")
        If InStr(CurrentFile.Text, "\") = 0 Then
            If Trim(CurrentFile.Text) = "" Then
                If InStr(My.Settings.LastPDFPath, "\") > 0 Then
                    OpenFileDialog1.InitialDirectory = Strings.Left(My.Settings.LastPDFPath, InStrRev(My.Settings.LastPDFPath, "\"))
                Else
                    OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                End If
            End If
        Else
            ' The dialog opens in the current document's folder, keeping the trailing backslash.
            ' Example: "folder\sub\a.pdf" gives "folder\sub\".
            OpenFileDialog1.InitialDirectory = Strings.Left(CurrentFile.Text, InStrRev(CurrentFile.Text, "\"))
        End If
        OpenFileDialog1.FileName = ""

        OpenFileDialog1.Filter = translate.translateit("Images") & " (*.bmp;*.jpg;*.gif;*.tiff;*.tif;*.fax;*.jpeg;*.png;*.wmf;*.emf)|" & _
            "*.bmp;*.jpg;*.gif;*.tiff;*.tif;*.fax;*.jpeg;*.png;*.wmf;*.emf"

        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            PdfControl1.ClearSelectionBox()
            Application.DoEvents()
            ' The rectangle is converted to integers with CInt, which rounds to the nearest value.
            ' Scaled is passed through unchanged.
            If PdfControl1.Addimage(OpenFileDialog1.FileName, PrintPage, CInt(TargetBox.Left), CInt(TargetBox.Top), _
                    CInt(TargetBox.Width), CInt(TargetBox.Height), Scaled) Then
                PdfControl1.DrawPDF(PrintPage, CurrentFile.Text)
                ' The new thumbnail is rendered at half the panel width and replaces
                ' Thumps(PrintPage - 1), which maps the 1-based page to the 0-based array.
                Thumps(PrintPage - 1).Image = PdfControl1.PDFImage(CLng(Panel1.Width * 0.5), PrintPage)
            End If
            PdfControl1.ClearSelectionBox()
            PdfControl1.Refresh()

            PrintPage = -1
        End If

        Application.DoEvents()
        PrintPage = -1
        ' Scaled is reset after every attempt, so it applies to one placement only.
        Scaled = False
        PlaceImageToolStripMenuItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies only the text inside the last selection rectangle on PrintPage, then clears the drawn
    ''' selection and resets the context page.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        On Error Resume Next
        If CopyToolStripMenuItem.Enabled = False Then Exit Sub
        CopyToolStripMenuItem.Enabled = False

        PdfControl1.CopyRegionAsText2Clipboard(PrintPage, CInt(SelectionBox.Left), CInt(SelectionBox.Top), _
                CInt(SelectionBox.Width), CInt(SelectionBox.Height))
        PdfControl1.ClearSelectionBox()
        PdfControl1.Refresh()
        PrintPage = -1
        CopyToolStripMenuItem.Enabled = True

    End Sub

End Class
