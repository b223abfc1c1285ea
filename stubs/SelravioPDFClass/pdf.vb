' Stand-in for the SelravioPDFClass PDF library (outside code that is not to be had): the document
' object. PDF work is handed on to PDFsharp (edits, images, text, saving), PdfPig (text with
' positions, the outline) and Debian's pdftoppm (page images).
Imports System.Drawing.Imaging
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports PigDocument = UglyToad.PdfPig.PdfDocument

Namespace SelravioPDFClass

    ''' <summary>A document: a PDF, images (one page each) or rich or plain text, held as PDF bytes.</summary>
    Public Class pdf
        Private Data() As Byte = New Byte() {}
        Private DataKey As String = ""
        Private PageCount As Integer = 0
        Private FileName As String = ""
        Private Password As String = ""
        Private OriginalBytes() As Byte = New Byte() {}
        Friend Encrypted As Boolean = False
        ''' <summary>When True, a password that does not open the document is asked for in an input box.</summary>
        Friend AskPassword As Boolean = False

        Public PDFPass As String = ""
        Public MemVariant() As Byte = New Byte() {}

        Private Shared ReadOnly ImageTypes As String() = {"bmp", "jpg", "jpeg", "gif", "png", "tif", "tiff", "fax", "wmf", "emf"}

        Public Sub New(ByVal File As String)
            Fonts.Register()
            If File <> "" Then PDFFile = File
        End Sub

        ''' <summary>The file the document came from; setting it loads that file ("mem": MemVariant).</summary>
        Public Property PDFFile() As String
            Get
                Return FileName
            End Get
            Set(ByVal value As String)
                FileName = value
                If value = "" Then Exit Property
                If value = "mem" Then
                    LoadBytes(MemVariant)
                    Exit Property
                End If
                Dim Ext As String = LCase(System.IO.Path.GetExtension(value)).TrimStart("."c)
                Try
                    If Array.IndexOf(ImageTypes, Ext) >= 0 Then
                        LoadBytes(ImagesToPdf(value))
                    ElseIf Ext = "rtf" Or Ext = "txt" Then
                        LoadBytes(RTF2PDF.PDF(System.IO.File.ReadAllText(value, System.Text.Encoding.Default), 595, 842))
                    Else
                        LoadBytes(System.IO.File.ReadAllBytes(value))
                    End If
                Catch ex As Exception
                    LoadBytes(New Byte() {})
                End Try
            End Set
        End Property

        ''' <summary>The bytes of the working document with its edits; setting it loads from bytes.</summary>
        Public Property PDFVariant() As Byte()
            Get
                Return Data
            End Get
            Set(ByVal value As Byte())
                LoadBytes(value)
            End Set
        End Property

        Public ReadOnly Property Pages() As Integer
            Get
                Return PageCount
            End Get
        End Property

        ''' <summary>Non-empty for an encrypted document: a hash of the file as it came.</summary>
        Friend ReadOnly Property FingerPrint() As String
            Get
                If Not Encrypted Then Return ""
                Using Sha As New System.Security.Cryptography.SHA1Managed()
                    Return BitConverter.ToString(Sha.ComputeHash(OriginalBytes)).Replace("-", "")
                End Using
            End Get
        End Property

        Private Sub LoadBytes(ByVal Bytes As Byte())
            Encrypted = False
            SetData(New Byte() {}, 0)
            If Bytes Is Nothing OrElse Bytes.Length < 10 Then Exit Sub
            OriginalBytes = Bytes
            Dim Doc As PdfDocument = Nothing
            If IsReadable(Bytes) Then
                Try
                    Doc = PdfReader.Open(New System.IO.MemoryStream(Bytes), PdfDocumentOpenMode.Modify)
                Catch ex As Exception
                    Exit Sub
                End Try
            ElseIf Encrypted Then
                Dim Pass As String = PDFPass
                Do
                    Doc = OpenEncrypted(Bytes, Pass)
                    If Doc IsNot Nothing OrElse Not AskPassword Then Exit Do
                    Pass = InputBox("Password", "Encrypted document")
                    If Pass = "" Then Exit Do
                Loop
                If Doc Is Nothing Then Exit Sub
                PDFPass = Pass
                Password = Pass
            Else
                Exit Sub
            End If
            Try
                Using Doc
                    Dim Count As Integer = Doc.PageCount
                    If Count > 0 Then SetData(ToBytes(Doc), Count)
                End Using
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>True when PdfPig reads the bytes as a document with pages; sets Encrypted when it needs a password.</summary>
        Private Function IsReadable(ByVal Bytes As Byte()) As Boolean
            Try
                Using Pig As PigDocument = PigDocument.Open(Bytes)
                    Return Pig.NumberOfPages > 0
                End Using
            Catch ex As Exception
                Encrypted = ex.GetType().Name.Contains("Password") Or ex.Message.ToLower().Contains("password")
                Return False
            End Try
        End Function

        ''' <summary>A decrypted copy of an encrypted document, or Nothing when the password does not open it.</summary>
        Private Shared Function OpenEncrypted(ByVal Bytes As Byte(), ByVal Pass As String) As PdfDocument
            Try
                Dim Doc As PdfDocument = PdfReader.Open(New System.IO.MemoryStream(Bytes), Pass, PdfDocumentOpenMode.Modify)
                Doc.SecurityHandler.SetEncryptionToNoneAndResetPasswords()
                Return Doc
            Catch ex As Exception
            End Try
            Try
                ' The user password alone does not allow changes: copy the pages into a new document.
                Using Source As PdfDocument = PdfReader.Open(New System.IO.MemoryStream(Bytes), Pass, PdfDocumentOpenMode.Import)
                    Dim Doc As New PdfDocument()
                    For Each Page As PdfPage In Source.Pages
                        Doc.AddPage(Page)
                    Next
                    Return Doc
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Private Sub SetData(ByVal Bytes As Byte(), ByVal Count As Integer)
            Data = Bytes
            PageCount = Count
            Using Sha As New System.Security.Cryptography.SHA1Managed()
                DataKey = Convert.ToBase64String(Sha.ComputeHash(Bytes))
            End Using
        End Sub

        Private Function Open() As PdfDocument
            Return PdfReader.Open(New System.IO.MemoryStream(Data), PdfDocumentOpenMode.Modify)
        End Function

        Friend Shared Function ToBytes(ByVal Doc As PdfDocument) As Byte()
            Using Stream As New System.IO.MemoryStream()
                Doc.Save(Stream, False)
                Return Stream.ToArray()
            End Using
        End Function

        ''' <summary>The working document, encrypted again with its password when Keep is set and it came encrypted.</summary>
        Friend Function SaveBytes(ByVal KeepEncryption As Boolean) As Byte()
            If Not (KeepEncryption And Encrypted) Then Return Data
            Using Doc As PdfDocument = Open()
                Doc.SecuritySettings.UserPassword = Password
                Doc.SecuritySettings.OwnerPassword = Password
                Return ToBytes(Doc)
            End Using
        End Function

        ''' <summary>Opens the working document, lets Change edit it and keeps the result; False when anything failed.</summary>
        Friend Function Edit(ByVal Change As Func(Of PdfDocument, Boolean)) As Boolean
            Try
                Using Doc As PdfDocument = Open()
                    If Not Change(Doc) Then Return False
                    Dim Count As Integer = Doc.PageCount
                    SetData(ToBytes(Doc), Count)
                    Return True
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>A PDF with one page per image, and per frame for tif and fax files, at the image's own size.</summary>
        Friend Shared Function ImagesToPdf(ByVal File As String) As Byte()
            Using Doc As New PdfDocument(), Picture As New Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(File)))
                Dim Frames As Integer = 1
                Try
                    Frames = Picture.GetFrameCount(FrameDimension.Page)
                Catch ex As Exception
                End Try
                For f As Integer = 0 To Frames - 1
                    If Frames > 1 Then Picture.SelectActiveFrame(FrameDimension.Page, f)
                    Using Image As XImage = ToXImage(Picture)
                        Dim Page As PdfPage = Doc.AddPage()
                        Page.Width = XUnit.FromPoint(Image.PointWidth)
                        Page.Height = XUnit.FromPoint(Image.PointHeight)
                        Using G As XGraphics = XGraphics.FromPdfPage(Page)
                            G.DrawImage(Image, 0, 0, Image.PointWidth, Image.PointHeight)
                        End Using
                    End Using
                Next
                Return ToBytes(Doc)
            End Using
        End Function

        Friend Shared Function ToXImage(ByVal Picture As Image) As XImage
            Dim Png As New System.IO.MemoryStream()
            Using Copy As New Bitmap(Picture)
                If Picture.HorizontalResolution > 1 And Picture.VerticalResolution > 1 Then Copy.SetResolution(Picture.HorizontalResolution, Picture.VerticalResolution)
                Copy.Save(Png, ImageFormat.Png)
            End Using
            Png.Position = 0
            Return XImage.FromStream(Png)
        End Function

        ''' <summary>Width and height in points of a page (1-based) as it is shown, rotation included.</summary>
        Friend Function PageSize(ByVal Page As Integer) As SizeF
            Using Pig As PigDocument = PigDocument.Open(Data)
                Dim P As UglyToad.PdfPig.Content.Page = Pig.GetPage(Page)
                Return New SizeF(CSng(P.Width), CSng(P.Height))
            End Using
        End Function

        ''' <summary>The page (1-based) rendered as a Bitmap of the given width in pixels.</summary>
        Public Function PDFImage(ByVal Width As Integer, ByVal Page As Integer) As Bitmap
            If Width < 1 Or Page < 1 Or Page > Pages Then Return Nothing
            Return Render(Page, "-scale-to-x " & Width & " -scale-to-y -1", "w" & Width)
        End Function

        ''' <summary>The page rendered at a resolution in dots per inch.</summary>
        Friend Function PageImageAtDpi(ByVal Page As Integer, ByVal Dpi As Integer) As Bitmap
            If Page < 1 Or Page > Pages Then Return Nothing
            Return Render(Page, "-r " & Dpi, "r" & Dpi)
        End Function

        Private Function Render(ByVal Page As Integer, ByVal Scale As String, ByVal ScaleKey As String) As Bitmap
            Dim Key As String = DataKey & "|" & Page & "|" & ScaleKey
            Dim Cached As Bitmap = CreateCOMObject.ComLoader.Cached(Key)
            If Cached IsNot Nothing Then Return Cached
            Dim Folder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "selravio-" & Guid.NewGuid().ToString("N"))
            System.IO.Directory.CreateDirectory(Folder)
            Try
                System.IO.File.WriteAllBytes(System.IO.Path.Combine(Folder, "doc.pdf"), Data)
                Dim Start As New ProcessStartInfo("pdftoppm", "-f " & Page & " -l " & Page & " " & Scale & " -png -singlefile """ & System.IO.Path.Combine(Folder, "doc.pdf") & """ """ & System.IO.Path.Combine(Folder, "page") & """")
                Start.UseShellExecute = False
                Start.CreateNoWindow = True
                Using Run As Process = Process.Start(Start)
                    Run.WaitForExit()
                End Using
                Dim Png As String = System.IO.Path.Combine(Folder, "page.png")
                If Not System.IO.File.Exists(Png) Then Return Nothing
                Using Loaded As New Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(Png)))
                    CreateCOMObject.ComLoader.Store(Key, Loaded)
                    Return New Bitmap(Loaded)
                End Using
            Finally
                System.IO.Directory.Delete(Folder, True)
            End Try
        End Function

        ''' <summary>The page's text; with a rectangle (page points, top left origin) only the words inside it.</summary>
        Friend Function Text(ByVal Page As Integer, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer) As String
            If Page < 1 Or Page > Pages Then Return ""
            Using Pig As PigDocument = PigDocument.Open(Data)
                Dim P As UglyToad.PdfPig.Content.Page = Pig.GetPage(Page)
                Dim Whole As Boolean = Left = 0 And Top = 0 And Width = 0 And Height = 0
                Dim Lines As New List(Of String)
                Dim Line As String = Nothing
                Dim Baseline As Double = Double.NaN
                For Each Word As UglyToad.PdfPig.Content.Word In P.GetWords()
                    Dim Box As UglyToad.PdfPig.Core.PdfRectangle = Word.BoundingBox
                    Dim X As Double = Box.Centroid.X, Y As Double = P.Height - Box.Centroid.Y
                    If Not Whole AndAlso Not (X >= Left And X <= Left + Width And Y >= Top And Y <= Top + Height) Then Continue For
                    If Line IsNot Nothing AndAlso Math.Abs(Box.Bottom - Baseline) > Box.Height / 2 Then
                        Lines.Add(Line)
                        Line = Nothing
                    End If
                    Line = If(Line Is Nothing, Word.Text, Line & " " & Word.Text)
                    Baseline = Box.Bottom
                Next
                If Line IsNot Nothing Then Lines.Add(Line)
                Return String.Join(vbCrLf, Lines)
            End Using
        End Function

        ''' <summary>The outline as PdfPig reads it; Nothing when the document has none.</summary>
        Friend Function Outline() As IReadOnlyList(Of UglyToad.PdfPig.Outline.BookmarkNode)
            If Data.Length = 0 Then Return Nothing
            Using Pig As PigDocument = PigDocument.Open(Data)
                Dim Marks As UglyToad.PdfPig.Outline.Bookmarks = Nothing
                If Pig.TryGetBookmarks(Marks) Then Return Marks.Roots
            End Using
            Return Nothing
        End Function

        Public Sub CloseDocument()
            SetData(New Byte() {}, 0)
            FileName = ""
        End Sub
    End Class
End Namespace
