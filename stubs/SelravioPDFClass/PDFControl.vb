' Stand-in for the SelravioPDFClass PDF library (outside code that is not to be had): the page view
' user control. It holds a pdf object (the working document), shows one page, draws a selection
' rectangle, and does the page edits, copies, saves and printing that the form asks for.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports PdfSharp.Drawing
Imports PdfSharp.Drawing.Layout
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Namespace SelravioPDFClass

    Public Class PDFControl
        Inherits UserControl

        Public Event PageRendered(ByVal CurrentPDFPage As Integer, ByVal AllPages As Integer)
        Public Event PageOF(ByVal CurrentPDFPage As Integer, ByVal AllPages As Integer)
        Public Event GotNewFileName(ByVal TheNewFileName As String)
        Public Event Selravio_HighestLicenseCount(ByVal theLicenseCount As Integer)
        Public Event DocumentIsEncrypted()
        Public Event DocumentIsNotEncrypted()
        Public Event Open_Pass(ByVal thePass As String)
        Public Event MouseInBox(ByVal Posi As Point, ByVal Box As RectangleF)
        Public Event PDF_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Public Event PDF_DoubeClickOnEmptyDoc(ByVal sender As Object, ByVal e As MouseEventArgs)
        Public Event MouseIn()
        Public Event FileDropped(ByVal File As String, ByRef MySelf As Object)
        Public Event PageChanged()

        Private Doc As New pdf("")
        Private CurrentPage As Integer = 0
        Private PageBitmap As Bitmap
        Private DragStart As Point
        Private Dragging As Boolean = False
        Private Selection As Rectangle = Rectangle.Empty
        Private TextBox As RichTextBox
        Private TextBoxPage As Integer
        Private TextBoxArea As RectangleF

        ''' <summary>Where the page's context menu was opened (control pixels).</summary>
        Public PageMenuPos As Point
        ''' <summary>When set, EmbedFile places the attachment at PageMenuPos.</summary>
        Public UseMenuPosition As Boolean = False

        Public Sub New()
            DoubleBuffered = True
            AutoScroll = True
            AllowDrop = True
            Doc.AskPassword = True
        End Sub

#Region "Document"
        <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
        Public Property PDFFile() As String
            Get
                Return Doc.PDFFile
            End Get
            Set(ByVal value As String)
                If value = "" Then
                    Doc.PDFFile = ""
                Else
                    LoadFile(value)
                End If
            End Set
        End Property

        Public ReadOnly Property CurrentFile() As String
            Get
                Return Doc.PDFFile
            End Get
        End Property

        <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
        Public Property PDFVariant() As Byte()
            Get
                Return Doc.PDFVariant
            End Get
            Set(ByVal value As Byte())
                Doc.PDFVariant = value
                CurrentPage = Math.Min(CurrentPage, Doc.Pages)
            End Set
        End Property

        <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
        Public Property MemVariant() As Byte()
            Get
                Return Doc.MemVariant
            End Get
            Set(ByVal value As Byte())
                Doc.MemVariant = If(value, New Byte() {})
            End Set
        End Property

        <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
        Public Property PDFPass() As String
            Get
                Return Doc.PDFPass
            End Get
            Set(ByVal value As String)
                Doc.PDFPass = value
            End Set
        End Property

        Public ReadOnly Property Pages() As Integer
            Get
                Return Doc.Pages
            End Get
        End Property

        Public ReadOnly Property WorkingObject() As pdf
            Get
                Return Doc
            End Get
        End Property

        Public ReadOnly Property BookMarkCount() As Integer
            Get
                Try
                    Return CountNodes(Doc.Outline())
                Catch ex As Exception
                    Return 0
                End Try
            End Get
        End Property

        Private Shared Function CountNodes(ByVal Nodes As IReadOnlyList(Of UglyToad.PdfPig.Outline.BookmarkNode)) As Integer
            If Nodes Is Nothing Then Return 0
            Return Nodes.Sum(Function(Node) 1 + CountNodes(Node.Children))
        End Function

        Public ReadOnly Property DocumentFingerPrint() As String
            Get
                Return Doc.FingerPrint
            End Get
        End Property

        ''' <summary>Loads a file into the working document and tells whether it came encrypted.</summary>
        Private Sub LoadFile(ByVal File As String)
            Doc.PDFFile = File
            CurrentPage = If(Doc.Pages > 0, 1, 0)
            If Doc.Encrypted And Doc.Pages > 0 Then
                RaiseEvent Open_Pass(Doc.PDFPass)
                RaiseEvent DocumentIsEncrypted()
            Else
                RaiseEvent DocumentIsNotEncrypted()
            End If
        End Sub

        Public Sub ReloadPDFObject()
            Dim Fresh As New pdf("")
            Fresh.AskPassword = True
            Fresh.PDFPass = Doc.PDFPass
            Fresh.MemVariant = Doc.MemVariant
            Doc = Fresh
            CurrentPage = 0
        End Sub

        ''' <summary>A pdf object of its own for another thread: the working document, or the named file.</summary>
        Public Function GetCurrentPDFObject(ByVal File As String) As pdf
            Dim Copy As New pdf("")
            Copy.PDFPass = Doc.PDFPass
            If File = "" Or File = Doc.PDFFile Then
                Copy.PDFVariant = Doc.PDFVariant
            Else
                Copy.PDFFile = File
            End If
            Return Copy
        End Function
