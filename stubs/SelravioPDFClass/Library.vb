' Stand-in for the SelravioPDFClass PDF library (outside code that is not to be had): its helpers
' for Save as Application (sTripleDes, Serializer), text to PDF (RTF2PDF), its cache
' (CreateCOMObject.ComLoader) and the fonts PDFsharp draws text with.
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace SelravioPDFClass

    ''' <summary>Encrypts the payload that Save as Application appends to the program.</summary>
    Public Class sTripleDes
        Private Shared ReadOnly Key As Byte() = Text.Encoding.ASCII.GetBytes("SelravioPDFClass payload")
        Private Shared ReadOnly IV As Byte() = Text.Encoding.ASCII.GetBytes("payload!")

        Public Shared Function EnCrypt(ByVal Bytes As Byte()) As Byte()
            Using Des As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
                Return Des.CreateEncryptor(Key, IV).TransformFinalBlock(Bytes, 0, Bytes.Length)
            End Using
        End Function

        Public Shared Function Decrypt(ByVal Bytes As Byte()) As Byte()
            Using Des As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
                Return Des.CreateDecryptor(Key, IV).TransformFinalBlock(Bytes, 0, Bytes.Length)
            End Using
        End Function
    End Class

    ''' <summary>Packs a document with its count (1) into bytes and back.</summary>
    Public Class Serializer
        Public Shared Function Serializer(ByVal Document As Byte()) As Byte()
            Using Stream As New System.IO.MemoryStream(), Writer As New System.IO.BinaryWriter(Stream)
                Writer.Write(1)
                Writer.Write(Document.Length)
                Writer.Write(Document)
                Return Stream.ToArray()
            End Using
        End Function

        Public Shared Function DeSerialize(ByVal Bytes As Byte(), ByRef Count As Integer, ByRef Document As Byte()) As Boolean
            Try
                Using Reader As New System.IO.BinaryReader(New System.IO.MemoryStream(Bytes))
                    Count = Reader.ReadInt32()
                    Document = Reader.ReadBytes(Reader.ReadInt32())
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    ''' <summary>Lays rich or plain text out on pages of the given size (points).</summary>
    Public Class RTF2PDF
        Public Shared Function PDF(ByVal RTF As String, ByVal Width As Integer, ByVal Height As Integer) As Byte()
            Const Margin As Double = 50
            Dim Plain As String = RTF
            If RTF.TrimStart().StartsWith("{\rtf") Then
                Using Box As New RichTextBox()
                    Box.Rtf = RTF
                    Plain = Box.Text
                End Using
            End If
            ' No text gives no bytes, which the form does not save.
            If Plain.Trim() = "" Then Return New Byte() {}
            Fonts.Register()
            Using Doc As New PdfDocument()
                Dim Font As New XFont("Arial", 11)
                Dim Page As PdfPage = Nothing
                Dim G As XGraphics = Nothing
                Dim Y As Double = 0
                For Each Paragraph As String In Plain.Replace(vbCrLf, vbLf).Split(ChrW(10))
                    For Each Line As String In Wrap(Paragraph, Font, Width - 2 * Margin)
                        If G Is Nothing OrElse Y + Font.Height > Height - Margin Then
                            If G IsNot Nothing Then G.Dispose()
                            Page = Doc.AddPage()
                            Page.Width = XUnit.FromPoint(Width)
                            Page.Height = XUnit.FromPoint(Height)
                            G = XGraphics.FromPdfPage(Page)
                            Y = Margin
                        End If
                        G.DrawString(Line, Font, XBrushes.Black, Margin, Y, XStringFormats.TopLeft)
                        Y += Font.Height
                    Next
                Next
                If G IsNot Nothing Then G.Dispose()
                Return SelravioPDFClass.pdf.ToBytes(Doc)
            End Using
        End Function

        ''' <summary>Breaks a paragraph into lines no wider than Width.</summary>
        Friend Shared Function Wrap(ByVal Paragraph As String, ByVal Font As XFont, ByVal Width As Double) As List(Of String)
            Dim Lines As New List(Of String)
            Dim Line As String = ""
            Using Measure As XGraphics = XGraphics.CreateMeasureContext(New XSize(2000, 2000), XGraphicsUnit.Point, XPageDirection.Downwards)
                For Each Word As String In Paragraph.Split(" "c)
                    Dim Candidate As String = If(Line = "", Word, Line & " " & Word)
                    If Line <> "" AndAlso Measure.MeasureString(Candidate, Font).Width > Width Then
                        Lines.Add(Line)
                        Line = Word
                    Else
                        Line = Candidate
                    End If
                Next
            End Using
            Lines.Add(Line)
            Return Lines
        End Function
    End Class

    ''' <summary>Gives PDFsharp the DejaVu fonts of this machine for every family it asks for.</summary>
    Friend Class Fonts
        Implements IFontResolver
        Private Shared Registered As Boolean = False
        Private Const Folder As String = "/usr/share/fonts/truetype/dejavu/"

        Friend Shared Sub Register()
            SyncLock GetType(Fonts)
                If Registered Then Exit Sub
                Registered = True
                If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New Fonts()
            End SyncLock
        End Sub

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(If(bold, "DejaVuSans-Bold", "DejaVuSans"))
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return System.IO.File.ReadAllBytes(Folder & faceName & ".ttf")
        End Function
    End Class
End Namespace

Namespace CreateCOMObject
    ''' <summary>The library's cache of rendered page images.</summary>
    Public Class ComLoader
        Private Shared ReadOnly Images As New Dictionary(Of String, Bitmap)

        ''' <summary>Clears what the library caches.</summary>
        Public Shared Sub clearMapHCR()
            SyncLock Images
                For Each Image As Bitmap In Images.Values
                    Image.Dispose()
                Next
                Images.Clear()
            End SyncLock
        End Sub

        Friend Shared Function Cached(ByVal Key As String) As Bitmap
            SyncLock Images
                Dim Image As Bitmap = Nothing
                If Images.TryGetValue(Key, Image) Then Return New Bitmap(Image)
                Return Nothing
            End SyncLock
        End Function

        Friend Shared Sub Store(ByVal Key As String, ByVal Image As Bitmap)
            SyncLock Images
                If Not Images.ContainsKey(Key) Then Images.Add(Key, New Bitmap(Image))
            End SyncLock
        End Sub
    End Class
End Namespace
