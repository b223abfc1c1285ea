''' <summary>The page edits of the Document, Page>Edit, context and selection menus.</summary>
Public Class EditTests

    ''' <summary>The first words of each page of the working document ("1", "2", ... or "" for a blank page).</summary>
    Private Shared Function Order(ByVal Form As Form1) As String
        ' Takes the control's PDFVariant bytes on the UI thread and reads them with PdfPig, so the
        ' order reflects the document as edited in memory without saving it first.
        Dim Bytes As Byte() = Run(Function() Form.PdfControl1.PDFVariant)
        Using Doc = UglyToad.PdfPig.PdfDocument.Open(Bytes)
            ' A page whose text starts with "Page" is reduced to the single character at index 5,
            ' the digit after "Page ". A page with no text becomes "-", and any other page keeps
            ' its full text. For example, pages made by MakePdf plus an image page give "1,-,2".
            ' Only one digit is read, so this suits documents with at most nine numbered pages.
            Return String.Join(",", Doc.GetPages().Select(Function(P) If(P.Text.StartsWith("Page"), P.Text.Substring(5, 1), If(P.Text = "", "-", P.Text))))
        End Using
    End Function

    ''' <summary>
    ''' Waits until the form is Settled before drawing. A DrawPDF issued while the form is still
    ''' opening or making thumbnails could run inside its message pumping and see a half-built
    ''' state.
    ''' </summary>
    Private Shared Sub Go(ByVal Form As Form1, ByVal Page As Integer)
        Assert.True(WaitFor(Function() Settled(Form)))
        Run(Sub() Form.PdfControl1.DrawPDF(Page, ""))
    End Sub

    <Fact>
    Public Sub AppendAndInsertDocumentsAndImages()
        ' The base document has two pages, so the starting order is "1,2".
        Dim Form As Form1 = OpenedForm(MakePdf("base.pdf", 2), 2)
        Dim Extra As String = MakePdf("extra.pdf", 1)
        Dim Picture As String = PathOf("insert.png")
        ' A blank bitmap has no text, so the page made from it shows as "-" in Order.
        Using Image As New Bitmap(120, 80)
            Image.Save(Picture, Imaging.ImageFormat.Png)
        End Using
        Try
            ' Cancelling the file dialog must leave the document unchanged.
            WithDialogs(Sub() Form.AppendDocumentToolStripMenuItem.PerformClick(), FileAnswer(Form.OpenFileDialog1, Nothing))
            Assert.Equal("1,2", Order(Form))
            ' Appending the one-page extra gives "1,2,1", and the view moves to the appended page,
            ' which is page 3.
            WithDialogs(Sub() Form.AppendDocumentToolStripMenuItem.PerformClick(), FileAnswer(Form.OpenFileDialog1, Extra))
            Assert.Equal("1,2,1", Order(Form))
            Assert.Equal(3, ViewPage(Form))
            Go(Form, 1)
            ' With page 1 shown, the image lands right after it: "1,2,1" becomes "1,-,2,1".
            WithDialogs(Sub() Form.InsertDocumentToolStripMenuItem.PerformClick(), FileAnswer(Form.OpenFileDialog1, Picture))
            Assert.Equal("1,-,2,1", Order(Form))
            ' The page counter must catch up to the new count of four before the thumbnail is
            ' clicked.
            Assert.True(WaitFor(Function() Form.Pages.Text.EndsWith("of 4")))
            ' The right-click opens the page menu for page 3, and its insert item adds the extra's
            ' page, making five pages.
            RightClickThumbnail(Form, 3)
            WithDialogs(Sub() Form.InsertDocumentToolStripMenuItem1.PerformClick(), FileAnswer(Form.OpenFileDialog1, Extra))
            Assert.Equal("1,-,2,1,1", Order(Form))
            Assert.True(ThumbnailsLoaded(Form, 5))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub AttachmentsFromEachMenuAndTheFailureBox()
        Dim Form As Form1 = OpenedForm(MakePdf("attach.pdf", 2), 2)
        Dim Note As String = PathOf("note.txt")
        File.WriteAllText(Note, "attached")
        Try
            ' Each of the two attachment menu items is answered with the file dialog and then the
            ' confirmation box.
            For Each Item In {Form.InsertFileAttachmentToolStripMenuItem, Form.InsertFileAttachmentToolStripMenuItem1}
                WithDialogs(Sub() Item.PerformClick(), FileAnswer(Form.OpenFileDialog1, Note), BoxAnswer())
                Assert.Contains("Attached file correctly", LastDialogText)
            Next
            ' The context-menu attachment targets the right-clicked page 2 instead of the page
            ' shown in the view.
            RightClickThumbnail(Form, 2)
            WithDialogs(Sub() Form.InsertFileAttachmentToolStripMenuItem2.PerformClick(), FileAnswer(Form.OpenFileDialog1, Note), BoxAnswer())
            Assert.Contains("Attached file correctly", LastDialogText)
            ' A path that cannot be attached must bring up the failure box instead of the success
            ' message.
            WithDialogs(Sub() Form.InsertFileAttachmentToolStripMenuItem1.PerformClick(), FileAnswer(Form.OpenFileDialog1, "/proc/self/mem"), BoxAnswer())
            Assert.Contains("File could not be attached!", LastDialogText)
            Dim Saved As String = PathOf("attached.pdf")
            Run(Sub() Form.PdfControl1.SaveTo(Saved, True, False))
            Using Doc = UglyToad.PdfPig.PdfDocument.Open(Saved)
                ' Counts file-attachment annotations per page in the saved file. The two menu
                ' attachments went to page 1, which is shown, and the context one went to page 2,
                ' so the result is {2, 1}. The failed attach adds nothing.
                Dim Counts = Doc.GetPages().Select(Function(P) P.ExperimentalAccess.GetAnnotations().Count(Function(A) A.Type = UglyToad.PdfPig.Annotations.AnnotationType.FileAttachment)).ToArray()
                Assert.Equal({2, 1}, Counts)
            End Using
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub NewPagesAreAppendedAndInserted()
        Dim Form As Form1 = OpenedForm(MakePdf("blank.pdf", 2), 2)
        Try
            ' Appending adds a blank page at the end: "1,2" becomes "1,2,-".
            Run(Sub() Form.AppendNewPageToolStripMenuItem.PerformClick())
            Assert.Equal("1,2,-", Order(Form))
            Assert.True(ThumbnailsLoaded(Form, 3))
            ' With page 2 shown, the new blank page is inserted before it, so "1,2,-" becomes
            ' "1,-,2,-".
            Go(Form, 2)
            Run(Sub() Form.InsertNewPageToolStripMenuItem1.PerformClick())
            Assert.Equal("1,-,2,-", Order(Form))
            Assert.True(ThumbnailsLoaded(Form, 4))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub DeletePageFromMenuAndContextMenu()
        Dim Form As Form1 = OpenedForm(MakePdf("delete.pdf", 4), 4)
        Try
            Go(Form, 2)
            ' Deleting shown page 2 gives "1,3,4". The view stays at position 2, which now holds
            ' the former page 3, hence "Page 2 of 3".
            Run(Sub() Form.DeleteToolStripMenuItem.PerformClick())
            Assert.Equal("1,3,4", Order(Form))
            Assert.True(WaitFor(Function() Form.Pages.Text = "Page 2 of 3"))
            ' Thumbnail 3 is now the page that says "4", so deleting it leaves "1,3".
            RightClickThumbnail(Form, 3)
            Run(Sub() Form.DeleteToolStripMenuItem1.PerformClick())
            Assert.Equal("1,3", Order(Form))
            Assert.True(ThumbnailsLoaded(Form, 2))
            Assert.Equal(Keys.Delete, Run(Function() Form.DeleteToolStripMenuItem.ShortcutKeys))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub MovePagesUpDownAndToANumber()
        Dim Form As Form1 = OpenedForm(MakePdf("move.pdf", 4), 4)
        Try
            ' The form opens on page 1, so moving up has no effect.
            Run(Sub() Form.MovePageUpToolStripMenuItem.PerformClick())
            Assert.Equal("1,2,3,4", Order(Form))
            ' The last page cannot move down, so the order stays as it is.
            Go(Form, 4)
            Run(Sub() Form.MovePageDownToolStripMenuItem.PerformClick())
            Assert.Equal("1,2,3,4", Order(Form))
            Go(Form, 3)
            ' Page 3 swaps with page 2: "1,2,3,4" becomes "1,3,2,4".
            Run(Sub() Form.MovePageUpToolStripMenuItem.PerformClick())
            Assert.Equal("1,3,2,4", Order(Form))
            Go(Form, 1)
            ' Page 1 swaps with page 2: "1,3,2,4" becomes "3,1,2,4".
            Run(Sub() Form.MovePageDownToolStripMenuItem.PerformClick())
            Assert.Equal("3,1,2,4", Order(Form))
            Go(Form, 4)
            ' Empty text, a non-number, a number past the four pages, and zero must each leave the
            ' order unchanged.
            For Each Bad In {"", "x", "9", "0"}
                WithDialogs(Sub() Form.MovePageToToolStripMenuItem.PerformClick(), BoxAnswer(Bad))
                Assert.Equal("3,1,2,4", Order(Form))
            Next
            ' Moving shown page 4 to position 1 shifts the others back: "3,1,2,4" becomes
            ' "4,3,1,2".
            WithDialogs(Sub() Form.MovePageToToolStripMenuItem.PerformClick(), BoxAnswer("1"))
            Assert.Equal("4,3,1,2", Order(Form))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub RotatePagesLeftAndRight()
        Dim Form As Form1 = OpenedForm(MakePdf("rotate.pdf", 2), 2)
        Try
            ' The pages start unrotated, so one right turn on page 1 gives 90, and one left turn
            ' on page 2 gives 270.
            Run(Sub() Form.RotateRightToolStripMenuItem.PerformClick())
            Go(Form, 2)
            Run(Sub() Form.RotateLeftToolStripMenuItem.PerformClick())
            Dim Bytes As Byte() = Run(Function() Form.PdfControl1.PDFVariant)
            Using Doc = UglyToad.PdfPig.PdfDocument.Open(Bytes)
                Assert.Equal({90, 270}, Doc.GetPages().Select(Function(P) P.Rotation.Value).ToArray())
            End Using
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub ImagesGoIntoTheSelectedRectangle()
        Dim Form As Form1 = OpenedForm(MakePdf("images.pdf", 1), 1)
        Dim Picture As String = PathOf("stamp.png")
        ' At 72 dpi, a 400 by 200 pixel image has a natural size of 400 by 200 points, which is
        ' the size the placed copy is expected to have.
        Using Image As New Bitmap(400, 200)
            Image.SetResolution(72, 72)
            Image.Save(Picture, Imaging.ImageFormat.Png)
        End Using
        Try
            SelectArea(Form, New Rectangle(100, 200, 100, 100))
            WithDialogs(Sub() Form.PlaceImageToolStripMenuItem.PerformClick(), FileAnswer(Form.OpenFileDialog1, Picture))
            ' The same rectangle is selected again so the fitted image gets the same area as the
            ' placed one.
            SelectArea(Form, New Rectangle(100, 200, 100, 100))
            WithDialogs(Sub() Form.AddFittedImageToolStripMenuItem.PerformClick(), FileAnswer(Form.OpenFileDialog1, Picture))
            ' SelectionBox is read after the second selection, and its page coordinates are
            ' compared with the image bounds.
            Dim Box As RectangleF = Run(Function() CType(FieldOf(Form, "SelectionBox"), RectangleF))
            Dim Bytes As Byte() = Run(Function() Form.PdfControl1.PDFVariant)
            Using Doc = UglyToad.PdfPig.PdfDocument.Open(Bytes)
                ' Images are sorted widest first, so the natural-size copy comes first, provided
                ' the box is narrower than 400.
                Dim Images = Doc.GetPage(1).GetImages().Select(Function(I) I.Bounds).OrderByDescending(Function(B) B.Width).ToList()
                Assert.Equal(2, Images.Count)
                Assert.Equal(400, Images(0).Width, 0)
                Assert.Equal(200, Images(0).Height, 0)
                Assert.Equal(CInt(Box.Width), Images(1).Width, 0)
                ' The fitted copy keeps the image's 2:1 aspect ratio, so its height is half the
                ' box width.
                Assert.Equal(CInt(Box.Width) / 2, Images(1).Height, 0)
                For Each Image In Images
                    Assert.Equal(CInt(Box.Left), Image.Left, 0)
                    ' PDF y coordinates grow upward, so a box top measured from the page top
                    ' becomes page height minus that value.
                    Assert.Equal(Doc.GetPage(1).Height - CInt(Box.Top), Image.Top, 0)
                Next
            End Using
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub RichTextGoesIntoThePage()
        Dim Form As Form1 = OpenedForm(MakePdf("richtext.pdf", 2), 2)
        Try
            Go(Form, 2)
            SelectArea(Form, New Rectangle(60, 250, 200, 60))
            Run(Sub() Form.AddRichTextToolStripMenuItem.PerformClick())
            ' The rich-text command adds exactly one RichTextBox over the page view, and Single
            ' fails if there are none or several.
            Dim Box As RichTextBox = Run(Function() Form.PdfControl1.Controls.OfType(Of RichTextBox)().Single())
            Run(Sub()
                    Box.Text = "Typed words"
                    Form.PdfControl1.Focus()
                    ' A left mouse-down elsewhere on the page view ends the editing. The text is
                    ' then checked through PageText until it shows up.
                    Raise(Form.PdfControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                End Sub)
            Assert.True(WaitFor(Function() Form.PdfControl1.PageText(2, 0, 0, 0, 0).Contains("Typed words")))
            ' The form's own copy, which the thumbnails are drawn from, has it too.
            Using Copy = UglyToad.PdfPig.PdfDocument.Open(DirectCast(Run(Function() FieldOf(Form, "PDFVariant")), Byte()))
                Assert.Contains("Typed", Copy.GetPage(2).Text)
            End Using
            ' The copy command should put the new text on the clipboard, read back on the UI
            ' thread.
            Run(Sub() Form.CopyTextToClipboardToolStripMenuItem.PerformClick())
            Assert.Contains("Typed words", Run(Function() Clipboard.GetText()))
        Finally
            CloseForm(Form)
        End Try
    End Sub
End Class