#End Region

#Region "Licence"
        ''' <summary>The licence check stays in force: no key licenses anything.</summary>
        Public ReadOnly Property SelravioHighestLicenseCount() As Integer
            Get
                Return 0
            End Get
        End Property

        Public WriteOnly Property save_key() As String
            Set(ByVal value As String)
                RaiseEvent Selravio_HighestLicenseCount(SelravioHighestLicenseCount)
            End Set
        End Property
#End Region

#Region "Showing"
        ''' <summary>Shows a page (1-based), loading File first when it names another document.</summary>
        Public Sub DrawPDF(ByVal Page As Integer, ByVal File As String)
            If File <> "" AndAlso File <> Doc.PDFFile Then LoadFile(File)
            If Doc.Pages = 0 Then Exit Sub
            CurrentPage = Math.Min(Math.Max(Page, 1), Doc.Pages)
            Redraw()
            RaiseEvent PageOF(CurrentPage, Doc.Pages)
        End Sub

        ''' <summary>Renders the shown page again at the control's width.</summary>
        Public Sub Redraw()
            CurrentPage = Math.Min(CurrentPage, Doc.Pages)
            If CurrentPage < 1 Then
                PageBitmap = Nothing
                AutoScrollMinSize = Size.Empty
                Invalidate()
                Exit Sub
            End If
            Dim Width As Integer = Math.Max(ClientSize.Width - SystemInformation.VerticalScrollBarWidth, 50)
            PageBitmap = Doc.PDFImage(Width, CurrentPage)
            If PageBitmap IsNot Nothing Then AutoScrollMinSize = PageBitmap.Size
            Invalidate()
            RaiseEvent PageRendered(CurrentPage, Doc.Pages)
        End Sub

        Public Function PDFImage(ByVal Width As Integer, ByVal Page As Integer) As Bitmap
            Return Doc.PDFImage(Width, Page)
        End Function

        Public Sub ClearCaches()
            CreateCOMObject.ComLoader.clearMapHCR()
        End Sub

        Public Sub ClearSelectionBox()
            Selection = Rectangle.Empty
            Invalidate()
        End Sub

        Public Sub resetVscrollbar()
            AutoScrollPosition = Point.Empty
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If PageBitmap IsNot Nothing Then e.Graphics.DrawImage(PageBitmap, AutoScrollPosition.X, AutoScrollPosition.Y, PageBitmap.Width, PageBitmap.Height)
            If Not Selection.IsEmpty Then
                Using Frame As New Pen(Color.Blue) With {.DashStyle = Drawing2D.DashStyle.Dash}
                    e.Graphics.DrawRectangle(Frame, Selection)
                End Using
            End If
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If PageBitmap IsNot Nothing AndAlso Math.Abs(PageBitmap.Width - (ClientSize.Width - SystemInformation.VerticalScrollBarWidth)) > 20 Then Redraw()
        End Sub

        ''' <summary>Points of the shown page per pixel of its image.</summary>
        Private Function PointsPerPixel() As Double
            If PageBitmap Is Nothing Then Return 1
            Return Doc.PageSize(CurrentPage).Width / PageBitmap.Width
        End Function

        ''' <summary>A rectangle of the control in page points (top left origin), and back.</summary>
        Private Function ToPage(ByVal Area As Rectangle) As RectangleF
            Dim Scale As Double = PointsPerPixel()
            Return New RectangleF(CSng((Area.X - AutoScrollPosition.X) * Scale), CSng((Area.Y - AutoScrollPosition.Y) * Scale), CSng(Area.Width * Scale), CSng(Area.Height * Scale))
        End Function

        Private Function ToControl(ByVal Area As RectangleF) As Rectangle
            Dim Scale As Double = PointsPerPixel()
            Return New Rectangle(CInt(Area.X / Scale) + AutoScrollPosition.X, CInt(Area.Y / Scale) + AutoScrollPosition.Y, CInt(Area.Width / Scale), CInt(Area.Height / Scale))
        End Function
#End Region

#Region "Mouse and drop"
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            CommitTextBox()
            If e.Button = MouseButtons.Left And PageBitmap IsNot Nothing Then
                Dragging = True
                DragStart = e.Location
                Selection = Rectangle.Empty
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Dragging Then
                Selection = Rectangle.FromLTRB(Math.Min(DragStart.X, e.X), Math.Min(DragStart.Y, e.Y), Math.Max(DragStart.X, e.X), Math.Max(DragStart.Y, e.Y))
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Dragging Then
                Dragging = False
                If Selection.Width > 3 And Selection.Height > 3 Then
                    RaiseEvent MouseInBox(e.Location, ToPage(Selection))
                Else
                    Selection = Rectangle.Empty
                End If
            End If
            RaiseEvent PDF_MouseUp(Me, e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If Doc.PDFFile = "" Then RaiseEvent PDF_DoubeClickOnEmptyDoc(Me, e)
        End Sub

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e)
            RaiseEvent MouseIn()
        End Sub

        Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
            MyBase.OnDragEnter(e)
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
        End Sub

        Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
            MyBase.OnDragDrop(e)
            Dim Files As String() = TryCast(e.Data.GetData(DataFormats.FileDrop), String())
            If Files IsNot Nothing AndAlso Files.Length > 0 Then RaiseEvent FileDropped(Files(0), Me)
        End Sub
#End Region

#Region "Page edits"
        Private Function ValidPage(ByVal Page As Integer) As Boolean
            Return Page >= 1 And Page <= Doc.Pages
        End Function

        Public Function DeletePage(ByVal Page As Integer) As Boolean
            If Not ValidPage(Page) Then Return False
            Return Doc.Edit(Function(D)
                                D.Pages.RemoveAt(Page - 1)
                                Return D.PageCount > 0
                            End Function)
        End Function

        ''' <summary>Moves page Page to NewPosition; the view follows the page when it was shown.</summary>
        Public Function MovePageTo(ByVal NewPosition As Integer, ByVal Page As Integer) As Boolean
            If Not ValidPage(Page) Or Not ValidPage(NewPosition) Or Page = NewPosition Then Return False
            If Not Doc.Edit(Function(D)
                                D.Pages.MovePage(Page - 1, NewPosition - 1)
                                Return True
                            End Function) Then Return False
            If CurrentPage = Page Then CurrentPage = NewPosition
            Return True
        End Function

        ''' <summary>Puts the pages of a PDF, or one page per image, after page AfterPage (0: before the first).</summary>
        Public Function InsertDocument(ByVal File As String, ByVal AfterPage As Integer) As Boolean
            If AfterPage < 0 Or AfterPage > Doc.Pages Or Not System.IO.File.Exists(File) Then Return False
            Try
                Dim Ext As String = LCase(System.IO.Path.GetExtension(File))
                Dim Bytes As Byte() = If(Ext = ".pdf", System.IO.File.ReadAllBytes(File), pdf.ImagesToPdf(File))
                Using Source As PdfDocument = PdfReader.Open(New System.IO.MemoryStream(Bytes), PdfDocumentOpenMode.Import)
                    If Not Doc.Edit(Function(D)
                                        D.Pages.InsertRange(AfterPage, Source)
                                        Return True
                                    End Function) Then Return False
                End Using
                CurrentPage = AfterPage + 1
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>A blank page of the first page's size that becomes page Position.</summary>
        Public Function InsertPage(ByVal Position As Integer) As Boolean
            If Position < 1 Or Position > Doc.Pages + 1 Then Return False
            Return Doc.Edit(Function(D)
                                Dim Blank As PdfPage = D.Pages.Insert(Position - 1)
                                Blank.Width = D.Pages(If(Position = 1, 1, 0)).Width
                                Blank.Height = D.Pages(If(Position = 1, 1, 0)).Height
                                Return True
                            End Function)
        End Function

        ''' <summary>Turns a page by 90 degrees, clockwise when Right is set.</summary>
        Public Function Rotate(ByVal Right As Boolean, ByVal Page As Integer) As Boolean
            If Not ValidPage(Page) Then Return False
            Return Doc.Edit(Function(D)
                                D.Pages(Page - 1).Rotate = (D.Pages(Page - 1).Rotate + If(Right, 90, 270)) Mod 360
                                Return True
                            End Function)
        End Function

        ''' <summary>A file attachment annotation on the page (below 1: the page shown), at PageMenuPos when UseMenuPosition is set, else top left.</summary>
        Public Function EmbedFile(ByVal File As String, ByVal Page As Integer) As Boolean
            If Page < 1 Then Page = CurrentPage
            If Not ValidPage(Page) Then Return False
            Dim Content As Byte()
            Try
                Content = System.IO.File.ReadAllBytes(File)
            Catch ex As Exception
                Return False
            End Try
            Dim Place As New PointF(0, 0)
            If UseMenuPosition And Page = CurrentPage Then Place = ToPage(New Rectangle(PageMenuPos, Size.Empty)).Location
            Return Doc.Edit(Function(D)
                                Dim Target As PdfPage = D.Pages(Page - 1)
                                Dim Embedded As New PdfDictionary(D)
                                Embedded.Elements.SetName("/Type", "/EmbeddedFile")
                                Embedded.CreateStream(Content)
                                D.Internals.AddObject(Embedded)
                                Dim Streams As New PdfDictionary(D)
                                Streams.Elements.SetReference("/F", Embedded)
                                Dim Spec As New PdfDictionary(D)
                                Spec.Elements.SetName("/Type", "/Filespec")
                                Spec.Elements.SetString("/F", System.IO.Path.GetFileName(File))
                                Spec.Elements.SetString("/UF", System.IO.Path.GetFileName(File))
                                Spec.Elements("/EF") = Streams
                                D.Internals.AddObject(Spec)
                                Dim PageTop As Double = Target.Height.Point - Place.Y
                                Dim Annotation As New PdfDictionary(D)
                                Annotation.Elements.SetName("/Type", "/Annot")
                                Annotation.Elements.SetName("/Subtype", "/FileAttachment")
                                Annotation.Elements("/Rect") = New PdfArray(D, New PdfReal(Place.X), New PdfReal(PageTop - 24), New PdfReal(Place.X + 18), New PdfReal(PageTop))
                                Annotation.Elements.SetReference("/FS", Spec)
                                Annotation.Elements.SetString("/Contents", System.IO.Path.GetFileName(File))
                                Annotation.Elements.SetName("/Name", "/PushPin")
                                D.Internals.AddObject(Annotation)
                                Dim Annots As PdfArray = Target.Elements.GetArray("/Annots")
                                If Annots Is Nothing Then
                                    Annots = New PdfArray(D)
                                    Target.Elements("/Annots") = Annots
                                End If
                                Annots.Elements.Add(Annotation.Reference)
                                Return True
                            End Function)
        End Function

        ''' <summary>
        ''' Draws an image into a rectangle of the page (points, top left origin): at its own size from
        ''' the rectangle's top left, or, Scaled, fitted into the rectangle with its proportions kept.
        ''' </summary>
        Public Function Addimage(ByVal File As String, ByVal Page As Integer, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Scaled As Boolean) As Boolean
            If Not ValidPage(Page) Then Return False
            Try
                Using Picture As New Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(File))), Image As XImage = pdf.ToXImage(Picture)
                    Dim W As Double = Image.PointWidth, H As Double = Image.PointHeight
                    If Scaled And Width > 0 And Height > 0 Then
                        Dim Factor As Double = Math.Min(Width / W, Height / H)
                        W *= Factor
                        H *= Factor
                    End If
                    Return Doc.Edit(Function(D)
                                        Using G As XGraphics = XGraphics.FromPdfPage(D.Pages(Page - 1), XGraphicsPdfPageOptions.Append)
                                            G.DrawImage(Image, Left, Top, W, H)
                                        End Using
                                        Return True
                                    End Function)
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Lays a RichTextBox over the shown page at Location and Size (page points); when the user
        ''' leaves it, its text is written into the page there and PageChanged is raised.
        ''' </summary>
        Public Sub AddRichTextBox(ByVal Page As Integer, ByVal Size As Size, ByVal Location As Point, ByRef RT As RichTextBox)
            CommitTextBox()
            If Not ValidPage(Page) Then Exit Sub
            If Page <> CurrentPage Then DrawPDF(Page, "")
            TextBoxPage = Page
            TextBoxArea = New RectangleF(Location, Size)
            TextBox = New RichTextBox()
            TextBox.Bounds = ToControl(TextBoxArea)
            Controls.Add(TextBox)
            AddHandler TextBox.Leave, Sub() CommitTextBox()
            TextBox.Focus()
            RT = TextBox
        End Sub

        Private Sub CommitTextBox()
            If TextBox Is Nothing Then Exit Sub
            Dim Box As RichTextBox = TextBox
            TextBox = Nothing
            Dim Written As String = Box.Text
            Controls.Remove(Box)
            Box.Dispose()
            If Trim(Written) = "" Then Exit Sub
            If Doc.Edit(Function(D) WriteText(D.Pages(TextBoxPage - 1), Written, TextBoxArea)) Then
                Redraw()
                RaiseEvent PageChanged()
            End If
        End Sub

        Private Shared Function WriteText(ByVal Page As PdfPage, ByVal Text As String, ByVal Area As RectangleF) As Boolean
            Using G As XGraphics = XGraphics.FromPdfPage(Page, XGraphicsPdfPageOptions.Append)
                Dim Formatter As New XTextFormatter(G)
                Formatter.DrawString(Text, New XFont("Arial", 11), XBrushes.Black, New XRect(Area.X, Area.Y, Area.Width, Math.Max(Area.Height, 14)), XStringFormats.TopLeft)
            End Using
            Return True
        End Function

        ''' <summary>Signing needs the signing libraries, which are not installed.</summary>
        Public Function SignDocument(ByVal Document2Sign As String, ByVal TargetDocument As String, ByVal Page As Integer, ByVal SignInvisible As Boolean, ByVal SLeft As Integer, ByVal SigTop As Integer, ByVal SWidth As Integer, ByVal SHeight As Integer) As Boolean
            Return False
        End Function
