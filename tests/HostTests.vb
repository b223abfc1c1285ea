' Checks what the program hands to outside programs for mail, speech, the web browser and a PDF
' reader, by watching the files those programs leave under a host output folder. Recorded and
' Spoken each take a snapshot of that folder before the action runs, then wait up to 15 seconds
' for new output and return only what is new. Each test starts its form through the harness,
' drives it on the UI thread with Run, and closes it in a Finally block. AddWebLink edits a file's
' outline with PDFsharp's low-level dictionaries before the form opens it.
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

''' <summary>What the mail, speech, browser and reader stand-ins of the host receive.</summary>
Public Class HostTests

    Private Shared Function HostFolder(ByVal Name As String) As String
        Dim Root As String = Environment.GetEnvironmentVariable("CYLENIX_HOST_OUT")
        ' The output root comes from CYLENIX_HOST_OUT when that variable is set, and otherwise
        ' from the CyleNixHost folder under the user profile.
        If String.IsNullOrEmpty(Root) Then Root = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "CyleNixHost")
        Dim Folder As String = Path.Combine(Root, Name)
        ' Creating the folder up front lets the later GetFiles and GetDirectories calls work on a
        ' first run, before anything has been written there.
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>The lines a stand-in program (IExplore, AcroRd32) records while Work runs.</summary>
    Private Shared Function Recorded(ByVal Program As String, ByVal Work As Action) As String
        Dim Log As String = Path.Combine(HostFolder("programs"), Program & ".log")
        ' Lines logged by earlier runs are counted now so they can be skipped later.
        Dim Before As Integer = If(File.Exists(Log), File.ReadAllLines(Log).Length, 0)
        Work()
        Dim Lines As String() = {}
        ' The wait's result is ignored. On timeout, the lines after Before are still returned,
        ' possibly none, and the caller's assertion then fails on the content.
        WaitFor(Function()
                    Lines = If(File.Exists(Log), File.ReadAllLines(Log), {})
                    Return Lines.Length > Before
                End Function, 15000)
        ' If the log held 3 lines and now holds 4, only the fourth is returned.
        Return String.Join(vbLf, Lines.Skip(Before))
    End Function

    <Fact>
    Public Sub OutlookMailCarriesTheOpenDocument()
        Dim Outbox As String = HostFolder("outbox")
        Dim Form As Form1 = StartForm()
        Try
            ' With no document open, the mail command must not create a new outbox folder.
            Dim Before As Integer = Directory.GetDirectories(Outbox).Length
            Run(Sub() Form.OutlookMailToolStripMenuItem.PerformClick())
            Assert.Equal(Before, Directory.GetDirectories(Outbox).Length)
        Finally
            CloseForm(Form)
        End Try
        Dim Document As String = MakePdf("mailed.pdf", 1)
        Form = OpenedForm(Document, 1)
        Try
            ' Each mail is written as its own folder, so the one folder not in Known is the new
            ' mail, and Single requires exactly one.
            Dim Known As New HashSet(Of String)(Directory.GetDirectories(Outbox))
            Run(Sub() Form.OutlookMailToolStripMenuItem.PerformClick())
            Dim Mail As String = Directory.GetDirectories(Outbox).Single(Function(D) Not Known.Contains(D))
            Assert.Contains("Subject: Your PDF", File.ReadAllText(Path.Combine(Mail, "mail.txt")))
            ' The attachment must be a byte-for-byte copy of the opened file.
            Assert.Equal(File.ReadAllBytes(Document), File.ReadAllBytes(Path.Combine(Mail, "mailed.pdf")))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    ''' <summary>The texts handed to espeak-ng while Work runs.</summary>
    Private Shared Function Spoken(ByVal Work As Action) As List(Of String)
        Dim Speech As String = HostFolder("speech")
        ' Text files already in the speech folder are recorded first so that only this action's
        ' texts are returned.
        Dim Known As New HashSet(Of String)(Directory.GetFiles(Speech, "*.txt"))
        Work()
        WaitFor(Function() Directory.GetFiles(Speech, "*.txt").Any(Function(F) Not Known.Contains(F)), 15000)
        ' New texts are sorted by file name so that several texts come back in a fixed order.
        Return Directory.GetFiles(Speech, "*.txt").Where(Function(F) Not Known.Contains(F)).OrderBy(Function(F) F).Select(Function(F) File.ReadAllText(F)).ToList()
    End Function

    <Fact>
    Public Sub SpeakLoudReadsThePageOrTheSelection()
        Dim Form As Form1 = OpenedForm(MakePdf("spoken.pdf", 2), 2)
        Try
            Run(Sub() Form.NextPageToolStripMenuItem.PerformClick())
            Dim Page = Spoken(Sub() Run(Sub() Form.SpeakToolStripMenuItem.PerformClick()))
            ' Speaking with no selection reads the whole shown page, so both the heading and the
            ' corner text are present.
            Assert.Contains("Page 2", Page.Single())
            Assert.Contains("Corner2", Page.Single())
            ' The next request waits for the speech lock to clear. A request made while the lock
            ' is "true" stops the running speech, as the next test checks.
            Assert.True(WaitFor(Function() CyleNix.regi.Text2Speaklock = "", 20000))
            ' After a Speak Loud the next one reads the page shown, not the page spoken before.
            Run(Sub() Form.PreviousPageToolStripMenuItem.PerformClick())
            Assert.Contains("Page 1", Spoken(Sub() Run(Sub() Form.SpeakToolStripMenuItem.PerformClick())).Single())
            Assert.True(WaitFor(Function() CyleNix.regi.Text2Speaklock = "", 20000))
            ' This rectangle at the top left covers the large heading but not the corner text,
            ' which MakePdf draws far down and to the right.
            SelectArea(Form, New Rectangle(2, 2, 250, 180))
            Dim Region = Spoken(Sub() Run(Sub() Form.SpeakLoudToolStripMenuItem1.PerformClick()))
            Assert.Contains("Page 1", Region.Single())
            Assert.DoesNotContain("Corner1", Region.Single())
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub ASecondSpeakRequestStopsTheFirst()
        Dim Long1 As String = PathOf("long.txt")
        ' Four hundred repeats make the reading last long enough for the later clicks to find it
        ' still running.
        File.WriteAllText(Long1, String.Join(" ", Enumerable.Repeat("a long text to be read aloud", 400)))
        Dim Form As Form1 = StartForm(Long1)
        Assert.True(WaitFor(Function() Form.Pages.Text.StartsWith("Page 1 of ")))
        Try
            Dim Speech As String = HostFolder("speech")
            Assert.Single(Spoken(Sub() Run(Sub() Form.SpeakToolStripMenuItem.PerformClick())))
            ' Once the first text is being spoken, the lock reads "true".
            Assert.True(WaitFor(Function() CyleNix.regi.Text2Speaklock = "true"))
            Dim Marks As Integer = Directory.GetFiles(Speech, "*.stopped").Length
            ' Each further click while speech runs is expected to leave one more ".stopped" file
            ' within 5 seconds.
            Run(Sub() Form.SpeakToolStripMenuItem.PerformClick())
            Assert.True(WaitFor(Function() Directory.GetFiles(Speech, "*.stopped").Length = Marks + 1, 5000))
            Run(Sub() Form.SpeakToolStripMenuItem.PerformClick())
            Assert.True(WaitFor(Function() Directory.GetFiles(Speech, "*.stopped").Length = Marks + 2, 5000))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub OpenInAdobeGetsThePageAndTheFile()
        Dim Document As String = MakePdf("reader.pdf", 3)
        Dim Form As Form1 = OpenedForm(Document, 3)
        Try
            Run(Sub() Form.NextPageToolStripMenuItem.PerformClick())
            ' After moving to page 2, the reader program is expected to receive "/s", "/n", "/A",
            ' "page=2" and the quoted file path, in that order.
            Assert.Equal("""/s"" ""/n"" ""/A"" ""page=2"" """ & Document & """", Recorded("AcroRd32", Sub() Run(Sub() Form.OpenInAdobeToolStripMenuItem.PerformClick())))
            ' A right mouse-up on the page view opens the page menu. Its copy of the command
            ' passes the same page.
            Run(Sub() Raise(Form.PdfControl1, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 20, 20, 0)))
            Assert.True(WaitFor(Function() Form.PageMenu.Visible))
            Assert.Contains("""page=2""", Recorded("AcroRd32", Sub() Run(Sub() Form.OpenInAdobeToolStripMenuItem1.PerformClick())))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub InfoMenuAndWebLinkBookmarksOpenTheBrowser()
        Dim Form As Form1 = StartForm()
        Try
            ' Each information item hands the browser a single quoted address, and no document
            ' needs to be open for this.
            Assert.Equal("""http://www.pdfvendor.example/pdf-applications/pdf-signator/""", Recorded("IExplore", Sub() Run(Sub() Form.SelravioSignatorToolStripMenuItem.PerformClick())))
            Assert.Equal("""http://www.vendor.example/shop-en""", Recorded("IExplore", Sub() Run(Sub() Form.BuySelravioPDFSuiteToolStripMenuItem.PerformClick())))
        Finally
            CloseForm(Form)
        End Try
        Dim Linked As String = PathOf("linked.pdf")
        ' Builds a one-page file with one outline item, which AddWebLink then extends with a web
        ' item.
        Using Doc As New PdfDocument()
            Doc.AddPage()
            Doc.Outlines.Add("Start", Doc.Pages(0))
            Doc.Save(Linked)
        End Using
        AddWebLink(Linked)
        Form = OpenedForm(Linked, 1)
        Try
            ' Clicking the item toggles it, so it is clicked only when unchecked. Otherwise a
            ' click would hide the bookmarks.
            If Not Run(Function() Form.ShowBookmarksToolStripMenuItem1.Checked) Then Run(Sub() Form.ShowBookmarksToolStripMenuItem1.PerformClick())
            Dim Tree As SelravioPDFClass.PDFBookMarks = Run(Function() Form.Panel1.Controls.OfType(Of SelravioPDFClass.PDFBookMarks)().FirstOrDefault())
            Assert.NotNull(Tree)
            ' The second node is the web item. Selecting it is expected to send its address to the
            ' browser.
            Assert.Equal("""http://docs.example/manual""", Recorded("IExplore", Sub() Run(Sub() Tree.SelectedNode = Tree.Nodes(1))))
        Finally
            CloseForm(Form)
        End Try
    End Sub

    ''' <summary>Hangs an outline item that links to a web page behind the file's first one.</summary>
    Private Shared Sub AddWebLink(ByVal File As String)
        ' Modify mode lets PDFsharp save the edited outline back over the same file.
        Using Doc As PdfDocument = PdfReader.Open(File, PdfDocumentOpenMode.Modify)
            Dim Outlines As PdfDictionary = Doc.Internals.Catalog.Elements.GetDictionary("/Outlines")
            Dim First As PdfDictionary = Outlines.Elements.GetDictionary("/First")
            Dim Web As New PdfDictionary(Doc)
            ' Registering the dictionary as an object in the document gives it an object number
            ' that the /Next and /Last references can point to.
            Doc.Internals.AddObject(Web)
            Web.Elements.SetString("/Title", "Web site")
            Web.Elements.SetReference("/Parent", Outlines)
            Web.Elements.SetReference("/Prev", First)
            Dim Action As New PdfDictionary(Doc)
            Action.Elements.SetName("/S", "/URI")
            Action.Elements.SetString("/URI", "http://docs.example/manual")
            ' The URI action is stored inside the item under /A, so it needs no object number of
            ' its own.
            Web.Elements("/A") = Action
            First.Elements.SetReference("/Next", Web)
            Outlines.Elements.SetReference("/Last", Web)
            ' The first item and the new web item are linked both ways, and the outline now counts
            ' two items, so a reader walking /First to /Next finds the web item.
            Outlines.Elements.SetInteger("/Count", 2)
            Doc.Save(File)
        End Using
    End Sub
End Class
