Imports System
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Diagnostics
Imports System.Threading

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

    Private Sub PdfControl1_PageOF(ByVal CurrentPDFPage As Integer, ByVal AllPages As Integer) Handles PdfControl1.PageOF
        CurrentPage = CurrentPDFPage
        If PageOFLock = "true" Or OpeningDoc = "true" Then Exit Sub
        PageOFLock = "true"
        Try
            Dim f As Integer
            Pages.Enabled = True
            Pages.Text = translate.translateit("Page") & " " & CurrentPage & " " & translate.translateit("of") & " " & AllPages
            For f = LBound(Thumps) To UBound(Thumps)
                If CurrentPage - 1 = f Then
                    If Thumps(f).BorderStyle <> ButtonBorderStyle.Solid Then 'Fix for MONO
                        Thumps(f).Enabled = False
                        Thumps(f).BorderColor = Color.Red
                        Thumps(f).BorderPixel = 3
                        Thumps(f).WithBorder = True
                        Thumps(f).BorderStyle = ButtonBorderStyle.Solid 'Fix for MONO
                        Thumps(f).Enabled = True
                    End If
                Else
                    If Thumps(f).BorderStyle <> ButtonBorderStyle.None Then 'Fix for MONO
                        Thumps(f).Enabled = False
                        Thumps(f).WithBorder = False
                        Thumps(f).BorderStyle = ButtonBorderStyle.None 'Fix for MONO
                        Thumps(f).Enabled = True
                    End If
                End If
            Next
        Catch ex As Exception

        End Try


        System.GC.Collect()
        Cleanup.Enabled = False
        Cleanup.Interval = 10000
        Cleanup.Enabled = True

        PageOFLock = ""
    End Sub


    ''' <summary>
    ''' Runs as a one-shot: each normal tick disables the timer, so the refresh happens once per
    ''' enable, and other handlers re-arm it at 50 ms. While InPrinting is "true" it returns before
    ''' disabling itself, so it keeps ticking until printing clears the flag.
    ''' </summary>
    Private Sub RefreshTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
        On Error Resume Next
        If ( _
        DoUnloadRightAway = False) Then
            If (InPrinting = "true") Then Exit Sub
            RefreshTimer.Enabled = False
            ' The counter is filled only when it is blank, and only once a page is known. The
            ' total comes from PdfControl1.Pages.
            If Trim(Pages.Text) = "" And CurrentPage > 0 Then
                Pages.Text = translate.translateit("Page") & " " & CurrentPage & " " & translate.translateit("of") & " " & PdfControl1.Pages
            End If
            ' The printing and thumbnail code read the document path from CurrentFile.Text, so it
            ' is filled from CurrentPDFDocument when empty.
            If CurrentPDFDocument <> "" And CurrentFile.Text = "" Then
                CurrentFile.Text = CurrentPDFDocument
            End If
            FormResize()
            PdfControl1.Redraw()
            ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
        Else
            ' During unload the timer is only stopped, with no redraw.
            RefreshTimer.Enabled = False
        End If
        Err.Clear()
    End Sub


    Private Sub Thumps_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        On Error Resume Next
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Each thumbnail's Name holds its zero-based index, set with CStr(i) when it is built. A click
    ''' converts the Name back and draws page index + 1. For example, Name "4" draws page 5 and
    ''' shows "Page 5 of N".
    ''' </summary>
    Private Sub ClickThumps(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        ' Clearing BookmarkedPage stops MakeThumbs and UpdateThumb from framing a pending
        ' bookmarked page after the user has chosen a page.
        BookmarkedPage = -1
        If DoUnloadRightAway = False Then
            ' IgnorePicClic is set by a right-button MouseDown and cleared on MouseUp. Windows
            ' Forms raises Click between the two, so a right click opens the page menu instead of
            ' navigating.
            If IgnorePicClic = False Then
                Dim element As SelravioPDFClass.MyPictureBox
                Dim TheIndex As Integer

                element = CType(sender, SelravioPDFClass.MyPictureBox)
                TheIndex = CInt(element.Name)
                CurrentPage = TheIndex
                ' The selection box and vertical scroll are reset before drawing, so the new page
                ' starts at its top with no leftover selection.
                PdfControl1.ClearSelectionBox()
                PdfControl1.resetVscrollbar()
                PdfControl1.DrawPDF(TheIndex + 1, CurrentFile.Text)
                Pages.Text = translate.translateit("Page") & " " & TheIndex + 1 & " " & translate.translateit("of") & " " & PdfControl1.Pages
            End If
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Only the right button sets the flag, so left clicks still reach ClickThumps.
    ''' </summary>
    Private Sub Thumps_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        BookmarkedPage = -1
        If e.Button = MouseButtons.Right Then
            IgnorePicClic = True
        End If
    End Sub
    ''' <summary>
    ''' A right-button release opens PageMenu at the mouse position inside the clicked thumbnail.
    ''' </summary>
    Private Sub Thumps_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        Dim element As SelravioPDFClass.MyPictureBox
        Dim TheIndex As Integer

        element = CType(sender, SelravioPDFClass.MyPictureBox)
        TheIndex = CInt(element.Name)

        If e.Button = MouseButtons.Right Then
            BookmarkedPage = -1
            If Thumps(0) Is Nothing Then
                'do nothing
            Else
                ' PrintPage is one-based, so thumbnail Name "2" sets page 3. StartPDFThread's
                ' "print page" path uses it and then resets it to 0.
                PrintPage = TheIndex + 1 'for context menu
                CalledPageMenuFromSideBar = True
                PdfControl1.PageMenuPos = Point.Empty
                PageMenu.Show(CType(sender, Control), e.Location)
            End If
            ' The flag is cleared on every right-button release, whether or not the menu was
            ' shown.
            IgnorePicClic = False
        End If
    End Sub
    ''' <summary>
    ''' Builds the side-panel thumbnails synchronously on the UI thread. Each page is rendered at
    ''' half the panel width, and the thumbnails are stacked down Panel1.
    ''' </summary>
    Private Sub MakeThumps()
        On Error Resume Next
        Dim Gap As Integer
        Dim iTop As Integer
        Dim i As Long
        Gap = ToolStrip1.Height
        ' The first thumbnail sits two toolbar heights down, and each later one sits one toolbar
        ' height below the previous. For example, with a 25 px toolbar the first is at 50, and a
        ' 130 px image puts the next at 50 + 130 + 25 = 205.
        iTop = Gap * 2

        If DoUnloadRightAway = False Then
            ' MakeThumpsLock is the same guard MakeThumbs checks, so the two builders never fill
            ' Thumps at the same time.
            If MakeThumpsLock = "true" Then Exit Sub
            If InPrinting = "true" Then Exit Sub
            MakeThumpsLock = "true"
            If PdfControl1.Pages > 0 Then
                ' With On Error Resume Next, errors in earlier statements are skipped silently, so
                ' Err.Number is checked before relying on PdfControl1.Pages.
                If Err.Number = 0 Then
                    ReDim Thumps(PdfControl1.Pages - 1)
                    For i = 0 To PdfControl1.Pages - 1
                        Err.Clear()
                        Thumps(i) = New SelravioPDFClass.MyPictureBox
                        AddHandler Thumps(i).Click, AddressOf ClickThumps
                        AddHandler Thumps(i).MouseDown, AddressOf Thumps_MouseDown
                        AddHandler Thumps(i).MouseUp, AddressOf Thumps_MouseUp
                        AddHandler Thumps(i).DragDrop, AddressOf Thumps_DragDrop
                        Panel1.Controls.Add(Thumps(i))
                        Thumps(i).BorderStyle = ButtonBorderStyle.None 'Fix for MONO
                        Thumps(i).BackColor = Color.White
                        Thumps(i).Top = iTop
                        Thumps(i).WithBorder = False
                        Thumps(i).BorderColor = Color.Red
                        Thumps(i).Name = CStr(i)
                        ' The render width is half the panel width, so a 200 px panel gives 100 px
                        ' wide images. Pages are one-based, hence i + 1.
                        Thumps(i).Image = PdfControl1.PDFImage(CInt((Panel1.Width * 50) / 100), i + 1)
                        ' Building stops at the first page that fails to render. Later entries of
                        ' Thumps stay unset.
                        If Thumps(i).Image Is Nothing Then Exit For
                        If Thumps(i).Width > 0 Then

                            If Err.Number = 0 Then
                                Thumps(i).Size = New Size(Thumps(i).Image.Width, Thumps(i).Image.Height)
                                Thumps(i).Left = CInt((Panel1.Width - Thumps(i).Width) / 2)
                                iTop = Thumps(i).Top + Thumps(i).Height + Gap
                                Panel1.Height = iTop
                                ' VStepSize is the average vertical distance per thumbnail, gap
                                ' included, and PanelScroll uses it. Worked example: iTop 205, Gap
                                ' 25 and i = 0 give 180. A second 130 px image gives iTop 360 and
                                ' (360 - 25) / 2 = 167.5, which CInt rounds to the even value 168.
                                VStepSize = CInt((iTop - Gap) / (i + 1))
                                ' The scroll bar appears only when the thumbnails are taller than
                                ' the area between the toolbar and the status strip. Its range
                                ' holds one value per page, so each step moves one thumbnail.
                                If Panel1.Height > (ClientSize.Height - StatusStrip1.Height - ToolStrip1.Height) Then
                                    VScrollBar1.Visible = True
                                    VScrollBar1.Enabled = True
                                    VScrollBar1.Minimum = 1
                                    VScrollBar1.Maximum = PdfControl1.Pages
                                    VScrollBar1.SmallChange = 1
                                    VScrollBar1.LargeChange = 1
                                Else
                                    VScrollBar1.Visible = False
                                    VScrollBar1.Enabled = False
                                End If
                                Thumps(i).Visible = True
                                If Err.Number = 0 Then
                                    ' Keeps the panel behind the other controls, so the status
                                    ' strip stays visible above the thumbnails.
                                    Panel1.SendToBack()
                                    StatusStrip1.BringToFront()
                                Else
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        Else
                            Exit For
                        End If
                    Next i
                End If
            End If
            MakeThumpsLock = ""
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The panel takes focus first, then PanelScroll moves it to match the scroll bar.
    ''' </summary>
    Private Sub VScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        On Error Resume Next
        If DoUnloadRightAway = False Then
            If Panel1.Focused() = False Then Panel1.Focus()
            PanelScroll()
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Maps the scroll bar value to Panel1.Top. Values 1 and below put the panel just under the
    ''' toolbar. Higher values pull it up by VStepSize per step past the first. For example,
    ''' VStepSize 168 and Value 4 give Top = -504.
    ''' </summary>
    Private Sub PanelScroll()
        On Error Resume Next
        If DoUnloadRightAway = False Then
            ' A string lock prevents re-entry if setting Top raises another scroll while the panel
            ' is being moved.
            If VScrollBar1_ScrollLock <> "true" Then
                VScrollBar1_ScrollLock = "true"
                If VScrollBar1.Value < 2 Then
                    Panel1.Top = ToolStrip1.Height
                Else
                    Panel1.Top = (VStepSize * (VScrollBar1.Value - 1)) * -1
                End If
                VScrollBar1_ScrollLock = ""
            End If
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Opens the print dialog for a new PrintDocument and, on OK, hands the job to PrintWorker. The
    ''' menu item stays disabled until the dialog is cancelled or the worker completes.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
            PrintToolStripMenuItem.Click
        On Error Resume Next
        Dim result As System.Windows.Forms.DialogResult

        Call CreateCOMObject.ComLoader.clearMapHCR()
        PrintToolStripMenuItem.Enabled = False
        If InPrinting = "true" Then Exit Sub
        If CurrentFile.Text = "" Then Exit Sub
        ' While InPrinting is "true", thumbnail building and the refresh timer hold off. The flag
        ' is cleared at the end of this handler, once the worker has started, not when printing
        ' ends.
        InPrinting = "true"
        If PrintWorker.IsBusy <> True Then
            PrintDocument = New System.Drawing.Printing.PrintDocument()
            ' The document name is the current page number as text, so page 7 gives "7".
            PrintDocument.DocumentName = CStr(CurrentPage)
            PrintDialog1.AllowPrintToFile = False
            PrintDialog1.AllowSelection = False
            ' The page range or current-page choice made in the dialog is stored in
            ' PrintDocument.PrinterSettings, which is passed on to PdfControl1.
            PrintDialog1.AllowSomePages = True
            PrintDialog1.AllowCurrentPage = True
            PrintDialog1.PrintToFile = False
            PrintDialog1.ShowHelp = False
            PrintDialog1.Document = PrintDocument
            result = PrintDialog1.ShowDialog()
            If (result = System.Windows.Forms.DialogResult.OK) Then
                ' DoEvents lets the form repaint after the dialog closes, before the background
                ' work begins.
                Call Application.DoEvents()
                PrintWorker.WorkerSupportsCancellation = True
                PrintWorker.RunWorkerAsync()
            Else
                PrintToolStripMenuItem.Enabled = True
                ' On cancel the menu item is re-enabled, and a one-shot refresh is armed at 50 ms.
                If Me.RefreshTimer.Enabled = False Then
                    RefreshTimer.Interval = 50
                    Me.RefreshTimer.Enabled = True
                End If
            End If
        End If
        InPrinting = ""
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It prints the shared PrintDocument for the current path and then
    ''' drops the reference.
    ''' </summary>
    Private Sub PrintWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles PrintWorker.DoWork
        On Error Resume Next
        Call PrintPDFDocument(PrintDocument, CurrentFile.Text)
        PrintDocument = Nothing
        Me.Invoke(New MethodInvoker(Sub() PrintToolStripMenuItem.Enabled = True))
        Err.Clear()
    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this on the thread that started it, here the UI thread. It repeats
    ''' the cleanup so the menu item is re-enabled.
    ''' </summary>
    Private Sub PrintWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles PrintWorker.RunWorkerCompleted
        On Error Resume Next
        PrintDocument = Nothing
        PrintToolStripMenuItem.Enabled = True
    End Sub


    ''' <summary>
    ''' Returns False unless PdfControl1.PrintPDFDocument runs and returns True. That requires a
    ''' non-empty path, an existing file and a PrintDocument. An empty path falls back to
    ''' CurrentFile.Text.
    ''' </summary>
    Private Function PrintPDFDocument(ByVal TheDoc As System.Drawing.Printing.PrintDocument, Optional ByVal PDFDocumentPath As String = "") As Boolean
        On Error Resume Next
        PrintPDFDocument = False

        If PDFDocumentPath = "" Then PDFDocumentPath = CurrentFile.Text
        If PDFDocumentPath <> "" Then
            If System.IO.File.Exists(PDFDocumentPath) = True Then
                If TheDoc Is Nothing Then
                    Exit Function
                End If
                PrintPDFDocument = PdfControl1.PrintPDFDocument(TheDoc, PDFDocumentPath)
            End If
        End If
        Err.Clear()
    End Function

    ''' <summary>
    ''' Works in two phases. On the UI thread it creates a hidden 1x1 placeholder for every page.
    ''' BackgroundWorker1 then renders the images and fills each placeholder through UpdateThumb.
    ''' </summary>
    Private Sub MakeThumbs()
        'used to create thumbnails for the side panel
        Dim Gap As Integer
        Dim iTop As Integer
        Gap = ToolStrip1.Height
        iTop = Gap * 2

        ' Nothing is built when bookmarks are in use, the form is unloading, thumbnails are
        ' locked, or no document or pages exist. It also skips when another build holds the lock,
        ' the worker is busy or cancelling, or printing is in progress.
        If UseBookmarks = True Then Exit Sub
        Err.Clear()
        If DoUnloadRightAway = True Then Exit Sub
        If LockThumbs = "true" Then Exit Sub
        If PdfControl1.Pages < 1 Then Exit Sub
        If PdfControl1.CurrentFile = "" Then Exit Sub
        If MakeThumpsLock = "true" Then Exit Sub
        If BackgroundWorker1.IsBusy = True Then Exit Sub
        If BackgroundWorker1.CancellationPending = True Then Exit Sub
        If InPrinting = "true" Then Exit Sub
        If Err.Number <> 0 Then Exit Sub
        MakeThumpsLock = "true"
        Application.DoEvents()
        ' The old thumbnails, with their images, and the panel controls are discarded before
        ' Thumps is resized to the new page count.
        If Thumps IsNot Nothing Then
            For Each OldThump As SelravioPDFClass.MyPictureBox In Thumps
                If OldThump IsNot Nothing Then
                    If OldThump.Image IsNot Nothing Then OldThump.Image.Dispose()
                    OldThump.Dispose()
                End If
            Next
        End If
        Thumps = Nothing
        Panel1.Controls.Clear()
        Thumps = Nothing
        BookmarkFile = ""
        Err.Clear()
        ReDim Thumps(PdfControl1.Pages - 1)
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Minimum = 0
        ToolStripProgressBar1.Step = 1
        ' The bar is set to 1 here, to 2 after the placeholders, and then stepped once per
        ' rendered page. With 10 pages the maximum is 12, and it is reached when the last page is
        ' rendered.
        ToolStripProgressBar1.Maximum = PdfControl1.Pages + 2
        ToolStripProgressBar1.Value = 1
        Dim i As Integer
        For i = 0 To PdfControl1.Pages - 1
            Thumps(i) = New SelravioPDFClass.MyPictureBox
            Panel1.Controls.Add(Thumps(i))
            AddHandler Thumps(i).Click, AddressOf ClickThumps
            AddHandler Thumps(i).MouseDown, AddressOf Thumps_MouseDown
            AddHandler Thumps(i).MouseUp, AddressOf Thumps_MouseUp
            AddHandler Thumps(i).DragDrop, AddressOf Thumps_DragDrop
            Thumps(i).Visible = False
            Thumps(i).BorderStyle = ButtonBorderStyle.None 'Fix for MONO
            Thumps(i).WithBorder = False
            ' BookmarkedPage is one-based. A value of 4 frames Thumps(3) and unframes Thumps(0); a
            ' value of -1 or 0 leaves every placeholder unframed.
            If BookmarkedPage > 0 Then
                If BookmarkedPage = i + 1 Then
                    Thumps(i).BorderStyle = ButtonBorderStyle.Solid 'Fix for MONO
                    Thumps(i).WithBorder = True
                    Thumps(i).BorderColor = Color.Red
                    Thumps(i).BorderPixel = 3
                    Thumps(0).BorderStyle = ButtonBorderStyle.None 'Fix for MONO
                    Thumps(0).WithBorder = False
                Else
                    Thumps(i).BorderStyle = ButtonBorderStyle.None 'Fix for MONO
                    Thumps(i).WithBorder = False
                End If
            Else
                Thumps(i).BorderStyle = ButtonBorderStyle.None 'Fix for MONO
                Thumps(i).WithBorder = False
            End If
            Thumps(i).BackColor = Color.White
            Thumps(i).Top = iTop
            Thumps(i).Name = CStr(i)
            ' The placeholder is 1x1 and centered. UpdateThumb later sets its real size and
            ' position.
            Thumps(i).Size = New Size(1, 1)
            Thumps(i).Left = CInt((Panel1.Width - Thumps(i).Width) / 2)
        Next
        ' The worker opens its own pdf object, so the password is copied to LastPass for it to
        ' reopen an encrypted file.
        If PdfControl1.PDFPass <> "" Then
            LastPass = PdfControl1.PDFPass
        End If
        ToolStripProgressBar1.Value = 2
        Application.DoEvents()
        BackgroundWorker1.WorkerSupportsCancellation = True
        BackgroundWorker1.RunWorkerAsync()
        ' FromTimer is "true" when the call came from ThumbTimer or a double-click. Otherwise
        ' ThumbTimer is armed, and its tick rebuilds only if Thumps(0) is still Nothing.
        If FromTimer <> "true" Then ThumbTimer.Enabled = True
        MakeThumpsLock = ""
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through Me.Invoke from BackgroundWorker1. It puts the rendered image
    ''' into its placeholder, sizes and frames it, centers it and places it at iTop. It then grows
    ''' the panel to the thumbnail's bottom edge, updates the scroll bar and steps the progress bar.
    ''' </summary>
    Private Sub UpdateThumb(ByRef tPic As SelravioPDFClass.MyPictureBox, ByRef TheImage As Bitmap, ByRef tpanel As Panel, ByVal iTop As Integer, ByRef Scroll As ScrollBar, ByVal FrameIt As Boolean, ByRef ProgressBar As ToolStripProgressBar, ByVal ProgressCurrent As Integer, ByVal ProgressMax As Integer)
        On Error Resume Next
        If UseBookmarks = True Then Exit Sub
        If DoUnloadRightAway = True Then Exit Sub
        tPic.Visible = True
        tPic.Image = TheImage
        tPic.Width = TheImage.Width
        tPic.Height = TheImage.Height
        ' A pending bookmarked page is framed once. BookmarkedPage is then set to -1, so later
        ' thumbnails are not framed for it.
        If BookmarkedPage > 0 Then
            If BookmarkedPage = CInt(tPic.Name) + 1 Then
                FrameIt = True
                Thumps(0).WithBorder = False
                Thumps(0).BorderStyle = ButtonBorderStyle.None 'Fix for MONO
                BookmarkedPage = -1
            End If
        End If
        If FrameIt = True Then
            tPic.BorderStyle = ButtonBorderStyle.Solid
            tPic.WithBorder = True
            tPic.BorderColor = Color.Red
            tPic.BorderPixel = 3
        Else
            tPic.BorderStyle = ButtonBorderStyle.None 'Fix for MONO
            tPic.WithBorder = False
        End If
        tPic.Left = CInt((tpanel.Width - TheImage.Width) / 2)
        tPic.Top = iTop
        ' The panel ends at this thumbnail's bottom edge with no trailing gap. The next call grows
        ' it again.
        tpanel.Height = tPic.Top + TheImage.Height
        If tpanel.Height > (ClientSize.Height - StatusStrip1.Height - ToolStrip1.Height) Then
            Scroll.Visible = True
            Scroll.Enabled = True
            Scroll.Minimum = 1
            Scroll.Maximum = PdfControl1.Pages
            Scroll.SmallChange = 1
            Scroll.LargeChange = 1
        Else
            Scroll.Visible = False
            Scroll.Enabled = False
        End If
        ProgressBar.Step = 1
        ProgressBar.PerformStep()

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Renders thumbnails with a separate pdf object opened on the same file, or on the in-memory
    ''' resource. Each image is passed to UpdateThumb on the UI thread, while the vertical positions
    ''' are tracked here.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        On Error Resume Next
        Dim Gap As Integer
        Dim iTop As Integer
        Dim newPDF As SelravioPDFClass.pdf
        Dim bFrameIt As Boolean
        Gap = ToolStrip1.Height
        iTop = Gap * 2

        If UseBookmarks = True Then Exit Sub
        newPDF = New SelravioPDFClass.pdf("")
        bFrameIt = False
        If LastPass <> "" Then
            newPDF.PDFPass = LastPass
        End If
        If CurrentFile.Text = "mem" Then
            ' The path "mem" means the document comes from ResourcePDF rather than a file on disk.
            newPDF.MemVariant = ResourcePDF
            PDFVariant = ResourcePDF
        End If
        newPDF.PDFFile = CurrentFile.Text
        If LastPass <> "" Then
            newPDF.PDFPass = LastPass
        End If
        Err.Clear()
        ' PDFVariant is passed on only when its upper bound exceeds 20. If the array is Nothing,
        ' UBound raises, Err is set and the assignment is skipped.
        If UBound(PDFVariant) > 20 Then
            If Err.Number = 0 Then
                newPDF.PDFVariant = PDFVariant
            End If
        End If
        Err.Clear()
        Dim PageCount As Integer
        Err.Clear()
        ' A failure reading the page count is treated as zero pages, so nothing is rendered.
        PageCount = newPDF.Pages
        If Err.Number <> 0 Then
            PageCount = 0
            Err.Clear()
        End If
        If PageCount > 0 Then
            If Err.Number = 0 Then
                Dim ThumbImage As Bitmap = Nothing
                Dim i As Integer
                For i = 0 To PageCount - 1
                    Err.Clear()
                    ' Cancellation is checked before each page, so a cancel stops the loop at the
                    ' next page.
                    If BackgroundWorker1.CancellationPending = True Then
                        Exit For
                    End If
                    ThumbImage = Nothing
                    Err.Clear()
                    ThumbImage = newPDF.PDFImage(CInt((Panel1.Width * 50) / 100), i + 1)
                    If ThumbImage Is Nothing Then Exit For
                    If ThumbImage.Width > 0 Then
                        If Err.Number = 0 Then
                            ' FramePage is a zero-based index that is framed once and then reset
                            ' to -1. A value of 2 frames the third thumbnail.
                            If i = FramePage And FramePage > -1 Then
                                bFrameIt = True
                                FramePage = -1
                            Else
                                bFrameIt = False
                            End If
                            ' Invoke blocks until UpdateThumb has finished, so the Thumps(i).Top
                            ' read next is the position UpdateThumb just set.
                            Me.Invoke(New Delegate_UpdateThumb(AddressOf UpdateThumb), Thumps(i), ThumbImage, Panel1, iTop, VScrollBar1, bFrameIt, ToolStripProgressBar1, i, PageCount)
                            ' The next thumbnail goes one toolbar height below this one. VStepSize
                            ' uses the same average formula as MakeThumps.
                            iTop = Thumps(i).Top + ThumbImage.Height + Gap
                            VStepSize = CInt((iTop - Gap) / (i + 1))
                        Else
                            Exit For
                        End If
                    Else
                        Exit For
                    End If
                Next i
            End If
        End If
        ' The progress bar belongs to the UI thread, so it is reset there.
        Me.Invoke(New Action(Of ToolStripProgressBar)(Sub(ProgressBar)
                                                          ProgressBar.Value = ProgressBar.Minimum
                                                          ProgressBar.Visible = False
                                                      End Sub), ToolStripProgressBar1)
        newPDF.CloseDocument()
        Runtime.InteropServices.Marshal.ReleaseComObject(newPDF)
        newPDF = Nothing
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after rendering ends or is cancelled, and hides the progress bar.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        On Error Resume Next
        ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
        ToolStripProgressBar1.Visible = False
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Opens the web page in an Internet Explorer process. Any failure, such as the browser
    ''' missing, is ignored.
    ''' </summary>
    Private Sub BlogToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlogToolStripMenuItem.Click
        On Error Resume Next
        Process.Start("IExplore.exe", "http://www.pdfvendor.example")
    End Sub

    Private Sub SelravioToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelravioToolStripMenuItem.Click
        On Error Resume Next
        Process.Start("IExplore.exe", "http://www.pdfvendor.example")
    End Sub

    Private Sub SelravioSignatorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelravioSignatorToolStripMenuItem.Click
        On Error Resume Next
        Process.Start("IExplore.exe", "http://www.pdfvendor.example/pdf-applications/pdf-signator/")
    End Sub

    Private Sub SelravioFormSaverToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelravioFormSaverToolStripMenuItem.Click
        On Error Resume Next
        Process.Start("IExplore.exe", "http://www.pdfvendor.example/pdf-applications/pdf-formsaver/")
    End Sub

    ''' <summary>
    ''' Runs once per enable. Setting FromTimer to "true" keeps MakeThumbs from re-arming this
    ''' timer, and the rebuild runs only when the first thumbnail is still missing.
    ''' </summary>
    Private Sub ThumbTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThumbTimer.Tick
        On Error Resume Next
        If LockThumbs = "true" Then Exit Sub
        If DoUnloadRightAway = False Then
            FromTimer = "true"
            ThumbTimer.Enabled = False
            If CurrentFile.Text = "" Then Exit Sub
            If Thumps(0) Is Nothing Then
                MakeThumbs()
            End If
        Else
            ThumbTimer.Enabled = False
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' A click arms ThumbTimer with FromTimer cleared. If thumbnails are missing, they are rebuilt
    ''' on the next tick.
    ''' </summary>
    Private Sub Panel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Click
        If CurrentFile.Text = "" Then Exit Sub
        FromTimer = ""
        ThumbTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' A double-click builds missing thumbnails at once, with FromTimer set so that no timer is
    ''' armed.
    ''' </summary>
    Private Sub Panel1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.DoubleClick
        FromTimer = "true"
        If CurrentFile.Text = "" Then Exit Sub
        If Thumps Is Nothing OrElse Thumps(0) Is Nothing Then
            MakeThumbs()
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Clicking the button part opens the drop-down, the same as clicking the arrow.
    ''' </summary>
    Private Sub ToolStripSplitButton1_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton1.ButtonClick
        ToolStripSplitButton1.ShowDropDown()
    End Sub

    ''' <summary>
    ''' StartPDFThread normally returns once the print thread has started, so the item is re-enabled
    ''' almost at once.
    ''' </summary>
    Private Sub DocumentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocumentToolStripMenuItem.Click
        On Error Resume Next
        DocumentToolStripMenuItem.Enabled = False
        Call StartPDFThread("print all")
        DocumentToolStripMenuItem.Enabled = True
        Err.Clear()
    End Sub

    Private Sub CurrentPageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurrentPageToolStripMenuItem.Click
        On Error Resume Next
        CurrentPageToolStripMenuItem.Enabled = False
        Call StartPDFThread("print page")
        CurrentPageToolStripMenuItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Prints through a PDFThread built from PdfControl1's current PDF object. A non-empty
    ''' PrintDocPath replaces the current file first. The command is trimmed and lower-cased, and
    ''' nothing happens for an empty command, no file, or a file that does not exist.
    ''' </summary>
    Private Sub StartPDFThread(ByVal Command As String)
        On Error Resume Next
        Dim newCommand As String
        newCommand = Trim(LCase(Command))
        If PrintDocPath <> "" Then
            CurrentFile.Text = PrintDocPath
        End If
        If Trim(newCommand) <> "" And CurrentFile.Text <> "" Then
            If System.IO.File.Exists(CurrentFile.Text) = True Then
                Dim pth As New PDFThread(PdfControl1.GetCurrentPDFObject(CurrentFile.Text), newCommand)
                If pth.GotObject = True Then
                    ' This compares the original Command, not newCommand, so only the exact
                    ' lowercase "print page" sets a page. The shown callers pass exactly that.
                    If Command = "print page" Then
                        ' The page falls back from the context-menu PrintPage to CurrentPage, then
                        ' to 1. For example, PrintPage 0 with CurrentPage 0 prints page 1.
                        If PrintPage < 1 Then PrintPage = CurrentPage
                        If PrintPage < 1 Then PrintPage = 1
                        pth.Page2Print = PrintPage
                        pth.PDFFileName = CurrentFile.Text
                    End If
                    ' During unload the job runs on the calling thread. A background thread would
                    ' not keep the process alive while it exits.
                    If Me.DoUnloadRightAway = True Then
                        RefreshTimer.Enabled = False
                        pth.run()
                        pth = Nothing
                    Else
                        Dim PrintingThread As New Thread(AddressOf pth.run)
                        PrintingThread.IsBackground = True
                        PrintingThread.Priority = ThreadPriority.AboveNormal
                        PrintingThread.Start()
                    End If
                End If
            End If
        End If
        ' PrintPage is reset so that a page chosen from the thumbnail menu is not reused by a
        ' later print.
        PrintPage = 0
        ' Unless the form is unloading, a one-shot refresh is armed at 50 ms so the view is
        ' redrawn after printing starts.
        If Me.DoUnloadRightAway = False Then
            If Me.RefreshTimer.Enabled = False Then
                RefreshTimer.Interval = 50
                Me.RefreshTimer.Enabled = True
            End If
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Arms a refresh, then prints one page. The page comes from the thumbnail menu's PrintPage,
    ''' else CurrentPage.
    ''' </summary>
    Private Sub PrintToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem1.Click
        On Error Resume Next
        If Me.RefreshTimer.Enabled = False Then
            RefreshTimer.Interval = 50
            Me.RefreshTimer.Enabled = True
        End If
        PrintPageToolStripMenuItem.Enabled = False
        Call StartPDFThread("print page")
        PrintPageToolStripMenuItem.Enabled = True
        Err.Clear()
    End Sub

    Private Sub PrintPageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPageToolStripMenuItem.Click
        On Error Resume Next
        If Me.RefreshTimer.Enabled = False Then
            RefreshTimer.Interval = 50
            Me.RefreshTimer.Enabled = True
        End If
        PrintPageToolStripMenuItem.Enabled = False
        Call StartPDFThread("print page")
        PrintPageToolStripMenuItem.Enabled = True
        Err.Clear()
    End Sub

    ''' <summary>
    ''' StopAPP runs first, then Application.Exit closes the forms and ends the message loop.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        On Error Resume Next
        StopAPP()
        Application.Exit()
    End Sub

End Class