#End Region

#Region "Saving, copying, text"
        ''' <summary>Writes the working document; a normal save keeps its encryption, the other writes it decrypted.</summary>
        Public Function SaveTo(ByVal File As String, ByVal Overwrite As Boolean, ByVal NormalSave As Boolean) As Boolean
            If Doc.Pages = 0 Or (System.IO.File.Exists(File) And Not Overwrite) Then Return False
            Try
                System.IO.File.WriteAllBytes(File, Doc.SaveBytes(NormalSave))
            Catch ex As Exception
                Return False
            End Try
            RaiseEvent GotNewFileName(File)
            Return True
        End Function

        ''' <summary>Writes one page as a PDF of its own.</summary>
        Public Function ExtractCurrentPage(ByVal File As String, ByVal Page As Integer) As Boolean
            If Not ValidPage(Page) Then Return False
            Try
                Using Source As PdfDocument = PdfReader.Open(New System.IO.MemoryStream(Doc.PDFVariant), PdfDocumentOpenMode.Import), OnePage As New PdfDocument()
                    OnePage.AddPage(Source.Pages(Page - 1))
                    OnePage.Save(File)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Writes one page as an image; the format follows the file's extension.</summary>
        Public Function SaveCurrentPageAsImage(ByVal File As String, ByVal Page As Integer, ByVal Dpi As Integer) As Boolean
            Using Picture As Bitmap = Doc.PageImageAtDpi(Page, Dpi)
                If Picture Is Nothing Then Return False
                Dim Format As ImageFormat = ImageFormat.Png
                Select Case LCase(System.IO.Path.GetExtension(File))
                    Case ".jpg", ".jpeg" : Format = ImageFormat.Jpeg
                    Case ".bmp" : Format = ImageFormat.Bmp
                    Case ".gif" : Format = ImageFormat.Gif
                    Case ".tif", ".tiff", ".fax" : Format = ImageFormat.Tiff
                End Select
                Picture.Save(File, Format)
                Return True
            End Using
        End Function

        ''' <summary>Puts a page's image on the clipboard.</summary>
        Public Sub CopyImage2Clipboard(ByVal Page As Integer, ByVal Dpi As Integer)
            Dim Picture As Bitmap = Doc.PageImageAtDpi(Page, Dpi)
            If Picture IsNot Nothing Then Clipboard.SetImage(Picture)
        End Sub

        Public Sub CopyPageAsText2Clipboard(ByVal Page As Integer)
            CopyRegionAsText2Clipboard(Page, 0, 0, 0, 0)
        End Sub

        Public Sub CopyRegionAsText2Clipboard(ByVal Page As Integer, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer)
            Dim Found As String = PageText(Page, Left, Top, Width, Height)
            If Found <> "" Then Clipboard.SetText(Found)
        End Sub

        ''' <summary>The page's text; all zero: the whole page, else only the words inside the rectangle (page points).</summary>
        Public Function PageText(ByVal Page As Integer, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer) As String
            Try
                Return Doc.Text(Page, Left, Top, Width, Height)
            Catch ex As Exception
                Return ""
            End Try
        End Function
