''' <summary>Opening, navigating, reading, copying and saving.</summary>
Public Class ViewerTests

    Private Shared Function Opened(ByVal Form As Form1, ByVal Pages As Integer) As Boolean
        ' And, unlike AndAlso, evaluates all three each poll. True requires the control's page
        ' count, a counter ending in "of N" and Settled to agree; for N = 3 the counter must end
        ' in "of 3".
        Return WaitFor(Function() Form.PdfControl1.Pages = Pages And Form.Pages.Text.EndsWith("of " & Pages) And Settled(Form))
    End Function

    ''' <summary>The text of the page the view shows.</summary>
    Private Shared Function ShownText(ByVal Form As Form1) As String
        ' Read on the UI thread through Run, for the page that ViewPage reports.
        Return Run(Function() Form.PdfControl1.PageText(ViewPage(Form), 0, 0, 0, 0))
    End Function

    <Fact>
    Public Sub FileOpenShowsThePdfAndItsThumbnails()
        Dim File As String = MakePdf("open.pdf", 3)
        Dim Form As Form1 = StartForm()
        Try
            WithDialogs(Sub() Form.FileOpenToolStripMenuItem.PerformClick(), FileAnswer(Form.OpenFileDialog1, File))
            Assert.True(Opened(Form, 3))
            Assert.Contains("Page 1", ShownText(Form))
            Assert.True(ThumbnailsLoaded(Form, 3))
            ' Only the first thumbnail, named "0", may carry a red border. Thumbnail names count
            ' from 0, while the counter counts pages from 1.
            Dim Framed = Run(Function() Thumbnails(Form).Where(Function(T) T.WithBorder And T.BorderColor = Color.Red).Select(Function(T) T.Name).ToList())
            Assert.Equal({"0"}, Framed)
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub OtherDocumentTypesOpenAsPages()
        Dim Png As String = PathOf("picture.png"), Tif As String = PathOf("frames.tif"), Rtf As String = PathOf("letter.rtf"), Txt As String = PathOf("note.txt")
        ' A blank 200 by 100 picture has no text, so its expected text is "".
        Using Picture As New Bitmap(200, 100)
            Picture.Save(Png, Imaging.ImageFormat.Png)
        End Using
        MakeTiff(Tif, 3)
        ' A minimal RTF with a font table, whose first paragraph holds "Rich hello".
        File.WriteAllText(Rtf, "{\rtf1\ansi{\fonttbl\f0 Arial;}\f0 Rich hello\par second line}")
        File.WriteAllText(Txt, "Plain hello")
        Dim Form As Form1 = StartForm()
        Try
            ' Each tuple holds a file, its expected page count and text to find. An empty string
            ' always satisfies Contains.
            For Each Item In {Tuple.Create(Png, 1, ""), Tuple.Create(Tif, 3, ""), Tuple.Create(Rtf, 1, "Rich hello"), Tuple.Create(Txt, 1, "Plain hello")}
                WithDialogs(Sub() Form.FileOpenToolStripMenuItem.PerformClick(), FileAnswer(Form.OpenFileDialog1, Item.Item1))
                ' The file path is the failure message, so a failure names the type that broke.
                Assert.True(Opened(Form, Item.Item2), Item.Item1)
                Assert.Contains(Item.Item3, ShownText(Form))
            Next
        Finally
            CloseForm(Form)
        End Try
    End Sub

    Private Shared Sub MakeTiff(ByVal Path As String, ByVal Frames As Integer)
        ' convert gets one "-size 100x100 xc:gray" per frame, so Frames 3 makes a 3-page TIFF at
        ' the quoted path.
        Using Convert As Process = Process.Start("/usr/bin/convert", String.Join(" ", Enumerable.Repeat("-size 100x100 xc:gray", Frames)) & " """ & Path & """")
            ' Waited on so the file is complete before a test opens it.
            Convert.WaitForExit()
        End Using
    End Sub

    <Fact>
    Public Sub EmptyViewDoubleClickAndStatusBarNameOpenTheDialogAndCancelOpensNothing()
        Dim File As String = MakePdf("twice.pdf", 2)
        Dim Form As Form1 = StartForm()
        Try
            ' A click on the empty view, before any thumbnails exist, does nothing.
            Run(Sub() Raise(Form.PdfControl1, "OnClick", EventArgs.Empty))
            ' The dialog is answered with Nothing, and the next check expects no file opened.
            WithDialogs(Sub() Raise(Form.PdfControl1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 10, 10, 0)), FileAnswer(Form.OpenFileDialog1, Nothing))
            ' The status-bar name and the control's file are joined, so both must be "" for this
            ' to pass.
            Assert.Equal("", Run(Function() Form.CurrentFile.Text & Form.PdfControl1.CurrentFile))
            WithDialogs(Sub() Raise(Form.PdfControl1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 10, 10, 0)), FileAnswer(Form.OpenFileDialog1, File))
            Assert.True(Opened(Form, 2))
            Dim Other As String = MakePdf("other.pdf", 4)
            ' Clicking the status-bar file name opens the dialog too, even while a document is
            ' open.
            WithDialogs(Sub() Form.CurrentFile.PerformClick(), FileAnswer(Form.OpenFileDialog1, Other))
            Assert.True(Opened(Form, 4))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub EncryptedPdfAsksForItsPassword()
        Dim File As String = MakePdf("locked.pdf", 2, Password:="secret")
        Dim Form As Form1 = StartForm()
        Try
            ' The password prompt that follows the file dialog is answered with "secret".
            WithDialogs(Sub() Form.FileOpenToolStripMenuItem.PerformClick(), FileAnswer(Form.OpenFileDialog1, File), BoxAnswer("secret"))
            Assert.True(Opened(Form, 2))
            Assert.Contains("Page 1", ShownText(Form))
            ' A non-empty fingerprint shows the decrypted document was loaded.
            Assert.NotEqual("", Run(Function() Form.PdfControl1.DocumentFingerPrint))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub DroppedPdfOpensAndOtherTypesAreIgnored()
        Dim File As String = MakePdf("dropped.pdf", 2)
        Dim Word As String = PathOf("letter.doc")
        ' A .doc file holding plain text, which must be ignored by its type.
        System.IO.File.WriteAllText(Word, "not a pdf")
        Dim Form As Form1 = StartForm()
        Try
            ' The drop uses key state 0, point (5,5) and Copy as both the allowed and the current
            ' effect.
            Run(Sub() Raise(Form.PdfControl1, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {Word}), 0, 5, 5, DragDropEffects.Copy, DragDropEffects.Copy)))
            Assert.Equal("", Run(Function() Form.CurrentFile.Text & Form.PdfControl1.CurrentFile))
            Run(Sub() Raise(Form.PdfControl1, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {File}), 0, 5, 5, DragDropEffects.Copy, DragDropEffects.Copy)))
            Assert.True(Opened(Form, 2))
            Assert.Equal(File, Run(Function() Form.CurrentFile.Text))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub NavigationStopsAtBothEnds()
        Dim Form As Form1 = OpenedForm(MakePdf("nav.pdf", 3), 3)
        Try
            ' Previous on page 1 must stay on page 1.
            Run(Sub() Form.PreviousPageToolStripMenuItem.PerformClick())
            Assert.Equal(1, ViewPage(Form))
            Run(Sub() Form.NextPageToolStripMenuItem.PerformClick())
            ' Three forward steps from page 1 must end on page 3, the last page, and go no
            ' further.
            Run(Sub() Form.PageDownToolStripMenuItem.PerformClick())
            Run(Sub() Form.NextPageToolStripMenuItem.PerformClick())
            Assert.Equal(3, ViewPage(Form))
            Assert.Equal("Page 3 of 3", Run(Function() Form.Pages.Text))
            Assert.Contains("Page 3", ShownText(Form))
            ' PageUp from page 3 goes back one, to page 2.
            Run(Sub() Form.PageUpToolStripMenuItem.PerformClick())
            Assert.Equal(2, ViewPage(Form))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub PageNumberPromptGoesToValidPagesOnly()
        Dim Form As Form1 = OpenedForm(MakePdf("prompt.pdf", 3), 3)
        Try
            ' Clicking the page counter opens a number prompt, and "3" moves to page 3.
            WithDialogs(Sub() Form.Pages.PerformClick(), BoxAnswer("3"))
            Assert.Equal(3, ViewPage(Form))
            ' An empty answer, a page past the end, zero and a non-number must each leave page 3
            ' and the counter unchanged.
            For Each Bad In {"", "7", "0", "x"}
                WithDialogs(Sub() Form.Pages.PerformClick(), BoxAnswer(Bad))
                Assert.Equal(3, ViewPage(Form))
                Assert.Equal("Page 3 of 3", Run(Function() Form.Pages.Text))
            Next
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub ThumbnailClickAndWheelMoveThroughTheDocument()
        Dim Form As Form1 = OpenedForm(MakePdf("thumbs.pdf", 6), 6)
        Try
            Assert.True(ThumbnailsLoaded(Form, 6))
            ' Thumbnail index 4 stands for page 5.
            Run(Sub() Raise(Thumbnails(Form)(4), "OnClick", EventArgs.Empty))
            Assert.Equal(5, ViewPage(Form))
            ' Polled because the border may change later. Only the clicked thumbnail may keep a
            ' border.
            Assert.True(WaitFor(Function() Thumbnails(Form)(4).WithBorder And Not Thumbnails(Form)(0).WithBorder))
            Dim Top As Integer = Run(Function() Form.Panel1.Top)
            ' A delta of -120 is one notch down. Two notches must move the panel up, to a smaller
            ' Top.
            Run(Sub() Raise(Form.Panel1, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 5, 5, -120)))
            Run(Sub() Raise(Form.Panel1, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 5, 5, -120)))
            Assert.True(Run(Function() Form.Panel1.Top) < Top)
            ' Another document starts with its strip at the top, scroll bar and panel alike.
            Dim Other As String = MakePdf("other.pdf", 7)
            ' A new file is dropped while the strip is scrolled.
            Run(Sub() Raise(Form.PdfControl1, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {Other}), 0, 5, 5, DragDropEffects.Copy, DragDropEffects.Copy)))
            Assert.True(Opened(Form, 7))
            ' The panel must be back at its first Top and the scroll bar at 1.
            Assert.Equal({Top, 1}, Run(Function() {Form.Panel1.Top, Form.VScrollBar1.Value}))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub BookmarkTreeGoesToItsPage()
        Dim File As String = MakePdf("outline.pdf", 3, Outline:=True)
        Dim Form As Form1 = OpenedForm(File, 3)
        Try
            ' If the item is already checked, it is clicked once to uncheck it, so the next click
            ' always shows the tree.
            If Run(Function() Form.ShowBookmarksToolStripMenuItem1.Checked) Then Run(Sub() Form.ShowBookmarksToolStripMenuItem1.PerformClick())
            Run(Sub() Form.ShowBookmarksToolStripMenuItem1.PerformClick())
            ' The tree is looked up among Panel1's controls. Nothing fails the next assert.
            Dim Tree As SelravioPDFClass.PDFBookMarks = Run(Function() Form.Panel1.Controls.OfType(Of SelravioPDFClass.PDFBookMarks)().FirstOrDefault())
            Assert.NotNull(Tree)
            ' MakePdf with Outline gives one entry per page, in order.
            Assert.Equal({"Chapter 1", "Chapter 2", "Chapter 3"}, Run(Function() Tree.Nodes.Cast(Of TreeNode)().Select(Function(N) N.Text).ToArray()))
            ' The counter is read as the selection leaves it, before any later redraw.
            Assert.Equal("Page 3 of 3", Run(Function()
                                                 ' Selecting the third node moves to page 3, and the
                                                 ' counter is read in the same UI call.
                                                 Tree.SelectedNode = Tree.Nodes(2)
                                                 Return Form.Pages.Text
                                             End Function))
            Assert.Equal(3, ViewPage(Form))
            Run(Sub() Raise(Form.PdfControl1, "OnClick", EventArgs.Empty))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub BookmarkedPageAndLastPageAreWhereAFileReopens()
        Dim File As String = MakePdf("marked.pdf", 4)
        Dim Form As Form1 = OpenedForm(File, 4)
        Run(Sub() Form.NextPageToolStripMenuItem.PerformClick())
        Run(Sub() Form.NextPageToolStripMenuItem.PerformClick())
        ' The bookmark is set on page 3, after two Nexts from page 1.
        Run(Sub() Form.BookmarkPageToolStripMenuItem1.PerformClick())
        CloseForm(Form)
        ' On reopening, the bookmarked page 3 must show, with only thumbnail index 2 bordered.
        Form = OpenedForm(File, 4)
        Try
            Assert.Equal(3, ViewPage(Form))
            Assert.True(WaitFor(Function() Thumbnails(Form).Where(Function(T) T.WithBorder).Count() = 1 AndAlso Thumbnails(Form)(2).WithBorder))
        Finally
            CloseForm(Form)
        End Try
        Dim Other As String = MakePdf("lastpage.pdf", 4)
        Form = OpenedForm(Other, 4)
        ' No bookmark this time: leaving page 2 must make it the reopening page.
        Run(Sub() Form.NextPageToolStripMenuItem.PerformClick())
        CloseForm(Form)
        Form = OpenedForm(Other, 4)
        Try
            Assert.Equal(2, ViewPage(Form))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub CopiesPutThePageOrTheSelectedTextOnTheClipboard()
        Dim Form As Form1 = OpenedForm(MakePdf("copy.pdf", 2), 2)
        Try
            ' Cleared so the image check cannot pass on earlier content.
            Run(Sub() Clipboard.Clear())
            Run(Sub() Form.CopyToClipboardToolStripMenuItem1.PerformClick())
            Assert.True(Run(Function() Clipboard.ContainsImage()))
            Run(Sub() Form.NextPageToolStripMenuItem.PerformClick())
            Run(Sub() Form.CopyTextToClipboardToolStripMenuItem.PerformClick())
            ' The text of the whole page 2 must include both phrases.
            Dim Whole As String = Run(Function() Clipboard.GetText())
            Assert.Contains("Page 2", Whole)
            Assert.Contains("Corner2", Whole)
            ' Corner2 lies outside the 250 by 180 area selected at (2,2), while "Page 2" lies
            ' inside it.
            SelectArea(Form, New Rectangle(2, 2, 250, 180))
            Run(Sub() Form.CopyToolStripMenuItem.PerformClick())
            Dim Region As String = Run(Function() Clipboard.GetText())
            Assert.Contains("Page 2", Region)
            Assert.DoesNotContain("Corner2", Region)
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub SavePageWritesOnePageAsPdfOrImage()
        Dim File As String = MakePdf("saving.pdf", 3)
        Dim Form As Form1 = OpenedForm(WindowsPath(File), 3)
        Try
            Run(Sub() Form.NextPageToolStripMenuItem.PerformClick())
            Dim OnePage As String = PathOf("page2.pdf"), Picture As String = PathOf("page2.png")
            ' The .pdf extension saves only the current page 2 as a one-page PDF.
            WithDialogs(Sub() Form.SavePageToolStripMenuItem1.PerformClick(), FileAnswer(Form.SaveFileDialog1, OnePage))
            Dim Texts = PageTexts(OnePage)
            Assert.Equal(1, Texts.Count)
            Assert.Contains("Page 2", Texts(0))
            ' A .png name saves a picture, which must be more than 2000 pixels wide.
            WithDialogs(Sub() Form.SavePageToolStripMenuItem1.PerformClick(), FileAnswer(Form.SaveFileDialog1, Picture))
            Using Saved As New Bitmap(Picture)
                Assert.True(Saved.Width > 2000)
            End Using
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub NewFromClipboardSavesAndOpensTheRichText()
        Dim Form As Form1 = StartForm()
        Try
            Dim Empty As String = PathOf("empty.pdf")
            Run(Sub() Clipboard.Clear())
            ' With the clipboard empty, the dialog is answered but no file may be written.
            WithDialogs(Sub() Form.NewFromClipboardToolStripMenuItem.PerformClick(), FileAnswer(Form.SaveFileDialog1, Empty))
            Assert.False(File.Exists(Empty))
            Run(Sub()
                    Dim Data As New DataObject()
                    Data.SetData(DataFormats.Rtf, "{\rtf1\ansi{\fonttbl\f0 Arial;}\f0 From the clipboard\par}")
                    ' Passing True keeps the data on the clipboard after this call returns.
                    Clipboard.SetDataObject(Data, True)
                End Sub)
            Dim Target As String = PathOf("clip.pdf")
            WithDialogs(Sub() Form.NewFromClipboardToolStripMenuItem.PerformClick(), FileAnswer(Form.SaveFileDialog1, Target))
            ' The new file must hold the clipboard text on its first page, and must then be open
            ' as the current file.
            Assert.Contains("From the clipboard", PageTexts(Target)(0))
            Assert.True(Opened(Form, 1))
            Assert.Equal(Target, Run(Function() Form.CurrentFile.Text))
        Finally
            CloseForm(Form)
        End Try
    End Sub
End Class