#End Region

#Region "Printing"
        ''' <summary>
        ''' Prints the document at Path through TheDoc, as its PrinterSettings say: all pages, a From-To
        ''' range, or the current page (its number is the DocumentName). It runs on a worker thread and
        ''' works from a pdf object of its own.
        ''' </summary>
        Public Function PrintPDFDocument(ByVal TheDoc As PrintDocument, ByVal Path As String) As Boolean
            Dim Printed As New pdf("")
            Printed.PDFPass = Doc.PDFPass
            Printed.PDFFile = Path
            If Printed.Pages = 0 Then Return False
            Dim First As Integer = 1, Last As Integer = Printed.Pages
            Select Case TheDoc.PrinterSettings.PrintRange
                Case PrintRange.SomePages
                    First = Math.Max(TheDoc.PrinterSettings.FromPage, 1)
                    Last = Math.Min(TheDoc.PrinterSettings.ToPage, Printed.Pages)
                Case PrintRange.CurrentPage
                    First = CInt(Val(TheDoc.DocumentName))
                    Last = First
            End Select
            If First < 1 Or First > Last Then Return False
            Dim Page As Integer = First
            AddHandler TheDoc.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                             Using Picture As Bitmap = Printed.PDFImage(1275, Page)
                                                 Dim Area As Rectangle = e.MarginBounds
                                                 Dim Factor As Double = Math.Min(Area.Width / Picture.Width, Area.Height / Picture.Height)
                                                 e.Graphics.DrawImage(Picture, Area.X, Area.Y, CInt(Picture.Width * Factor), CInt(Picture.Height * Factor))
                                             End Using
                                             Page += 1
                                             e.HasMorePages = Page <= Last
                                         End Sub
            TheDoc.Print()
            Return True
        End Function
#End Region
    End Class
End Namespace
